<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CrlParMergeValvevb
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LbL_Dest = New System.Windows.Forms.Label()
        Me.LbL_Ref = New System.Windows.Forms.Label()
        Me.Txb_File_Dest = New System.Windows.Forms.TextBox()
        Me.Btn_Select_Dest = New System.Windows.Forms.Button()
        Me.Btn_Load_Dest = New System.Windows.Forms.Button()
        Me.Cbx_revFw_Dest = New System.Windows.Forms.ComboBox()
        Me.Cbx_revFw_Ref = New System.Windows.Forms.ComboBox()
        Me.Btn_Load_Ref = New System.Windows.Forms.Button()
        Me.Txb_File_Ref = New System.Windows.Forms.TextBox()
        Me.Btn_Select_Ref = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Btn_Save_Dest = New System.Windows.Forms.Button()
        Me.Btn_Convert = New System.Windows.Forms.Button()
        Me.Ckb_Board = New System.Windows.Forms.CheckBox()
        Me.Cbx_BoardType = New System.Windows.Forms.ComboBox()
        Me.Cbx_BootType = New System.Windows.Forms.ComboBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Btn_CopyValve = New System.Windows.Forms.Button()
        Me.Btn_Save_on_Board = New System.Windows.Forms.Button()
        Me.CrlParam_source = New SolneBex.CrlParam()
        Me.CrlParam_dest = New SolneBex.CrlParam()
        Me.SuspendLayout()
        '
        'LbL_Dest
        '
        Me.LbL_Dest.AutoSize = True
        Me.LbL_Dest.Location = New System.Drawing.Point(28, 10)
        Me.LbL_Dest.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LbL_Dest.Name = "LbL_Dest"
        Me.LbL_Dest.Size = New System.Drawing.Size(310, 25)
        Me.LbL_Dest.TabIndex = 2
        Me.LbL_Dest.Text = "Destination File - Board - Valve"
        '
        'LbL_Ref
        '
        Me.LbL_Ref.AutoSize = True
        Me.LbL_Ref.Location = New System.Drawing.Point(1372, 8)
        Me.LbL_Ref.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LbL_Ref.Name = "LbL_Ref"
        Me.LbL_Ref.Size = New System.Drawing.Size(155, 25)
        Me.LbL_Ref.TabIndex = 3
        Me.LbL_Ref.Text = "Source of Data"
        '
        'Txb_File_Dest
        '
        Me.Txb_File_Dest.Location = New System.Drawing.Point(338, 87)
        Me.Txb_File_Dest.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Txb_File_Dest.Name = "Txb_File_Dest"
        Me.Txb_File_Dest.Size = New System.Drawing.Size(728, 31)
        Me.Txb_File_Dest.TabIndex = 44
        '
        'Btn_Select_Dest
        '
        Me.Btn_Select_Dest.Location = New System.Drawing.Point(1084, 87)
        Me.Btn_Select_Dest.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Btn_Select_Dest.Name = "Btn_Select_Dest"
        Me.Btn_Select_Dest.Size = New System.Drawing.Size(52, 42)
        Me.Btn_Select_Dest.TabIndex = 45
        Me.Btn_Select_Dest.Text = "...."
        Me.Btn_Select_Dest.UseVisualStyleBackColor = True
        '
        'Btn_Load_Dest
        '
        Me.Btn_Load_Dest.Location = New System.Drawing.Point(32, 88)
        Me.Btn_Load_Dest.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Btn_Load_Dest.Name = "Btn_Load_Dest"
        Me.Btn_Load_Dest.Size = New System.Drawing.Size(294, 71)
        Me.Btn_Load_Dest.TabIndex = 46
        Me.Btn_Load_Dest.Text = "Load Data To Modify" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "From File"
        Me.Btn_Load_Dest.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Load_Dest.UseVisualStyleBackColor = True
        '
        'Cbx_revFw_Dest
        '
        Me.Cbx_revFw_Dest.Font = New System.Drawing.Font("Courier New", 7.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cbx_revFw_Dest.Location = New System.Drawing.Point(338, 135)
        Me.Cbx_revFw_Dest.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Cbx_revFw_Dest.Name = "Cbx_revFw_Dest"
        Me.Cbx_revFw_Dest.Size = New System.Drawing.Size(640, 31)
        Me.Cbx_revFw_Dest.TabIndex = 47
        '
        'Cbx_revFw_Ref
        '
        Me.Cbx_revFw_Ref.Font = New System.Drawing.Font("Courier New", 7.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cbx_revFw_Ref.Location = New System.Drawing.Point(1684, 135)
        Me.Cbx_revFw_Ref.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Cbx_revFw_Ref.Name = "Cbx_revFw_Ref"
        Me.Cbx_revFw_Ref.Size = New System.Drawing.Size(648, 31)
        Me.Cbx_revFw_Ref.TabIndex = 48
        '
        'Btn_Load_Ref
        '
        Me.Btn_Load_Ref.Location = New System.Drawing.Point(1378, 71)
        Me.Btn_Load_Ref.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Btn_Load_Ref.Name = "Btn_Load_Ref"
        Me.Btn_Load_Ref.Size = New System.Drawing.Size(294, 98)
        Me.Btn_Load_Ref.TabIndex = 51
        Me.Btn_Load_Ref.Text = "Load Source Data File"
        Me.Btn_Load_Ref.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Load_Ref.UseVisualStyleBackColor = True
        '
        'Txb_File_Ref
        '
        Me.Txb_File_Ref.Location = New System.Drawing.Point(1684, 79)
        Me.Txb_File_Ref.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Txb_File_Ref.Name = "Txb_File_Ref"
        Me.Txb_File_Ref.Size = New System.Drawing.Size(728, 31)
        Me.Txb_File_Ref.TabIndex = 49
        '
        'Btn_Select_Ref
        '
        Me.Btn_Select_Ref.Location = New System.Drawing.Point(2424, 81)
        Me.Btn_Select_Ref.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Btn_Select_Ref.Name = "Btn_Select_Ref"
        Me.Btn_Select_Ref.Size = New System.Drawing.Size(52, 42)
        Me.Btn_Select_Ref.TabIndex = 50
        Me.Btn_Select_Ref.Text = "...."
        Me.Btn_Select_Ref.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "dpl"
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = """DOL par File|*.dpl""|All files|*.*"""
        Me.OpenFileDialog1.Title = "Open Parameters File"
        Me.OpenFileDialog1.ValidateNames = False
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "dpl"
        Me.SaveFileDialog1.Filter = """DOL par File|*.dpl""|All files|*.*"""
        Me.SaveFileDialog1.Title = "Save Parameters File"
        '
        'Btn_Save_Dest
        '
        Me.Btn_Save_Dest.Enabled = False
        Me.Btn_Save_Dest.Location = New System.Drawing.Point(34, 183)
        Me.Btn_Save_Dest.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Btn_Save_Dest.Name = "Btn_Save_Dest"
        Me.Btn_Save_Dest.Size = New System.Drawing.Size(404, 62)
        Me.Btn_Save_Dest.TabIndex = 52
        Me.Btn_Save_Dest.Text = "Save Data Modified ------> on File <-----"
        Me.Btn_Save_Dest.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Save_Dest.UseVisualStyleBackColor = True
        '
        'Btn_Convert
        '
        Me.Btn_Convert.Enabled = False
        Me.Btn_Convert.Location = New System.Drawing.Point(1190, 254)
        Me.Btn_Convert.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Btn_Convert.Name = "Btn_Convert"
        Me.Btn_Convert.Size = New System.Drawing.Size(132, 98)
        Me.Btn_Convert.TabIndex = 53
        Me.Btn_Convert.Text = "<<< Convert"
        Me.Btn_Convert.UseVisualStyleBackColor = True
        Me.Btn_Convert.Visible = False
        '
        'Ckb_Board
        '
        Me.Ckb_Board.AutoSize = True
        Me.Ckb_Board.Location = New System.Drawing.Point(32, 44)
        Me.Ckb_Board.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Ckb_Board.Name = "Ckb_Board"
        Me.Ckb_Board.Size = New System.Drawing.Size(237, 29)
        Me.Ckb_Board.TabIndex = 54
        Me.Ckb_Board.Text = "Load/save on Board"
        Me.Ckb_Board.UseVisualStyleBackColor = True
        '
        'Cbx_BoardType
        '
        Me.Cbx_BoardType.FormattingEnabled = True
        Me.Cbx_BoardType.Items.AddRange(New Object() {"Board Type : Unknow", "Board Type : Obe5", "Board Type : Obe10", "Board Type : Edm", "Board Type : Obe50"})
        Me.Cbx_BoardType.Location = New System.Drawing.Point(338, 37)
        Me.Cbx_BoardType.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Cbx_BoardType.Name = "Cbx_BoardType"
        Me.Cbx_BoardType.Size = New System.Drawing.Size(252, 33)
        Me.Cbx_BoardType.TabIndex = 56
        '
        'Cbx_BootType
        '
        Me.Cbx_BootType.FormattingEnabled = True
        Me.Cbx_BootType.Items.AddRange(New Object() {"Boot : UnKnow", "Boot : 16K", "Boot : 24K", "Boot : 24K22"})
        Me.Cbx_BootType.Location = New System.Drawing.Point(596, 37)
        Me.Cbx_BootType.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Cbx_BootType.Name = "Cbx_BootType"
        Me.Cbx_BootType.Size = New System.Drawing.Size(272, 33)
        Me.Cbx_BootType.TabIndex = 57
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(1190, 590)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(132, 44)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        Me.OK_Button.Visible = False
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(1190, 646)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(132, 44)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.Visible = False
        '
        'Btn_CopyValve
        '
        Me.Btn_CopyValve.Enabled = False
        Me.Btn_CopyValve.Location = New System.Drawing.Point(1190, 388)
        Me.Btn_CopyValve.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Btn_CopyValve.Name = "Btn_CopyValve"
        Me.Btn_CopyValve.Size = New System.Drawing.Size(132, 154)
        Me.Btn_CopyValve.TabIndex = 58
        Me.Btn_CopyValve.Text = "<<< " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Copy" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Valve" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Parameters"
        Me.Btn_CopyValve.UseVisualStyleBackColor = True
        '
        'Btn_Save_on_Board
        '
        Me.Btn_Save_on_Board.Enabled = False
        Me.Btn_Save_on_Board.Location = New System.Drawing.Point(684, 183)
        Me.Btn_Save_on_Board.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Btn_Save_on_Board.Name = "Btn_Save_on_Board"
        Me.Btn_Save_on_Board.Size = New System.Drawing.Size(452, 62)
        Me.Btn_Save_on_Board.TabIndex = 59
        Me.Btn_Save_on_Board.Text = "Save Data Modify  ===>  on Board <===- "
        Me.Btn_Save_on_Board.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Save_on_Board.UseVisualStyleBackColor = True
        '
        'CrlParam_source
        '
        Me.CrlParam_source.AliasMod = False
        Me.CrlParam_source.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlParam_source.Ctrl_TP = Nothing
        Me.CrlParam_source.ExtendedConfig_Mode = False
        Me.CrlParam_source.Location = New System.Drawing.Point(1378, 237)
        Me.CrlParam_source.Margin = New System.Windows.Forms.Padding(12, 12, 12, 12)
        Me.CrlParam_source.Name = "CrlParam_source"
        Me.CrlParam_source.Size = New System.Drawing.Size(1096, 979)
        Me.CrlParam_source.TabIndex = 1
        '
        'CrlParam_dest
        '
        Me.CrlParam_dest.AliasMod = False
        Me.CrlParam_dest.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlParam_dest.Ctrl_TP = Nothing
        Me.CrlParam_dest.ExtendedConfig_Mode = False
        Me.CrlParam_dest.Location = New System.Drawing.Point(30, 254)
        Me.CrlParam_dest.Margin = New System.Windows.Forms.Padding(12, 12, 12, 12)
        Me.CrlParam_dest.Name = "CrlParam_dest"
        Me.CrlParam_dest.Size = New System.Drawing.Size(1104, 962)
        Me.CrlParam_dest.TabIndex = 0
        '
        'CrlParMergeValvevb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(2536, 1240)
        Me.Controls.Add(Me.Btn_Save_on_Board)
        Me.Controls.Add(Me.Btn_CopyValve)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cbx_BootType)
        Me.Controls.Add(Me.Cbx_BoardType)
        Me.Controls.Add(Me.Ckb_Board)
        Me.Controls.Add(Me.Btn_Convert)
        Me.Controls.Add(Me.Btn_Save_Dest)
        Me.Controls.Add(Me.Btn_Load_Ref)
        Me.Controls.Add(Me.Txb_File_Ref)
        Me.Controls.Add(Me.Btn_Select_Ref)
        Me.Controls.Add(Me.Cbx_revFw_Ref)
        Me.Controls.Add(Me.Cbx_revFw_Dest)
        Me.Controls.Add(Me.Btn_Load_Dest)
        Me.Controls.Add(Me.Txb_File_Dest)
        Me.Controls.Add(Me.Btn_Select_Dest)
        Me.Controls.Add(Me.LbL_Ref)
        Me.Controls.Add(Me.LbL_Dest)
        Me.Controls.Add(Me.CrlParam_source)
        Me.Controls.Add(Me.CrlParam_dest)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "CrlParMergeValvevb"
        Me.Text = "Frm Load Config Valve"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CrlParam_dest As CrlParam
    Friend WithEvents CrlParam_source As CrlParam
    Friend WithEvents LbL_Dest As Label
    Friend WithEvents LbL_Ref As Label
    Friend WithEvents Txb_File_Dest As TextBox
    Friend WithEvents Btn_Select_Dest As Button
    Friend WithEvents Cbx_revFw_Dest As ComboBox
    Friend WithEvents Cbx_revFw_Ref As ComboBox
    Friend WithEvents Btn_Load_Ref As Button
    Friend WithEvents Txb_File_Ref As TextBox
    Friend WithEvents Btn_Select_Ref As Button
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents Btn_Load_Dest As Button
    Friend WithEvents Btn_Save_Dest As Button
    Friend WithEvents Btn_Convert As Button
    Friend WithEvents Ckb_Board As CheckBox
    Friend WithEvents Cbx_BoardType As ComboBox
    Friend WithEvents Cbx_BootType As ComboBox
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents Btn_CopyValve As Button
    Friend WithEvents Btn_Save_on_Board As Button
End Class
