<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBootUpdateST
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Btn_BootModeStart = New System.Windows.Forms.Button()
        Me.Btn_BootModeExit = New System.Windows.Forms.Button()
        Me.Btn_UpdateFw = New System.Windows.Forms.Button()
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.Rich_MsgList = New System.Windows.Forms.RichTextBox()
        Me.ofd_load = New System.Windows.Forms.OpenFileDialog()
        Me.Tbx_HexFile = New System.Windows.Forms.TextBox()
        Me.Btn_SeletFile = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Btn_ReadId = New System.Windows.Forms.Button()
        Me.Btn_Stop = New System.Windows.Forms.Button()
        Me.Txt_EE_len = New System.Windows.Forms.TextBox()
        Me.Txt_EE_StartAdd = New System.Windows.Forms.TextBox()
        Me.Cbx_PresEEData = New System.Windows.Forms.CheckBox()
        Me.Lbl_EE_StartAdd = New System.Windows.Forms.Label()
        Me.Lbl_EE_len = New System.Windows.Forms.Label()
        Me.GrpBox_EEdata = New System.Windows.Forms.GroupBox()
        Me.Btn_ClearMonitor = New System.Windows.Forms.Button()
        Me.Btn_EE_Erase = New System.Windows.Forms.Button()
        Me.Btn_BootModeExitInBoot = New System.Windows.Forms.Button()
        Me.Btn_UpdateFwSeq = New System.Windows.Forms.Button()
        Me.GrpBox_EEdata.SuspendLayout()
        Me.SuspendLayout()
        '
        'Btn_BootModeStart
        '
        Me.Btn_BootModeStart.Location = New System.Drawing.Point(33, 61)
        Me.Btn_BootModeStart.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_BootModeStart.Name = "Btn_BootModeStart"
        Me.Btn_BootModeStart.Size = New System.Drawing.Size(153, 32)
        Me.Btn_BootModeStart.TabIndex = 0
        Me.Btn_BootModeStart.Text = "Boot Mode Start"
        Me.Btn_BootModeStart.UseVisualStyleBackColor = True
        '
        'Btn_BootModeExit
        '
        Me.Btn_BootModeExit.Location = New System.Drawing.Point(33, 101)
        Me.Btn_BootModeExit.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_BootModeExit.Name = "Btn_BootModeExit"
        Me.Btn_BootModeExit.Size = New System.Drawing.Size(153, 32)
        Me.Btn_BootModeExit.TabIndex = 1
        Me.Btn_BootModeExit.Text = "Boot Mode Exit"
        Me.Btn_BootModeExit.UseVisualStyleBackColor = True
        '
        'Btn_UpdateFw
        '
        Me.Btn_UpdateFw.Location = New System.Drawing.Point(194, 132)
        Me.Btn_UpdateFw.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_UpdateFw.Name = "Btn_UpdateFw"
        Me.Btn_UpdateFw.Size = New System.Drawing.Size(153, 32)
        Me.Btn_UpdateFw.TabIndex = 2
        Me.Btn_UpdateFw.Text = "Update Firmare"
        Me.Btn_UpdateFw.UseVisualStyleBackColor = True
        '
        'Btn_Close
        '
        Me.Btn_Close.Location = New System.Drawing.Point(615, 355)
        Me.Btn_Close.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(104, 67)
        Me.Btn_Close.TabIndex = 3
        Me.Btn_Close.Text = "Close"
        Me.Btn_Close.UseVisualStyleBackColor = True
        '
        'Rich_MsgList
        '
        Me.Rich_MsgList.Location = New System.Drawing.Point(33, 269)
        Me.Rich_MsgList.Margin = New System.Windows.Forms.Padding(4)
        Me.Rich_MsgList.Name = "Rich_MsgList"
        Me.Rich_MsgList.Size = New System.Drawing.Size(572, 151)
        Me.Rich_MsgList.TabIndex = 4
        Me.Rich_MsgList.Text = ""
        '
        'ofd_load
        '
        Me.ofd_load.FileName = "OBE10.s19"
        '
        'Tbx_HexFile
        '
        Me.Tbx_HexFile.Location = New System.Drawing.Point(195, 35)
        Me.Tbx_HexFile.Margin = New System.Windows.Forms.Padding(4)
        Me.Tbx_HexFile.Name = "Tbx_HexFile"
        Me.Tbx_HexFile.Size = New System.Drawing.Size(449, 22)
        Me.Tbx_HexFile.TabIndex = 5
        '
        'Btn_SeletFile
        '
        Me.Btn_SeletFile.Location = New System.Drawing.Point(652, 35)
        Me.Btn_SeletFile.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_SeletFile.Name = "Btn_SeletFile"
        Me.Btn_SeletFile.Size = New System.Drawing.Size(57, 22)
        Me.Btn_SeletFile.TabIndex = 6
        Me.Btn_SeletFile.Text = "...."
        Me.Btn_SeletFile.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(29, 250)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 17)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Message List"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(192, 14)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 17)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Selected File"
        '
        'Btn_ReadId
        '
        Me.Btn_ReadId.Location = New System.Drawing.Point(194, 101)
        Me.Btn_ReadId.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_ReadId.Name = "Btn_ReadId"
        Me.Btn_ReadId.Size = New System.Drawing.Size(153, 32)
        Me.Btn_ReadId.TabIndex = 9
        Me.Btn_ReadId.Text = "Read Id"
        Me.Btn_ReadId.UseVisualStyleBackColor = True
        '
        'Btn_Stop
        '
        Me.Btn_Stop.Location = New System.Drawing.Point(613, 308)
        Me.Btn_Stop.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_Stop.Name = "Btn_Stop"
        Me.Btn_Stop.Size = New System.Drawing.Size(104, 39)
        Me.Btn_Stop.TabIndex = 10
        Me.Btn_Stop.Text = "Stop"
        Me.Btn_Stop.UseVisualStyleBackColor = True
        Me.Btn_Stop.Visible = False
        '
        'Txt_EE_len
        '
        Me.Txt_EE_len.Location = New System.Drawing.Point(288, 36)
        Me.Txt_EE_len.Margin = New System.Windows.Forms.Padding(4)
        Me.Txt_EE_len.Name = "Txt_EE_len"
        Me.Txt_EE_len.Size = New System.Drawing.Size(132, 22)
        Me.Txt_EE_len.TabIndex = 11
        Me.Txt_EE_len.Text = "0x4000"
        Me.Txt_EE_len.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Txt_EE_StartAdd
        '
        Me.Txt_EE_StartAdd.Location = New System.Drawing.Point(147, 36)
        Me.Txt_EE_StartAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.Txt_EE_StartAdd.Name = "Txt_EE_StartAdd"
        Me.Txt_EE_StartAdd.Size = New System.Drawing.Size(132, 22)
        Me.Txt_EE_StartAdd.TabIndex = 12
        Me.Txt_EE_StartAdd.Text = "0x00008000"
        Me.Txt_EE_StartAdd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Cbx_PresEEData
        '
        Me.Cbx_PresEEData.AutoSize = True
        Me.Cbx_PresEEData.Checked = True
        Me.Cbx_PresEEData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cbx_PresEEData.Location = New System.Drawing.Point(12, 39)
        Me.Cbx_PresEEData.Margin = New System.Windows.Forms.Padding(4)
        Me.Cbx_PresEEData.Name = "Cbx_PresEEData"
        Me.Cbx_PresEEData.Size = New System.Drawing.Size(121, 21)
        Me.Cbx_PresEEData.TabIndex = 13
        Me.Cbx_PresEEData.Text = "Preserve Data"
        Me.Cbx_PresEEData.UseVisualStyleBackColor = True
        '
        'Lbl_EE_StartAdd
        '
        Me.Lbl_EE_StartAdd.AutoSize = True
        Me.Lbl_EE_StartAdd.Location = New System.Drawing.Point(149, 16)
        Me.Lbl_EE_StartAdd.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl_EE_StartAdd.Name = "Lbl_EE_StartAdd"
        Me.Lbl_EE_StartAdd.Size = New System.Drawing.Size(128, 17)
        Me.Lbl_EE_StartAdd.TabIndex = 14
        Me.Lbl_EE_StartAdd.Text = "EE Data Start Addr"
        '
        'Lbl_EE_len
        '
        Me.Lbl_EE_len.AutoSize = True
        Me.Lbl_EE_len.Location = New System.Drawing.Point(301, 16)
        Me.Lbl_EE_len.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl_EE_len.Name = "Lbl_EE_len"
        Me.Lbl_EE_len.Size = New System.Drawing.Size(108, 17)
        Me.Lbl_EE_len.TabIndex = 15
        Me.Lbl_EE_len.Text = "EE Data Lenght"
        '
        'GrpBox_EEdata
        '
        Me.GrpBox_EEdata.Controls.Add(Me.Lbl_EE_len)
        Me.GrpBox_EEdata.Controls.Add(Me.Lbl_EE_StartAdd)
        Me.GrpBox_EEdata.Controls.Add(Me.Cbx_PresEEData)
        Me.GrpBox_EEdata.Controls.Add(Me.Txt_EE_StartAdd)
        Me.GrpBox_EEdata.Controls.Add(Me.Txt_EE_len)
        Me.GrpBox_EEdata.Location = New System.Drawing.Point(33, 172)
        Me.GrpBox_EEdata.Margin = New System.Windows.Forms.Padding(4)
        Me.GrpBox_EEdata.Name = "GrpBox_EEdata"
        Me.GrpBox_EEdata.Padding = New System.Windows.Forms.Padding(4)
        Me.GrpBox_EEdata.Size = New System.Drawing.Size(428, 67)
        Me.GrpBox_EEdata.TabIndex = 16
        Me.GrpBox_EEdata.TabStop = False
        Me.GrpBox_EEdata.Text = "Board EE Data"
        '
        'Btn_ClearMonitor
        '
        Me.Btn_ClearMonitor.Location = New System.Drawing.Point(613, 269)
        Me.Btn_ClearMonitor.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_ClearMonitor.Name = "Btn_ClearMonitor"
        Me.Btn_ClearMonitor.Size = New System.Drawing.Size(104, 28)
        Me.Btn_ClearMonitor.TabIndex = 19
        Me.Btn_ClearMonitor.Text = "Clear monitor"
        Me.Btn_ClearMonitor.UseVisualStyleBackColor = True
        '
        'Btn_EE_Erase
        '
        Me.Btn_EE_Erase.Location = New System.Drawing.Point(355, 101)
        Me.Btn_EE_Erase.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_EE_Erase.Name = "Btn_EE_Erase"
        Me.Btn_EE_Erase.Size = New System.Drawing.Size(153, 32)
        Me.Btn_EE_Erase.TabIndex = 20
        Me.Btn_EE_Erase.Text = "Erase EE Data"
        Me.Btn_EE_Erase.UseVisualStyleBackColor = True
        '
        'Btn_BootModeExitInBoot
        '
        Me.Btn_BootModeExitInBoot.Location = New System.Drawing.Point(33, 132)
        Me.Btn_BootModeExitInBoot.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_BootModeExitInBoot.Name = "Btn_BootModeExitInBoot"
        Me.Btn_BootModeExitInBoot.Size = New System.Drawing.Size(153, 32)
        Me.Btn_BootModeExitInBoot.TabIndex = 21
        Me.Btn_BootModeExitInBoot.Text = "Boot Exit Stay In"
        Me.Btn_BootModeExitInBoot.UseVisualStyleBackColor = True
        '
        'Btn_UpdateFwSeq
        '
        Me.Btn_UpdateFwSeq.Location = New System.Drawing.Point(195, 61)
        Me.Btn_UpdateFwSeq.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_UpdateFwSeq.Name = "Btn_UpdateFwSeq"
        Me.Btn_UpdateFwSeq.Size = New System.Drawing.Size(514, 32)
        Me.Btn_UpdateFwSeq.TabIndex = 23
        Me.Btn_UpdateFwSeq.Text = "Firmware Board Update Sequence"
        Me.Btn_UpdateFwSeq.UseVisualStyleBackColor = True
        Me.Btn_UpdateFwSeq.Visible = False
        '
        'FrmBootUpdateST
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(737, 474)
        Me.Controls.Add(Me.Btn_UpdateFwSeq)
        Me.Controls.Add(Me.Btn_BootModeExitInBoot)
        Me.Controls.Add(Me.Btn_EE_Erase)
        Me.Controls.Add(Me.Btn_ClearMonitor)
        Me.Controls.Add(Me.GrpBox_EEdata)
        Me.Controls.Add(Me.Btn_Stop)
        Me.Controls.Add(Me.Btn_ReadId)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Btn_SeletFile)
        Me.Controls.Add(Me.Tbx_HexFile)
        Me.Controls.Add(Me.Rich_MsgList)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.Btn_UpdateFw)
        Me.Controls.Add(Me.Btn_BootModeExit)
        Me.Controls.Add(Me.Btn_BootModeStart)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FrmBootUpdateST"
        Me.Text = "Boot & Update Firmware STM"
        Me.GrpBox_EEdata.ResumeLayout(False)
        Me.GrpBox_EEdata.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Btn_BootModeStart As System.Windows.Forms.Button
    Friend WithEvents Btn_BootModeExit As System.Windows.Forms.Button
    Friend WithEvents Btn_UpdateFw As System.Windows.Forms.Button
    Friend WithEvents Btn_Close As System.Windows.Forms.Button
    Friend WithEvents Rich_MsgList As System.Windows.Forms.RichTextBox
    Friend WithEvents ofd_load As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Tbx_HexFile As System.Windows.Forms.TextBox
    Friend WithEvents Btn_SeletFile As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Btn_ReadId As System.Windows.Forms.Button
    Friend WithEvents Btn_Stop As System.Windows.Forms.Button
    Friend WithEvents Txt_EE_len As System.Windows.Forms.TextBox
    Friend WithEvents Txt_EE_StartAdd As System.Windows.Forms.TextBox
    Friend WithEvents Cbx_PresEEData As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_EE_StartAdd As System.Windows.Forms.Label
    Friend WithEvents Lbl_EE_len As System.Windows.Forms.Label
    Friend WithEvents GrpBox_EEdata As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_ClearMonitor As System.Windows.Forms.Button
    Friend WithEvents Btn_EE_Erase As System.Windows.Forms.Button
    Friend WithEvents Btn_BootModeExitInBoot As System.Windows.Forms.Button
    Friend WithEvents Btn_UpdateFwSeq As System.Windows.Forms.Button
End Class
