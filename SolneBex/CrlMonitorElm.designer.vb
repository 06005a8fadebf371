<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CrlMonitorElm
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
        Me.components = New System.ComponentModel.Container()
        Me.Lbl_Mon = New System.Windows.Forms.Label()
        Me.Txb_Mon = New System.Windows.Forms.TextBox()
        Me.ToolTipMon = New System.Windows.Forms.ToolTip(Me.components)
        Me.Lbl_Value = New System.Windows.Forms.Label()
        Me.Lbl_Diag = New System.Windows.Forms.Label()
        Me.Cbx_Mon = New SolneBex.CustomComboBox()
        Me.SuspendLayout()
        '
        'Lbl_Mon
        '
        Me.Lbl_Mon.Location = New System.Drawing.Point(3, 51)
        Me.Lbl_Mon.Name = "Lbl_Mon"
        Me.Lbl_Mon.Size = New System.Drawing.Size(96, 21)
        Me.Lbl_Mon.TabIndex = 17
        Me.Lbl_Mon.Text = "---"
        Me.Lbl_Mon.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txb_Mon
        '
        Me.Txb_Mon.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txb_Mon.Location = New System.Drawing.Point(3, 28)
        Me.Txb_Mon.Name = "Txb_Mon"
        Me.Txb_Mon.Size = New System.Drawing.Size(96, 20)
        Me.Txb_Mon.TabIndex = 16
        Me.Txb_Mon.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ToolTipMon
        '
        Me.ToolTipMon.OwnerDraw = True
        '
        'Lbl_Value
        '
        Me.Lbl_Value.AutoSize = True
        Me.Lbl_Value.Location = New System.Drawing.Point(8, 56)
        Me.Lbl_Value.Name = "Lbl_Value"
        Me.Lbl_Value.Size = New System.Drawing.Size(0, 13)
        Me.Lbl_Value.TabIndex = 18
        '
        'Lbl_Diag
        '
        Me.Lbl_Diag.AutoSize = True
        Me.Lbl_Diag.Location = New System.Drawing.Point(13, 61)
        Me.Lbl_Diag.Name = "Lbl_Diag"
        Me.Lbl_Diag.Size = New System.Drawing.Size(0, 13)
        Me.Lbl_Diag.TabIndex = 19
        '
        'Cbx_Mon
        '
        Me.Cbx_Mon.DropDownWidth = 100
        Me.Cbx_Mon.Font = New System.Drawing.Font("Courier New", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cbx_Mon.FormattingEnabled = True
        Me.Cbx_Mon.Location = New System.Drawing.Point(3, 3)
        Me.Cbx_Mon.Name = "Cbx_Mon"
        Me.Cbx_Mon.Size = New System.Drawing.Size(96, 20)
        Me.Cbx_Mon.TabIndex = 15
        '
        'CrlMonitorElm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Lbl_Diag)
        Me.Controls.Add(Me.Lbl_Value)
        Me.Controls.Add(Me.Lbl_Mon)
        Me.Controls.Add(Me.Txb_Mon)
        Me.Controls.Add(Me.Cbx_Mon)
        Me.Name = "CrlMonitorElm"
        Me.Size = New System.Drawing.Size(104, 79)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lbl_Mon As System.Windows.Forms.Label
    Friend WithEvents Txb_Mon As System.Windows.Forms.TextBox
    Friend WithEvents Cbx_Mon As CustomComboBox
    Friend WithEvents ToolTipMon As System.Windows.Forms.ToolTip
    Friend WithEvents Lbl_Value As System.Windows.Forms.Label
    Friend WithEvents Lbl_Diag As System.Windows.Forms.Label

End Class
