<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Fnc_EDM_J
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
        Me.Ctl_Fnc_EDM_J = New SolneBex.Ctl_Fnc_EDM_J()
        Me.SuspendLayout()
        '
        'Ctl_Fnc_EDM_J
        '
        Me.Ctl_Fnc_EDM_J.Location = New System.Drawing.Point(16, 17)
        Me.Ctl_Fnc_EDM_J.Margin = New System.Windows.Forms.Padding(1, 1, 1, 1)
        Me.Ctl_Fnc_EDM_J.Name = "Ctl_Fnc_EDM_J"
        Me.Ctl_Fnc_EDM_J.Size = New System.Drawing.Size(690, 458)
        Me.Ctl_Fnc_EDM_J.TabIndex = 0
        '
        'Frm_Fnc_EDM_J
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(809, 505)
        Me.Controls.Add(Me.Ctl_Fnc_EDM_J)
        Me.Name = "Frm_Fnc_EDM_J"
        Me.Text = "Frm_Fnc_EDM_J"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Ctl_Fnc_EDM_J As Ctl_Fnc_EDM_J
End Class
