<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CrlParam
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.Lbl_title = New System.Windows.Forms.Label()
        Me.Ckb_AliasView = New System.Windows.Forms.CheckBox()
        Me.Btn_Expand = New System.Windows.Forms.Button()
        Me.DGW_Param = New System.Windows.Forms.DataGridView()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Value = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Unit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Descr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Pnl_Editor = New System.Windows.Forms.Panel()
        CType(Me.DGW_Param, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lbl_title
        '
        Me.Lbl_title.AutoSize = True
        Me.Lbl_title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_title.Location = New System.Drawing.Point(3, 5)
        Me.Lbl_title.Name = "Lbl_title"
        Me.Lbl_title.Size = New System.Drawing.Size(80, 15)
        Me.Lbl_title.TabIndex = 0
        Me.Lbl_title.Text = "Parameters"
        '
        'Ckb_AliasView
        '
        Me.Ckb_AliasView.AutoSize = True
        Me.Ckb_AliasView.Location = New System.Drawing.Point(120, 4)
        Me.Ckb_AliasView.Name = "Ckb_AliasView"
        Me.Ckb_AliasView.Size = New System.Drawing.Size(75, 17)
        Me.Ckb_AliasView.TabIndex = 1
        Me.Ckb_AliasView.Text = "Alias View"
        Me.Ckb_AliasView.UseVisualStyleBackColor = True
        '
        'Btn_Expand
        '
        Me.Btn_Expand.Location = New System.Drawing.Point(210, 1)
        Me.Btn_Expand.Name = "Btn_Expand"
        Me.Btn_Expand.Size = New System.Drawing.Size(95, 23)
        Me.Btn_Expand.TabIndex = 2
        Me.Btn_Expand.Text = "Expand Editor"
        Me.Btn_Expand.UseVisualStyleBackColor = True
        Me.Btn_Expand.Visible = False
        '
        'DGW_Param
        '
        Me.DGW_Param.AllowUserToAddRows = False
        Me.DGW_Param.AllowUserToDeleteRows = False
        Me.DGW_Param.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGW_Param.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGW_Param.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ID, Me.Col_Name, Me.Col_Value, Me.Col_Unit, Me.Col_Descr})
        Me.DGW_Param.Location = New System.Drawing.Point(3, 27)
        Me.DGW_Param.MultiSelect = False
        Me.DGW_Param.Name = "DGW_Param"
        Me.DGW_Param.RowHeadersVisible = False
        Me.DGW_Param.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGW_Param.Size = New System.Drawing.Size(674, 288)
        Me.DGW_Param.TabIndex = 3
        '
        'Col_ID
        '
        Me.Col_ID.HeaderText = "ID"
        Me.Col_ID.Name = "Col_ID"
        Me.Col_ID.ReadOnly = True
        Me.Col_ID.Width = 45
        '
        'Col_Name
        '
        Me.Col_Name.HeaderText = "Name"
        Me.Col_Name.Name = "Col_Name"
        Me.Col_Name.ReadOnly = True
        Me.Col_Name.Width = 130
        '
        'Col_Value
        '
        Me.Col_Value.HeaderText = "Value"
        Me.Col_Value.Name = "Col_Value"
        Me.Col_Value.Width = 110
        '
        'Col_Unit
        '
        Me.Col_Unit.HeaderText = "Unit"
        Me.Col_Unit.Name = "Col_Unit"
        Me.Col_Unit.ReadOnly = True
        Me.Col_Unit.Width = 50
        '
        'Col_Descr
        '
        Me.Col_Descr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Col_Descr.HeaderText = "Description"
        Me.Col_Descr.Name = "Col_Descr"
        Me.Col_Descr.ReadOnly = True
        '
        'Pnl_Editor
        '
        Me.Pnl_Editor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pnl_Editor.AutoScroll = True
        Me.Pnl_Editor.Location = New System.Drawing.Point(3, 320)
        Me.Pnl_Editor.Name = "Pnl_Editor"
        Me.Pnl_Editor.Size = New System.Drawing.Size(674, 188)
        Me.Pnl_Editor.TabIndex = 4
        '
        'CrlParam
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Pnl_Editor)
        Me.Controls.Add(Me.DGW_Param)
        Me.Controls.Add(Me.Btn_Expand)
        Me.Controls.Add(Me.Ckb_AliasView)
        Me.Controls.Add(Me.Lbl_title)
        Me.Name = "CrlParam"
        Me.Size = New System.Drawing.Size(682, 513)
        CType(Me.DGW_Param, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lbl_title As System.Windows.Forms.Label
    Friend WithEvents Ckb_AliasView As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_Expand As System.Windows.Forms.Button
    Friend WithEvents DGW_Param As System.Windows.Forms.DataGridView
    Friend WithEvents Col_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Name As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Value As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Unit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Descr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Pnl_Editor As System.Windows.Forms.Panel

End Class
