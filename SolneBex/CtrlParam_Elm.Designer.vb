<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlParam_Elm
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
    'Può essere modificata nella finestra di progettazione.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Lbl_PnameAlias = New System.Windows.Forms.Label()
        Me.Txb_PValue = New System.Windows.Forms.TextBox()
        Me.Cbx_PCombo = New System.Windows.Forms.ComboBox()
        Me.Cbx_UCombo = New System.Windows.Forms.ComboBox()
        Me.Lbl_Unit = New System.Windows.Forms.Label()
        Me.Lbl_Prefix = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Lbl_PnameAlias
        '
        Me.Lbl_PnameAlias.AutoSize = True
        Me.Lbl_PnameAlias.Location = New System.Drawing.Point(1, 1)
        Me.Lbl_PnameAlias.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_PnameAlias.Name = "Lbl_PnameAlias"
        Me.Lbl_PnameAlias.Size = New System.Drawing.Size(55, 13)
        Me.Lbl_PnameAlias.TabIndex = 0
        Me.Lbl_PnameAlias.Text = "Parameter"
        '
        'Txb_PValue
        '
        Me.Txb_PValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txb_PValue.Location = New System.Drawing.Point(1, 15)
        Me.Txb_PValue.Margin = New System.Windows.Forms.Padding(2)
        Me.Txb_PValue.Name = "Txb_PValue"
        Me.Txb_PValue.Size = New System.Drawing.Size(73, 20)
        Me.Txb_PValue.TabIndex = 1
        '
        'Cbx_PCombo
        '
        Me.Cbx_PCombo.FormattingEnabled = True
        Me.Cbx_PCombo.Items.AddRange(New Object() {"-/-10V", "4..20mA"})
        Me.Cbx_PCombo.Location = New System.Drawing.Point(25, 25)
        Me.Cbx_PCombo.Name = "Cbx_PCombo"
        Me.Cbx_PCombo.Size = New System.Drawing.Size(68, 21)
        Me.Cbx_PCombo.TabIndex = 2
        Me.Cbx_PCombo.Visible = False
        '
        'Cbx_UCombo
        '
        Me.Cbx_UCombo.FormattingEnabled = True
        Me.Cbx_UCombo.Location = New System.Drawing.Point(53, 16)
        Me.Cbx_UCombo.Name = "Cbx_UCombo"
        Me.Cbx_UCombo.Size = New System.Drawing.Size(68, 21)
        Me.Cbx_UCombo.TabIndex = 3
        Me.Cbx_UCombo.Visible = False
        '
        'Lbl_Unit
        '
        Me.Lbl_Unit.AutoSize = True
        Me.Lbl_Unit.Location = New System.Drawing.Point(82, 13)
        Me.Lbl_Unit.Name = "Lbl_Unit"
        Me.Lbl_Unit.Size = New System.Drawing.Size(39, 13)
        Me.Lbl_Unit.TabIndex = 4
        Me.Lbl_Unit.Text = "Label1"
        '
        'Lbl_Prefix
        '
        Me.Lbl_Prefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Prefix.Location = New System.Drawing.Point(82, 3)
        Me.Lbl_Prefix.Name = "Lbl_Prefix"
        Me.Lbl_Prefix.Size = New System.Drawing.Size(32, 14)
        Me.Lbl_Prefix.TabIndex = 5
        Me.Lbl_Prefix.Text = "Pref"
        Me.Lbl_Prefix.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Lbl_Prefix.Visible = False
        '
        'CtrlParam_Elm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Lbl_Prefix)
        Me.Controls.Add(Me.Lbl_Unit)
        Me.Controls.Add(Me.Cbx_UCombo)
        Me.Controls.Add(Me.Cbx_PCombo)
        Me.Controls.Add(Me.Txb_PValue)
        Me.Controls.Add(Me.Lbl_PnameAlias)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "CtrlParam_Elm"
        Me.Size = New System.Drawing.Size(105, 39)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lbl_PnameAlias As System.Windows.Forms.Label
    Friend WithEvents Txb_PValue As System.Windows.Forms.TextBox
    Friend WithEvents Cbx_PCombo As System.Windows.Forms.ComboBox
    Friend WithEvents Cbx_UCombo As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_Unit As System.Windows.Forms.Label
    Friend WithEvents Lbl_Prefix As System.Windows.Forms.Label

End Class
