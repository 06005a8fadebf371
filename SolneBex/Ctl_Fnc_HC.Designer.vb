<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ctl_Fnc_HC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Grp_CutOff = New System.Windows.Forms.GroupBox()
        Me.CtrlParam_Elm_CutOff_Vel = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_CutOff_Ths = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_CutOff_Cfg = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_CutOff_Mode = New SolneBex.CtrlParam_Elm()
        Me.Grp_InPos = New System.Windows.Forms.GroupBox()
        Me.CtrlParam_Elm_InPos_Tim = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_InPos_Tol = New SolneBex.CtrlParam_Elm()
        Me.Lbl_InPos = New System.Windows.Forms.Label()
        Me.Grp_Jog = New System.Windows.Forms.GroupBox()
        Me.CtrlParam_Elm_Jog_VelN = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_Jog_VelP = New SolneBex.CtrlParam_Elm()
        Me.Grp_HC_Monitor = New System.Windows.Forms.GroupBox()
        Me.CrlMonitorElmTrs = New SolneBex.CrlMonitorElm()
        Me.CrlMonitorElmRef = New SolneBex.CrlMonitorElm()
        Me.CrlMonitorElmCil = New SolneBex.CrlMonitorElm()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CtrlParam_Elm_Pid_Gain = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_Pid_Ilim = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_Pid_I = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_DitherAmp = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_DitherFrq = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_DiagMode = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_MonitorMode = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_SignalType1 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_RampDwn1A = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_RampUpp1A = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMax1B = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMin1B = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjTrig1 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMin1A = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMax1A = New SolneBex.CtrlParam_Elm()
        Me.Ctr_jog1 = New SolneBex.Ctr_jog()
        Me.Uclt_TrasduCalc1 = New SolneBex.Uclt_TrasduCalc()
        Me.Timer_Clc = New System.Windows.Forms.Timer(Me.components)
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
        Me.Chk_AbsoluteInt = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Grp_CutOff.SuspendLayout()
        Me.Grp_InPos.SuspendLayout()
        Me.Grp_Jog.SuspendLayout()
        Me.Grp_HC_Monitor.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Pan_Info.SuspendLayout()
        Me.GrpText.SuspendLayout()
        Me.GrpMinMax.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Fnc_HC_Corpo_1
        Me.PictureBox1.Location = New System.Drawing.Point(2, -4)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(55, 76)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'Grp_CutOff
        '
        Me.Grp_CutOff.Controls.Add(Me.CtrlParam_Elm_CutOff_Vel)
        Me.Grp_CutOff.Controls.Add(Me.CtrlParam_Elm_CutOff_Ths)
        Me.Grp_CutOff.Controls.Add(Me.CtrlParam_Elm_CutOff_Cfg)
        Me.Grp_CutOff.Controls.Add(Me.CtrlParam_Elm_CutOff_Mode)
        Me.Grp_CutOff.Location = New System.Drawing.Point(225, 13)
        Me.Grp_CutOff.Name = "Grp_CutOff"
        Me.Grp_CutOff.Size = New System.Drawing.Size(101, 200)
        Me.Grp_CutOff.TabIndex = 17
        Me.Grp_CutOff.TabStop = False
        Me.Grp_CutOff.Text = "Cut Off"
        '
        'CtrlParam_Elm_CutOff_Vel
        '
        Me.CtrlParam_Elm_CutOff_Vel.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_CutOff_Vel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_CutOff_Vel.Location = New System.Drawing.Point(2, 156)
        Me.CtrlParam_Elm_CutOff_Vel.Margin = New System.Windows.Forms.Padding(2)
        Me.CtrlParam_Elm_CutOff_Vel.Name = "CtrlParam_Elm_CutOff_Vel"
        Me.CtrlParam_Elm_CutOff_Vel.Size = New System.Drawing.Size(94, 41)
        Me.CtrlParam_Elm_CutOff_Vel.TabIndex = 19
        Me.CtrlParam_Elm_CutOff_Vel.Title = "Velocity"
        Me.CtrlParam_Elm_CutOff_Vel.Visible = False
        '
        'CtrlParam_Elm_CutOff_Ths
        '
        Me.CtrlParam_Elm_CutOff_Ths.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_CutOff_Ths.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_CutOff_Ths.Location = New System.Drawing.Point(2, 111)
        Me.CtrlParam_Elm_CutOff_Ths.Margin = New System.Windows.Forms.Padding(2)
        Me.CtrlParam_Elm_CutOff_Ths.Name = "CtrlParam_Elm_CutOff_Ths"
        Me.CtrlParam_Elm_CutOff_Ths.Size = New System.Drawing.Size(94, 41)
        Me.CtrlParam_Elm_CutOff_Ths.TabIndex = 18
        Me.CtrlParam_Elm_CutOff_Ths.Title = "Treshold"
        Me.CtrlParam_Elm_CutOff_Ths.Visible = False
        '
        'CtrlParam_Elm_CutOff_Cfg
        '
        Me.CtrlParam_Elm_CutOff_Cfg.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_CutOff_Cfg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_CutOff_Cfg.Location = New System.Drawing.Point(0, 66)
        Me.CtrlParam_Elm_CutOff_Cfg.Margin = New System.Windows.Forms.Padding(2)
        Me.CtrlParam_Elm_CutOff_Cfg.Name = "CtrlParam_Elm_CutOff_Cfg"
        Me.CtrlParam_Elm_CutOff_Cfg.Size = New System.Drawing.Size(96, 41)
        Me.CtrlParam_Elm_CutOff_Cfg.TabIndex = 15
        Me.CtrlParam_Elm_CutOff_Cfg.Title = "Configuration"
        Me.CtrlParam_Elm_CutOff_Cfg.Visible = False
        '
        'CtrlParam_Elm_CutOff_Mode
        '
        Me.CtrlParam_Elm_CutOff_Mode.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_CutOff_Mode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_CutOff_Mode.Location = New System.Drawing.Point(2, 18)
        Me.CtrlParam_Elm_CutOff_Mode.Margin = New System.Windows.Forms.Padding(2)
        Me.CtrlParam_Elm_CutOff_Mode.Name = "CtrlParam_Elm_CutOff_Mode"
        Me.CtrlParam_Elm_CutOff_Mode.Size = New System.Drawing.Size(94, 41)
        Me.CtrlParam_Elm_CutOff_Mode.TabIndex = 14
        Me.CtrlParam_Elm_CutOff_Mode.Title = "Mode"
        '
        'Grp_InPos
        '
        Me.Grp_InPos.Controls.Add(Me.CtrlParam_Elm_InPos_Tim)
        Me.Grp_InPos.Controls.Add(Me.CtrlParam_Elm_InPos_Tol)
        Me.Grp_InPos.Location = New System.Drawing.Point(227, 339)
        Me.Grp_InPos.Name = "Grp_InPos"
        Me.Grp_InPos.Size = New System.Drawing.Size(101, 117)
        Me.Grp_InPos.TabIndex = 18
        Me.Grp_InPos.TabStop = False
        Me.Grp_InPos.Text = "Positioning "
        '
        'CtrlParam_Elm_InPos_Tim
        '
        Me.CtrlParam_Elm_InPos_Tim.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_InPos_Tim.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_InPos_Tim.Location = New System.Drawing.Point(2, 66)
        Me.CtrlParam_Elm_InPos_Tim.Margin = New System.Windows.Forms.Padding(2)
        Me.CtrlParam_Elm_InPos_Tim.Name = "CtrlParam_Elm_InPos_Tim"
        Me.CtrlParam_Elm_InPos_Tim.Size = New System.Drawing.Size(96, 41)
        Me.CtrlParam_Elm_InPos_Tim.TabIndex = 15
        Me.CtrlParam_Elm_InPos_Tim.Title = "Time in Pos"
        Me.CtrlParam_Elm_InPos_Tim.Visible = False
        '
        'CtrlParam_Elm_InPos_Tol
        '
        Me.CtrlParam_Elm_InPos_Tol.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_InPos_Tol.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_InPos_Tol.Location = New System.Drawing.Point(2, 20)
        Me.CtrlParam_Elm_InPos_Tol.Margin = New System.Windows.Forms.Padding(2)
        Me.CtrlParam_Elm_InPos_Tol.Name = "CtrlParam_Elm_InPos_Tol"
        Me.CtrlParam_Elm_InPos_Tol.Size = New System.Drawing.Size(96, 41)
        Me.CtrlParam_Elm_InPos_Tol.TabIndex = 14
        Me.CtrlParam_Elm_InPos_Tol.Title = "Treshold"
        '
        'Lbl_InPos
        '
        Me.Lbl_InPos.BackColor = System.Drawing.Color.White
        Me.Lbl_InPos.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_InPos.Location = New System.Drawing.Point(342, 176)
        Me.Lbl_InPos.Name = "Lbl_InPos"
        Me.Lbl_InPos.Size = New System.Drawing.Size(340, 22)
        Me.Lbl_InPos.TabIndex = 19
        Me.Lbl_InPos.Text = "In Pos Status"
        Me.Lbl_InPos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Grp_Jog
        '
        Me.Grp_Jog.Controls.Add(Me.CtrlParam_Elm_Jog_VelN)
        Me.Grp_Jog.Controls.Add(Me.CtrlParam_Elm_Jog_VelP)
        Me.Grp_Jog.Location = New System.Drawing.Point(225, 219)
        Me.Grp_Jog.Name = "Grp_Jog"
        Me.Grp_Jog.Size = New System.Drawing.Size(101, 110)
        Me.Grp_Jog.TabIndex = 20
        Me.Grp_Jog.TabStop = False
        Me.Grp_Jog.Text = "Jog"
        '
        'CtrlParam_Elm_Jog_VelN
        '
        Me.CtrlParam_Elm_Jog_VelN.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_Jog_VelN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_Jog_VelN.Location = New System.Drawing.Point(2, 63)
        Me.CtrlParam_Elm_Jog_VelN.Margin = New System.Windows.Forms.Padding(2)
        Me.CtrlParam_Elm_Jog_VelN.Name = "CtrlParam_Elm_Jog_VelN"
        Me.CtrlParam_Elm_Jog_VelN.Size = New System.Drawing.Size(96, 41)
        Me.CtrlParam_Elm_Jog_VelN.TabIndex = 15
        Me.CtrlParam_Elm_Jog_VelN.Title = "%  100 -> 0"
        '
        'CtrlParam_Elm_Jog_VelP
        '
        Me.CtrlParam_Elm_Jog_VelP.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_Jog_VelP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_Jog_VelP.Location = New System.Drawing.Point(2, 18)
        Me.CtrlParam_Elm_Jog_VelP.Margin = New System.Windows.Forms.Padding(2)
        Me.CtrlParam_Elm_Jog_VelP.Name = "CtrlParam_Elm_Jog_VelP"
        Me.CtrlParam_Elm_Jog_VelP.Size = New System.Drawing.Size(96, 41)
        Me.CtrlParam_Elm_Jog_VelP.TabIndex = 14
        Me.CtrlParam_Elm_Jog_VelP.Title = "% 0 -> 100"
        '
        'Grp_HC_Monitor
        '
        Me.Grp_HC_Monitor.Controls.Add(Me.CrlMonitorElmTrs)
        Me.Grp_HC_Monitor.Controls.Add(Me.CrlMonitorElmRef)
        Me.Grp_HC_Monitor.Controls.Add(Me.CrlMonitorElmCil)
        Me.Grp_HC_Monitor.Location = New System.Drawing.Point(329, 345)
        Me.Grp_HC_Monitor.Name = "Grp_HC_Monitor"
        Me.Grp_HC_Monitor.Size = New System.Drawing.Size(360, 112)
        Me.Grp_HC_Monitor.TabIndex = 73
        Me.Grp_HC_Monitor.TabStop = False
        Me.Grp_HC_Monitor.Text = "HC Monitor"
        '
        'CrlMonitorElmTrs
        '
        Me.CrlMonitorElmTrs.AliasMod = False
        Me.CrlMonitorElmTrs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlMonitorElmTrs.FixSelection = False
        Me.CrlMonitorElmTrs.Location = New System.Drawing.Point(134, 18)
        Me.CrlMonitorElmTrs.MonitorConvertionUnit = IxdeDex.Communication.SOLVETROProtocol.ClsHwCom_Unit.DataConversion.Raw
        Me.CrlMonitorElmTrs.Name = "CrlMonitorElmTrs"
        Me.CrlMonitorElmTrs.Size = New System.Drawing.Size(104, 79)
        Me.CrlMonitorElmTrs.TabIndex = 16
        '
        'CrlMonitorElmRef
        '
        Me.CrlMonitorElmRef.AliasMod = False
        Me.CrlMonitorElmRef.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlMonitorElmRef.FixSelection = False
        Me.CrlMonitorElmRef.Location = New System.Drawing.Point(13, 18)
        Me.CrlMonitorElmRef.MonitorConvertionUnit = IxdeDex.Communication.SOLVETROProtocol.ClsHwCom_Unit.DataConversion.Raw
        Me.CrlMonitorElmRef.Name = "CrlMonitorElmRef"
        Me.CrlMonitorElmRef.Size = New System.Drawing.Size(104, 79)
        Me.CrlMonitorElmRef.TabIndex = 15
        '
        'CrlMonitorElmCil
        '
        Me.CrlMonitorElmCil.AliasMod = False
        Me.CrlMonitorElmCil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlMonitorElmCil.FixSelection = False
        Me.CrlMonitorElmCil.Location = New System.Drawing.Point(250, 17)
        Me.CrlMonitorElmCil.MonitorConvertionUnit = IxdeDex.Communication.SOLVETROProtocol.ClsHwCom_Unit.DataConversion.Raw
        Me.CrlMonitorElmCil.Name = "CrlMonitorElmCil"
        Me.CrlMonitorElmCil.Size = New System.Drawing.Size(104, 79)
        Me.CrlMonitorElmCil.TabIndex = 13
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CtrlParam_Elm_Pid_Gain)
        Me.GroupBox1.Controls.Add(Me.CtrlParam_Elm_Pid_Ilim)
        Me.GroupBox1.Controls.Add(Me.CtrlParam_Elm_Pid_I)
        Me.GroupBox1.Location = New System.Drawing.Point(-3, 324)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(115, 150)
        Me.GroupBox1.TabIndex = 74
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Positioning Pid"
        '
        'CtrlParam_Elm_Pid_Gain
        '
        Me.CtrlParam_Elm_Pid_Gain.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_Pid_Gain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_Pid_Gain.Location = New System.Drawing.Point(6, 17)
        Me.CtrlParam_Elm_Pid_Gain.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_Pid_Gain.Name = "CtrlParam_Elm_Pid_Gain"
        Me.CtrlParam_Elm_Pid_Gain.Size = New System.Drawing.Size(104, 40)
        Me.CtrlParam_Elm_Pid_Gain.TabIndex = 71
        Me.CtrlParam_Elm_Pid_Gain.Title = "PID_GAIN"
        '
        'CtrlParam_Elm_Pid_Ilim
        '
        Me.CtrlParam_Elm_Pid_Ilim.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_Pid_Ilim.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_Pid_Ilim.Location = New System.Drawing.Point(7, 101)
        Me.CtrlParam_Elm_Pid_Ilim.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_Pid_Ilim.Name = "CtrlParam_Elm_Pid_Ilim"
        Me.CtrlParam_Elm_Pid_Ilim.Size = New System.Drawing.Size(104, 40)
        Me.CtrlParam_Elm_Pid_Ilim.TabIndex = 70
        Me.CtrlParam_Elm_Pid_Ilim.Title = "PID_Ilim"
        '
        'CtrlParam_Elm_Pid_I
        '
        Me.CtrlParam_Elm_Pid_I.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_Pid_I.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_Pid_I.Location = New System.Drawing.Point(6, 59)
        Me.CtrlParam_Elm_Pid_I.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_Pid_I.Name = "CtrlParam_Elm_Pid_I"
        Me.CtrlParam_Elm_Pid_I.Size = New System.Drawing.Size(104, 40)
        Me.CtrlParam_Elm_Pid_I.TabIndex = 69
        Me.CtrlParam_Elm_Pid_I.Title = "PID_I"
        '
        'CtrlParam_Elm_DitherAmp
        '
        Me.CtrlParam_Elm_DitherAmp.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_DitherAmp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_DitherAmp.Location = New System.Drawing.Point(1, 274)
        Me.CtrlParam_Elm_DitherAmp.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_DitherAmp.Name = "CtrlParam_Elm_DitherAmp"
        Me.CtrlParam_Elm_DitherAmp.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_DitherAmp.TabIndex = 72
        Me.CtrlParam_Elm_DitherAmp.Title = "DITHER_AMP"
        '
        'CtrlParam_Elm_DitherFrq
        '
        Me.CtrlParam_Elm_DitherFrq.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_DitherFrq.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_DitherFrq.Location = New System.Drawing.Point(1, 232)
        Me.CtrlParam_Elm_DitherFrq.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_DitherFrq.Name = "CtrlParam_Elm_DitherFrq"
        Me.CtrlParam_Elm_DitherFrq.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_DitherFrq.TabIndex = 68
        Me.CtrlParam_Elm_DitherFrq.Title = "DITHER_FREQ"
        '
        'CtrlParam_DiagMode
        '
        Me.CtrlParam_DiagMode.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_DiagMode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_DiagMode.Location = New System.Drawing.Point(116, 31)
        Me.CtrlParam_DiagMode.Margin = New System.Windows.Forms.Padding(2)
        Me.CtrlParam_DiagMode.Name = "CtrlParam_DiagMode"
        Me.CtrlParam_DiagMode.Size = New System.Drawing.Size(96, 41)
        Me.CtrlParam_DiagMode.TabIndex = 20
        Me.CtrlParam_DiagMode.Title = "DIAGNOSTIC"
        '
        'CtrlParam_Elm_MonitorMode
        '
        Me.CtrlParam_Elm_MonitorMode.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_MonitorMode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_MonitorMode.Location = New System.Drawing.Point(116, 80)
        Me.CtrlParam_Elm_MonitorMode.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_MonitorMode.Name = "CtrlParam_Elm_MonitorMode"
        Me.CtrlParam_Elm_MonitorMode.Size = New System.Drawing.Size(101, 40)
        Me.CtrlParam_Elm_MonitorMode.TabIndex = 67
        Me.CtrlParam_Elm_MonitorMode.Title = "MONITOR_MODE"
        '
        'CtrlParam_Elm_SignalType1
        '
        Me.CtrlParam_Elm_SignalType1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_SignalType1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_SignalType1.Location = New System.Drawing.Point(0, 80)
        Me.CtrlParam_Elm_SignalType1.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_SignalType1.Name = "CtrlParam_Elm_SignalType1"
        Me.CtrlParam_Elm_SignalType1.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_SignalType1.TabIndex = 64
        Me.CtrlParam_Elm_SignalType1.Title = "SIGNAL_TYPE"
        '
        'CtrlParam_Elm_RampDwn1A
        '
        Me.CtrlParam_Elm_RampDwn1A.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_RampDwn1A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_RampDwn1A.Location = New System.Drawing.Point(0, 177)
        Me.CtrlParam_Elm_RampDwn1A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_RampDwn1A.Name = "CtrlParam_Elm_RampDwn1A"
        Me.CtrlParam_Elm_RampDwn1A.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_RampDwn1A.TabIndex = 61
        Me.CtrlParam_Elm_RampDwn1A.Title = "RAMP_DOWN"
        '
        'CtrlParam_Elm_RampUpp1A
        '
        Me.CtrlParam_Elm_RampUpp1A.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_RampUpp1A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_RampUpp1A.Location = New System.Drawing.Point(0, 134)
        Me.CtrlParam_Elm_RampUpp1A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_RampUpp1A.Name = "CtrlParam_Elm_RampUpp1A"
        Me.CtrlParam_Elm_RampUpp1A.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_RampUpp1A.TabIndex = 60
        Me.CtrlParam_Elm_RampUpp1A.Title = "RAMP_UP"
        '
        'CtrlParam_Elm_AdjMax1B
        '
        Me.CtrlParam_Elm_AdjMax1B.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_AdjMax1B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMax1B.Location = New System.Drawing.Point(120, 341)
        Me.CtrlParam_Elm_AdjMax1B.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMax1B.Name = "CtrlParam_Elm_AdjMax1B"
        Me.CtrlParam_Elm_AdjMax1B.Size = New System.Drawing.Size(97, 40)
        Me.CtrlParam_Elm_AdjMax1B.TabIndex = 59
        Me.CtrlParam_Elm_AdjMax1B.Title = "ADJ_MAX_B"
        '
        'CtrlParam_Elm_AdjMin1B
        '
        Me.CtrlParam_Elm_AdjMin1B.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_AdjMin1B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMin1B.Location = New System.Drawing.Point(120, 298)
        Me.CtrlParam_Elm_AdjMin1B.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMin1B.Name = "CtrlParam_Elm_AdjMin1B"
        Me.CtrlParam_Elm_AdjMin1B.Size = New System.Drawing.Size(97, 40)
        Me.CtrlParam_Elm_AdjMin1B.TabIndex = 58
        Me.CtrlParam_Elm_AdjMin1B.Title = "ADJ_MIN_B"
        '
        'CtrlParam_Elm_AdjTrig1
        '
        Me.CtrlParam_Elm_AdjTrig1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_AdjTrig1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjTrig1.Location = New System.Drawing.Point(120, 255)
        Me.CtrlParam_Elm_AdjTrig1.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjTrig1.Name = "CtrlParam_Elm_AdjTrig1"
        Me.CtrlParam_Elm_AdjTrig1.Size = New System.Drawing.Size(97, 40)
        Me.CtrlParam_Elm_AdjTrig1.TabIndex = 57
        Me.CtrlParam_Elm_AdjTrig1.Title = "ADJ_TRIGGER"
        '
        'CtrlParam_Elm_AdjMin1A
        '
        Me.CtrlParam_Elm_AdjMin1A.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_AdjMin1A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMin1A.Location = New System.Drawing.Point(120, 212)
        Me.CtrlParam_Elm_AdjMin1A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMin1A.Name = "CtrlParam_Elm_AdjMin1A"
        Me.CtrlParam_Elm_AdjMin1A.Size = New System.Drawing.Size(97, 40)
        Me.CtrlParam_Elm_AdjMin1A.TabIndex = 56
        Me.CtrlParam_Elm_AdjMin1A.Title = "ADJ_MIN"
        '
        'CtrlParam_Elm_AdjMax1A
        '
        Me.CtrlParam_Elm_AdjMax1A.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CtrlParam_Elm_AdjMax1A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMax1A.Location = New System.Drawing.Point(120, 169)
        Me.CtrlParam_Elm_AdjMax1A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMax1A.Name = "CtrlParam_Elm_AdjMax1A"
        Me.CtrlParam_Elm_AdjMax1A.Size = New System.Drawing.Size(97, 40)
        Me.CtrlParam_Elm_AdjMax1A.TabIndex = 55
        Me.CtrlParam_Elm_AdjMax1A.Title = "ADJ_MAX"
        '
        'Ctr_jog1
        '
        Me.Ctr_jog1.Enable = False
        Me.Ctr_jog1.Location = New System.Drawing.Point(336, 210)
        Me.Ctr_jog1.Margin = New System.Windows.Forms.Padding(2)
        Me.Ctr_jog1.Name = "Ctr_jog1"
        Me.Ctr_jog1.Size = New System.Drawing.Size(353, 132)
        Me.Ctr_jog1.TabIndex = 12
        '
        'Uclt_TrasduCalc1
        '
        Me.Uclt_TrasduCalc1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Uclt_TrasduCalc1.Location = New System.Drawing.Point(329, 13)
        Me.Uclt_TrasduCalc1.Margin = New System.Windows.Forms.Padding(2)
        Me.Uclt_TrasduCalc1.Name = "Uclt_TrasduCalc1"
        Me.Uclt_TrasduCalc1.Size = New System.Drawing.Size(360, 152)
        Me.Uclt_TrasduCalc1.TabIndex = 11
        '
        'Timer_Clc
        '
        Me.Timer_Clc.Enabled = True
        Me.Timer_Clc.Interval = 200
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
        Me.Pan_Info.Location = New System.Drawing.Point(397, 273)
        Me.Pan_Info.Name = "Pan_Info"
        Me.Pan_Info.Size = New System.Drawing.Size(230, 83)
        Me.Pan_Info.TabIndex = 75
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
        'Chk_AbsoluteInt
        '
        Me.Chk_AbsoluteInt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chk_AbsoluteInt.AutoSize = True
        Me.Chk_AbsoluteInt.Location = New System.Drawing.Point(563, 457)
        Me.Chk_AbsoluteInt.Name = "Chk_AbsoluteInt"
        Me.Chk_AbsoluteInt.Size = New System.Drawing.Size(119, 17)
        Me.Chk_AbsoluteInt.TabIndex = 76
        Me.Chk_AbsoluteInt.Text = "Use Absolute Value"
        Me.Chk_AbsoluteInt.UseVisualStyleBackColor = True
        Me.Chk_AbsoluteInt.Visible = False
        '
        'Ctl_Fnc_HC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Chk_AbsoluteInt)
        Me.Controls.Add(Me.Pan_Info)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Grp_HC_Monitor)
        Me.Controls.Add(Me.CtrlParam_Elm_DitherAmp)
        Me.Controls.Add(Me.CtrlParam_Elm_DitherFrq)
        Me.Controls.Add(Me.CtrlParam_DiagMode)
        Me.Controls.Add(Me.CtrlParam_Elm_MonitorMode)
        Me.Controls.Add(Me.CtrlParam_Elm_SignalType1)
        Me.Controls.Add(Me.CtrlParam_Elm_RampDwn1A)
        Me.Controls.Add(Me.CtrlParam_Elm_RampUpp1A)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMax1B)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMin1B)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjTrig1)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMin1A)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMax1A)
        Me.Controls.Add(Me.Grp_Jog)
        Me.Controls.Add(Me.Lbl_InPos)
        Me.Controls.Add(Me.Grp_InPos)
        Me.Controls.Add(Me.Grp_CutOff)
        Me.Controls.Add(Me.Ctr_jog1)
        Me.Controls.Add(Me.Uclt_TrasduCalc1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Ctl_Fnc_HC"
        Me.Size = New System.Drawing.Size(695, 484)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Grp_CutOff.ResumeLayout(False)
        Me.Grp_InPos.ResumeLayout(False)
        Me.Grp_Jog.ResumeLayout(False)
        Me.Grp_HC_Monitor.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Pan_Info.ResumeLayout(False)
        Me.Pan_Info.PerformLayout()
        Me.GrpText.ResumeLayout(False)
        Me.GrpMinMax.ResumeLayout(False)
        Me.GrpMinMax.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Uclt_TrasduCalc1 As SolneBex.Uclt_TrasduCalc
    Friend WithEvents Ctr_jog1 As SolneBex.Ctr_jog
    Friend WithEvents CrlMonitorElmCil As SolneBex.CrlMonitorElm
    Friend WithEvents CtrlParam_Elm_CutOff_Mode As SolneBex.CtrlParam_Elm
    Friend WithEvents CrlMonitorElmRef As SolneBex.CrlMonitorElm
    Friend WithEvents CrlMonitorElmTrs As SolneBex.CrlMonitorElm
    Friend WithEvents Grp_CutOff As System.Windows.Forms.GroupBox
    Friend WithEvents CtrlParam_Elm_CutOff_Cfg As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_CutOff_Vel As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_CutOff_Ths As SolneBex.CtrlParam_Elm
    Friend WithEvents Grp_InPos As System.Windows.Forms.GroupBox
    Friend WithEvents CtrlParam_Elm_InPos_Tim As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_InPos_Tol As SolneBex.CtrlParam_Elm
    Friend WithEvents Lbl_InPos As System.Windows.Forms.Label
    Friend WithEvents Grp_Jog As System.Windows.Forms.GroupBox
    Friend WithEvents CtrlParam_Elm_Jog_VelP As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_Jog_VelN As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_SignalType1 As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_RampDwn1A As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_RampUpp1A As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMax1B As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMin1B As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjTrig1 As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMin1A As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMax1A As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_DiagMode As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_DitherFrq As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_Pid_I As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_MonitorMode As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_Pid_Ilim As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_Pid_Gain As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_DitherAmp As SolneBex.CtrlParam_Elm
    Friend WithEvents Grp_HC_Monitor As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Timer_Clc As System.Windows.Forms.Timer
    Friend WithEvents Pan_Info As System.Windows.Forms.Panel
    Friend WithEvents GrpText As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_HelpText As System.Windows.Forms.Label
    Friend WithEvents Lbl_Descr_val As System.Windows.Forms.Label
    Friend WithEvents Lbl_Descr As System.Windows.Forms.Label
    Friend WithEvents GrpMinMax As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_UnitMax As System.Windows.Forms.Label
    Friend WithEvents Lbl_UnitMin As System.Windows.Forms.Label
    Friend WithEvents Txt_Max As System.Windows.Forms.Label
    Friend WithEvents Txt_Min As System.Windows.Forms.Label
    Friend WithEvents Lbl_Max As System.Windows.Forms.Label
    Friend WithEvents Lbl_Min As System.Windows.Forms.Label
    Friend WithEvents Chk_AbsoluteInt As System.Windows.Forms.CheckBox

End Class
