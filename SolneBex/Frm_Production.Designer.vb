<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Production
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Lbl_ValveType = New System.Windows.Forms.Label()
        Me.Txb_ValveType = New System.Windows.Forms.TextBox()
        Me.Lbl_ValveSN = New System.Windows.Forms.Label()
        Me.Txb_ValveSN = New System.Windows.Forms.TextBox()
        Me.Lbl_FwVers = New System.Windows.Forms.Label()
        Me.Txb_FwVers = New System.Windows.Forms.TextBox()
        Me.DGV_Record = New System.Windows.Forms.DataGridView()
        Me.Col_Name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Value = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Table = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Btn_Refresh = New System.Windows.Forms.Button()
        Me.Btn_Close = New System.Windows.Forms.Button()
        CType(Me.DGV_Record, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lbl_ValveType
        '
        Me.Lbl_ValveType.AutoSize = True
        Me.Lbl_ValveType.Location = New System.Drawing.Point(12, 15)
        Me.Lbl_ValveType.Name = "Lbl_ValveType"
        Me.Lbl_ValveType.Text = "Valve Type"
        '
        'Txb_ValveType
        '
        Me.Txb_ValveType.Location = New System.Drawing.Point(100, 12)
        Me.Txb_ValveType.Name = "Txb_ValveType"
        Me.Txb_ValveType.ReadOnly = True
        Me.Txb_ValveType.Size = New System.Drawing.Size(180, 20)
        Me.Txb_ValveType.TabIndex = 0
        '
        'Lbl_ValveSN
        '
        Me.Lbl_ValveSN.AutoSize = True
        Me.Lbl_ValveSN.Location = New System.Drawing.Point(12, 41)
        Me.Lbl_ValveSN.Name = "Lbl_ValveSN"
        Me.Lbl_ValveSN.Text = "Valve S/N"
        '
        'Txb_ValveSN
        '
        Me.Txb_ValveSN.Location = New System.Drawing.Point(100, 38)
        Me.Txb_ValveSN.Name = "Txb_ValveSN"
        Me.Txb_ValveSN.ReadOnly = True
        Me.Txb_ValveSN.Size = New System.Drawing.Size(180, 20)
        Me.Txb_ValveSN.TabIndex = 1
        '
        'Lbl_FwVers
        '
        Me.Lbl_FwVers.AutoSize = True
        Me.Lbl_FwVers.Location = New System.Drawing.Point(12, 67)
        Me.Lbl_FwVers.Name = "Lbl_FwVers"
        Me.Lbl_FwVers.Text = "Firmware"
        '
        'Txb_FwVers
        '
        Me.Txb_FwVers.Location = New System.Drawing.Point(100, 64)
        Me.Txb_FwVers.Name = "Txb_FwVers"
        Me.Txb_FwVers.ReadOnly = True
        Me.Txb_FwVers.Size = New System.Drawing.Size(180, 20)
        Me.Txb_FwVers.TabIndex = 2
        '
        'DGV_Record
        '
        Me.DGV_Record.AllowUserToAddRows = False
        Me.DGV_Record.AllowUserToDeleteRows = False
        Me.DGV_Record.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_Record.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Name, Me.Col_Value, Me.Col_Table})
        Me.DGV_Record.Location = New System.Drawing.Point(12, 94)
        Me.DGV_Record.Name = "DGV_Record"
        Me.DGV_Record.ReadOnly = True
        Me.DGV_Record.RowHeadersVisible = False
        Me.DGV_Record.Size = New System.Drawing.Size(460, 320)
        Me.DGV_Record.TabIndex = 3
        '
        'Col_Name
        '
        Me.Col_Name.HeaderText = "Parameter"
        Me.Col_Name.Name = "Col_Name"
        Me.Col_Name.Width = 180
        '
        'Col_Value
        '
        Me.Col_Value.HeaderText = "Value"
        Me.Col_Value.Name = "Col_Value"
        Me.Col_Value.Width = 160
        '
        'Col_Table
        '
        Me.Col_Table.HeaderText = "Table"
        Me.Col_Table.Name = "Col_Table"
        Me.Col_Table.Width = 100
        '
        'Btn_Refresh
        '
        Me.Btn_Refresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Refresh.Location = New System.Drawing.Point(392, 10)
        Me.Btn_Refresh.Name = "Btn_Refresh"
        Me.Btn_Refresh.Size = New System.Drawing.Size(80, 25)
        Me.Btn_Refresh.TabIndex = 4
        Me.Btn_Refresh.Text = "Refresh"
        Me.Btn_Refresh.UseVisualStyleBackColor = True
        '
        'Btn_Close
        '
        Me.Btn_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Close.Location = New System.Drawing.Point(392, 62)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(80, 25)
        Me.Btn_Close.TabIndex = 5
        Me.Btn_Close.Text = "Close"
        Me.Btn_Close.UseVisualStyleBackColor = True
        '
        'Frm_Production
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 426)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.Btn_Refresh)
        Me.Controls.Add(Me.DGV_Record)
        Me.Controls.Add(Me.Txb_FwVers)
        Me.Controls.Add(Me.Lbl_FwVers)
        Me.Controls.Add(Me.Txb_ValveSN)
        Me.Controls.Add(Me.Lbl_ValveSN)
        Me.Controls.Add(Me.Txb_ValveType)
        Me.Controls.Add(Me.Lbl_ValveType)
        Me.Name = "Frm_Production"
        Me.Text = "Production"
        CType(Me.DGV_Record, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Lbl_ValveType As System.Windows.Forms.Label
    Friend WithEvents Txb_ValveType As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_ValveSN As System.Windows.Forms.Label
    Friend WithEvents Txb_ValveSN As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_FwVers As System.Windows.Forms.Label
    Friend WithEvents Txb_FwVers As System.Windows.Forms.TextBox
    Friend WithEvents DGV_Record As System.Windows.Forms.DataGridView
    Friend WithEvents Col_Name As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Value As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Table As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Btn_Refresh As System.Windows.Forms.Button
    Friend WithEvents Btn_Close As System.Windows.Forms.Button
End Class
