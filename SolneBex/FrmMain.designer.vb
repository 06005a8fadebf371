Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveCfgToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.UserLevToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ConvBtnToolStrip = New System.Windows.Forms.ToolStripButton()
        Me.Btn_Cmd_LdMonitor = New System.Windows.Forms.Button()
        Me.Btn_Cmd_LdParm = New System.Windows.Forms.Button()
        Me.GroupBox_ValvCmd_Internal = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Btn_Cmd_FwUpdateST = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEFormat = New System.Windows.Forms.Button()
        Me.Lbl_CmdReportErr = New System.Windows.Forms.Label()
        Me.Txt_CmdReportErr = New System.Windows.Forms.TextBox()
        Me.Ckb_CmdCompleteSequence = New System.Windows.Forms.CheckBox()
        Me.Btn_Cmd_DownLoadPar = New System.Windows.Forms.Button()
        Me.Btn_Cmd_FwUpdate = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEReloadRomCal = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEReloadRomCfg = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEStoreCal = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEStoreFact = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEReloadCal = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEReloadFact = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEReloadUsr = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEStoreUsr = New System.Windows.Forms.Button()
        Me.Btn_Cmd_UpAllParm = New System.Windows.Forms.Button()
        Me.Btn_Cmd_LdTrace = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.PictureBox_Main = New System.Windows.Forms.PictureBox()
        Me.Chk_LoadStructure = New System.Windows.Forms.CheckBox()
        Me.PrintParameters = New System.Drawing.Printing.PrintDocument()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Btn_Cmd_Save = New System.Windows.Forms.Button()
        Me.Btn_Cmd_LoadFactory = New System.Windows.Forms.Button()
        Me.Btn_SeletFileProdSave = New System.Windows.Forms.Button()
        Me.Btn_SeletFileProdLoad = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Btn_Cmd_ProdLoad = New System.Windows.Forms.Button()
        Me.Btn_Cmd_ProdSave = New System.Windows.Forms.Button()
        Me.Txb_ProdSave = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox_Prod_Fnt = New System.Windows.Forms.GroupBox()
        Me.Timer_OnTime_Start = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox_ValvCmd = New System.Windows.Forms.GroupBox()
        Me.Ctr_ForceValue1 = New SolneBex.Ctr_ForceValue()
        Me.Chb_Ctrl2 = New System.Windows.Forms.CheckBox()
        Me.Chb_Ctrl1 = New System.Windows.Forms.CheckBox()
        Me.Button_Cmd_DrvEn = New System.Windows.Forms.Button()
        Me.Button_Cmd_DrvDis = New System.Windows.Forms.Button()
        Me.HelpProvider2 = New System.Windows.Forms.HelpProvider()
        Me.Btn_prodPage = New System.Windows.Forms.Button()
        Me.Btn_HCmPage = New System.Windows.Forms.Button()
        Me.Btn_EDMMPage = New System.Windows.Forms.Button()
        Me.Btn_OBEsPage = New System.Windows.Forms.Button()
        Me.TabCtrl_Pages = New System.Windows.Forms.TabControl()
        Me.TabPg_Empty = New System.Windows.Forms.TabPage()
        Me.GroupBox_PagesButton = New System.Windows.Forms.GroupBox()
        Me.Button_IOLSignalGen = New System.Windows.Forms.Button()
        Me.Btn_EDMJPage = New System.Windows.Forms.Button()
        Me.PictureBox_TabPages = New System.Windows.Forms.PictureBox()
        Me.TabPg_Param = New System.Windows.Forms.TabPage()
        Me.CrlParam_All = New SolneBex.CrlParam()
        Me.TabPg_EDM = New System.Windows.Forms.TabPage()
        Me.Ctl_Fnc_EDM_M1 = New SolneBex.Ctl_Fnc_EDM_M()
        Me.TabPg_Obes = New System.Windows.Forms.TabPage()
        Me.Ctl_Fnc_DSx1 = New SolneBex.Ctl_Fnc_DSx()
        Me.TabPg_HC = New System.Windows.Forms.TabPage()
        Me.Ctl_Fnc_HC1 = New SolneBex.Ctl_Fnc_HC()
        Me.TabPg_EDMJ = New System.Windows.Forms.TabPage()
        Me.Ctl_Fnc_EDM_J1 = New SolneBex.Ctl_Fnc_EDM_J()
        Me.CrlComm = New SolneBex.CrlComm()
        Me.CrlDiagnostic_Bar = New SolneBex.CrlDiagnostic()
        Me.Ctlr_Userlevel_Main = New SolneBex.Ctlr_Userlevel()
        Me.CtrlStatusBar1 = New SolneBex.CtrlStatusBar()
        Me.CltTrace = New SolneBex.CltTraceGph()
        Me.CrlMonitor = New SolneBex.CrlMonitor()
        Me.Grp_SaveReload = New System.Windows.Forms.GroupBox()
        Me.Chk_HideParamTab = New System.Windows.Forms.CheckBox()
        Me.Button_BenchSetup = New System.Windows.Forms.Button()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox_ValvCmd_Internal.SuspendLayout()
        CType(Me.PictureBox_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Prod_Fnt.SuspendLayout()
        Me.GroupBox_ValvCmd.SuspendLayout()
        Me.TabCtrl_Pages.SuspendLayout()
        Me.TabPg_Empty.SuspendLayout()
        Me.GroupBox_PagesButton.SuspendLayout()
        CType(Me.PictureBox_TabPages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPg_Param.SuspendLayout()
        Me.TabPg_EDM.SuspendLayout()
        Me.TabPg_Obes.SuspendLayout()
        Me.TabPg_HC.SuspendLayout()
        Me.TabPg_EDMJ.SuspendLayout()
        Me.Grp_SaveReload.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.SaveCfgToolStripButton, Me.PrintToolStripButton, Me.toolStripSeparator, Me.CutToolStripButton, Me.CopyToolStripButton, Me.PasteToolStripButton, Me.toolStripSeparator1, Me.HelpToolStripButton, Me.UserLevToolStripButton, Me.ConvBtnToolStrip})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.HelpProvider1.SetShowHelp(Me.ToolStrip1, True)
        Me.ToolStrip1.Size = New System.Drawing.Size(170, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NewToolStripButton.Text = "&New"
        Me.NewToolStripButton.Visible = False
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "&Open"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "&Save"
        '
        'SaveCfgToolStripButton
        '
        Me.SaveCfgToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveCfgToolStripButton.Image = My.Resources.Resources.Config_Key
        Me.SaveCfgToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveCfgToolStripButton.Name = "SaveCfgToolStripButton"
        Me.SaveCfgToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveCfgToolStripButton.Text = "Save SOLVETRO setting"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "&Print"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'CutToolStripButton
        '
        Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CutToolStripButton.Image = CType(resources.GetObject("CutToolStripButton.Image"), System.Drawing.Image)
        Me.CutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripButton.Name = "CutToolStripButton"
        Me.CutToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CutToolStripButton.Text = "C&ut"
        Me.CutToolStripButton.Visible = False
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton.Image = CType(resources.GetObject("CopyToolStripButton.Image"), System.Drawing.Image)
        Me.CopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        Me.CopyToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CopyToolStripButton.Text = "&Copy"
        Me.CopyToolStripButton.Visible = False
        '
        'PasteToolStripButton
        '
        Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PasteToolStripButton.Image = CType(resources.GetObject("PasteToolStripButton.Image"), System.Drawing.Image)
        Me.PasteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteToolStripButton.Name = "PasteToolStripButton"
        Me.PasteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PasteToolStripButton.Text = "&Paste"
        Me.PasteToolStripButton.Visible = False
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        Me.toolStripSeparator1.Visible = False
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HelpToolStripButton.Text = "He&lp"
        '
        'UserLevToolStripButton
        '
        Me.UserLevToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UserLevToolStripButton.Image = My.Resources.Resources.But_key
        Me.UserLevToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UserLevToolStripButton.Name = "UserLevToolStripButton"
        Me.UserLevToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.UserLevToolStripButton.Text = "User&Level"
        '
        'ConvBtnToolStrip
        '
        Me.ConvBtnToolStrip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ConvBtnToolStrip.Image = CType(resources.GetObject("ConvBtnToolStrip.Image"), System.Drawing.Image)
        Me.ConvBtnToolStrip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ConvBtnToolStrip.Name = "ConvBtnToolStrip"
        Me.ConvBtnToolStrip.Size = New System.Drawing.Size(23, 22)
        Me.ConvBtnToolStrip.Text = "Convert&View"
        '
        'Btn_Cmd_LdMonitor
        '
        Me.Btn_Cmd_LdMonitor.Enabled = False
        Me.Btn_Cmd_LdMonitor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_LdMonitor.Location = New System.Drawing.Point(6, 84)
        Me.Btn_Cmd_LdMonitor.Name = "Btn_Cmd_LdMonitor"
        Me.Btn_Cmd_LdMonitor.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_LdMonitor.TabIndex = 0
        Me.Btn_Cmd_LdMonitor.Text = "01 : Load Monitor"
        Me.Btn_Cmd_LdMonitor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_LdMonitor.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_LdParm
        '
        Me.Btn_Cmd_LdParm.Enabled = False
        Me.Btn_Cmd_LdParm.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_LdParm.Location = New System.Drawing.Point(6, 18)
        Me.Btn_Cmd_LdParm.Name = "Btn_Cmd_LdParm"
        Me.Btn_Cmd_LdParm.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_LdParm.TabIndex = 1
        Me.Btn_Cmd_LdParm.Text = "00 : Load Parameters"
        Me.Btn_Cmd_LdParm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_LdParm.UseVisualStyleBackColor = True
        '
        'GroupBox_ValvCmd_Internal
        '
        Me.GroupBox_ValvCmd_Internal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Button1)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_FwUpdateST)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEFormat)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Lbl_CmdReportErr)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Txt_CmdReportErr)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Ckb_CmdCompleteSequence)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_DownLoadPar)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_FwUpdate)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEReloadRomCal)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEReloadRomCfg)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEStoreCal)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEStoreFact)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEReloadCal)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEReloadFact)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEReloadUsr)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEStoreUsr)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_UpAllParm)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_LdTrace)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_LdParm)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_LdMonitor)
        Me.GroupBox_ValvCmd_Internal.Location = New System.Drawing.Point(728, 22)
        Me.GroupBox_ValvCmd_Internal.Name = "GroupBox_ValvCmd_Internal"
        Me.GroupBox_ValvCmd_Internal.Size = New System.Drawing.Size(555, 165)
        Me.GroupBox_ValvCmd_Internal.TabIndex = 13
        Me.GroupBox_ValvCmd_Internal.TabStop = False
        Me.GroupBox_ValvCmd_Internal.Text = "Valve Commands Internal"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(6, 49)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 52
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_FwUpdateST
        '
        Me.Btn_Cmd_FwUpdateST.Enabled = False
        Me.Btn_Cmd_FwUpdateST.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_FwUpdateST.Location = New System.Drawing.Point(133, 97)
        Me.Btn_Cmd_FwUpdateST.Name = "Btn_Cmd_FwUpdateST"
        Me.Btn_Cmd_FwUpdateST.Size = New System.Drawing.Size(121, 21)
        Me.Btn_Cmd_FwUpdateST.TabIndex = 35
        Me.Btn_Cmd_FwUpdateST.Text = "120 : Firmwar.Upd ST"
        Me.Btn_Cmd_FwUpdateST.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_FwUpdateST.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEFormat
        '
        Me.Btn_Cmd_EEFormat.Enabled = False
        Me.Btn_Cmd_EEFormat.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEFormat.Location = New System.Drawing.Point(263, 108)
        Me.Btn_Cmd_EEFormat.Name = "Btn_Cmd_EEFormat"
        Me.Btn_Cmd_EEFormat.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEFormat.TabIndex = 34
        Me.Btn_Cmd_EEFormat.Text = "35 : Format EE"
        Me.Btn_Cmd_EEFormat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEFormat.UseVisualStyleBackColor = True
        '
        'Lbl_CmdReportErr
        '
        Me.Lbl_CmdReportErr.AutoSize = True
        Me.Lbl_CmdReportErr.Location = New System.Drawing.Point(133, 122)
        Me.Lbl_CmdReportErr.Name = "Lbl_CmdReportErr"
        Me.Lbl_CmdReportErr.Size = New System.Drawing.Size(87, 13)
        Me.Lbl_CmdReportErr.TabIndex = 33
        Me.Lbl_CmdReportErr.Text = "Command Result"
        '
        'Txt_CmdReportErr
        '
        Me.Txt_CmdReportErr.Enabled = False
        Me.Txt_CmdReportErr.Location = New System.Drawing.Point(133, 138)
        Me.Txt_CmdReportErr.Name = "Txt_CmdReportErr"
        Me.Txt_CmdReportErr.Size = New System.Drawing.Size(249, 20)
        Me.Txt_CmdReportErr.TabIndex = 32
        '
        'Ckb_CmdCompleteSequence
        '
        Me.Ckb_CmdCompleteSequence.AutoSize = True
        Me.Ckb_CmdCompleteSequence.Checked = True
        Me.Ckb_CmdCompleteSequence.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_CmdCompleteSequence.Location = New System.Drawing.Point(409, 0)
        Me.Ckb_CmdCompleteSequence.Name = "Ckb_CmdCompleteSequence"
        Me.Ckb_CmdCompleteSequence.Size = New System.Drawing.Size(146, 17)
        Me.Ckb_CmdCompleteSequence.TabIndex = 31
        Me.Ckb_CmdCompleteSequence.Text = "Cmd Complete Sequence"
        Me.Ckb_CmdCompleteSequence.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_DownLoadPar
        '
        Me.Btn_Cmd_DownLoadPar.Enabled = False
        Me.Btn_Cmd_DownLoadPar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_DownLoadPar.Location = New System.Drawing.Point(77, 48)
        Me.Btn_Cmd_DownLoadPar.Name = "Btn_Cmd_DownLoadPar"
        Me.Btn_Cmd_DownLoadPar.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_DownLoadPar.TabIndex = 30
        Me.Btn_Cmd_DownLoadPar.Text = "11 : DownLoad All Par"
        Me.Btn_Cmd_DownLoadPar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_DownLoadPar.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_FwUpdate
        '
        Me.Btn_Cmd_FwUpdate.Enabled = False
        Me.Btn_Cmd_FwUpdate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_FwUpdate.Location = New System.Drawing.Point(133, 75)
        Me.Btn_Cmd_FwUpdate.Name = "Btn_Cmd_FwUpdate"
        Me.Btn_Cmd_FwUpdate.Size = New System.Drawing.Size(121, 21)
        Me.Btn_Cmd_FwUpdate.TabIndex = 29
        Me.Btn_Cmd_FwUpdate.Text = "12   : Firmware Upd Pic"
        Me.Btn_Cmd_FwUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_FwUpdate.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEReloadRomCal
        '
        Me.Btn_Cmd_EEReloadRomCal.Enabled = False
        Me.Btn_Cmd_EEReloadRomCal.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEReloadRomCal.Location = New System.Drawing.Point(389, 138)
        Me.Btn_Cmd_EEReloadRomCal.Name = "Btn_Cmd_EEReloadRomCal"
        Me.Btn_Cmd_EEReloadRomCal.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEReloadRomCal.TabIndex = 28
        Me.Btn_Cmd_EEReloadRomCal.Text = "34 : Rom ReLoad Cal"
        Me.Btn_Cmd_EEReloadRomCal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEReloadRomCal.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEReloadRomCfg
        '
        Me.Btn_Cmd_EEReloadRomCfg.Enabled = False
        Me.Btn_Cmd_EEReloadRomCfg.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEReloadRomCfg.Location = New System.Drawing.Point(388, 108)
        Me.Btn_Cmd_EEReloadRomCfg.Name = "Btn_Cmd_EEReloadRomCfg"
        Me.Btn_Cmd_EEReloadRomCfg.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEReloadRomCfg.TabIndex = 27
        Me.Btn_Cmd_EEReloadRomCfg.Text = "33 : Rom ReLoad Cfg"
        Me.Btn_Cmd_EEReloadRomCfg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEReloadRomCfg.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEStoreCal
        '
        Me.Btn_Cmd_EEStoreCal.Enabled = False
        Me.Btn_Cmd_EEStoreCal.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEStoreCal.Location = New System.Drawing.Point(261, 78)
        Me.Btn_Cmd_EEStoreCal.Name = "Btn_Cmd_EEStoreCal"
        Me.Btn_Cmd_EEStoreCal.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEStoreCal.TabIndex = 26
        Me.Btn_Cmd_EEStoreCal.Text = "22 : EE Store Cal"
        Me.Btn_Cmd_EEStoreCal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEStoreCal.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEStoreFact
        '
        Me.Btn_Cmd_EEStoreFact.Enabled = False
        Me.Btn_Cmd_EEStoreFact.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEStoreFact.Location = New System.Drawing.Point(261, 48)
        Me.Btn_Cmd_EEStoreFact.Name = "Btn_Cmd_EEStoreFact"
        Me.Btn_Cmd_EEStoreFact.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEStoreFact.TabIndex = 25
        Me.Btn_Cmd_EEStoreFact.Text = "21 : EE Store Fact"
        Me.Btn_Cmd_EEStoreFact.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEStoreFact.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEReloadCal
        '
        Me.Btn_Cmd_EEReloadCal.Enabled = False
        Me.Btn_Cmd_EEReloadCal.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEReloadCal.Location = New System.Drawing.Point(388, 78)
        Me.Btn_Cmd_EEReloadCal.Name = "Btn_Cmd_EEReloadCal"
        Me.Btn_Cmd_EEReloadCal.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEReloadCal.TabIndex = 24
        Me.Btn_Cmd_EEReloadCal.Text = "32 : EE ReLoad Cal"
        Me.Btn_Cmd_EEReloadCal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEReloadCal.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEReloadFact
        '
        Me.Btn_Cmd_EEReloadFact.Enabled = False
        Me.Btn_Cmd_EEReloadFact.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEReloadFact.Location = New System.Drawing.Point(388, 48)
        Me.Btn_Cmd_EEReloadFact.Name = "Btn_Cmd_EEReloadFact"
        Me.Btn_Cmd_EEReloadFact.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEReloadFact.TabIndex = 23
        Me.Btn_Cmd_EEReloadFact.Text = "31 : EE ReLoad Fact"
        Me.Btn_Cmd_EEReloadFact.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEReloadFact.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEReloadUsr
        '
        Me.Btn_Cmd_EEReloadUsr.Enabled = False
        Me.Btn_Cmd_EEReloadUsr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEReloadUsr.Location = New System.Drawing.Point(388, 18)
        Me.Btn_Cmd_EEReloadUsr.Name = "Btn_Cmd_EEReloadUsr"
        Me.Btn_Cmd_EEReloadUsr.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEReloadUsr.TabIndex = 22
        Me.Btn_Cmd_EEReloadUsr.Text = "30 : EE ReLoad Usr"
        Me.Btn_Cmd_EEReloadUsr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEReloadUsr.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEStoreUsr
        '
        Me.Btn_Cmd_EEStoreUsr.Enabled = False
        Me.Btn_Cmd_EEStoreUsr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEStoreUsr.Location = New System.Drawing.Point(263, 18)
        Me.Btn_Cmd_EEStoreUsr.Name = "Btn_Cmd_EEStoreUsr"
        Me.Btn_Cmd_EEStoreUsr.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEStoreUsr.TabIndex = 21
        Me.Btn_Cmd_EEStoreUsr.Text = "20 : EE Store Usr"
        Me.Btn_Cmd_EEStoreUsr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEStoreUsr.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_UpAllParm
        '
        Me.Btn_Cmd_UpAllParm.Enabled = False
        Me.Btn_Cmd_UpAllParm.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_UpAllParm.Location = New System.Drawing.Point(133, 18)
        Me.Btn_Cmd_UpAllParm.Name = "Btn_Cmd_UpAllParm"
        Me.Btn_Cmd_UpAllParm.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_UpAllParm.TabIndex = 20
        Me.Btn_Cmd_UpAllParm.Text = "10 : Update All Par"
        Me.Btn_Cmd_UpAllParm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_UpAllParm.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_LdTrace
        '
        Me.Btn_Cmd_LdTrace.Enabled = False
        Me.Btn_Cmd_LdTrace.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_LdTrace.Location = New System.Drawing.Point(6, 114)
        Me.Btn_Cmd_LdTrace.Name = "Btn_Cmd_LdTrace"
        Me.Btn_Cmd_LdTrace.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_LdTrace.TabIndex = 19
        Me.Btn_Cmd_LdTrace.Text = "02 : Load Trace"
        Me.Btn_Cmd_LdTrace.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_LdTrace.UseVisualStyleBackColor = True
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "dpl"
        Me.SaveFileDialog1.Filter = "DOL par File|*.dpl|All files|*.*"
        Me.SaveFileDialog1.Title = "Save Parameters File"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "dpl"
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "DOL par File|*.dpl|All files|*.*"
        Me.OpenFileDialog1.Title = "Open Parameters File"
        Me.OpenFileDialog1.ValidateNames = False
        '
        'PictureBox_Main
        '
        Me.PictureBox_Main.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox_Main.Image = My.Resources.Resources.Pict_Dratemex
        Me.PictureBox_Main.Location = New System.Drawing.Point(610, 71)
        Me.PictureBox_Main.Name = "PictureBox_Main"
        Me.PictureBox_Main.Size = New System.Drawing.Size(94, 29)
        Me.PictureBox_Main.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_Main.TabIndex = 18
        Me.PictureBox_Main.TabStop = False
        '
        'Chk_LoadStructure
        '
        Me.Chk_LoadStructure.AutoSize = True
        Me.Chk_LoadStructure.Checked = True
        Me.Chk_LoadStructure.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_LoadStructure.Location = New System.Drawing.Point(459, 71)
        Me.Chk_LoadStructure.Name = "Chk_LoadStructure"
        Me.Chk_LoadStructure.Size = New System.Drawing.Size(124, 17)
        Me.Chk_LoadStructure.TabIndex = 32
        Me.Chk_LoadStructure.Text = "Load All On Connect"
        Me.Chk_LoadStructure.UseVisualStyleBackColor = True
        '
        'PrintParameters
        '
        Me.PrintParameters.OriginAtMargins = True
        '
        'Btn_Cmd_Save
        '
        Me.Btn_Cmd_Save.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Cmd_Save.Location = New System.Drawing.Point(8, 18)
        Me.Btn_Cmd_Save.Name = "Btn_Cmd_Save"
        Me.Btn_Cmd_Save.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_Save.TabIndex = 36
        Me.Btn_Cmd_Save.Text = "Save Data on Valve"
        Me.Btn_Cmd_Save.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_LoadFactory
        '
        Me.Btn_Cmd_LoadFactory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Cmd_LoadFactory.Location = New System.Drawing.Point(138, 19)
        Me.Btn_Cmd_LoadFactory.Name = "Btn_Cmd_LoadFactory"
        Me.Btn_Cmd_LoadFactory.Size = New System.Drawing.Size(121, 23)
        Me.Btn_Cmd_LoadFactory.TabIndex = 37
        Me.Btn_Cmd_LoadFactory.Text = "Reload Factory Setup"
        Me.Btn_Cmd_LoadFactory.UseVisualStyleBackColor = True
        '
        'Btn_SeletFileProdSave
        '
        Me.Btn_SeletFileProdSave.Location = New System.Drawing.Point(416, 29)
        Me.Btn_SeletFileProdSave.Name = "Btn_SeletFileProdSave"
        Me.Btn_SeletFileProdSave.Size = New System.Drawing.Size(26, 22)
        Me.Btn_SeletFileProdSave.TabIndex = 42
        Me.Btn_SeletFileProdSave.Text = "...."
        Me.Btn_SeletFileProdSave.UseVisualStyleBackColor = True
        '
        'Btn_SeletFileProdLoad
        '
        Me.Btn_SeletFileProdLoad.Location = New System.Drawing.Point(416, 7)
        Me.Btn_SeletFileProdLoad.Name = "Btn_SeletFileProdLoad"
        Me.Btn_SeletFileProdLoad.Size = New System.Drawing.Size(26, 22)
        Me.Btn_SeletFileProdLoad.TabIndex = 43
        Me.Btn_SeletFileProdLoad.Text = "...."
        Me.Btn_SeletFileProdLoad.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_ProdLoad
        '
        Me.Btn_Cmd_ProdLoad.Location = New System.Drawing.Point(1, 4)
        Me.Btn_Cmd_ProdLoad.Name = "Btn_Cmd_ProdLoad"
        Me.Btn_Cmd_ProdLoad.Size = New System.Drawing.Size(147, 24)
        Me.Btn_Cmd_ProdLoad.TabIndex = 38
        Me.Btn_Cmd_ProdLoad.Text = "90 : Load Data for Valve"
        Me.Btn_Cmd_ProdLoad.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_ProdLoad.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_ProdSave
        '
        Me.Btn_Cmd_ProdSave.Location = New System.Drawing.Point(1, 27)
        Me.Btn_Cmd_ProdSave.Name = "Btn_Cmd_ProdSave"
        Me.Btn_Cmd_ProdSave.Size = New System.Drawing.Size(147, 24)
        Me.Btn_Cmd_ProdSave.TabIndex = 39
        Me.Btn_Cmd_ProdSave.Text = "91 : Save Data Valve/Prod"
        Me.Btn_Cmd_ProdSave.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_ProdSave.UseVisualStyleBackColor = True
        '
        'Txb_ProdSave
        '
        Me.Txb_ProdSave.Location = New System.Drawing.Point(154, 30)
        Me.Txb_ProdSave.Name = "Txb_ProdSave"
        Me.Txb_ProdSave.Size = New System.Drawing.Size(257, 20)
        Me.Txb_ProdSave.TabIndex = 40
        Me.Txb_ProdSave.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(154, 6)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(257, 20)
        Me.TextBox1.TabIndex = 41
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox_Prod_Fnt
        '
        Me.GroupBox_Prod_Fnt.Controls.Add(Me.TextBox1)
        Me.GroupBox_Prod_Fnt.Controls.Add(Me.Btn_SeletFileProdLoad)
        Me.GroupBox_Prod_Fnt.Controls.Add(Me.Btn_SeletFileProdSave)
        Me.GroupBox_Prod_Fnt.Controls.Add(Me.Txb_ProdSave)
        Me.GroupBox_Prod_Fnt.Controls.Add(Me.Btn_Cmd_ProdSave)
        Me.GroupBox_Prod_Fnt.Controls.Add(Me.Btn_Cmd_ProdLoad)
        Me.GroupBox_Prod_Fnt.Location = New System.Drawing.Point(3, 89)
        Me.GroupBox_Prod_Fnt.Name = "GroupBox_Prod_Fnt"
        Me.GroupBox_Prod_Fnt.Size = New System.Drawing.Size(445, 50)
        Me.GroupBox_Prod_Fnt.TabIndex = 44
        Me.GroupBox_Prod_Fnt.TabStop = False
        Me.GroupBox_Prod_Fnt.Text = "..."
        '
        'Timer_OnTime_Start
        '
        Me.Timer_OnTime_Start.Enabled = True
        Me.Timer_OnTime_Start.Interval = 3000
        '
        'GroupBox_ValvCmd
        '
        Me.GroupBox_ValvCmd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_ValvCmd.Controls.Add(Me.Ctr_ForceValue1)
        Me.GroupBox_ValvCmd.Controls.Add(Me.Chb_Ctrl2)
        Me.GroupBox_ValvCmd.Controls.Add(Me.Chb_Ctrl1)
        Me.GroupBox_ValvCmd.Controls.Add(Me.Button_Cmd_DrvEn)
        Me.GroupBox_ValvCmd.Controls.Add(Me.Button_Cmd_DrvDis)
        Me.GroupBox_ValvCmd.Location = New System.Drawing.Point(729, 190)
        Me.GroupBox_ValvCmd.Name = "GroupBox_ValvCmd"
        Me.GroupBox_ValvCmd.Size = New System.Drawing.Size(553, 81)
        Me.GroupBox_ValvCmd.TabIndex = 45
        Me.GroupBox_ValvCmd.TabStop = False
        Me.GroupBox_ValvCmd.Text = "Valve Commands"
        '
        'Ctr_ForceValue1
        '
        Me.Ctr_ForceValue1.Enable = False
        Me.Ctr_ForceValue1.Location = New System.Drawing.Point(133, 8)
        Me.Ctr_ForceValue1.Margin = New System.Windows.Forms.Padding(1)
        Me.Ctr_ForceValue1.Name = "Ctr_ForceValue1"
        Me.Ctr_ForceValue1.Size = New System.Drawing.Size(417, 68)
        Me.Ctr_ForceValue1.TabIndex = 46
        '
        'Chb_Ctrl2
        '
        Me.Chb_Ctrl2.AutoSize = True
        Me.Chb_Ctrl2.Checked = True
        Me.Chb_Ctrl2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chb_Ctrl2.Enabled = False
        Me.Chb_Ctrl2.Location = New System.Drawing.Point(69, 16)
        Me.Chb_Ctrl2.Name = "Chb_Ctrl2"
        Me.Chb_Ctrl2.Size = New System.Drawing.Size(47, 17)
        Me.Chb_Ctrl2.TabIndex = 45
        Me.Chb_Ctrl2.Text = "Ctrl2"
        Me.Chb_Ctrl2.UseVisualStyleBackColor = True
        '
        'Chb_Ctrl1
        '
        Me.Chb_Ctrl1.AutoSize = True
        Me.Chb_Ctrl1.Checked = True
        Me.Chb_Ctrl1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chb_Ctrl1.Enabled = False
        Me.Chb_Ctrl1.Location = New System.Drawing.Point(17, 16)
        Me.Chb_Ctrl1.Name = "Chb_Ctrl1"
        Me.Chb_Ctrl1.Size = New System.Drawing.Size(47, 17)
        Me.Chb_Ctrl1.TabIndex = 44
        Me.Chb_Ctrl1.Text = "Ctrl1"
        Me.Chb_Ctrl1.UseVisualStyleBackColor = True
        '
        'Button_Cmd_DrvEn
        '
        Me.Button_Cmd_DrvEn.Enabled = False
        Me.Button_Cmd_DrvEn.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button_Cmd_DrvEn.Location = New System.Drawing.Point(6, 56)
        Me.Button_Cmd_DrvEn.Name = "Button_Cmd_DrvEn"
        Me.Button_Cmd_DrvEn.Size = New System.Drawing.Size(121, 21)
        Me.Button_Cmd_DrvEn.TabIndex = 5
        Me.Button_Cmd_DrvEn.Text = "05 : Valve Enable"
        Me.Button_Cmd_DrvEn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Cmd_DrvEn.UseVisualStyleBackColor = True
        '
        'Button_Cmd_DrvDis
        '
        Me.Button_Cmd_DrvDis.Enabled = False
        Me.Button_Cmd_DrvDis.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button_Cmd_DrvDis.Location = New System.Drawing.Point(6, 35)
        Me.Button_Cmd_DrvDis.Name = "Button_Cmd_DrvDis"
        Me.Button_Cmd_DrvDis.Size = New System.Drawing.Size(121, 19)
        Me.Button_Cmd_DrvDis.TabIndex = 18
        Me.Button_Cmd_DrvDis.Text = "06 : Valve Disable"
        Me.Button_Cmd_DrvDis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Cmd_DrvDis.UseVisualStyleBackColor = True
        '
        'Btn_prodPage
        '
        Me.Btn_prodPage.Location = New System.Drawing.Point(456, 19)
        Me.Btn_prodPage.Name = "Btn_prodPage"
        Me.Btn_prodPage.Size = New System.Drawing.Size(99, 24)
        Me.Btn_prodPage.TabIndex = 46
        Me.Btn_prodPage.Text = "Prod. Page"
        Me.Btn_prodPage.UseVisualStyleBackColor = True
        '
        'Btn_HCmPage
        '
        Me.Btn_HCmPage.Location = New System.Drawing.Point(164, 19)
        Me.Btn_HCmPage.Name = "Btn_HCmPage"
        Me.Btn_HCmPage.Size = New System.Drawing.Size(122, 24)
        Me.Btn_HCmPage.TabIndex = 47
        Me.Btn_HCmPage.Text = "HC page"
        Me.Btn_HCmPage.UseVisualStyleBackColor = True
        '
        'Btn_EDMMPage
        '
        Me.Btn_EDMMPage.Location = New System.Drawing.Point(309, 19)
        Me.Btn_EDMMPage.Name = "Btn_EDMMPage"
        Me.Btn_EDMMPage.Size = New System.Drawing.Size(122, 24)
        Me.Btn_EDMMPage.TabIndex = 48
        Me.Btn_EDMMPage.Text = "EDM M page"
        Me.Btn_EDMMPage.UseVisualStyleBackColor = True
        '
        'Btn_OBEsPage
        '
        Me.Btn_OBEsPage.Location = New System.Drawing.Point(16, 19)
        Me.Btn_OBEsPage.Name = "Btn_OBEsPage"
        Me.Btn_OBEsPage.Size = New System.Drawing.Size(122, 24)
        Me.Btn_OBEsPage.TabIndex = 49
        Me.Btn_OBEsPage.Text = "Obes page"
        Me.Btn_OBEsPage.UseVisualStyleBackColor = True
        '
        'TabCtrl_Pages
        '
        Me.TabCtrl_Pages.Controls.Add(Me.TabPg_Empty)
        Me.TabCtrl_Pages.Controls.Add(Me.TabPg_Param)
        Me.TabCtrl_Pages.Controls.Add(Me.TabPg_EDM)
        Me.TabCtrl_Pages.Controls.Add(Me.TabPg_Obes)
        Me.TabCtrl_Pages.Controls.Add(Me.TabPg_HC)
        Me.TabCtrl_Pages.Controls.Add(Me.TabPg_EDMJ)
        Me.TabCtrl_Pages.Location = New System.Drawing.Point(3, 144)
        Me.TabCtrl_Pages.Name = "TabCtrl_Pages"
        Me.TabCtrl_Pages.SelectedIndex = 0
        Me.TabCtrl_Pages.Size = New System.Drawing.Size(708, 557)
        Me.TabCtrl_Pages.TabIndex = 50
        '
        'TabPg_Empty
        '
        Me.TabPg_Empty.Controls.Add(Me.GroupBox_PagesButton)
        Me.TabPg_Empty.Controls.Add(Me.PictureBox_TabPages)
        Me.TabPg_Empty.Location = New System.Drawing.Point(4, 22)
        Me.TabPg_Empty.Name = "TabPg_Empty"
        Me.TabPg_Empty.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPg_Empty.Size = New System.Drawing.Size(700, 531)
        Me.TabPg_Empty.TabIndex = 4
        Me.TabPg_Empty.Text = "Select"
        Me.TabPg_Empty.UseVisualStyleBackColor = True
        '
        'GroupBox_PagesButton
        '
        Me.GroupBox_PagesButton.Controls.Add(Me.Button_BenchSetup)
        Me.GroupBox_PagesButton.Controls.Add(Me.Button_IOLSignalGen)
        Me.GroupBox_PagesButton.Controls.Add(Me.Btn_EDMJPage)
        Me.GroupBox_PagesButton.Controls.Add(Me.Btn_HCmPage)
        Me.GroupBox_PagesButton.Controls.Add(Me.Btn_prodPage)
        Me.GroupBox_PagesButton.Controls.Add(Me.Btn_OBEsPage)
        Me.GroupBox_PagesButton.Controls.Add(Me.Btn_EDMMPage)
        Me.GroupBox_PagesButton.Location = New System.Drawing.Point(86, 33)
        Me.GroupBox_PagesButton.Name = "GroupBox_PagesButton"
        Me.GroupBox_PagesButton.Size = New System.Drawing.Size(571, 102)
        Me.GroupBox_PagesButton.TabIndex = 51
        Me.GroupBox_PagesButton.TabStop = False
        Me.GroupBox_PagesButton.Text = "Pagss"
        '
        'Button_IOLSignalGen
        '
        Me.Button_IOLSignalGen.Location = New System.Drawing.Point(16, 60)
        Me.Button_IOLSignalGen.Name = "Button_IOLSignalGen"
        Me.Button_IOLSignalGen.Size = New System.Drawing.Size(122, 24)
        Me.Button_IOLSignalGen.TabIndex = 51
        Me.Button_IOLSignalGen.Text = "IOL Signal Gen"
        Me.Button_IOLSignalGen.UseVisualStyleBackColor = True
        '
        'Btn_EDMJPage
        '
        Me.Btn_EDMJPage.Location = New System.Drawing.Point(309, 60)
        Me.Btn_EDMJPage.Name = "Btn_EDMJPage"
        Me.Btn_EDMJPage.Size = New System.Drawing.Size(122, 24)
        Me.Btn_EDMJPage.TabIndex = 50
        Me.Btn_EDMJPage.Text = "EDM J page"
        Me.Btn_EDMJPage.UseVisualStyleBackColor = True
        '
        'PictureBox_TabPages
        '
        Me.PictureBox_TabPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox_TabPages.Image = My.Resources.Resources.Pict_SW_
        Me.PictureBox_TabPages.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox_TabPages.Name = "PictureBox_TabPages"
        Me.PictureBox_TabPages.Size = New System.Drawing.Size(694, 525)
        Me.PictureBox_TabPages.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_TabPages.TabIndex = 50
        Me.PictureBox_TabPages.TabStop = False
        '
        'TabPg_Param
        '
        Me.TabPg_Param.Controls.Add(Me.CrlParam_All)
        Me.TabPg_Param.Location = New System.Drawing.Point(4, 22)
        Me.TabPg_Param.Name = "TabPg_Param"
        Me.TabPg_Param.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPg_Param.Size = New System.Drawing.Size(700, 531)
        Me.TabPg_Param.TabIndex = 0
        Me.TabPg_Param.Text = "Parameters List"
        Me.TabPg_Param.UseVisualStyleBackColor = True
        '
        'CrlParam_All
        '
        Me.CrlParam_All.AliasMod = False
        Me.CrlParam_All.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlParam_All.Ctrl_TP = Nothing
        Me.CrlParam_All.ExtendedConfig_Mode = False
        Me.CrlParam_All.Location = New System.Drawing.Point(6, 10)
        Me.CrlParam_All.Margin = New System.Windows.Forms.Padding(6)
        Me.CrlParam_All.Name = "CrlParam_All"
        Me.CrlParam_All.Size = New System.Drawing.Size(682, 513)
        Me.CrlParam_All.TabIndex = 17
        '
        'TabPg_EDM
        '
        Me.TabPg_EDM.Controls.Add(Me.Ctl_Fnc_EDM_M1)
        Me.TabPg_EDM.Location = New System.Drawing.Point(4, 22)
        Me.TabPg_EDM.Name = "TabPg_EDM"
        Me.TabPg_EDM.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPg_EDM.Size = New System.Drawing.Size(700, 531)
        Me.TabPg_EDM.TabIndex = 2
        Me.TabPg_EDM.Text = "EDM Func"
        Me.TabPg_EDM.UseVisualStyleBackColor = True
        '
        'Ctl_Fnc_EDM_M1
        '
        Me.Ctl_Fnc_EDM_M1.Location = New System.Drawing.Point(11, 18)
        Me.Ctl_Fnc_EDM_M1.Margin = New System.Windows.Forms.Padding(2)
        Me.Ctl_Fnc_EDM_M1.Name = "Ctl_Fnc_EDM_M1"
        Me.Ctl_Fnc_EDM_M1.Size = New System.Drawing.Size(684, 477)
        Me.Ctl_Fnc_EDM_M1.TabIndex = 0
        '
        'TabPg_Obes
        '
        Me.TabPg_Obes.Controls.Add(Me.Ctl_Fnc_DSx1)
        Me.TabPg_Obes.Location = New System.Drawing.Point(4, 22)
        Me.TabPg_Obes.Name = "TabPg_Obes"
        Me.TabPg_Obes.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPg_Obes.Size = New System.Drawing.Size(700, 531)
        Me.TabPg_Obes.TabIndex = 3
        Me.TabPg_Obes.Text = "OBE Func"
        Me.TabPg_Obes.UseVisualStyleBackColor = True
        '
        'Ctl_Fnc_DSx1
        '
        Me.Ctl_Fnc_DSx1.Location = New System.Drawing.Point(16, 17)
        Me.Ctl_Fnc_DSx1.Margin = New System.Windows.Forms.Padding(2)
        Me.Ctl_Fnc_DSx1.Name = "Ctl_Fnc_DSx1"
        Me.Ctl_Fnc_DSx1.Size = New System.Drawing.Size(679, 509)
        Me.Ctl_Fnc_DSx1.TabIndex = 0
        '
        'TabPg_HC
        '
        Me.TabPg_HC.Controls.Add(Me.Ctl_Fnc_HC1)
        Me.TabPg_HC.Location = New System.Drawing.Point(4, 22)
        Me.TabPg_HC.Name = "TabPg_HC"
        Me.TabPg_HC.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPg_HC.Size = New System.Drawing.Size(700, 531)
        Me.TabPg_HC.TabIndex = 1
        Me.TabPg_HC.Text = "HC Funct"
        Me.TabPg_HC.UseVisualStyleBackColor = True
        '
        'Ctl_Fnc_HC1
        '
        Me.Ctl_Fnc_HC1.Location = New System.Drawing.Point(7, 10)
        Me.Ctl_Fnc_HC1.Margin = New System.Windows.Forms.Padding(2)
        Me.Ctl_Fnc_HC1.Name = "Ctl_Fnc_HC1"
        Me.Ctl_Fnc_HC1.Size = New System.Drawing.Size(691, 507)
        Me.Ctl_Fnc_HC1.TabIndex = 0
        '
        'TabPg_EDMJ
        '
        Me.TabPg_EDMJ.Controls.Add(Me.Ctl_Fnc_EDM_J1)
        Me.TabPg_EDMJ.Location = New System.Drawing.Point(4, 22)
        Me.TabPg_EDMJ.Name = "TabPg_EDMJ"
        Me.TabPg_EDMJ.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPg_EDMJ.Size = New System.Drawing.Size(700, 531)
        Me.TabPg_EDMJ.TabIndex = 5
        Me.TabPg_EDMJ.Text = "EDM-J Func"
        Me.TabPg_EDMJ.UseVisualStyleBackColor = True
        '
        'Ctl_Fnc_EDM_J1
        '
        Me.Ctl_Fnc_EDM_J1.Location = New System.Drawing.Point(4, 14)
        Me.Ctl_Fnc_EDM_J1.Margin = New System.Windows.Forms.Padding(2)
        Me.Ctl_Fnc_EDM_J1.Name = "Ctl_Fnc_EDM_J1"
        Me.Ctl_Fnc_EDM_J1.Size = New System.Drawing.Size(691, 500)
        Me.Ctl_Fnc_EDM_J1.TabIndex = 0
        '
        'CrlComm
        '
        Me.CrlComm.Location = New System.Drawing.Point(0, 24)
        Me.CrlComm.Margin = New System.Windows.Forms.Padding(6)
        Me.CrlComm.Name = "CrlComm"
        Me.CrlComm.Size = New System.Drawing.Size(441, 66)
        Me.CrlComm.TabIndex = 15
        '
        'CrlDiagnostic_Bar
        '
        Me.CrlDiagnostic_Bar.Location = New System.Drawing.Point(290, 0)
        Me.CrlDiagnostic_Bar.Margin = New System.Windows.Forms.Padding(6)
        Me.CrlDiagnostic_Bar.Name = "CrlDiagnostic_Bar"
        Me.CrlDiagnostic_Bar.Size = New System.Drawing.Size(732, 21)
        Me.CrlDiagnostic_Bar.TabIndex = 33
        '
        'Ctlr_Userlevel_Main
        '
        Me.Ctlr_Userlevel_Main.Location = New System.Drawing.Point(447, 22)
        Me.Ctlr_Userlevel_Main.Margin = New System.Windows.Forms.Padding(6)
        Me.Ctlr_Userlevel_Main.Name = "Ctlr_Userlevel_Main"
        Me.Ctlr_Userlevel_Main.Size = New System.Drawing.Size(280, 50)
        Me.Ctlr_Userlevel_Main.TabIndex = 35
        '
        'CtrlStatusBar1
        '
        Me.CtrlStatusBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtrlStatusBar1.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.CtrlStatusBar1.Location = New System.Drawing.Point(3, 701)
        Me.CtrlStatusBar1.Margin = New System.Windows.Forms.Padding(6)
        Me.CtrlStatusBar1.Name = "CtrlStatusBar1"
        Me.CtrlStatusBar1.Size = New System.Drawing.Size(1281, 28)
        Me.CtrlStatusBar1.TabIndex = 34
        '
        'CltTrace
        '
        Me.CltTrace.AliasMod = False
        Me.CltTrace.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CltTrace.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CltTrace.Location = New System.Drawing.Point(729, 277)
        Me.CltTrace.Margin = New System.Windows.Forms.Padding(6)
        Me.CltTrace.Name = "CltTrace"
        Me.CltTrace.Size = New System.Drawing.Size(554, 306)
        Me.CltTrace.TabIndex = 17
        '
        'CrlMonitor
        '
        Me.CrlMonitor.AliasMod = False
        Me.CrlMonitor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CrlMonitor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlMonitor.Location = New System.Drawing.Point(729, 587)
        Me.CrlMonitor.Margin = New System.Windows.Forms.Padding(6)
        Me.CrlMonitor.Name = "CrlMonitor"
        Me.CrlMonitor.Size = New System.Drawing.Size(555, 112)
        Me.CrlMonitor.TabIndex = 14
        '
        'Grp_SaveReload
        '
        Me.Grp_SaveReload.Controls.Add(Me.Btn_Cmd_LoadFactory)
        Me.Grp_SaveReload.Controls.Add(Me.Btn_Cmd_Save)
        Me.Grp_SaveReload.Location = New System.Drawing.Point(451, 105)
        Me.Grp_SaveReload.Name = "Grp_SaveReload"
        Me.Grp_SaveReload.Size = New System.Drawing.Size(265, 49)
        Me.Grp_SaveReload.TabIndex = 51
        Me.Grp_SaveReload.TabStop = False
        Me.Grp_SaveReload.Text = "Save -  Reload"
        '
        'Chk_HideParamTab
        '
        Me.Chk_HideParamTab.AutoSize = True
        Me.Chk_HideParamTab.Location = New System.Drawing.Point(459, 88)
        Me.Chk_HideParamTab.Name = "Chk_HideParamTab"
        Me.Chk_HideParamTab.Size = New System.Drawing.Size(123, 17)
        Me.Chk_HideParamTab.TabIndex = 52
        Me.Chk_HideParamTab.Text = "Hide Parameters List"
        Me.Chk_HideParamTab.UseVisualStyleBackColor = True
        Me.Chk_HideParamTab.Visible = False
        '
        'Button_BenchSetup
        '
        Me.Button_BenchSetup.Location = New System.Drawing.Point(456, 60)
        Me.Button_BenchSetup.Name = "Button_BenchSetup"
        Me.Button_BenchSetup.Size = New System.Drawing.Size(99, 24)
        Me.Button_BenchSetup.TabIndex = 52
        Me.Button_BenchSetup.Text = "Bench Setup"
        Me.Button_BenchSetup.UseVisualStyleBackColor = True
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1294, 731)
        Me.Controls.Add(Me.Chk_HideParamTab)
        Me.Controls.Add(Me.Grp_SaveReload)
        Me.Controls.Add(Me.TabCtrl_Pages)
        Me.Controls.Add(Me.GroupBox_ValvCmd)
        Me.Controls.Add(Me.CrlComm)
        Me.Controls.Add(Me.GroupBox_Prod_Fnt)
        Me.Controls.Add(Me.CrlDiagnostic_Bar)
        Me.Controls.Add(Me.Ctlr_Userlevel_Main)
        Me.Controls.Add(Me.CtrlStatusBar1)
        Me.Controls.Add(Me.Chk_LoadStructure)
        Me.Controls.Add(Me.CltTrace)
        Me.Controls.Add(Me.PictureBox_Main)
        Me.Controls.Add(Me.CrlMonitor)
        Me.Controls.Add(Me.GroupBox_ValvCmd_Internal)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmMain"
        Me.Text = "Main Form : SOLVETRO Embedded Board Configurator For Valves "
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox_ValvCmd_Internal.ResumeLayout(False)
        Me.GroupBox_ValvCmd_Internal.PerformLayout()
        CType(Me.PictureBox_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Prod_Fnt.ResumeLayout(False)
        Me.GroupBox_Prod_Fnt.PerformLayout()
        Me.GroupBox_ValvCmd.ResumeLayout(False)
        Me.GroupBox_ValvCmd.PerformLayout()
        Me.TabCtrl_Pages.ResumeLayout(False)
        Me.TabPg_Empty.ResumeLayout(False)
        Me.GroupBox_PagesButton.ResumeLayout(False)
        CType(Me.PictureBox_TabPages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPg_Param.ResumeLayout(False)
        Me.TabPg_EDM.ResumeLayout(False)
        Me.TabPg_Obes.ResumeLayout(False)
        Me.TabPg_HC.ResumeLayout(False)
        Me.TabPg_EDMJ.ResumeLayout(False)
        Me.Grp_SaveReload.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
