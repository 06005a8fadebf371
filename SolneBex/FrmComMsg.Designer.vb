<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmComMsg
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Rtb_Msg = New System.Windows.Forms.RichTextBox()
        Me.Btn_Clear = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Rtb_Msg
        '
        Me.Rtb_Msg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Rtb_Msg.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rtb_Msg.Location = New System.Drawing.Point(0, 0)
        Me.Rtb_Msg.Name = "Rtb_Msg"
        Me.Rtb_Msg.ReadOnly = True
        Me.Rtb_Msg.Size = New System.Drawing.Size(684, 438)
        Me.Rtb_Msg.TabIndex = 0
        Me.Rtb_Msg.Text = ""
        Me.Rtb_Msg.WordWrap = False
        '
        'Btn_Clear
        '
        Me.Btn_Clear.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Btn_Clear.Location = New System.Drawing.Point(0, 438)
        Me.Btn_Clear.Name = "Btn_Clear"
        Me.Btn_Clear.Size = New System.Drawing.Size(684, 23)
        Me.Btn_Clear.TabIndex = 1
        Me.Btn_Clear.Text = "Clear"
        Me.Btn_Clear.UseVisualStyleBackColor = True
        '
        'FrmComMsg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 461)
        Me.Controls.Add(Me.Rtb_Msg)
        Me.Controls.Add(Me.Btn_Clear)
        Me.Name = "FrmComMsg"
        Me.Text = "Communication Messages"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Rtb_Msg As System.Windows.Forms.RichTextBox
    Friend WithEvents Btn_Clear As System.Windows.Forms.Button
End Class
