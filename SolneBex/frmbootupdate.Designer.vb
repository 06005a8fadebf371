<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBootUpdate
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
        Me.components = New System.ComponentModel.Container()
        Me.Btn_BootModeStart = New System.Windows.Forms.Button()
        Me.Btn_BootModeExit = New System.Windows.Forms.Button()
        Me.Btn_UpdateFw = New System.Windows.Forms.Button()
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.Rich_MsgList = New System.Windows.Forms.RichTextBox()
        Me.ofd_load = New System.Windows.Forms.OpenFileDialog()
        Me.Tbx_HexFile = New System.Windows.Forms.TextBox()
        Me.Btn_SeletFileHex = New System.Windows.Forms.Button()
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
        Me.Cbx_PresBootArea = New System.Windows.Forms.CheckBox()
        Me.GrpBox_LoaderArea = New System.Windows.Forms.GroupBox()
        Me.Cbx_PresRegister = New System.Windows.Forms.CheckBox()
        Me.Btn_ClearMonitor = New System.Windows.Forms.Button()
        Me.Btn_EE_Erase = New System.Windows.Forms.Button()
        Me.Btn_BootModeExitInBoot = New System.Windows.Forms.Button()
        Me.Cbx_EEBootType = New System.Windows.Forms.ComboBox()
        Me.Btn_UpdateFwSeq = New System.Windows.Forms.Button()
        Me.Timer_Sequence = New System.Windows.Forms.Timer(Me.components)
        Me.Cbx_AutoReprogram = New System.Windows.Forms.CheckBox()
        Me.Btn_SelecFileCfg = New System.Windows.Forms.Button()
        Me.Tbx_ParCfgFile = New System.Windows.Forms.TextBox()
        Me.Cbx_ParCfgFile = New System.Windows.Forms.CheckBox()
        Me.Cbx_ParCalFile = New System.Windows.Forms.CheckBox()
        Me.Btn_SelecFileCal = New System.Windows.Forms.Button()
        Me.Tbx_ParCalFile = New System.Windows.Forms.TextBox()
        Me.Cbk_PrintPdf = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxParamsFilePrefix = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxParamsFileSuffix = New System.Windows.Forms.TextBox()
        Me.GrpBox_EEdata.SuspendLayout()
        Me.GrpBox_LoaderArea.SuspendLayout()
        Me.SuspendLayout()
        '
        'Btn_BootModeStart
        '
        Me.Btn_BootModeStart.Location = New System.Drawing.Point(12, 116)
        Me.Btn_BootModeStart.Name = "Btn_BootModeStart"
        Me.Btn_BootModeStart.Size = New System.Drawing.Size(115, 26)
        Me.Btn_BootModeStart.TabIndex = 0
        Me.Btn_BootModeStart.Text = "Boot Mode Start"
        Me.Btn_BootModeStart.UseVisualStyleBackColor = True
        '
        'Btn_BootModeExit
        '
        Me.Btn_BootModeExit.Location = New System.Drawing.Point(12, 148)
        Me.Btn_BootModeExit.Name = "Btn_BootModeExit"
        Me.Btn_BootModeExit.Size = New System.Drawing.Size(115, 26)
        Me.Btn_BootModeExit.TabIndex = 1
        Me.Btn_BootModeExit.Text = "Boot Mode Exit"
        Me.Btn_BootModeExit.UseVisualStyleBackColor = True
        '
        'Btn_UpdateFw
        '
        Me.Btn_UpdateFw.Location = New System.Drawing.Point(460, 147)
        Me.Btn_UpdateFw.Name = "Btn_UpdateFw"
        Me.Btn_UpdateFw.Size = New System.Drawing.Size(115, 26)
        Me.Btn_UpdateFw.TabIndex = 2
        Me.Btn_UpdateFw.Text = "Update Firmare"
        Me.Btn_UpdateFw.UseVisualStyleBackColor = True
        '
        'Btn_Close
        '
        Me.Btn_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Close.Location = New System.Drawing.Point(559, 415)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(84, 54)
        Me.Btn_Close.TabIndex = 3
        Me.Btn_Close.Text = "Close"
        Me.Btn_Close.UseVisualStyleBackColor = True
        '
        'Rich_MsgList
        '
        Me.Rich_MsgList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Rich_MsgList.Location = New System.Drawing.Point(10, 293)
        Me.Rich_MsgList.Name = "Rich_MsgList"
        Me.Rich_MsgList.Size = New System.Drawing.Size(543, 176)
        Me.Rich_MsgList.TabIndex = 4
        Me.Rich_MsgList.Text = ""
        '
        'ofd_load
        '
        Me.ofd_load.FileName = "OBE10.s19"
        '
        'Tbx_HexFile
        '
        Me.Tbx_HexFile.Location = New System.Drawing.Point(138, 23)
        Me.Tbx_HexFile.Name = "Tbx_HexFile"
        Me.Tbx_HexFile.Size = New System.Drawing.Size(402, 20)
        Me.Tbx_HexFile.TabIndex = 5
        '
        'Btn_SeletFileHex
        '
        Me.Btn_SeletFileHex.Location = New System.Drawing.Point(541, 23)
        Me.Btn_SeletFileHex.Name = "Btn_SeletFileHex"
        Me.Btn_SeletFileHex.Size = New System.Drawing.Size(43, 20)
        Me.Btn_SeletFileHex.TabIndex = 6
        Me.Btn_SeletFileHex.Text = "...."
        Me.Btn_SeletFileHex.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 266)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Message List"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(153, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Selected File"
        '
        'Btn_ReadId
        '
        Me.Btn_ReadId.Location = New System.Drawing.Point(144, 148)
        Me.Btn_ReadId.Name = "Btn_ReadId"
        Me.Btn_ReadId.Size = New System.Drawing.Size(115, 26)
        Me.Btn_ReadId.TabIndex = 9
        Me.Btn_ReadId.Text = "Read Id"
        Me.Btn_ReadId.UseVisualStyleBackColor = True
        '
        'Btn_Stop
        '
        Me.Btn_Stop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Stop.Location = New System.Drawing.Point(559, 377)
        Me.Btn_Stop.Name = "Btn_Stop"
        Me.Btn_Stop.Size = New System.Drawing.Size(84, 32)
        Me.Btn_Stop.TabIndex = 10
        Me.Btn_Stop.Text = "Stop"
        Me.Btn_Stop.UseVisualStyleBackColor = True
        Me.Btn_Stop.Visible = False
        '
        'Txt_EE_len
        '
        Me.Txt_EE_len.Location = New System.Drawing.Point(216, 29)
        Me.Txt_EE_len.Name = "Txt_EE_len"
        Me.Txt_EE_len.Size = New System.Drawing.Size(100, 20)
        Me.Txt_EE_len.TabIndex = 11
        Me.Txt_EE_len.Text = "0x4000"
        Me.Txt_EE_len.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Txt_EE_StartAdd
        '
        Me.Txt_EE_StartAdd.Location = New System.Drawing.Point(110, 29)
        Me.Txt_EE_StartAdd.Name = "Txt_EE_StartAdd"
        Me.Txt_EE_StartAdd.Size = New System.Drawing.Size(100, 20)
        Me.Txt_EE_StartAdd.TabIndex = 12
        Me.Txt_EE_StartAdd.Text = "0x00008000"
        Me.Txt_EE_StartAdd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Cbx_PresEEData
        '
        Me.Cbx_PresEEData.AutoSize = True
        Me.Cbx_PresEEData.Checked = True
        Me.Cbx_PresEEData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cbx_PresEEData.Location = New System.Drawing.Point(9, 32)
        Me.Cbx_PresEEData.Name = "Cbx_PresEEData"
        Me.Cbx_PresEEData.Size = New System.Drawing.Size(94, 17)
        Me.Cbx_PresEEData.TabIndex = 13
        Me.Cbx_PresEEData.Text = "Preserve Data"
        Me.Cbx_PresEEData.UseVisualStyleBackColor = True
        '
        'Lbl_EE_StartAdd
        '
        Me.Lbl_EE_StartAdd.AutoSize = True
        Me.Lbl_EE_StartAdd.Location = New System.Drawing.Point(112, 13)
        Me.Lbl_EE_StartAdd.Name = "Lbl_EE_StartAdd"
        Me.Lbl_EE_StartAdd.Size = New System.Drawing.Size(97, 13)
        Me.Lbl_EE_StartAdd.TabIndex = 14
        Me.Lbl_EE_StartAdd.Text = "EE Data Start Addr"
        '
        'Lbl_EE_len
        '
        Me.Lbl_EE_len.AutoSize = True
        Me.Lbl_EE_len.Location = New System.Drawing.Point(226, 13)
        Me.Lbl_EE_len.Name = "Lbl_EE_len"
        Me.Lbl_EE_len.Size = New System.Drawing.Size(83, 13)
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
        Me.GrpBox_EEdata.Location = New System.Drawing.Point(252, 205)
        Me.GrpBox_EEdata.Name = "GrpBox_EEdata"
        Me.GrpBox_EEdata.Size = New System.Drawing.Size(321, 54)
        Me.GrpBox_EEdata.TabIndex = 16
        Me.GrpBox_EEdata.TabStop = False
        Me.GrpBox_EEdata.Text = "Board EE Data"
        '
        'Cbx_PresBootArea
        '
        Me.Cbx_PresBootArea.AutoSize = True
        Me.Cbx_PresBootArea.Checked = True
        Me.Cbx_PresBootArea.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cbx_PresBootArea.Location = New System.Drawing.Point(6, 19)
        Me.Cbx_PresBootArea.Name = "Cbx_PresBootArea"
        Me.Cbx_PresBootArea.Size = New System.Drawing.Size(149, 17)
        Me.Cbx_PresBootArea.TabIndex = 17
        Me.Cbx_PresBootArea.Text = "Reserve 0x0-0x0FFF Area"
        Me.Cbx_PresBootArea.UseVisualStyleBackColor = True
        '
        'GrpBox_LoaderArea
        '
        Me.GrpBox_LoaderArea.Controls.Add(Me.Cbx_PresRegister)
        Me.GrpBox_LoaderArea.Controls.Add(Me.Cbx_PresBootArea)
        Me.GrpBox_LoaderArea.Location = New System.Drawing.Point(12, 205)
        Me.GrpBox_LoaderArea.Name = "GrpBox_LoaderArea"
        Me.GrpBox_LoaderArea.Size = New System.Drawing.Size(185, 54)
        Me.GrpBox_LoaderArea.TabIndex = 18
        Me.GrpBox_LoaderArea.TabStop = False
        Me.GrpBox_LoaderArea.Text = "Boot Loader Area"
        '
        'Cbx_PresRegister
        '
        Me.Cbx_PresRegister.AutoSize = True
        Me.Cbx_PresRegister.Checked = True
        Me.Cbx_PresRegister.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cbx_PresRegister.Location = New System.Drawing.Point(6, 35)
        Me.Cbx_PresRegister.Name = "Cbx_PresRegister"
        Me.Cbx_PresRegister.Size = New System.Drawing.Size(148, 17)
        Me.Cbx_PresRegister.TabIndex = 18
        Me.Cbx_PresRegister.Text = "Reserve Register      Area"
        Me.Cbx_PresRegister.UseVisualStyleBackColor = True
        '
        'Btn_ClearMonitor
        '
        Me.Btn_ClearMonitor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_ClearMonitor.Location = New System.Drawing.Point(559, 348)
        Me.Btn_ClearMonitor.Name = "Btn_ClearMonitor"
        Me.Btn_ClearMonitor.Size = New System.Drawing.Size(84, 23)
        Me.Btn_ClearMonitor.TabIndex = 19
        Me.Btn_ClearMonitor.Text = "Clear Message"
        Me.Btn_ClearMonitor.UseVisualStyleBackColor = True
        '
        'Btn_EE_Erase
        '
        Me.Btn_EE_Erase.Location = New System.Drawing.Point(460, 179)
        Me.Btn_EE_Erase.Name = "Btn_EE_Erase"
        Me.Btn_EE_Erase.Size = New System.Drawing.Size(115, 26)
        Me.Btn_EE_Erase.TabIndex = 20
        Me.Btn_EE_Erase.Text = "Erase EE Data"
        Me.Btn_EE_Erase.UseVisualStyleBackColor = True
        '
        'Btn_BootModeExitInBoot
        '
        Me.Btn_BootModeExitInBoot.Location = New System.Drawing.Point(12, 173)
        Me.Btn_BootModeExitInBoot.Name = "Btn_BootModeExitInBoot"
        Me.Btn_BootModeExitInBoot.Size = New System.Drawing.Size(115, 26)
        Me.Btn_BootModeExitInBoot.TabIndex = 21
        Me.Btn_BootModeExitInBoot.Text = "Boot Exit Stay In"
        Me.Btn_BootModeExitInBoot.UseVisualStyleBackColor = True
        '
        'Cbx_EEBootType
        '
        Me.Cbx_EEBootType.FormattingEnabled = True
        Me.Cbx_EEBootType.Location = New System.Drawing.Point(274, 157)
        Me.Cbx_EEBootType.Margin = New System.Windows.Forms.Padding(2)
        Me.Cbx_EEBootType.Name = "Cbx_EEBootType"
        Me.Cbx_EEBootType.Size = New System.Drawing.Size(114, 21)
        Me.Cbx_EEBootType.TabIndex = 22
        '
        'Btn_UpdateFwSeq
        '
        Me.Btn_UpdateFwSeq.Location = New System.Drawing.Point(299, 115)
        Me.Btn_UpdateFwSeq.Name = "Btn_UpdateFwSeq"
        Me.Btn_UpdateFwSeq.Size = New System.Drawing.Size(276, 25)
        Me.Btn_UpdateFwSeq.TabIndex = 23
        Me.Btn_UpdateFwSeq.Text = "Firmware Board Update Sequence"
        Me.Btn_UpdateFwSeq.UseVisualStyleBackColor = True
        '
        'Timer_Sequence
        '
        Me.Timer_Sequence.Enabled = True
        '
        'Cbx_AutoReprogram
        '
        Me.Cbx_AutoReprogram.AutoSize = True
        Me.Cbx_AutoReprogram.Checked = True
        Me.Cbx_AutoReprogram.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cbx_AutoReprogram.Location = New System.Drawing.Point(144, 123)
        Me.Cbx_AutoReprogram.Name = "Cbx_AutoReprogram"
        Me.Cbx_AutoReprogram.Size = New System.Drawing.Size(103, 17)
        Me.Cbx_AutoReprogram.TabIndex = 24
        Me.Cbx_AutoReprogram.Text = "Auto Reprogram"
        Me.Cbx_AutoReprogram.UseVisualStyleBackColor = True
        '
        'Btn_SelecFileCfg
        '
        Me.Btn_SelecFileCfg.Location = New System.Drawing.Point(541, 43)
        Me.Btn_SelecFileCfg.Name = "Btn_SelecFileCfg"
        Me.Btn_SelecFileCfg.Size = New System.Drawing.Size(43, 19)
        Me.Btn_SelecFileCfg.TabIndex = 26
        Me.Btn_SelecFileCfg.Text = "...."
        Me.Btn_SelecFileCfg.UseVisualStyleBackColor = True
        '
        'Tbx_ParCfgFile
        '
        Me.Tbx_ParCfgFile.Location = New System.Drawing.Point(214, 43)
        Me.Tbx_ParCfgFile.Name = "Tbx_ParCfgFile"
        Me.Tbx_ParCfgFile.Size = New System.Drawing.Size(326, 20)
        Me.Tbx_ParCfgFile.TabIndex = 25
        '
        'Cbx_ParCfgFile
        '
        Me.Cbx_ParCfgFile.AutoSize = True
        Me.Cbx_ParCfgFile.Checked = True
        Me.Cbx_ParCfgFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cbx_ParCfgFile.Location = New System.Drawing.Point(138, 45)
        Me.Cbx_ParCfgFile.Name = "Cbx_ParCfgFile"
        Me.Cbx_ParCfgFile.Size = New System.Drawing.Size(70, 17)
        Me.Cbx_ParCfgFile.TabIndex = 27
        Me.Cbx_ParCfgFile.Text = "load Appl"
        Me.Cbx_ParCfgFile.UseVisualStyleBackColor = True
        '
        'Cbx_ParCalFile
        '
        Me.Cbx_ParCalFile.AutoSize = True
        Me.Cbx_ParCalFile.Location = New System.Drawing.Point(138, 65)
        Me.Cbx_ParCalFile.Name = "Cbx_ParCalFile"
        Me.Cbx_ParCalFile.Size = New System.Drawing.Size(64, 17)
        Me.Cbx_ParCalFile.TabIndex = 30
        Me.Cbx_ParCalFile.Text = "load Cal"
        Me.Cbx_ParCalFile.UseVisualStyleBackColor = True
        '
        'Btn_SelecFileCal
        '
        Me.Btn_SelecFileCal.Location = New System.Drawing.Point(541, 62)
        Me.Btn_SelecFileCal.Name = "Btn_SelecFileCal"
        Me.Btn_SelecFileCal.Size = New System.Drawing.Size(43, 22)
        Me.Btn_SelecFileCal.TabIndex = 29
        Me.Btn_SelecFileCal.Text = "...."
        Me.Btn_SelecFileCal.UseVisualStyleBackColor = True
        '
        'Tbx_ParCalFile
        '
        Me.Tbx_ParCalFile.Location = New System.Drawing.Point(214, 64)
        Me.Tbx_ParCalFile.Name = "Tbx_ParCalFile"
        Me.Tbx_ParCalFile.Size = New System.Drawing.Size(326, 20)
        Me.Tbx_ParCalFile.TabIndex = 28
        '
        'Cbk_PrintPdf
        '
        Me.Cbk_PrintPdf.AutoSize = True
        Me.Cbk_PrintPdf.Location = New System.Drawing.Point(464, 6)
        Me.Cbk_PrintPdf.Name = "Cbk_PrintPdf"
        Me.Cbk_PrintPdf.Size = New System.Drawing.Size(120, 17)
        Me.Cbk_PrintPdf.TabIndex = 31
        Me.Cbk_PrintPdf.Text = "Print and Save PDF"
        Me.Cbk_PrintPdf.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(143, 93)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Params File Prefix"
        '
        'TextBoxParamsFilePrefix
        '
        Me.TextBoxParamsFilePrefix.Location = New System.Drawing.Point(239, 90)
        Me.TextBoxParamsFilePrefix.Name = "TextBoxParamsFilePrefix"
        Me.TextBoxParamsFilePrefix.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxParamsFilePrefix.TabIndex = 33
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(325, 93)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 13)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Params File Suffix"
        '
        'TextBoxParamsFileSuffix
        '
        Me.TextBoxParamsFileSuffix.Location = New System.Drawing.Point(421, 90)
        Me.TextBoxParamsFileSuffix.Name = "TextBoxParamsFileSuffix"
        Me.TextBoxParamsFileSuffix.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxParamsFileSuffix.TabIndex = 35
        '
        'FrmBootUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(655, 481)
        Me.Controls.Add(Me.TextBoxParamsFileSuffix)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBoxParamsFilePrefix)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Cbk_PrintPdf)
        Me.Controls.Add(Me.Cbx_ParCalFile)
        Me.Controls.Add(Me.Btn_SelecFileCal)
        Me.Controls.Add(Me.Tbx_ParCalFile)
        Me.Controls.Add(Me.Cbx_ParCfgFile)
        Me.Controls.Add(Me.Btn_SelecFileCfg)
        Me.Controls.Add(Me.Tbx_ParCfgFile)
        Me.Controls.Add(Me.Cbx_AutoReprogram)
        Me.Controls.Add(Me.Btn_UpdateFwSeq)
        Me.Controls.Add(Me.Cbx_EEBootType)
        Me.Controls.Add(Me.Btn_BootModeExitInBoot)
        Me.Controls.Add(Me.Btn_EE_Erase)
        Me.Controls.Add(Me.Btn_ClearMonitor)
        Me.Controls.Add(Me.GrpBox_LoaderArea)
        Me.Controls.Add(Me.GrpBox_EEdata)
        Me.Controls.Add(Me.Btn_Stop)
        Me.Controls.Add(Me.Btn_ReadId)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Btn_SeletFileHex)
        Me.Controls.Add(Me.Tbx_HexFile)
        Me.Controls.Add(Me.Rich_MsgList)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.Btn_UpdateFw)
        Me.Controls.Add(Me.Btn_BootModeExit)
        Me.Controls.Add(Me.Btn_BootModeStart)
        Me.Name = "FrmBootUpdate"
        Me.Text = "Boot & Update Firmware"
        Me.GrpBox_EEdata.ResumeLayout(False)
        Me.GrpBox_EEdata.PerformLayout()
        Me.GrpBox_LoaderArea.ResumeLayout(False)
        Me.GrpBox_LoaderArea.PerformLayout()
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
    Friend WithEvents Btn_SeletFileHex As System.Windows.Forms.Button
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
    Friend WithEvents Cbx_PresBootArea As System.Windows.Forms.CheckBox
    Friend WithEvents GrpBox_LoaderArea As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_ClearMonitor As System.Windows.Forms.Button
    Friend WithEvents Cbx_PresRegister As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_EE_Erase As System.Windows.Forms.Button
    Friend WithEvents Btn_BootModeExitInBoot As System.Windows.Forms.Button
    Friend WithEvents Cbx_EEBootType As System.Windows.Forms.ComboBox
    Friend WithEvents Btn_UpdateFwSeq As System.Windows.Forms.Button
    Friend WithEvents Timer_Sequence As System.Windows.Forms.Timer
    Friend WithEvents Cbx_AutoReprogram As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_SelecFileCfg As System.Windows.Forms.Button
    Friend WithEvents Tbx_ParCfgFile As System.Windows.Forms.TextBox
    Friend WithEvents Cbx_ParCfgFile As System.Windows.Forms.CheckBox
    Friend WithEvents Cbx_ParCalFile As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_SelecFileCal As System.Windows.Forms.Button
    Friend WithEvents Tbx_ParCalFile As System.Windows.Forms.TextBox
    Friend WithEvents Cbk_PrintPdf As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TextBoxParamsFilePrefix As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBoxParamsFileSuffix As TextBox
End Class
