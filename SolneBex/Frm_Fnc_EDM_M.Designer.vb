<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Fnc_EDM_M
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Ctl_Fnc_EDM_M1 = New SolneBex.Ctl_Fnc_EDM_M()
        Me.SuspendLayout()
        '
        'Ctl_Fnc_EDM_M1
        '
        Me.Ctl_Fnc_EDM_M1.Location = New System.Drawing.Point(16, 17)
        Me.Ctl_Fnc_EDM_M1.Margin = New System.Windows.Forms.Padding(1, 1, 1, 1)
        Me.Ctl_Fnc_EDM_M1.Name = "Ctl_Fnc_EDM_M1"
        Me.Ctl_Fnc_EDM_M1.Size = New System.Drawing.Size(690, 458)
        Me.Ctl_Fnc_EDM_M1.TabIndex = 0
        '
        'Frm_Fnc_EDM_M
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(809, 505)
        Me.Controls.Add(Me.Ctl_Fnc_EDM_M1)
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "Frm_Fnc_EDM_M"
        Me.Text = "Frm_Fnc_EDM_M"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Ctl_Fnc_EDM_M1 As Ctl_Fnc_EDM_M
End Class
