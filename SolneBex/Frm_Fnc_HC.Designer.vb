<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Fnc_HC
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.Ctl_Fnc_HC1 = New SolneBex.Ctl_Fnc_HC()
        Me.SuspendLayout()
        '
        'Ctl_Fnc_HC1
        '
        Me.Ctl_Fnc_HC1.Location = New System.Drawing.Point(12, 13)
        Me.Ctl_Fnc_HC1.Name = "Ctl_Fnc_HC1"
        Me.Ctl_Fnc_HC1.Size = New System.Drawing.Size(1560, 946)
        Me.Ctl_Fnc_HC1.TabIndex = 0
        '
        'Frm_Fnc_Hc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1618, 971)
        Me.Controls.Add(Me.Ctl_Fnc_HC1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Frm_Fnc_Hc"
        Me.Text = "Frm_Fnc_Hc"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Ctl_Fnc_HC1 As Ctl_Fnc_HC
End Class
