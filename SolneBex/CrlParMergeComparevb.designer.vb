<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CrlParMergeComparevb
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
        Me.CrlParam_source = New SolneBex.CrlParam()
        Me.CrlParam_dest = New SolneBex.CrlParam()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LbL_Dest
        '
        Me.LbL_Dest.AutoSize = True
        Me.LbL_Dest.Location = New System.Drawing.Point(14, 5)
        Me.LbL_Dest.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LbL_Dest.Name = "LbL_Dest"
        Me.LbL_Dest.Size = New System.Drawing.Size(60, 13)
        Me.LbL_Dest.TabIndex = 2
        Me.LbL_Dest.Text = "Destination"
        '
        'LbL_Ref
        '
        Me.LbL_Ref.AutoSize = True
        Me.LbL_Ref.Location = New System.Drawing.Point(686, 4)
        Me.LbL_Ref.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LbL_Ref.Name = "LbL_Ref"
        Me.LbL_Ref.Size = New System.Drawing.Size(57, 13)
        Me.LbL_Ref.TabIndex = 3
        Me.LbL_Ref.Text = "Reference"
        '
        'Txb_File_Dest
        '
        Me.Txb_File_Dest.Location = New System.Drawing.Point(169, 45)
        Me.Txb_File_Dest.Name = "Txb_File_Dest"
        Me.Txb_File_Dest.Size = New System.Drawing.Size(366, 20)
        Me.Txb_File_Dest.TabIndex = 44
        '
        'Btn_Select_Dest
        '
        Me.Btn_Select_Dest.Location = New System.Drawing.Point(539, 38)
        Me.Btn_Select_Dest.Name = "Btn_Select_Dest"
        Me.Btn_Select_Dest.Size = New System.Drawing.Size(26, 22)
        Me.Btn_Select_Dest.TabIndex = 45
        Me.Btn_Select_Dest.Text = "...."
        Me.Btn_Select_Dest.UseVisualStyleBackColor = True
        '
        'Btn_Load_Dest
        '
        Me.Btn_Load_Dest.Location = New System.Drawing.Point(16, 41)
        Me.Btn_Load_Dest.Name = "Btn_Load_Dest"
        Me.Btn_Load_Dest.Size = New System.Drawing.Size(147, 20)
        Me.Btn_Load_Dest.TabIndex = 46
        Me.Btn_Load_Dest.Text = "Load Data Destination"
        Me.Btn_Load_Dest.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Load_Dest.UseVisualStyleBackColor = True
        '
        'Cbx_revFw_Dest
        '
        Me.Cbx_revFw_Dest.Font = New System.Drawing.Font("Courier New", 7.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cbx_revFw_Dest.Location = New System.Drawing.Point(298, 64)
        Me.Cbx_revFw_Dest.Margin = New System.Windows.Forms.Padding(2)
        Me.Cbx_revFw_Dest.Name = "Cbx_revFw_Dest"
        Me.Cbx_revFw_Dest.Size = New System.Drawing.Size(270, 20)
        Me.Cbx_revFw_Dest.TabIndex = 47
        '
        'Cbx_revFw_Ref
        '
        Me.Cbx_revFw_Ref.Font = New System.Drawing.Font("Courier New", 7.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cbx_revFw_Ref.Location = New System.Drawing.Point(689, 41)
        Me.Cbx_revFw_Ref.Margin = New System.Windows.Forms.Padding(2)
        Me.Cbx_revFw_Ref.Name = "Cbx_revFw_Ref"
        Me.Cbx_revFw_Ref.Size = New System.Drawing.Size(326, 20)
        Me.Cbx_revFw_Ref.TabIndex = 48
        '
        'Btn_Load_Ref
        '
        Me.Btn_Load_Ref.Location = New System.Drawing.Point(689, 18)
        Me.Btn_Load_Ref.Name = "Btn_Load_Ref"
        Me.Btn_Load_Ref.Size = New System.Drawing.Size(147, 24)
        Me.Btn_Load_Ref.TabIndex = 51
        Me.Btn_Load_Ref.Text = "Load Data Reference"
        Me.Btn_Load_Ref.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Load_Ref.UseVisualStyleBackColor = True
        '
        'Txb_File_Ref
        '
        Me.Txb_File_Ref.Location = New System.Drawing.Point(842, 22)
        Me.Txb_File_Ref.Name = "Txb_File_Ref"
        Me.Txb_File_Ref.Size = New System.Drawing.Size(366, 20)
        Me.Txb_File_Ref.TabIndex = 49
        '
        'Btn_Select_Ref
        '
        Me.Btn_Select_Ref.Location = New System.Drawing.Point(1212, 19)
        Me.Btn_Select_Ref.Name = "Btn_Select_Ref"
        Me.Btn_Select_Ref.Size = New System.Drawing.Size(26, 22)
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
        Me.Btn_Save_Dest.Location = New System.Drawing.Point(16, 67)
        Me.Btn_Save_Dest.Name = "Btn_Save_Dest"
        Me.Btn_Save_Dest.Size = New System.Drawing.Size(147, 20)
        Me.Btn_Save_Dest.TabIndex = 52
        Me.Btn_Save_Dest.Text = "Save Data Destination"
        Me.Btn_Save_Dest.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Save_Dest.UseVisualStyleBackColor = True
        '
        'Btn_Convert
        '
        Me.Btn_Convert.Location = New System.Drawing.Point(601, 25)
        Me.Btn_Convert.Name = "Btn_Convert"
        Me.Btn_Convert.Size = New System.Drawing.Size(53, 51)
        Me.Btn_Convert.TabIndex = 53
        Me.Btn_Convert.Text = "<<< Convert"
        Me.Btn_Convert.UseVisualStyleBackColor = True
        '
        'Ckb_Board
        '
        Me.Ckb_Board.AutoSize = True
        Me.Ckb_Board.Location = New System.Drawing.Point(16, 23)
        Me.Ckb_Board.Name = "Ckb_Board"
        Me.Ckb_Board.Size = New System.Drawing.Size(124, 17)
        Me.Ckb_Board.TabIndex = 54
        Me.Ckb_Board.Text = "Load/save on Board"
        Me.Ckb_Board.UseVisualStyleBackColor = True
        '
        'Cbx_BoardType
        '
        Me.Cbx_BoardType.FormattingEnabled = True
        Me.Cbx_BoardType.Items.AddRange(New Object() {"Board Type : Unknow", "Board Type : Obe5", "Board Type : Obe10", "Board Type : Edm", "Board Type : Obe50"})
        Me.Cbx_BoardType.Location = New System.Drawing.Point(169, 22)
        Me.Cbx_BoardType.Margin = New System.Windows.Forms.Padding(2)
        Me.Cbx_BoardType.Name = "Cbx_BoardType"
        Me.Cbx_BoardType.Size = New System.Drawing.Size(128, 21)
        Me.Cbx_BoardType.TabIndex = 56
        '
        'Cbx_BootType
        '
        Me.Cbx_BootType.FormattingEnabled = True
        Me.Cbx_BootType.Items.AddRange(New Object() {"Boot : UnKnow", "Boot : 16K", "Boot : 24K", "Boot : 24K22"})
        Me.Cbx_BootType.Location = New System.Drawing.Point(298, 22)
        Me.Cbx_BootType.Margin = New System.Windows.Forms.Padding(2)
        Me.Cbx_BootType.Name = "Cbx_BootType"
        Me.Cbx_BootType.Size = New System.Drawing.Size(138, 21)
        Me.Cbx_BootType.TabIndex = 57
        '
        'CrlParam_source
        '
        Me.CrlParam_source.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlParam_source.Ctrl_TP = Nothing
        Me.CrlParam_source.ExtendedConfig_Mode = False
        Me.CrlParam_source.Location = New System.Drawing.Point(689, 90)
        Me.CrlParam_source.Margin = New System.Windows.Forms.Padding(6)
        Me.CrlParam_source.Name = "CrlParam_source"
        Me.CrlParam_source.Size = New System.Drawing.Size(549, 543)
        Me.CrlParam_source.TabIndex = 1
        '
        'CrlParam_dest
        '
        Me.CrlParam_dest.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlParam_dest.Ctrl_TP = Nothing
        Me.CrlParam_dest.ExtendedConfig_Mode = False
        Me.CrlParam_dest.Location = New System.Drawing.Point(8, 90)
        Me.CrlParam_dest.Margin = New System.Windows.Forms.Padding(6)
        Me.CrlParam_dest.Name = "CrlParam_dest"
        Me.CrlParam_dest.Size = New System.Drawing.Size(560, 543)
        Me.CrlParam_dest.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(601, 262)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(66, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        Me.OK_Button.Visible = False
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(601, 291)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(66, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.Visible = False
        '
        'CrlParMergeComparevb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1268, 645)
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
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "CrlParMergeComparevb"
        Me.Text = "CrlParMergeComparevb"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CrlParam_dest As SolneBex.CrlParam
    Friend WithEvents CrlParam_source As SolneBex.CrlParam
    Friend WithEvents LbL_Dest As System.Windows.Forms.Label
    Friend WithEvents LbL_Ref As System.Windows.Forms.Label
    Friend WithEvents Txb_File_Dest As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Select_Dest As System.Windows.Forms.Button
    Friend WithEvents Cbx_revFw_Dest As System.Windows.Forms.ComboBox
    Friend WithEvents Cbx_revFw_Ref As System.Windows.Forms.ComboBox
    Friend WithEvents Btn_Load_Ref As System.Windows.Forms.Button
    Friend WithEvents Txb_File_Ref As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Select_Ref As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Btn_Load_Dest As System.Windows.Forms.Button
    Friend WithEvents Btn_Save_Dest As System.Windows.Forms.Button
    Friend WithEvents Btn_Convert As System.Windows.Forms.Button
    Friend WithEvents Ckb_Board As System.Windows.Forms.CheckBox
    Friend WithEvents Cbx_BoardType As System.Windows.Forms.ComboBox
    Friend WithEvents Cbx_BootType As System.Windows.Forms.ComboBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
