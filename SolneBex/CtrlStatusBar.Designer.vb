<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlStatusBar
    Inherits System.Windows.Forms.UserControl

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
        Me.Lbl_Status = New System.Windows.Forms.Label()
        Me.Prb_Status = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'Lbl_Status
        '
        Me.Lbl_Status.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl_Status.Location = New System.Drawing.Point(3, 3)
        Me.Lbl_Status.Name = "Lbl_Status"
        Me.Lbl_Status.Size = New System.Drawing.Size(300, 22)
        Me.Lbl_Status.TabIndex = 0
        Me.Lbl_Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Prb_Status
        '
        Me.Prb_Status.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Prb_Status.Location = New System.Drawing.Point(309, 3)
        Me.Prb_Status.Name = "Prb_Status"
        Me.Prb_Status.Size = New System.Drawing.Size(969, 22)
        Me.Prb_Status.TabIndex = 1
        Me.Prb_Status.Visible = False
        '
        'CtrlStatusBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Prb_Status)
        Me.Controls.Add(Me.Lbl_Status)
        Me.Name = "CtrlStatusBar"
        Me.Size = New System.Drawing.Size(1281, 28)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Lbl_Status As System.Windows.Forms.Label
    Friend WithEvents Prb_Status As System.Windows.Forms.ProgressBar
End Class
