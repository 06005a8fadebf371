<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CrlComm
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
        Me.cboCOM = New System.Windows.Forms.ComboBox()
        Me.Btn_Connect = New System.Windows.Forms.Button()
        Me.Chk_Autoconnect = New System.Windows.Forms.CheckBox()
        Me.Cbk_Demo = New System.Windows.Forms.CheckBox()
        Me.Btn_MsgWin = New System.Windows.Forms.Button()
        Me.Label_fw = New System.Windows.Forms.Label()
        Me.Txb_BoadAddr = New System.Windows.Forms.TextBox()
        Me.Chb_TxEcho = New System.Windows.Forms.CheckBox()
        Me.cboMicroSel = New System.Windows.Forms.ComboBox()
        Me.Tmr_CommChk = New System.Windows.Forms.Timer(Me.components)
        Me.Tmr_AutoConnect = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'cboCOM
        '
        Me.cboCOM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCOM.FormattingEnabled = True
        Me.cboCOM.Location = New System.Drawing.Point(3, 6)
        Me.cboCOM.Name = "cboCOM"
        Me.cboCOM.Size = New System.Drawing.Size(100, 21)
        Me.cboCOM.TabIndex = 0
        '
        'Btn_Connect
        '
        Me.Btn_Connect.Location = New System.Drawing.Point(108, 5)
        Me.Btn_Connect.Name = "Btn_Connect"
        Me.Btn_Connect.Size = New System.Drawing.Size(80, 23)
        Me.Btn_Connect.TabIndex = 1
        Me.Btn_Connect.Text = "Connect"
        Me.Btn_Connect.UseVisualStyleBackColor = True
        '
        'Chk_Autoconnect
        '
        Me.Chk_Autoconnect.AutoSize = True
        Me.Chk_Autoconnect.Location = New System.Drawing.Point(194, 9)
        Me.Chk_Autoconnect.Name = "Chk_Autoconnect"
        Me.Chk_Autoconnect.Size = New System.Drawing.Size(48, 17)
        Me.Chk_Autoconnect.TabIndex = 2
        Me.Chk_Autoconnect.Text = "Auto"
        Me.Chk_Autoconnect.UseVisualStyleBackColor = True
        '
        'Cbk_Demo
        '
        Me.Cbk_Demo.AutoSize = True
        Me.Cbk_Demo.Location = New System.Drawing.Point(250, 9)
        Me.Cbk_Demo.Name = "Cbk_Demo"
        Me.Cbk_Demo.Size = New System.Drawing.Size(54, 17)
        Me.Cbk_Demo.TabIndex = 3
        Me.Cbk_Demo.Text = "Demo"
        Me.Cbk_Demo.UseVisualStyleBackColor = True
        '
        'Btn_MsgWin
        '
        Me.Btn_MsgWin.Location = New System.Drawing.Point(330, 5)
        Me.Btn_MsgWin.Name = "Btn_MsgWin"
        Me.Btn_MsgWin.Size = New System.Drawing.Size(88, 23)
        Me.Btn_MsgWin.TabIndex = 4
        Me.Btn_MsgWin.Text = "Messages"
        Me.Btn_MsgWin.UseVisualStyleBackColor = True
        '
        'Label_fw
        '
        Me.Label_fw.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_fw.Location = New System.Drawing.Point(3, 37)
        Me.Label_fw.Name = "Label_fw"
        Me.Label_fw.Size = New System.Drawing.Size(220, 21)
        Me.Label_fw.TabIndex = 5
        Me.Label_fw.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Txb_BoadAddr
        '
        Me.Txb_BoadAddr.Location = New System.Drawing.Point(228, 38)
        Me.Txb_BoadAddr.Name = "Txb_BoadAddr"
        Me.Txb_BoadAddr.Size = New System.Drawing.Size(28, 20)
        Me.Txb_BoadAddr.TabIndex = 6
        Me.Txb_BoadAddr.Text = "40"
        Me.Txb_BoadAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Chb_TxEcho
        '
        Me.Chb_TxEcho.AutoCheck = False
        Me.Chb_TxEcho.AutoSize = True
        Me.Chb_TxEcho.Location = New System.Drawing.Point(262, 40)
        Me.Chb_TxEcho.Name = "Chb_TxEcho"
        Me.Chb_TxEcho.Size = New System.Drawing.Size(63, 17)
        Me.Chb_TxEcho.TabIndex = 7
        Me.Chb_TxEcho.Text = "Tx Echo"
        Me.Chb_TxEcho.UseVisualStyleBackColor = True
        '
        'cboMicroSel
        '
        Me.cboMicroSel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMicroSel.FormattingEnabled = True
        Me.cboMicroSel.Items.AddRange(New Object() {"AutoDetect", "Boot_16k", "Boot_24k", "Boot_2422k"})
        Me.cboMicroSel.Location = New System.Drawing.Point(330, 37)
        Me.cboMicroSel.Name = "cboMicroSel"
        Me.cboMicroSel.Size = New System.Drawing.Size(88, 21)
        Me.cboMicroSel.TabIndex = 8
        '
        'Tmr_CommChk
        '
        Me.Tmr_CommChk.Enabled = True
        Me.Tmr_CommChk.Interval = 1000
        '
        'Tmr_AutoConnect
        '
        Me.Tmr_AutoConnect.Interval = 500
        '
        'CrlComm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboMicroSel)
        Me.Controls.Add(Me.Chb_TxEcho)
        Me.Controls.Add(Me.Txb_BoadAddr)
        Me.Controls.Add(Me.Label_fw)
        Me.Controls.Add(Me.Btn_MsgWin)
        Me.Controls.Add(Me.Cbk_Demo)
        Me.Controls.Add(Me.Chk_Autoconnect)
        Me.Controls.Add(Me.Btn_Connect)
        Me.Controls.Add(Me.cboCOM)
        Me.Name = "CrlComm"
        Me.Size = New System.Drawing.Size(441, 66)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cboCOM As System.Windows.Forms.ComboBox
    Friend WithEvents Btn_Connect As System.Windows.Forms.Button
    Friend WithEvents Chk_Autoconnect As System.Windows.Forms.CheckBox
    Friend WithEvents Cbk_Demo As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_MsgWin As System.Windows.Forms.Button
    Friend WithEvents Label_fw As System.Windows.Forms.Label
    Friend WithEvents Txb_BoadAddr As System.Windows.Forms.TextBox
    Friend WithEvents Chb_TxEcho As System.Windows.Forms.CheckBox
    Friend WithEvents cboMicroSel As System.Windows.Forms.ComboBox
    Friend WithEvents Tmr_CommChk As System.Windows.Forms.Timer
    Friend WithEvents Tmr_AutoConnect As System.Windows.Forms.Timer
End Class
