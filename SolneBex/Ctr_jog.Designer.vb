<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ctr_jog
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
        Me.components = New System.ComponentModel.Container()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Cbx_ForceReftype = New System.Windows.Forms.ComboBox()
        Me.Txb_CmdFrzTime = New System.Windows.Forms.TextBox()
        Me.Txb_CmdForce = New System.Windows.Forms.TextBox()
        Me.Button_Cmd_ForceRef = New System.Windows.Forms.Button()
        Me.Button_Cmd_ForceNo = New System.Windows.Forms.Button()
        Me.TrackBar_Cmd = New System.Windows.Forms.TrackBar()
        Me.Btn_Plus = New System.Windows.Forms.Button()
        Me.Btn_Minus = New System.Windows.Forms.Button()
        Me.Chb_Jog_Vel = New System.Windows.Forms.CheckBox()
        Me.Chb_Jog_Pos = New System.Windows.Forms.CheckBox()
        Me.TimerRepeat = New System.Windows.Forms.Timer(Me.components)
        CType(Me.TrackBar_Cmd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(252, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 58
        Me.Label3.Text = "Time sec"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(218, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 57
        Me.Label2.Text = "% Set"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(72, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 56
        Me.Label1.Text = "Signal Select"
        '
        'Cbx_ForceReftype
        '
        Me.Cbx_ForceReftype.DisplayMember = "0"
        Me.Cbx_ForceReftype.Enabled = False
        Me.Cbx_ForceReftype.FormattingEnabled = True
        Me.Cbx_ForceReftype.Items.AddRange(New Object() {"Reference", "Monitor", "Outputs", "FORCE_CMDREF0", "FORCE_CMDREF1", "FORCE_OUTMON0", "FORCE_LED1", "FORCE_LED2", "FORCE_LED3", "FORCE_LED4", "FORCE_CH0", "FORCE_CH2", "FORCE_CH1", "FORCE_CH3", "FORCE_PIN8", "FORCE_PIN9", "FORCE_PIN11", "FORCE_PIN12", "FORCE_PIN13"})
        Me.Cbx_ForceReftype.Location = New System.Drawing.Point(54, 81)
        Me.Cbx_ForceReftype.Name = "Cbx_ForceReftype"
        Me.Cbx_ForceReftype.Size = New System.Drawing.Size(133, 21)
        Me.Cbx_ForceReftype.TabIndex = 54
        Me.Cbx_ForceReftype.ValueMember = "0"
        '
        'Txb_CmdFrzTime
        '
        Me.Txb_CmdFrzTime.Enabled = False
        Me.Txb_CmdFrzTime.Location = New System.Drawing.Point(276, 81)
        Me.Txb_CmdFrzTime.Name = "Txb_CmdFrzTime"
        Me.Txb_CmdFrzTime.Size = New System.Drawing.Size(26, 20)
        Me.Txb_CmdFrzTime.TabIndex = 55
        Me.Txb_CmdFrzTime.Text = "1"
        Me.Txb_CmdFrzTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Txb_CmdForce
        '
        Me.Txb_CmdForce.Enabled = False
        Me.Txb_CmdForce.Location = New System.Drawing.Point(192, 83)
        Me.Txb_CmdForce.Name = "Txb_CmdForce"
        Me.Txb_CmdForce.Size = New System.Drawing.Size(72, 20)
        Me.Txb_CmdForce.TabIndex = 53
        Me.Txb_CmdForce.Text = "0"
        Me.Txb_CmdForce.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Button_Cmd_ForceRef
        '
        Me.Button_Cmd_ForceRef.Enabled = False
        Me.Button_Cmd_ForceRef.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button_Cmd_ForceRef.Location = New System.Drawing.Point(54, 105)
        Me.Button_Cmd_ForceRef.Name = "Button_Cmd_ForceRef"
        Me.Button_Cmd_ForceRef.Size = New System.Drawing.Size(110, 24)
        Me.Button_Cmd_ForceRef.TabIndex = 51
        Me.Button_Cmd_ForceRef.Text = "08 : Force Ref"
        Me.Button_Cmd_ForceRef.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Cmd_ForceRef.UseVisualStyleBackColor = True
        '
        'Button_Cmd_ForceNo
        '
        Me.Button_Cmd_ForceNo.Enabled = False
        Me.Button_Cmd_ForceNo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button_Cmd_ForceNo.Location = New System.Drawing.Point(192, 105)
        Me.Button_Cmd_ForceNo.Name = "Button_Cmd_ForceNo"
        Me.Button_Cmd_ForceNo.Size = New System.Drawing.Size(110, 24)
        Me.Button_Cmd_ForceNo.TabIndex = 52
        Me.Button_Cmd_ForceNo.Text = "09 : Normal Ref"
        Me.Button_Cmd_ForceNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Cmd_ForceNo.UseVisualStyleBackColor = True
        '
        'TrackBar_Cmd
        '
        Me.TrackBar_Cmd.Enabled = False
        Me.TrackBar_Cmd.Location = New System.Drawing.Point(50, 1)
        Me.TrackBar_Cmd.Maximum = 100
        Me.TrackBar_Cmd.Name = "TrackBar_Cmd"
        Me.TrackBar_Cmd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TrackBar_Cmd.Size = New System.Drawing.Size(252, 45)
        Me.TrackBar_Cmd.TabIndex = 59
        Me.TrackBar_Cmd.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.TrackBar_Cmd.Value = 20
        '
        'Btn_Plus
        '
        Me.Btn_Plus.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Plus.Location = New System.Drawing.Point(304, 1)
        Me.Btn_Plus.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_Plus.Name = "Btn_Plus"
        Me.Btn_Plus.Size = New System.Drawing.Size(46, 129)
        Me.Btn_Plus.TabIndex = 60
        Me.Btn_Plus.Text = "+"
        Me.Btn_Plus.UseVisualStyleBackColor = True
        '
        'Btn_Minus
        '
        Me.Btn_Minus.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Minus.Location = New System.Drawing.Point(2, 1)
        Me.Btn_Minus.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_Minus.Name = "Btn_Minus"
        Me.Btn_Minus.Size = New System.Drawing.Size(46, 128)
        Me.Btn_Minus.TabIndex = 61
        Me.Btn_Minus.Text = "-"
        Me.Btn_Minus.UseVisualStyleBackColor = True
        '
        'Chb_Jog_Vel
        '
        Me.Chb_Jog_Vel.AutoSize = True
        Me.Chb_Jog_Vel.Location = New System.Drawing.Point(85, 49)
        Me.Chb_Jog_Vel.Margin = New System.Windows.Forms.Padding(2)
        Me.Chb_Jog_Vel.Name = "Chb_Jog_Vel"
        Me.Chb_Jog_Vel.Size = New System.Drawing.Size(99, 17)
        Me.Chb_Jog_Vel.TabIndex = 62
        Me.Chb_Jog_Vel.Text = "Jog Open Loop"
        Me.Chb_Jog_Vel.UseVisualStyleBackColor = True
        '
        'Chb_Jog_Pos
        '
        Me.Chb_Jog_Pos.AutoSize = True
        Me.Chb_Jog_Pos.Location = New System.Drawing.Point(199, 49)
        Me.Chb_Jog_Pos.Margin = New System.Windows.Forms.Padding(2)
        Me.Chb_Jog_Pos.Name = "Chb_Jog_Pos"
        Me.Chb_Jog_Pos.Size = New System.Drawing.Size(83, 17)
        Me.Chb_Jog_Pos.TabIndex = 63
        Me.Chb_Jog_Pos.Text = "Jog Position"
        Me.Chb_Jog_Pos.UseVisualStyleBackColor = True
        '
        'Ctr_jog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Chb_Jog_Pos)
        Me.Controls.Add(Me.Chb_Jog_Vel)
        Me.Controls.Add(Me.Btn_Minus)
        Me.Controls.Add(Me.Btn_Plus)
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
        Me.Name = "Ctr_jog"
        Me.Size = New System.Drawing.Size(353, 137)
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
    Friend WithEvents Btn_Plus As System.Windows.Forms.Button
    Friend WithEvents Btn_Minus As System.Windows.Forms.Button
    Friend WithEvents Chb_Jog_Vel As System.Windows.Forms.CheckBox
    Friend WithEvents Chb_Jog_Pos As System.Windows.Forms.CheckBox
    Friend WithEvents TimerRepeat As System.Windows.Forms.Timer
End Class
