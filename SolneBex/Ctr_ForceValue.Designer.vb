<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ctr_ForceValue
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
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Cbx_ForceReftype = New System.Windows.Forms.ComboBox()
        Me.Txb_CmdFrzTime = New System.Windows.Forms.TextBox()
        Me.Txb_CmdForce = New System.Windows.Forms.TextBox()
        Me.Button_Cmd_ForceRef = New System.Windows.Forms.Button()
        Me.Button_Cmd_ForceNo = New System.Windows.Forms.Button()
        Me.TrackBar_Cmd = New System.Windows.Forms.TrackBar()
        CType(Me.TrackBar_Cmd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(206, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 58
        Me.Label3.Text = "Time sec"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(140, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 57
        Me.Label2.Text = "% Set"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 56
        Me.Label1.Text = "Signal Select"
        '
        'Cbx_ForceReftype
        '
        Me.Cbx_ForceReftype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cbx_ForceReftype.Enabled = False
        Me.Cbx_ForceReftype.FormattingEnabled = True
        Me.Cbx_ForceReftype.Location = New System.Drawing.Point(3, 17)
        Me.Cbx_ForceReftype.Name = "Cbx_ForceReftype"
        Me.Cbx_ForceReftype.Size = New System.Drawing.Size(133, 21)
        Me.Cbx_ForceReftype.TabIndex = 54
        '
        'Txb_CmdFrzTime
        '
        Me.Txb_CmdFrzTime.Enabled = False
        Me.Txb_CmdFrzTime.Location = New System.Drawing.Point(206, 17)
        Me.Txb_CmdFrzTime.Name = "Txb_CmdFrzTime"
        Me.Txb_CmdFrzTime.Size = New System.Drawing.Size(42, 20)
        Me.Txb_CmdFrzTime.TabIndex = 55
        Me.Txb_CmdFrzTime.Text = "1"
        Me.Txb_CmdFrzTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Txb_CmdForce
        '
        Me.Txb_CmdForce.Enabled = False
        Me.Txb_CmdForce.Location = New System.Drawing.Point(140, 17)
        Me.Txb_CmdForce.Name = "Txb_CmdForce"
        Me.Txb_CmdForce.Size = New System.Drawing.Size(60, 20)
        Me.Txb_CmdForce.TabIndex = 53
        Me.Txb_CmdForce.Text = "0"
        Me.Txb_CmdForce.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Button_Cmd_ForceRef
        '
        Me.Button_Cmd_ForceRef.Enabled = False
        Me.Button_Cmd_ForceRef.Location = New System.Drawing.Point(254, 4)
        Me.Button_Cmd_ForceRef.Name = "Button_Cmd_ForceRef"
        Me.Button_Cmd_ForceRef.Size = New System.Drawing.Size(160, 28)
        Me.Button_Cmd_ForceRef.TabIndex = 51
        Me.Button_Cmd_ForceRef.Text = "08 : Force Ref"
        Me.Button_Cmd_ForceRef.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Cmd_ForceRef.UseVisualStyleBackColor = True
        '
        'Button_Cmd_ForceNo
        '
        Me.Button_Cmd_ForceNo.Enabled = False
        Me.Button_Cmd_ForceNo.Location = New System.Drawing.Point(254, 36)
        Me.Button_Cmd_ForceNo.Name = "Button_Cmd_ForceNo"
        Me.Button_Cmd_ForceNo.Size = New System.Drawing.Size(160, 28)
        Me.Button_Cmd_ForceNo.TabIndex = 52
        Me.Button_Cmd_ForceNo.Text = "09 : Normal Ref"
        Me.Button_Cmd_ForceNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Cmd_ForceNo.UseVisualStyleBackColor = True
        '
        'TrackBar_Cmd
        '
        Me.TrackBar_Cmd.AutoSize = False
        Me.TrackBar_Cmd.Enabled = False
        Me.TrackBar_Cmd.Location = New System.Drawing.Point(3, 41)
        Me.TrackBar_Cmd.Maximum = 100
        Me.TrackBar_Cmd.Minimum = -100
        Me.TrackBar_Cmd.Name = "TrackBar_Cmd"
        Me.TrackBar_Cmd.Size = New System.Drawing.Size(245, 24)
        Me.TrackBar_Cmd.TabIndex = 59
        Me.TrackBar_Cmd.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'Ctr_ForceValue
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Cbx_ForceReftype)
        Me.Controls.Add(Me.Txb_CmdFrzTime)
        Me.Controls.Add(Me.Txb_CmdForce)
        Me.Controls.Add(Me.Button_Cmd_ForceRef)
        Me.Controls.Add(Me.Button_Cmd_ForceNo)
        Me.Controls.Add(Me.TrackBar_Cmd)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Ctr_ForceValue"
        Me.Size = New System.Drawing.Size(417, 68)
        CType(Me.TrackBar_Cmd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Cbx_ForceReftype As System.Windows.Forms.ComboBox
    Friend WithEvents Txb_CmdFrzTime As System.Windows.Forms.TextBox
    Friend WithEvents Txb_CmdForce As System.Windows.Forms.TextBox
    Friend WithEvents Button_Cmd_ForceRef As System.Windows.Forms.Button
    Friend WithEvents Button_Cmd_ForceNo As System.Windows.Forms.Button
    Friend WithEvents TrackBar_Cmd As System.Windows.Forms.TrackBar
End Class
