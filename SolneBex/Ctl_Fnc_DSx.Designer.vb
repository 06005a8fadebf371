<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ctl_Fnc_DSx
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
        Me.Lbl_MxType = New System.Windows.Forms.Label()
        Me.PictureBox_help = New System.Windows.Forms.PictureBox()
        Me.PicBox_Sch = New System.Windows.Forms.PictureBox()
        Me.PicBox_Prod = New System.Windows.Forms.PictureBox()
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
        Me.CtrlParam_Elm_SignalType1 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_RampDwn1B = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_RampUpp1B = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_RampDwn1A = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_RampUpp1A = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMax1B = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMin1B = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjTrig1 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMin1A = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_AdjMax1A = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_SignalGain1 = New SolneBex.CtrlParam_Elm()
        Me.CtrlParam_Elm_SignalOffset1 = New SolneBex.CtrlParam_Elm()
        CType(Me.PictureBox_help, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicBox_Sch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicBox_Prod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Info.SuspendLayout()
        Me.GrpText.SuspendLayout()
        Me.GrpMinMax.SuspendLayout()
        Me.SuspendLayout()
        '
        'Lbl_MxType
        '
        Me.Lbl_MxType.AutoSize = True
        Me.Lbl_MxType.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_MxType.Location = New System.Drawing.Point(20, 26)
        Me.Lbl_MxType.Name = "Lbl_MxType"
        Me.Lbl_MxType.Size = New System.Drawing.Size(47, 25)
        Me.Lbl_MxType.TabIndex = 53
        Me.Lbl_MxType.Text = "....."
        '
        'PictureBox_help
        '
        Me.PictureBox_help.Location = New System.Drawing.Point(19, 156)
        Me.PictureBox_help.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox_help.Name = "PictureBox_help"
        Me.PictureBox_help.Size = New System.Drawing.Size(162, 164)
        Me.PictureBox_help.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox_help.TabIndex = 40
        Me.PictureBox_help.TabStop = False
        '
        'PicBox_Sch
        '
        Me.PicBox_Sch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PicBox_Sch.Location = New System.Drawing.Point(193, 141)
        Me.PicBox_Sch.Margin = New System.Windows.Forms.Padding(2)
        Me.PicBox_Sch.Name = "PicBox_Sch"
        Me.PicBox_Sch.Size = New System.Drawing.Size(473, 254)
        Me.PicBox_Sch.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicBox_Sch.TabIndex = 39
        Me.PicBox_Sch.TabStop = False
        '
        'PicBox_Prod
        '
        Me.PicBox_Prod.BackColor = System.Drawing.Color.Transparent
        Me.PicBox_Prod.Image = My.Resources.Resources.Valves
        Me.PicBox_Prod.Location = New System.Drawing.Point(25, 29)
        Me.PicBox_Prod.MinimumSize = New System.Drawing.Size(100, 50)
        Me.PicBox_Prod.Name = "PicBox_Prod"
        Me.PicBox_Prod.Size = New System.Drawing.Size(104, 113)
        Me.PicBox_Prod.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicBox_Prod.TabIndex = 38
        Me.PicBox_Prod.TabStop = False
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
        Me.Pan_Info.Location = New System.Drawing.Point(19, 325)
        Me.Pan_Info.Name = "Pan_Info"
        Me.Pan_Info.Size = New System.Drawing.Size(230, 83)
        Me.Pan_Info.TabIndex = 54
        Me.Pan_Info.Visible = False
        '
        'GrpText
        '
        Me.GrpText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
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
        Me.GrpMinMax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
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
        Me.Chk_AbsoluteInt.Location = New System.Drawing.Point(547, 398)
        Me.Chk_AbsoluteInt.Name = "Chk_AbsoluteInt"
        Me.Chk_AbsoluteInt.Size = New System.Drawing.Size(119, 17)
        Me.Chk_AbsoluteInt.TabIndex = 55
        Me.Chk_AbsoluteInt.Text = "Use Absolute Value"
        Me.Chk_AbsoluteInt.UseVisualStyleBackColor = True
        Me.Chk_AbsoluteInt.Visible = False
        '
        'CtrlParam_Elm_SignalType1
        '
        Me.CtrlParam_Elm_SignalType1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_SignalType1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_SignalType1.Location = New System.Drawing.Point(232, 102)
        Me.CtrlParam_Elm_SignalType1.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_SignalType1.Name = "CtrlParam_Elm_SignalType1"
        Me.CtrlParam_Elm_SignalType1.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_SignalType1.TabIndex = 52
        Me.CtrlParam_Elm_SignalType1.Title = "SIGNAL_TYPE"
        '
        'CtrlParam_Elm_RampDwn1B
        '
        Me.CtrlParam_Elm_RampDwn1B.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_RampDwn1B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_RampDwn1B.Location = New System.Drawing.Point(340, 145)
        Me.CtrlParam_Elm_RampDwn1B.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_RampDwn1B.Name = "CtrlParam_Elm_RampDwn1B"
        Me.CtrlParam_Elm_RampDwn1B.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_RampDwn1B.TabIndex = 51
        Me.CtrlParam_Elm_RampDwn1B.Title = "RAMP_DOWN_B"
        '
        'CtrlParam_Elm_RampUpp1B
        '
        Me.CtrlParam_Elm_RampUpp1B.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_RampUpp1B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_RampUpp1B.Location = New System.Drawing.Point(340, 102)
        Me.CtrlParam_Elm_RampUpp1B.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_RampUpp1B.Name = "CtrlParam_Elm_RampUpp1B"
        Me.CtrlParam_Elm_RampUpp1B.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_RampUpp1B.TabIndex = 50
        Me.CtrlParam_Elm_RampUpp1B.Title = "RAMP_UP_B"
        '
        'CtrlParam_Elm_RampDwn1A
        '
        Me.CtrlParam_Elm_RampDwn1A.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_RampDwn1A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_RampDwn1A.Location = New System.Drawing.Point(340, 59)
        Me.CtrlParam_Elm_RampDwn1A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_RampDwn1A.Name = "CtrlParam_Elm_RampDwn1A"
        Me.CtrlParam_Elm_RampDwn1A.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_RampDwn1A.TabIndex = 49
        Me.CtrlParam_Elm_RampDwn1A.Title = "RAMP_DOWN"
        '
        'CtrlParam_Elm_RampUpp1A
        '
        Me.CtrlParam_Elm_RampUpp1A.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_RampUpp1A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_RampUpp1A.Location = New System.Drawing.Point(340, 16)
        Me.CtrlParam_Elm_RampUpp1A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_RampUpp1A.Name = "CtrlParam_Elm_RampUpp1A"
        Me.CtrlParam_Elm_RampUpp1A.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_RampUpp1A.TabIndex = 48
        Me.CtrlParam_Elm_RampUpp1A.Title = "RAMP_UP"
        '
        'CtrlParam_Elm_AdjMax1B
        '
        Me.CtrlParam_Elm_AdjMax1B.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_AdjMax1B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMax1B.Location = New System.Drawing.Point(448, 188)
        Me.CtrlParam_Elm_AdjMax1B.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMax1B.Name = "CtrlParam_Elm_AdjMax1B"
        Me.CtrlParam_Elm_AdjMax1B.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_AdjMax1B.TabIndex = 47
        Me.CtrlParam_Elm_AdjMax1B.Title = "ADJ_MAX_B"
        '
        'CtrlParam_Elm_AdjMin1B
        '
        Me.CtrlParam_Elm_AdjMin1B.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_AdjMin1B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMin1B.Location = New System.Drawing.Point(448, 145)
        Me.CtrlParam_Elm_AdjMin1B.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMin1B.Name = "CtrlParam_Elm_AdjMin1B"
        Me.CtrlParam_Elm_AdjMin1B.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_AdjMin1B.TabIndex = 46
        Me.CtrlParam_Elm_AdjMin1B.Title = "ADJ_MIN_B"
        '
        'CtrlParam_Elm_AdjTrig1
        '
        Me.CtrlParam_Elm_AdjTrig1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_AdjTrig1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjTrig1.Location = New System.Drawing.Point(448, 102)
        Me.CtrlParam_Elm_AdjTrig1.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjTrig1.Name = "CtrlParam_Elm_AdjTrig1"
        Me.CtrlParam_Elm_AdjTrig1.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_AdjTrig1.TabIndex = 45
        Me.CtrlParam_Elm_AdjTrig1.Title = "ADJ_TRIGGER"
        '
        'CtrlParam_Elm_AdjMin1A
        '
        Me.CtrlParam_Elm_AdjMin1A.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_AdjMin1A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMin1A.Location = New System.Drawing.Point(448, 59)
        Me.CtrlParam_Elm_AdjMin1A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMin1A.Name = "CtrlParam_Elm_AdjMin1A"
        Me.CtrlParam_Elm_AdjMin1A.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_AdjMin1A.TabIndex = 44
        Me.CtrlParam_Elm_AdjMin1A.Title = "ADJ_MIN"
        '
        'CtrlParam_Elm_AdjMax1A
        '
        Me.CtrlParam_Elm_AdjMax1A.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_AdjMax1A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_AdjMax1A.Location = New System.Drawing.Point(448, 16)
        Me.CtrlParam_Elm_AdjMax1A.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_AdjMax1A.Name = "CtrlParam_Elm_AdjMax1A"
        Me.CtrlParam_Elm_AdjMax1A.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_AdjMax1A.TabIndex = 43
        Me.CtrlParam_Elm_AdjMax1A.Title = "ADJ_MAX"
        '
        'CtrlParam_Elm_SignalGain1
        '
        Me.CtrlParam_Elm_SignalGain1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_SignalGain1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_SignalGain1.Location = New System.Drawing.Point(232, 59)
        Me.CtrlParam_Elm_SignalGain1.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_SignalGain1.Name = "CtrlParam_Elm_SignalGain1"
        Me.CtrlParam_Elm_SignalGain1.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_SignalGain1.TabIndex = 42
        Me.CtrlParam_Elm_SignalGain1.Title = "SIGNAL_GAIN"
        '
        'CtrlParam_Elm_SignalOffset1
        '
        Me.CtrlParam_Elm_SignalOffset1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CtrlParam_Elm_SignalOffset1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Elm_SignalOffset1.Location = New System.Drawing.Point(232, 16)
        Me.CtrlParam_Elm_SignalOffset1.Margin = New System.Windows.Forms.Padding(1)
        Me.CtrlParam_Elm_SignalOffset1.Name = "CtrlParam_Elm_SignalOffset1"
        Me.CtrlParam_Elm_SignalOffset1.Size = New System.Drawing.Size(106, 40)
        Me.CtrlParam_Elm_SignalOffset1.TabIndex = 41
        Me.CtrlParam_Elm_SignalOffset1.Title = "SIGNAL_OFFSET"
        '
        'Ctl_Fnc_DSx
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Chk_AbsoluteInt)
        Me.Controls.Add(Me.Pan_Info)
        Me.Controls.Add(Me.Lbl_MxType)
        Me.Controls.Add(Me.CtrlParam_Elm_SignalType1)
        Me.Controls.Add(Me.CtrlParam_Elm_RampDwn1B)
        Me.Controls.Add(Me.CtrlParam_Elm_RampUpp1B)
        Me.Controls.Add(Me.CtrlParam_Elm_RampDwn1A)
        Me.Controls.Add(Me.CtrlParam_Elm_RampUpp1A)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMax1B)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMin1B)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjTrig1)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMin1A)
        Me.Controls.Add(Me.CtrlParam_Elm_AdjMax1A)
        Me.Controls.Add(Me.CtrlParam_Elm_SignalGain1)
        Me.Controls.Add(Me.CtrlParam_Elm_SignalOffset1)
        Me.Controls.Add(Me.PictureBox_help)
        Me.Controls.Add(Me.PicBox_Sch)
        Me.Controls.Add(Me.PicBox_Prod)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Ctl_Fnc_DSx"
        Me.Size = New System.Drawing.Size(685, 420)
        CType(Me.PictureBox_help, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicBox_Sch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicBox_Prod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Info.ResumeLayout(False)
        Me.Pan_Info.PerformLayout()
        Me.GrpText.ResumeLayout(False)
        Me.GrpMinMax.ResumeLayout(False)
        Me.GrpMinMax.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lbl_MxType As Label
    Friend WithEvents CtrlParam_Elm_SignalType1 As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_RampDwn1B As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_RampUpp1B As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_RampDwn1A As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_RampUpp1A As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMax1B As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMin1B As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjTrig1 As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMin1A As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMax1A As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_SignalGain1 As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_SignalOffset1 As CtrlParam_Elm
    Friend WithEvents PictureBox_help As PictureBox
    Friend WithEvents PicBox_Sch As PictureBox
    Friend WithEvents PicBox_Prod As PictureBox
    Friend WithEvents Pan_Info As Panel
    Friend WithEvents GrpText As GroupBox
    Friend WithEvents Lbl_HelpText As Label
    Friend WithEvents Lbl_Descr_val As Label
    Friend WithEvents Lbl_Descr As Label
    Friend WithEvents GrpMinMax As GroupBox
    Friend WithEvents Lbl_UnitMax As Label
    Friend WithEvents Lbl_UnitMin As Label
    Friend WithEvents Txt_Max As Label
    Friend WithEvents Txt_Min As Label
    Friend WithEvents Lbl_Max As Label
    Friend WithEvents Lbl_Min As Label
    Friend WithEvents Chk_AbsoluteInt As CheckBox
End Class
