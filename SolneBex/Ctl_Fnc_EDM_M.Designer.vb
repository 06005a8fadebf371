Partial Class Ctl_Fnc_EDM_M
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PicBox_Prod = New System.Windows.Forms.PictureBox()
        Me.PicBox_Sch = New System.Windows.Forms.PictureBox()
        Me.PictureBox_help = New System.Windows.Forms.PictureBox()
        Me.Lbl_MxType = New System.Windows.Forms.Label()
        Me.Cbx_MxType = New System.Windows.Forms.ComboBox()
        Me.Pan_Info = New System.Windows.Forms.Panel()
        Me.GrpText = New System.Windows.Forms.GroupBox()
        Me.Lbl_HelpText = New System.Windows.Forms.Label()
        Me.Lbl_Descr_val = New System.Windows.Forms.Label()
        Me.Lbl_Descr = New System.Windows.Forms.Label()
        Me.GrpMinMax = New System.Windows.Forms.GroupBox()
        Me.Lbl_UnitMax = New System.Windows.Forms.Label()
        Me.Lbl_UnitMin = New System.Windows.Forms.Label()
        Me.Txt_Max = New System.Windows.Forms.Label()
        Me.Txt_Min = New System.Windows.Forms.Label()
        Me.Lbl_Max = New System.Windows.Forms.Label()
        Me.Lbl_Min = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Chk_AbsoluteInt = New System.Windows.Forms.CheckBox()
        Me.Chb_Ch2InUse = New System.Windows.Forms.CheckBox()
        Me.Chb_Ch1InUse = New System.Windows.Forms.CheckBox()
        Me.CtrlParam_Elm_Enable2 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_Diag = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_Curr2_Lim = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_Curr1_Lim = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_Enable = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_EOMinfo = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_SolR2 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_SolR1 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_DthAmp2 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_Curr1 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_DthFrq2 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_DthAmp1 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_DthFrq1 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjTrig2 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_RampDwn2B = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMax2B = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_Curr2 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMin2B = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_SignalType2 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_Pwm2 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_RampUpp2B = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_RampDwn2A = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_RampUpp2A = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMin2A = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMax2A = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_SignalGain2 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_SignalOffset2 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_SignalType1 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_Pwm1 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_RampDwn1B = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_RampUpp1B = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMax1B = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMin1B = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjTrig1 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_RampDwn1A = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_RampUpp1A = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_SignalOffset1 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_SignalGain1 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMin1A = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMax1A = New SolneBex.CtrlParam_Elm()
        CType(Me.PicBox_Prod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicBox_Sch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_help, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Info.SuspendLayout()
        Me.GrpText.SuspendLayout()
        Me.GrpMinMax.SuspendLayout()
        Me.SuspendLayout()
        '
        'PicBox_Prod
        '
        Me.PicBox_Prod.BackColor = System.Drawing.Color.Transparent
        Me.PicBox_Prod.Image = My.Resources.Board
        Me.PicBox_Prod.Location = New System.Drawing.Point(8, 20)
        Me.PicBox_Prod.MinimumSize = New System.Drawing.Size(100, 50)
        Me.PicBox_Prod.Name = "PicBox_Prod"
        Me.PicBox_Prod.Size = New System.Drawing.Size(110, 84)
        Me.PicBox_Prod.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicBox_Prod.TabIndex = 2
        Me.PicBox_Prod.TabStop = False
        '
        'PicBox_Sch
        '
        Me.PicBox_Sch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicBox_Sch.Location = New System.Drawing.Point(174, -2)
        Me.PicBox_Sch.Margin = New System.Windows.Forms.Padding(2)
        Me.PicBox_Sch.Name = "PicBox_Sch"
        Me.PicBox_Sch.Size = New System.Drawing.Size(469, 352)
        Me.PicBox_Sch.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicBox_Sch.TabIndex = 3
        Me.PicBox_Sch.TabStop = False
        '
        'PictureBox_help
        '
        Me.PictureBox_help.Location = New System.Drawing.Point(5, 181)
        Me.PictureBox_help.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox_help.Name = "PictureBox_help"
        Me.PictureBox_help.Size = New System.Drawing.Size(159, 168)
        Me.PictureBox_help.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox_help.TabIndex = 4
        Me.PictureBox_help.TabStop = False
        '
        'Lbl_MxType
        '
        Me.Lbl_MxType.AutoSize = True
        Me.Lbl_MxType.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_MxType.Location = New System.Drawing.Point(3, 29)
        Me.Lbl_MxType.Name = "Lbl_MxType"
        Me.Lbl_MxType.Size = New System.Drawing.Size(43, 25)
        Me.Lbl_MxType.TabIndex = 35
        Me.Lbl_MxType.Text = "Mx"
        '
        'Cbx_MxType
        '
        Me.Cbx_MxType.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cbx_MxType.FormattingEnabled = True
        Me.Cbx_MxType.Items.AddRange(New Object() {"M1", "M2", "M3"})
        Me.Cbx_MxType.Location = New System.Drawing.Point(110, 29)
        Me.Cbx_MxType.Name = "Cbx_MxType"
        Me.Cbx_MxType.Size = New System.Drawing.Size(58, 33)
        Me.Cbx_MxType.TabIndex = 37
        '
        'Pan_Info
        '
        Me.Pan_Info.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Pan_Info.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pan_Info.Controls.Add(Me.GrpText)
        Me.Pan_Info.Controls.Add(Me.Lbl_Descr_val)
        Me.Pan_Info.Controls.Add(Me.Lbl_Descr)
        Me.Pan_Info.Controls.Add(Me.GrpMinMax)
        Me.Pan_Info.Location = New System.Drawing.Point(2, 353)
        Me.Pan_Info.Name = "Pan_Info"
        Me.Pan_Info.Size = New System.Drawing.Size(230, 83)
        Me.Pan_Info.TabIndex = 39
        Me.Pan_Info.Visible = False
        '
        'GrpText
        '
        Me.GrpText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrpText.Controls.Add(Me.Lbl_HelpText)
        Me.GrpText.Location = New System.Drawing.Point(118, 26)
        Me.GrpText.Name = "GrpText"
        Me.GrpText.Size = New System.Drawing.Size(139, 50)
        Me.GrpText.TabIndex = 22
        Me.GrpText.TabStop = False
        Me.GrpText.Text = "Value Contents"
        '
        'Lbl_HelpText
        '
        Me.Lbl_HelpText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lbl_HelpText.Location = New System.Drawing.Point(8, 15)
        Me.Lbl_HelpText.Name = "Lbl_HelpText"
        Me.Lbl_HelpText.Size = New System.Drawing.Size(113, 32)
        Me.Lbl_HelpText.TabIndex = 3
        Me.Lbl_HelpText.Text = "val"
        '
        'Lbl_Descr_val
        '
        Me.Lbl_Descr_val.AutoSize = True
        Me.Lbl_Descr_val.Location = New System.Drawing.Point(23, 15)
        Me.Lbl_Descr_val.Name = "Lbl_Descr_val"
        Me.Lbl_Descr_val.Size = New System.Drawing.Size(102, 13)
        Me.Lbl_Descr_val.TabIndex = 21
        Me.Lbl_Descr_val.Text = "xxxxxxxxxxxxxxxxxxx"
        '
        'Lbl_Descr
        '
        Me.Lbl_Descr.AutoSize = True
        Me.Lbl_Descr.Location = New System.Drawing.Point(9, 2)
        Me.Lbl_Descr.Name = "Lbl_Descr"
        Me.Lbl_Descr.Size = New System.Drawing.Size(111, 13)
        Me.Lbl_Descr.TabIndex = 20
        Me.Lbl_Descr.Text = "Parameter Description"
        '
        'GrpMinMax
        '
        Me.GrpMinMax.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrpMinMax.Controls.Add(Me.Lbl_UnitMax)
        Me.GrpMinMax.Controls.Add(Me.Lbl_UnitMin)
        Me.GrpMinMax.Controls.Add(Me.Txt_Max)
        Me.GrpMinMax.Controls.Add(Me.Txt_Min)
        Me.GrpMinMax.Controls.Add(Me.Lbl_Max)
        Me.GrpMinMax.Controls.Add(Me.Lbl_Min)
        Me.GrpMinMax.Location = New System.Drawing.Point(8, 32)
        Me.GrpMinMax.Name = "GrpMinMax"
        Me.GrpMinMax.Size = New System.Drawing.Size(206, 50)
        Me.GrpMinMax.TabIndex = 19
        Me.GrpMinMax.TabStop = False
        Me.GrpMinMax.Text = "Input Range"
        '
        'Lbl_UnitMax
        '
        Me.Lbl_UnitMax.AutoSize = True
        Me.Lbl_UnitMax.Location = New System.Drawing.Point(100, 31)
        Me.Lbl_UnitMax.Name = "Lbl_UnitMax"
        Me.Lbl_UnitMax.Size = New System.Drawing.Size(24, 13)
        Me.Lbl_UnitMax.TabIndex = 5
        Me.Lbl_UnitMax.Text = "unit"
        '
        'Lbl_UnitMin
        '
        Me.Lbl_UnitMin.AutoSize = True
        Me.Lbl_UnitMin.Location = New System.Drawing.Point(100, 17)
        Me.Lbl_UnitMin.Name = "Lbl_UnitMin"
        Me.Lbl_UnitMin.Size = New System.Drawing.Size(24, 13)
        Me.Lbl_UnitMin.TabIndex = 4
        Me.Lbl_UnitMin.Text = "unit"
        '
        'Txt_Max
        '
        Me.Txt_Max.Location = New System.Drawing.Point(51, 31)
        Me.Txt_Max.Name = "Txt_Max"
        Me.Txt_Max.Size = New System.Drawing.Size(53, 13)
        Me.Txt_Max.TabIndex = 3
        Me.Txt_Max.Text = "val"
        '
        'Txt_Min
        '
        Me.Txt_Min.Location = New System.Drawing.Point(51, 17)
        Me.Txt_Min.Name = "Txt_Min"
        Me.Txt_Min.Size = New System.Drawing.Size(53, 13)
        Me.Txt_Min.TabIndex = 2
        Me.Txt_Min.Text = "val"
        '
        'Lbl_Max
        '
        Me.Lbl_Max.AutoSize = True
        Me.Lbl_Max.Location = New System.Drawing.Point(16, 31)
        Me.Lbl_Max.Name = "Lbl_Max"
        Me.Lbl_Max.Size = New System.Drawing.Size(27, 13)
        Me.Lbl_Max.TabIndex = 1
        Me.Lbl_Max.Text = "Max"
        '
        'Lbl_Min
        '
        Me.Lbl_Min.AutoSize = True
        Me.Lbl_Min.Location = New System.Drawing.Point(16, 17)
        Me.Lbl_Min.Name = "Lbl_Min"
        Me.Lbl_Min.Size = New System.Drawing.Size(24, 13)
        Me.Lbl_Min.TabIndex = 0
        Me.Lbl_Min.Text = "Min"
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(5, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(164, 19)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Board Configuration"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(578, 20)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(80, 21)
        Me.ComboBox1.TabIndex = 45
        Me.ComboBox1.Visible = False
        '
        'ComboBox2
        '
        Me.ComboBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(578, 351)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(79, 21)
        Me.ComboBox2.TabIndex = 46
        Me.ComboBox2.Visible = False
        '
        'Chk_AbsoluteInt
        '
        Me.Chk_AbsoluteInt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chk_AbsoluteInt.AutoSize = True
        Me.Chk_AbsoluteInt.Checked = True
        Me.Chk_AbsoluteInt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_AbsoluteInt.Location = New System.Drawing.Point(538, 423)
        Me.Chk_AbsoluteInt.Name = "Chk_AbsoluteInt"
        Me.Chk_AbsoluteInt.Size = New System.Drawing.Size(119, 17)
        Me.Chk_AbsoluteInt.TabIndex = 53
        Me.Chk_AbsoluteInt.Text = "Use Absolute Value"
        Me.Chk_AbsoluteInt.UseVisualStyleBackColor = True
        '
        'Chb_Ch2InUse
        '
        Me.Chb_Ch2InUse.AutoSize = True
        Me.Chb_Ch2InUse.Location = New System.Drawing.Point(83, 200)
        Me.Chb_Ch2InUse.Name = "Chb_Ch2InUse"
        Me.Chb_Ch2InUse.Size = New System.Drawing.Size(81, 17)
        Me.Chb_Ch2InUse.TabIndex = 61
        Me.Chb_Ch2InUse.Text = "CH2 In Use"
        Me.Chb_Ch2InUse.UseVisualStyleBackColor = True
        Me.Chb_Ch2InUse.Visible = False
        '
        'Chb_Ch1InUse
        '
        Me.Chb_Ch1InUse.AutoSize = True
        Me.Chb_Ch1InUse.Location = New System.Drawing.Point(83, 181)
        Me.Chb_Ch1InUse.Name = "Chb_Ch1InUse"
        Me.Chb_Ch1InUse.Size = New System.Drawing.Size(81, 17)
        Me.Chb_Ch1InUse.TabIndex = 60
        Me.Chb_Ch1InUse.Text = "CH1 In Use"
        Me.Chb_Ch1InUse.UseVisualStyleBackColor = True
        Me.Chb_Ch1InUse.Visible = False
        '
        'CtrlParam_Elm_Enable2
        '
        Me.CtrlParam_Elm_Enable2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_Enable2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_Enable2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_Enable2.Location = New System.Drawing.Point(162, 180)
        Me.CtrlParam_Elm_Enable2.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_Enable2.Name = "CtrlParam_Elm_Enable2"
        Me.CtrlParam_Elm_Enable2.Size = New System.Drawing.Size(115, 40)
        Me.CtrlParam_Elm_Enable2.TabIndex = 57
        Me.CtrlParam_Elm_Enable2.Title = "ENABLE MODE CH2"
        '
        'CtrlParam_Elm_Diag
        '
        Me.CtrlParam_Elm_Diag.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_Diag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_Diag.Location = New System.Drawing.Point(5, 138)
        Me.CtrlParam_Elm_Diag.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_Diag.Name = "CtrlParam_Elm_Diag"
        Me.CtrlParam_Elm_Diag.Size = New System.Drawing.Size(113, 40)
        Me.CtrlParam_Elm_Diag.TabIndex = 56
        Me.CtrlParam_Elm_Diag.Title = "DIAGNOSTIC_MODE"
        '
        'CtrlParam_Elm_Curr2_Lim
        '
        Me.CtrlParam_Elm_Curr2_Lim.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_Curr2_Lim.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_Curr2_Lim.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_Curr2_Lim.Location = New System.Drawing.Point(578, 226)
        Me.CtrlParam_Elm_Curr2_Lim.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_Curr2_Lim.Name = "CtrlParam_Elm_Curr2_Lim"
        Me.CtrlParam_Elm_Curr2_Lim.Size = New System.Drawing.Size(81, 40)
        Me.CtrlParam_Elm_Curr2_Lim.TabIndex = 55
        Me.CtrlParam_Elm_Curr2_Lim.Title = "CUR2_LIM"
        '
        'CtrlParam_Elm_Curr1_Lim
        '
        Me.CtrlParam_Elm_Curr1_Lim.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_Curr1_Lim.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_Curr1_Lim.Location = New System.Drawing.Point(578, 127)
        Me.CtrlParam_Elm_Curr1_Lim.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_Curr1_Lim.Name = "CtrlParam_Elm_Curr1_Lim"
        Me.CtrlParam_Elm_Curr1_Lim.Size = New System.Drawing.Size(80, 40)
        Me.CtrlParam_Elm_Curr1_Lim.TabIndex = 54
        Me.CtrlParam_Elm_Curr1_Lim.Title = "CUR1_LIM"
        '
        'CtrlParam_Elm_Enable
        '
        Me.CtrlParam_Elm_Enable.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_Enable.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_Enable.Location = New System.Drawing.Point(162, 130)
        Me.CtrlParam_Elm_Enable.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_Enable.Name = "CtrlParam_Elm_Enable"
        Me.CtrlParam_Elm_Enable.Size = New System.Drawing.Size(113, 40)
        Me.CtrlParam_Elm_Enable.TabIndex = 52
        Me.CtrlParam_Elm_Enable.Title = "ENABLE MODE CH1"
        '
        'CtrlParam_Elm_EOMinfo
        '
        Me.CtrlParam_Elm_EOMinfo.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_EOMinfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_EOMinfo.Location = New System.Drawing.Point(5, 96)
        Me.CtrlParam_Elm_EOMinfo.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_EOMinfo.Name = "CtrlParam_Elm_EOMinfo"
        Me.CtrlParam_Elm_EOMinfo.Size = New System.Drawing.Size(150, 40)
        Me.CtrlParam_Elm_EOMinfo.TabIndex = 51
        Me.CtrlParam_Elm_EOMinfo.Title = "DELIVERY INFO"
        '
        'CtrlParam_Elm_SolR2
        '
        Me.CtrlParam_Elm_SolR2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_SolR2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_SolR2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_SolR2.Location = New System.Drawing.Point(578, 310)
        Me.CtrlParam_Elm_SolR2.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_SolR2.Name = "CtrlParam_Elm_SolR2"
        Me.CtrlParam_Elm_SolR2.Size = New System.Drawing.Size(81, 40)
        Me.CtrlParam_Elm_SolR2.TabIndex = 50
        Me.CtrlParam_Elm_SolR2.Title = "SOL_RES2"
        '
        'CtrlParam_Elm_SolR1
        '
        Me.CtrlParam_Elm_SolR1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_SolR1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_SolR1.Location = New System.Drawing.Point(578, 42)
        Me.CtrlParam_Elm_SolR1.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_SolR1.Name = "CtrlParam_Elm_SolR1"
        Me.CtrlParam_Elm_SolR1.Size = New System.Drawing.Size(81, 40)
        Me.CtrlParam_Elm_SolR1.TabIndex = 47
        Me.CtrlParam_Elm_SolR1.Title = "SOL_RES1"
        '
        'CtrlParam_Elm_DthAmp2
        '
        Me.CtrlParam_Elm_DthAmp2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_DthAmp2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_DthAmp2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_DthAmp2.Location = New System.Drawing.Point(495, 310)
        Me.CtrlParam_Elm_DthAmp2.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_DthAmp2.Name = "CtrlParam_Elm_DthAmp2"
        Me.CtrlParam_Elm_DthAmp2.Size = New System.Drawing.Size(79, 40)
        Me.CtrlParam_Elm_DthAmp2.TabIndex = 44
        Me.CtrlParam_Elm_DthAmp2.Title = "DITHER2_AMP"
        '
        'CtrlParam_Elm_Curr1
        '
        Me.CtrlParam_Elm_Curr1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_Curr1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_Curr1.Location = New System.Drawing.Point(578, 85)
        Me.CtrlParam_Elm_Curr1.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_Curr1.Name = "CtrlParam_Elm_Curr1"
        Me.CtrlParam_Elm_Curr1.Size = New System.Drawing.Size(80, 40)
        Me.CtrlParam_Elm_Curr1.TabIndex = 33
        Me.CtrlParam_Elm_Curr1.Title = "CURRENT1"
        '
        'CtrlParam_Elm_DthFrq2
        '
        Me.CtrlParam_Elm_DthFrq2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_DthFrq2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_DthFrq2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_DthFrq2.Location = New System.Drawing.Point(495, 352)
        Me.CtrlParam_Elm_DthFrq2.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_DthFrq2.Name = "CtrlParam_Elm_DthFrq2"
        Me.CtrlParam_Elm_DthFrq2.Size = New System.Drawing.Size(79, 40)
        Me.CtrlParam_Elm_DthFrq2.TabIndex = 43
        Me.CtrlParam_Elm_DthFrq2.Title = "DITHER2_FRQ"
        '
        'CtrlParam_Elm_DthAmp1
        '
        Me.CtrlParam_Elm_DthAmp1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_DthAmp1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_DthAmp1.Location = New System.Drawing.Point(495, 1)
        Me.CtrlParam_Elm_DthAmp1.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_DthAmp1.Name = "CtrlParam_Elm_DthAmp1"
        Me.CtrlParam_Elm_DthAmp1.Size = New System.Drawing.Size(79, 40)
        Me.CtrlParam_Elm_DthAmp1.TabIndex = 42
        Me.CtrlParam_Elm_DthAmp1.Title = "DITHER1_AMP"
        '
        'CtrlParam_Elm_DthFrq1
        '
        Me.CtrlParam_Elm_DthFrq1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_DthFrq1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_DthFrq1.Location = New System.Drawing.Point(495, 43)
        Me.CtrlParam_Elm_DthFrq1.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_DthFrq1.Name = "CtrlParam_Elm_DthFrq1"
        Me.CtrlParam_Elm_DthFrq1.Size = New System.Drawing.Size(79, 40)
        Me.CtrlParam_Elm_DthFrq1.TabIndex = 41
        Me.CtrlParam_Elm_DthFrq1.Title = "DITHER1_FRQ"
        '
        'CtrlParam_Elm_AdjTrig2
        '
        Me.CtrlParam_Elm_AdjTrig2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_AdjTrig2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_AdjTrig2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjTrig2.Location = New System.Drawing.Point(390, 310)
        Me.CtrlParam_Elm_AdjTrig2.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjTrig2.Name = "CtrlParam_Elm_AdjTrig2"
        Me.CtrlParam_Elm_AdjTrig2.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_AdjTrig2.TabIndex = 16
        Me.CtrlParam_Elm_AdjTrig2.Title = "ADJ2_TRIGGER"
        '
        'CtrlParam_Elm_RampDwn2B
        '
        Me.CtrlParam_Elm_RampDwn2B.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_RampDwn2B.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_RampDwn2B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_RampDwn2B.Location = New System.Drawing.Point(285, 349)
        Me.CtrlParam_Elm_RampDwn2B.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_RampDwn2B.Name = "CtrlParam_Elm_RampDwn2B"
        Me.CtrlParam_Elm_RampDwn2B.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_RampDwn2B.TabIndex = 28
        Me.CtrlParam_Elm_RampDwn2B.Title = "RAMP2_DOWN_B"
        '
        'CtrlParam_Elm_AdjMax2B
        '
        Me.CtrlParam_Elm_AdjMax2B.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_AdjMax2B.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_AdjMax2B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMax2B.Location = New System.Drawing.Point(390, 392)
        Me.CtrlParam_Elm_AdjMax2B.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMax2B.Name = "CtrlParam_Elm_AdjMax2B"
        Me.CtrlParam_Elm_AdjMax2B.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_AdjMax2B.TabIndex = 18
        Me.CtrlParam_Elm_AdjMax2B.Title = "ADJ2_MAX_B"
        '
        'CtrlParam_Elm_Curr2
        '
        Me.CtrlParam_Elm_Curr2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_Curr2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_Curr2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_Curr2.Location = New System.Drawing.Point(578, 268)
        Me.CtrlParam_Elm_Curr2.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_Curr2.Name = "CtrlParam_Elm_Curr2"
        Me.CtrlParam_Elm_Curr2.Size = New System.Drawing.Size(81, 40)
        Me.CtrlParam_Elm_Curr2.TabIndex = 34
        Me.CtrlParam_Elm_Curr2.Title = "CURRENT2"
        '
        'CtrlParam_Elm_AdjMin2B
        '
        Me.CtrlParam_Elm_AdjMin2B.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_AdjMin2B.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_AdjMin2B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMin2B.Location = New System.Drawing.Point(390, 351)
        Me.CtrlParam_Elm_AdjMin2B.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMin2B.Name = "CtrlParam_Elm_AdjMin2B"
        Me.CtrlParam_Elm_AdjMin2B.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_AdjMin2B.TabIndex = 17
        Me.CtrlParam_Elm_AdjMin2B.Title = "ADJ2_MIN_B"
        '
        'CtrlParam_Elm_SignalType2
        '
        Me.CtrlParam_Elm_SignalType2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_SignalType2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_SignalType2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_SignalType2.Location = New System.Drawing.Point(179, 309)
        Me.CtrlParam_Elm_SignalType2.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_SignalType2.Name = "CtrlParam_Elm_SignalType2"
        Me.CtrlParam_Elm_SignalType2.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_SignalType2.TabIndex = 32
        Me.CtrlParam_Elm_SignalType2.Title = "SIGNAL2_TYPE"
        '
        'CtrlParam_Elm_Pwm2
        '
        Me.CtrlParam_Elm_Pwm2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_Pwm2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_Pwm2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_Pwm2.Location = New System.Drawing.Point(495, 267)
        Me.CtrlParam_Elm_Pwm2.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_Pwm2.Name = "CtrlParam_Elm_Pwm2"
        Me.CtrlParam_Elm_Pwm2.Size = New System.Drawing.Size(78, 40)
        Me.CtrlParam_Elm_Pwm2.TabIndex = 30
        Me.CtrlParam_Elm_Pwm2.Title = "PWM2"
        '
        'CtrlParam_Elm_RampUpp2B
        '
        Me.CtrlParam_Elm_RampUpp2B.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_RampUpp2B.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_RampUpp2B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_RampUpp2B.Location = New System.Drawing.Point(285, 309)
        Me.CtrlParam_Elm_RampUpp2B.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_RampUpp2B.Name = "CtrlParam_Elm_RampUpp2B"
        Me.CtrlParam_Elm_RampUpp2B.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_RampUpp2B.TabIndex = 27
        Me.CtrlParam_Elm_RampUpp2B.Title = "RAMP2_UP_B"
        '
        'CtrlParam_Elm_RampDwn2A
        '
        Me.CtrlParam_Elm_RampDwn2A.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_RampDwn2A.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_RampDwn2A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_RampDwn2A.Location = New System.Drawing.Point(285, 268)
        Me.CtrlParam_Elm_RampDwn2A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_RampDwn2A.Name = "CtrlParam_Elm_RampDwn2A"
        Me.CtrlParam_Elm_RampDwn2A.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_RampDwn2A.TabIndex = 25
        Me.CtrlParam_Elm_RampDwn2A.Title = "RAMP2_DOWN_A"
        '
        'CtrlParam_Elm_RampUpp2A
        '
        Me.CtrlParam_Elm_RampUpp2A.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_RampUpp2A.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_RampUpp2A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_RampUpp2A.Location = New System.Drawing.Point(285, 226)
        Me.CtrlParam_Elm_RampUpp2A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_RampUpp2A.Name = "CtrlParam_Elm_RampUpp2A"
        Me.CtrlParam_Elm_RampUpp2A.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_RampUpp2A.TabIndex = 24
        Me.CtrlParam_Elm_RampUpp2A.Title = "RAMP2_UP_A"
        '
        'CtrlParam_Elm_AdjMin2A
        '
        Me.CtrlParam_Elm_AdjMin2A.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_AdjMin2A.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_AdjMin2A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMin2A.Location = New System.Drawing.Point(390, 267)
        Me.CtrlParam_Elm_AdjMin2A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMin2A.Name = "CtrlParam_Elm_AdjMin2A"
        Me.CtrlParam_Elm_AdjMin2A.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_AdjMin2A.TabIndex = 15
        Me.CtrlParam_Elm_AdjMin2A.Title = "ADJ2_MIN_A"
        '
        'CtrlParam_Elm_AdjMax2A
        '
        Me.CtrlParam_Elm_AdjMax2A.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_AdjMax2A.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_AdjMax2A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMax2A.Location = New System.Drawing.Point(390, 226)
        Me.CtrlParam_Elm_AdjMax2A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMax2A.Name = "CtrlParam_Elm_AdjMax2A"
        Me.CtrlParam_Elm_AdjMax2A.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_AdjMax2A.TabIndex = 14
        Me.CtrlParam_Elm_AdjMax2A.Title = "ADJ2_MAX_A"
        '
        'CtrlParam_Elm_SignalGain2
        '
        Me.CtrlParam_Elm_SignalGain2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_SignalGain2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_SignalGain2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_SignalGain2.Location = New System.Drawing.Point(179, 267)
        Me.CtrlParam_Elm_SignalGain2.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_SignalGain2.Name = "CtrlParam_Elm_SignalGain2"
        Me.CtrlParam_Elm_SignalGain2.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_SignalGain2.TabIndex = 8
        Me.CtrlParam_Elm_SignalGain2.Title = "SIGNAL2_GAIN"
        '
        'CtrlParam_Elm_SignalOffset2
        '
        Me.CtrlParam_Elm_SignalOffset2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Elm_SignalOffset2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_SignalOffset2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_SignalOffset2.Location = New System.Drawing.Point(179, 226)
        Me.CtrlParam_Elm_SignalOffset2.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_SignalOffset2.Name = "CtrlParam_Elm_SignalOffset2"
        Me.CtrlParam_Elm_SignalOffset2.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_SignalOffset2.TabIndex = 7
        Me.CtrlParam_Elm_SignalOffset2.Title = "SIGNAL2_OFFSET"
        '
        'CtrlParam_Elm_SignalType1
        '
        Me.CtrlParam_Elm_SignalType1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_SignalType1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_SignalType1.Location = New System.Drawing.Point(179, 85)
        Me.CtrlParam_Elm_SignalType1.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_SignalType1.Name = "CtrlParam_Elm_SignalType1"
        Me.CtrlParam_Elm_SignalType1.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_SignalType1.TabIndex = 31
        Me.CtrlParam_Elm_SignalType1.Title = "SIGNAL_TYPE"
        '
        'CtrlParam_Elm_Pwm1
        '
        Me.CtrlParam_Elm_Pwm1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_Pwm1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_Pwm1.Location = New System.Drawing.Point(495, 85)
        Me.CtrlParam_Elm_Pwm1.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_Pwm1.Name = "CtrlParam_Elm_Pwm1"
        Me.CtrlParam_Elm_Pwm1.Size = New System.Drawing.Size(79, 40)
        Me.CtrlParam_Elm_Pwm1.TabIndex = 29
        Me.CtrlParam_Elm_Pwm1.Title = "PWM1"
        '
        'CtrlParam_Elm_RampDwn1B
        '
        Me.CtrlParam_Elm_RampDwn1B.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_RampDwn1B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_RampDwn1B.Location = New System.Drawing.Point(285, 125)
        Me.CtrlParam_Elm_RampDwn1B.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_RampDwn1B.Name = "CtrlParam_Elm_RampDwn1B"
        Me.CtrlParam_Elm_RampDwn1B.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_RampDwn1B.TabIndex = 23
        Me.CtrlParam_Elm_RampDwn1B.Title = "RAMP_DOWN_B"
        '
        'CtrlParam_Elm_RampUpp1B
        '
        Me.CtrlParam_Elm_RampUpp1B.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_RampUpp1B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_RampUpp1B.Location = New System.Drawing.Point(285, 85)
        Me.CtrlParam_Elm_RampUpp1B.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_RampUpp1B.Name = "CtrlParam_Elm_RampUpp1B"
        Me.CtrlParam_Elm_RampUpp1B.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_RampUpp1B.TabIndex = 22
        Me.CtrlParam_Elm_RampUpp1B.Title = "RAMP_UP_B"
        '
        'CtrlParam_Elm_AdjMax1B
        '
        Me.CtrlParam_Elm_AdjMax1B.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_AdjMax1B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMax1B.Location = New System.Drawing.Point(390, 166)
        Me.CtrlParam_Elm_AdjMax1B.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMax1B.Name = "CtrlParam_Elm_AdjMax1B"
        Me.CtrlParam_Elm_AdjMax1B.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_AdjMax1B.TabIndex = 13
        Me.CtrlParam_Elm_AdjMax1B.Title = "ADJ_MAX_B"
        '
        'CtrlParam_Elm_AdjMin1B
        '
        Me.CtrlParam_Elm_AdjMin1B.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_AdjMin1B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMin1B.Location = New System.Drawing.Point(390, 125)
        Me.CtrlParam_Elm_AdjMin1B.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMin1B.Name = "CtrlParam_Elm_AdjMin1B"
        Me.CtrlParam_Elm_AdjMin1B.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_AdjMin1B.TabIndex = 12
        Me.CtrlParam_Elm_AdjMin1B.Title = "ADJ_MIN_B"
        '
        'CtrlParam_Elm_AdjTrig1
        '
        Me.CtrlParam_Elm_AdjTrig1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_AdjTrig1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjTrig1.Location = New System.Drawing.Point(390, 84)
        Me.CtrlParam_Elm_AdjTrig1.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjTrig1.Name = "CtrlParam_Elm_AdjTrig1"
        Me.CtrlParam_Elm_AdjTrig1.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_AdjTrig1.TabIndex = 11
        Me.CtrlParam_Elm_AdjTrig1.Title = "ADJ_TRIGGER"
        '
        'CtrlParam_Elm_RampDwn1A
        '
        Me.CtrlParam_Elm_RampDwn1A.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_RampDwn1A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_RampDwn1A.Location = New System.Drawing.Point(285, 43)
        Me.CtrlParam_Elm_RampDwn1A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_RampDwn1A.Name = "CtrlParam_Elm_RampDwn1A"
        Me.CtrlParam_Elm_RampDwn1A.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_RampDwn1A.TabIndex = 20
        Me.CtrlParam_Elm_RampDwn1A.Title = "RAMP_DOWN"
        '
        'CtrlParam_Elm_RampUpp1A
        '
        Me.CtrlParam_Elm_RampUpp1A.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_RampUpp1A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_RampUpp1A.Location = New System.Drawing.Point(285, 0)
        Me.CtrlParam_Elm_RampUpp1A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_RampUpp1A.Name = "CtrlParam_Elm_RampUpp1A"
        Me.CtrlParam_Elm_RampUpp1A.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_RampUpp1A.TabIndex = 19
        Me.CtrlParam_Elm_RampUpp1A.Title = "RAMP_UP"
        '
        'CtrlParam_Elm_SignalOffset1
        '
        Me.CtrlParam_Elm_SignalOffset1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_SignalOffset1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_SignalOffset1.Location = New System.Drawing.Point(179, 0)
        Me.CtrlParam_Elm_SignalOffset1.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_SignalOffset1.Name = "CtrlParam_Elm_SignalOffset1"
        Me.CtrlParam_Elm_SignalOffset1.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_SignalOffset1.TabIndex = 5
        Me.CtrlParam_Elm_SignalOffset1.Title = "SIGNAL_OFFSET"
        '
        'CtrlParam_Elm_SignalGain1
        '
        Me.CtrlParam_Elm_SignalGain1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_SignalGain1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_SignalGain1.Location = New System.Drawing.Point(179, 43)
        Me.CtrlParam_Elm_SignalGain1.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_SignalGain1.Name = "CtrlParam_Elm_SignalGain1"
        Me.CtrlParam_Elm_SignalGain1.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_SignalGain1.TabIndex = 6
        Me.CtrlParam_Elm_SignalGain1.Title = "SIGNAL_GAIN"
        '
        'CtrlParam_Elm_AdjMin1A
        '
        Me.CtrlParam_Elm_AdjMin1A.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_AdjMin1A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMin1A.Location = New System.Drawing.Point(390, 42)
        Me.CtrlParam_Elm_AdjMin1A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMin1A.Name = "CtrlParam_Elm_AdjMin1A"
        Me.CtrlParam_Elm_AdjMin1A.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_AdjMin1A.TabIndex = 10
        Me.CtrlParam_Elm_AdjMin1A.Title = "ADJ_MIN"
        '
        'CtrlParam_Elm_AdjMax1A
        '
        Me.CtrlParam_Elm_AdjMax1A.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_AdjMax1A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMax1A.Location = New System.Drawing.Point(390, 0)
        Me.CtrlParam_Elm_AdjMax1A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMax1A.Name = "CtrlParam_Elm_AdjMax1A"
        Me.CtrlParam_Elm_AdjMax1A.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_AdjMax1A.TabIndex = 9
        Me.CtrlParam_Elm_AdjMax1A.Title = "ADJ_MAX"
        '
        'Ctl_Fnc_EDM_M
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Chb_Ch2InUse)
        Me.Controls.Add(Me.Chb_Ch1InUse)
        Me.Controls.Add(Me.CtrlParam_Elm_Enable2)
        Me.Controls.Add(Me.CtrlParam_Elm_Diag)
        Me.Controls.Add(Me.CtrlParam_Elm_Curr2_Lim)
        Me.Controls.Add(Me.CtrlParam_Elm_Curr1_Lim)
        Me.Controls.Add(Me.Chk_AbsoluteInt)
        Me.Controls.Add(Me.CtrlParam_Elm_Enable)
        Me.Controls.Add(Me.CtrlParam_Elm_EOMinfo)
        Me.Controls.Add(Me.Lbl_MxType)
        Me.Controls.Add(Me.CtrlParam_Elm_SolR2)
        Me.Controls.Add(Me.CtrlParam_Elm_SolR1)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.CtrlParam_Elm_DthAmp2)
        Me.Controls.Add(Me.CtrlParam_Elm_Curr1)
        Me.Controls.Add(Me.CtrlParam_Elm_DthFrq2)
        Me.Controls.Add(Me.CtrlParam_Elm_DthAmp1)
        Me.Controls.Add(Me.CtrlParam_Elm_DthFrq1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjTrig2)
        Me.Controls.Add(Me.CtrlParam_Elm_RampDwn2B)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMax2B)
        Me.Controls.Add(Me.CtrlParam_Elm_Curr2)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMin2B)
        Me.Controls.Add(Me.CtrlParam_Elm_SignalType2)
        Me.Controls.Add(Me.CtrlParam_Elm_Pwm2)
        Me.Controls.Add(Me.CtrlParam_Elm_RampUpp2B)
        Me.Controls.Add(Me.CtrlParam_Elm_RampDwn2A)
        Me.Controls.Add(Me.CtrlParam_Elm_RampUpp2A)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMin2A)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMax2A)
        Me.Controls.Add(Me.CtrlParam_Elm_SignalGain2)
        Me.Controls.Add(Me.CtrlParam_Elm_SignalOffset2)
        Me.Controls.Add(Me.CtrlParam_Elm_SignalType1)
        Me.Controls.Add(Me.CtrlParam_Elm_Pwm1)
        Me.Controls.Add(Me.CtrlParam_Elm_RampDwn1B)
        Me.Controls.Add(Me.CtrlParam_Elm_RampUpp1B)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMax1B)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMin1B)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjTrig1)
        Me.Controls.Add(Me.CtrlParam_Elm_RampDwn1A)
        Me.Controls.Add(Me.CtrlParam_Elm_RampUpp1A)
        Me.Controls.Add(Me.CtrlParam_Elm_SignalOffset1)
        Me.Controls.Add(Me.CtrlParam_Elm_SignalGain1)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMin1A)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMax1A)
        Me.Controls.Add(Me.Pan_Info)
        Me.Controls.Add(Me.Cbx_MxType)
        Me.Controls.Add(Me.PictureBox_help)
        Me.Controls.Add(Me.PicBox_Sch)
        Me.Controls.Add(Me.PicBox_Prod)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Ctl_Fnc_EDM_M"
        Me.Size = New System.Drawing.Size(675, 445)
        CType(Me.PicBox_Prod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicBox_Sch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_help, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Info.ResumeLayout(False)
        Me.Pan_Info.PerformLayout()
        Me.GrpText.ResumeLayout(False)
        Me.GrpMinMax.ResumeLayout(False)
        Me.GrpMinMax.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
