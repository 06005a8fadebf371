' Drives a user control for a single-channel board: it picks firmware parameter names, shows or
' hides channel 1 and channel 2 editors, and binds each editor to a parameter with limits scaled
' from the board's current setting. Set_Ctrls must run first. Ctl_ReLoad does nothing while the
' stored parameter object is Nothing, and the Load event and SetUserLevel both end in Ctl_ReLoad.
' Most editor events either fill a shared help panel or call Ctl_ReLoad again, so limits that
' depend on other parameters are recomputed after each change. The module-level enable flags set
' by SetUserLevel are only applied on that next reload.
Imports IxdeDex.Communication
Imports IxdeDex.Communication.SOLVETROProtocol
Imports IxdeDex.Utils

Public Class Ctl_Fnc_EDM_J
#Region "Property Definition"
    'Component Defination
    Public Event BoardRiconfigure As EventHandler

    '---MODULE LOCAL parameter---
    Private _CtrlComm As CrlComm
    ''' <summary>
    ''' The four references are set only by Set_Ctrls. Ctl_ReLoad reads both the parameter and
    ''' communication objects, so Set_Ctrls has to be called before the control loads or before its
    ''' user level is set.
    ''' </summary>
    Private _CtrlParm As CrlParam
    Private _CtrlMonitor As CrlMonitor
    Private _CtrlDiagnostic As CrlDiagnostic
    Private _Elm_CalcPg_Enb As Boolean = False

    Public Sub Set_Ctrls(ByVal Ref_CtrlComm As CrlComm, ByVal Ref_CtrlParm As CrlParam, ByVal Ref_CtrlMonitor As CrlMonitor, ByVal Ref_CtrlDiagnostic As CrlDiagnostic)
        _CtrlComm = Ref_CtrlComm
        _CtrlParm = Ref_CtrlParm
        _CtrlMonitor = Ref_CtrlMonitor
        _CtrlDiagnostic = Ref_CtrlDiagnostic
    End Sub

    '---- Property parameters Names
#Region "FW parameters Names-REV<10>"
    'EDM_40
    Private P_MxType As String = "P.MxType"
    ''' <summary>
    ''' These default parameter keys are used as they are unless the communication layer reports the
    ''' EDM_40 name set. In that case Ctl_ReLoad overwrites them in place, and the values stay for
    ''' the life of the instance.
    ''' </summary>
    Private P_CurrentCH1 As String = "P.CurrentCH1"
    Private P_Dither1_Freq As String = "P.Dither1_Freq"       'Frequenza dither
    Private P_Dither2_Freq As String = "P.Dither2_Freq"       'Frequenza dither
    Private P_Dither1_Amp As String = "P.Dither1_Amp"       'Ampiezza dither
    Private P_Dither2_Amp As String = "P.Dither2_Amp"       'Ampiezza dither
    Private P_EnableCH1 As String = "P.EnableCH1"

    Private P_pin_cfg_12 As String = "P.pin_cfg_12"
    Private P_Loop As String = "P.Loop"
    Private P_CustomID As String = "P.CustomID"
    Private P_Diagnostics As String = "P.Diagnostics"

    Private P_R1_Scale As String = "P.R1_Scale"
    Private P_R1_minP As String = "P.R1_minP" 'Sol1 in Ingresso - Offset [mA]
    Private P_R1_maxP As String = "P.R1_maxP" 'Sol1 Output - Guadagno
    Private P_R1_Trigger As String = "P.R1_Trigger"
    Private P_R1_minN As String = "P.R1_minN" 'Sol1 in Ingresso - Offset [mA]
    Private P_R1_maxN As String = "P.R1_maxN" 'Sol1 Output - Guadagno
    Private P_R1_RupP As String = "P.R1_RupP" 'Rampa accelerazione Sol1
    Private P_R1_RdwP As String = "P.R1_RdwP" 'Rampa rallentamento Sol1
    Private P_R1_RupN As String = "P.R1_RupN" 'Rampa accelerazione Sol1
    Private P_R1_RdwN As String = "P.R1_RdwN" 'Rampa rallentamento Sol1
    Private P_R2_Scale As String = "P.R2_Scale"
    Private P_R2_minP As String = "P.R2_minP"
    Private P_R2_maxP As String = "P.R2_maxP"
    Private P_R2_Trigger As String = "P.R2_Trigger"
    Private P_R2_minN As String = "P.R2_minN"
    Private P_R2_maxN As String = "P.R2_maxN"
    Private P_R2_RupP As String = "P.R2_RupP"
    Private P_R2_RdwP As String = "P.R2_RdwP"
    Private P_R2_RupN As String = "P.R2_RupN"
    Private P_R2_RdwN As String = "P.R2_RdwN"
    '-REV<07>
    Private M_R1_Final As String = "R1_Final"
    ''' <summary>
    ''' These are monitor channel names, not parameter names. Ctl_ReLoad passes them to the
    ''' monitor's SetAbsolute to set the unit and scale for live readings.
    ''' </summary>
    Private M_R2_Final As String = "R2_Final"
    Private M_CH0_HWCal As String = "CH0_HWCal"
    Private M_CH2_HWCal As String = "CH2_HWCal"
#End Region

#End Region '********************************************* Property Definition
#Region "ITEMS Config"
    ''' <summary>
    ''' The enum has one member, so the Select Case blocks that branch on it each have a single
    ''' case.
    ''' </summary>
    Public Enum en_BoardMxMode
        EDM_J_DX
    End Enum

    ''' <summary>
    ''' Outside design mode, Ctl_ReLoad resets this to EDM_J_DX on every call.
    ''' Cbx_MxType_SelectedIndexChanged compares the combo index against its integer value, which is
    ''' 0.
    ''' </summary>
    Private bMxMode As en_BoardMxMode = en_BoardMxMode.EDM_J_DX
    Private _Elm_MxMode_Enb As Boolean = False
    Private _Elm_Signal_Enb As Boolean = False
    Private _Elm_PwmCur_Enb As Boolean = False
    ''' <summary>
    ''' Parameter editing starts enabled, while mode and signal-type editing start disabled. This
    ''' holds until SetUserLevel sets all three flags and reloads.
    ''' </summary>
    Private _Elm_Param_Enb As Boolean = True
    Private _Elm_CurLim_implmented As Boolean = True

#End Region

#Region "Load conditions"
    ''' <summary>
    ''' The first layout and parameter binding happen on Load. If Set_Ctrls has not been called yet,
    ''' this reload exits at once because the parameter object is Nothing.
    ''' </summary>
    Private Sub Ctl_Fnc_EDM_J_Load(sender As Object, e As EventArgs) Handles Me.Load
        Ctl_ReLoad()
    End Sub
    ''' <summary>
    ''' Sets the enable flags and the visibility of the valve-load button from the user level, then
    ''' reloads so the new flags reach every editor.
    ''' </summary>
    Public Sub SetUserLevel(Clt_UIlevel As Ctlr_Userlevel)
        ' Stays False if the communication object is missing or reading the firmware flag throws,
        ' so the load-valve button is hidden in those cases.
        Dim bLoadValveEnable As Boolean = False
        Try
            If Not (IsNothing(_CtrlComm)) Then
                bLoadValveEnable = _CtrlComm.vCom.FWmode_EDM_SuppDxLoad
            End If
        Catch ex As Exception
        End Try

        ' Users above USER level, or those with the extended-show right, get every editor enabled.
        ' The load-valve button then depends only on firmware support.
        If Clt_UIlevel.UserLevel > Ctlr_Userlevel.enUI_Level.USER Or Clt_UIlevel.SpecialRigth_PARM_SHOW_EXT Then
            'EVERY SPECIAL level can change every parameter avaliable in the application
            _Elm_MxMode_Enb = True
            _Elm_Signal_Enb = True
            _Elm_PwmCur_Enb = True
            _Elm_Param_Enb = True 'ENABLED

            Btn_LoadValve.Visible = bLoadValveEnable
            Btn_LoadValve.Enabled = bLoadValveEnable

        Else
            'simple user can see all but not change any parameter.           
            _Elm_MxMode_Enb = False
            _Elm_Signal_Enb = False
            _Elm_PwmCur_Enb = False
            _Elm_Param_Enb = Clt_UIlevel.SpecialRigth_PARM_RD_WR

            ' A plain user with read/write rights can edit parameters and sees the button when the
            ' firmware supports it. Without that right, both the button and the parameter editors
            ' stay disabled, while the mode and signal editors are always off.
            Btn_LoadValve.Visible = IIf(Clt_UIlevel.SpecialRigth_PARM_RD_WR, bLoadValveEnable, False)
            Btn_LoadValve.Enabled = IIf(Clt_UIlevel.SpecialRigth_PARM_RD_WR, bLoadValveEnable, False)
        End If
        Ctl_ReLoad()
    End Sub

    '------------------------------------------------------------------------------
    Public Sub Ctl_ReLoad()
        'constants
        Dim rMaxCur1, rMaxCur2, rMaxGrad1, rMaxGrad2, rSnsGain1, rSnsGain2 As Single
        ' This is the upper bound, in Hz, given to the dither frequency editor below.
        Dim MxDithFrqMax As Single = 250.0F
        Dim inTypeE0, inTypeE1 As en_Frm_var_type

        ' These defaults apply in design mode or when the parameter lookup is skipped. With a
        ' scale of 1, editor limits are the raw counts, for example 12000 for the top of the
        ' maximum-current range.
        rMaxCur1 = 1.0F 'by default
        rMaxCur2 = 1.0F 'by default
        ' Monitor gain for the final current: 1/2.4 ≈ 0.4167. Only rMaxGrad1 is later recomputed
        ' from the current parameter, so rMaxGrad2 always keeps this value.
        rMaxGrad1 = 1.0F / 2.4F
        rMaxGrad2 = 1.0F / 2.4F
        ' Gain converting raw sensor counts to volts: 5/12000 ≈ 0.000417 per count. rSnsGain2
        ' doubles it to 10/12000 ≈ 0.000833 and is used when the signal type is current.
        rSnsGain1 = 5.0F / (12000.0F) '5V = 12000mA
        rSnsGain2 = 10.0F / (12000.0F)

        ' Assumes the 50-pin wiring unless the pin configuration parameter is read and differs
        ' from 1.
        Dim bHwCfg_50pin As Boolean = True

        ' Returning here leaves every editor unbound and every layout unchanged.
        If IsNothing(_CtrlParm) Then Exit Sub

        ' Only the EDM_40 name set changes the keys. The Else branch is empty, so keys already
        ' overwritten by an earlier call are not restored to their initial values.
        If (_CtrlComm.vCom.VersFwHwParameterNames = ClsHwCom.en_FWHWParameterNames.EDM_40) Then
            P_MxType = "EDMM_Mode"
            P_CurrentCH1 = "P.V1_Current"
            P_Dither1_Freq = "P.V1_Dither_Freq"       'Frequenza dither
            P_Dither2_Freq = "P.V2_Dither_Freq"       'Frequenza dither
            P_Dither1_Amp = "P.V1_Dither_Amp"       'Ampiezza dither
            P_Dither2_Amp = "P.V2_Dither_Amp"       'Ampiezza dither
            P_EnableCH1 = "P.V1_Enable"
            P_Loop = "V1_Loop"
            P_pin_cfg_12 = "P.pin_cfg_12"
            P_CustomID = "P.CustomID"
            P_Diagnostics = "P.V1_Diagnostics"

            P_R1_Scale = "P.R1_Scale"
            P_R1_minP = "P.R1_minP" 'Sol1 in Ingresso - Offset [mA]
            P_R1_maxP = "P.R1_maxP" 'Sol1 Output - Guadagno
            P_R1_Trigger = "P.R1_Trigger"
            P_R1_minN = "P.R1_minN" 'Sol1 in Ingresso - Offset [mA]
            P_R1_maxN = "P.R1_maxN" 'Sol1 Output - Guadagno
            P_R1_RupP = "P.R1_RupP" 'Rampa accelerazione Sol1
            P_R1_RdwP = "P.R1_RdwP" 'Rampa rallentamento Sol1
            P_R1_RupN = "P.R1_RupN" 'Rampa accelerazione Sol1
            P_R1_RdwN = "P.R1_RdwN" 'Rampa rallentamento Sol1
            P_R2_Scale = "P.R2_Scale"
            P_R2_minP = "P.R2_minP"
            P_R2_maxP = "P.R2_maxP"
            P_R2_Trigger = "P.R2_Trigger"
            P_R2_minN = "P.R2_minN"
            P_R2_maxN = "P.R2_maxN"
            P_R2_RupP = "P.R2_RupP"
            P_R2_RdwP = "P.R2_RdwP"
            P_R2_RupN = "P.R2_RupN"
            P_R2_RdwN = "P.R2_RdwN"

            '-REV<07>
            M_R1_Final = "R1_Final"
            M_R2_Final = "R2_Final"
            M_CH0_HWCal = "CH0_HWCal"
            M_CH2_HWCal = "CH2_HWCal"
        Else
        End If

        ' Parameter lookups are skipped in the designer, so the form can be drawn without a
        ' connected board.
        If Not Me.DesignMode Then
            bMxMode = en_BoardMxMode.EDM_J_DX
            ' The stored current value is divided by 10000 to get a scale factor. For example, a
            ' stored 25000 gives rMaxCur1 = 2.5 and rMaxGrad1 = 2.5/2.4 ≈ 1.042, and every mA
            ' limit below is multiplied by 2.5.
            rMaxCur1 = _CtrlParm.SearchParam(P_CurrentCH1)?.Val / 10000.0
            rMaxGrad1 = rMaxCur1 / 2.4

            Try
                ' A value of 1 means the 50-pin configuration. Any other value disables the
                ' enable-mode editor later on.
                If _CtrlParm.SearchParam(P_pin_cfg_12).Val = 1 Then
                    bHwCfg_50pin = True
                Else
                    bHwCfg_50pin = False
                End If
            Catch ex As Exception
                ' If the pin configuration parameter is missing or cannot be read, this falls back
                ' to the 50-pin case, which keeps the enable-mode editor editable.
                bHwCfg_50pin = True
            End Try

        End If '*not ME.DesignMode

        '-----------------valvola single coil -----------------
        Select Case bMxMode
            ' Only channel 1 editors are made visible. Channel 2 editors are hidden but still get
            ' titles and enable states, so their event handlers and property reads keep working.
            Case en_BoardMxMode.EDM_J_DX
                PicBox_Sch.Image = ImageStore.GetImage("SCH_BLK_Jdx")
                PicBox_Sch.Top = 20

                ' The mode combo is hidden in this layout, so its change handler runs only if its
                ' index is changed some other way.
                Cbx_MxType.Visible = False

                ' These two input types are passed to the gain, offset and type editors, which all
                ' share the channel 1 scale parameter.
                inTypeE0 = en_Frm_var_type.SEL_TYPE_0_10V
                inTypeE1 = en_Frm_var_type.SEL_TYPE_4_20MA
                CtrlParam_Elm_EOMinfo.Visible = True
                CtrlParam_Elm_EOMinfo.Title = "OEM_INFO"
                CtrlParam_Elm_EOMinfo.Enabled = _Elm_MxMode_Enb

                CtrlParam_Elm_Enable.Visible = True
                CtrlParam_Elm_Enable.Title = "ENABLE_MODE"
                ' The enable-mode editor requires both parameter rights and the 50-pin
                ' configuration.
                CtrlParam_Elm_Enable.Enabled = _Elm_Param_Enb And (bHwCfg_50pin)

                CtrlParam_Elm_Diag.Visible = True
                CtrlParam_Elm_Diag.Title = "DIAGNOSTIC_MODE"
                CtrlParam_Elm_Diag.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_LoopMd.Visible = True
                CtrlParam_Elm_LoopMd.Title = "CLOSELOOP_MODE"
                CtrlParam_Elm_LoopMd.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_SignalGain1.Visible = True
                CtrlParam_Elm_SignalGain1.Title = "SIGNAL_GAIN"
                CtrlParam_Elm_SignalGain1.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_SignalOffset1.Visible = True
                CtrlParam_Elm_SignalOffset1.Title = "SIGNAL_OFFSET"
                CtrlParam_Elm_SignalOffset1.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_SignalType1.Visible = True
                CtrlParam_Elm_SignalType1.Title = "SIGNAL_TYPE"
                ' The signal-type editors follow the signal flag, not the parameter flag. Only
                ' users above the plain level can change the input type.
                CtrlParam_Elm_SignalType1.Enabled = _Elm_Signal_Enb

                CtrlParam_Elm_SignalGain2.Visible = False
                CtrlParam_Elm_SignalGain2.Title = "SIGNAL2_GAIN"
                CtrlParam_Elm_SignalGain2.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_SignalOffset2.Visible = False
                CtrlParam_Elm_SignalOffset2.Title = "SIGNAL2_OFFSET"
                CtrlParam_Elm_SignalOffset2.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_SignalType2.Visible = False
                CtrlParam_Elm_SignalType2.Title = "SIGNAL2_TYPE"
                CtrlParam_Elm_SignalType2.Enabled = _Elm_Signal_Enb

                CtrlParam_Elm_AdjMax1A.Visible = True
                CtrlParam_Elm_AdjMax1A.Title = "ADJ_MAX_A"
                CtrlParam_Elm_AdjMax1A.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_AdjMin1A.Visible = True
                CtrlParam_Elm_AdjMin1A.Title = "ADJ_MIN_A"
                CtrlParam_Elm_AdjMin1A.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_AdjTrig1.Visible = True
                CtrlParam_Elm_AdjTrig1.Title = "ADJ_TRIGGER"
                CtrlParam_Elm_AdjTrig1.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_AdjMin1B.Visible = True
                CtrlParam_Elm_AdjMin1B.Title = "ADJ_MIN_B"
                CtrlParam_Elm_AdjMin1B.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_AdjMax1B.Visible = True
                CtrlParam_Elm_AdjMax1B.Title = "ADJ_MAX_B"
                CtrlParam_Elm_AdjMax1B.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_AdjMax2A.Visible = False
                CtrlParam_Elm_AdjMax2A.Title = "ADJ2_MAX_A"
                CtrlParam_Elm_AdjMax2A.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_AdjMin2A.Visible = False
                CtrlParam_Elm_AdjMin2A.Title = "ADJ2_MIN_A"
                CtrlParam_Elm_AdjMin2A.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_AdjTrig2.Visible = False
                CtrlParam_Elm_AdjTrig2.Title = "ADJ2_TRIGGER"
                CtrlParam_Elm_AdjTrig2.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_AdjMin2B.Visible = False
                CtrlParam_Elm_AdjMin2B.Title = "ADJ2_MIN_B"
                CtrlParam_Elm_AdjMin2B.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_AdjMax2B.Visible = False
                CtrlParam_Elm_AdjMax2B.Title = "ADJ2_MAX_B"
                CtrlParam_Elm_AdjMax2B.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_RampUpp1A.Visible = True
                CtrlParam_Elm_RampUpp1A.Title = "RAMP_UP_A"
                CtrlParam_Elm_RampUpp1A.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_RampDwn1A.Visible = True
                CtrlParam_Elm_RampDwn1A.Title = "RAMP_DOWN_A"
                CtrlParam_Elm_RampDwn1A.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_RampUpp1B.Visible = True
                CtrlParam_Elm_RampUpp1B.Title = "RAMP_UP_B"
                CtrlParam_Elm_RampUpp1B.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_RampDwn1B.Visible = True
                CtrlParam_Elm_RampDwn1B.Title = "RAMP_DOWN_B"
                CtrlParam_Elm_RampDwn1B.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_RampUpp2A.Visible = False
                CtrlParam_Elm_RampUpp2A.Title = "RAMP2_UP_A"
                CtrlParam_Elm_RampUpp2A.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_RampDwn2A.Visible = False
                CtrlParam_Elm_RampDwn2A.Title = "RAMP2_DOWN_A"
                CtrlParam_Elm_RampDwn2A.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_RampUpp2B.Visible = False
                CtrlParam_Elm_RampUpp2B.Title = "RAMP2_UP_B"
                CtrlParam_Elm_RampUpp2B.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_RampDwn2B.Visible = False
                CtrlParam_Elm_RampDwn2B.Title = "RAMP2_DOWN_B"
                CtrlParam_Elm_RampDwn2B.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_DthAmp1.Visible = True
                CtrlParam_Elm_DthAmp1.Title = "DITHER_AMP"
                CtrlParam_Elm_DthAmp1.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_DthFrq1.Visible = True
                CtrlParam_Elm_DthFrq1.Title = "DITHER_FRQ"
                CtrlParam_Elm_DthFrq1.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_DthAmp2.Visible = False
                CtrlParam_Elm_DthAmp2.Title = "DITHER2_AMP"
                CtrlParam_Elm_DthAmp2.Enabled = _Elm_Param_Enb

                CtrlParam_Elm_DthFrq2.Visible = False
                CtrlParam_Elm_DthFrq2.Title = "DITHER2_FRQ"
                CtrlParam_Elm_DthFrq2.Enabled = _Elm_Param_Enb

        End Select

        ' These hold the current minimum and maximum of one direction. They are used to
        ' cross-limit the min and max editors, so neither can be moved past the other.
        Dim minX, maxX As Single

        ' Any exception in this block is swallowed. Editors after the failing call stay bound to
        ' whatever they had from the previous reload.
        Try
            If Not Me.DesignMode Then
                CtrlParam_Elm_EOMinfo.Init_param(_CtrlParm, P_CustomID)
                CtrlParam_Elm_Enable.Init_param(_CtrlParm, P_EnableCH1, 3)
                CtrlParam_Elm_Diag.Init_param(_CtrlParm, P_Diagnostics)
                ' The loop-mode editor gets a fixed two-entry list of choices, in addition to its
                ' parameter key.
                CtrlParam_Elm_LoopMd.Init_param(_CtrlParm, P_Loop, 6, {"Current Loop", "Position Loop"})

                ' Gain, offset and type all edit the same scale parameter. The enStrcScale
                ' argument selects which part each editor shows and changes.
                CtrlParam_Elm_SignalGain1.Init_param(_CtrlParm, P_R1_Scale, CtrlParam_Elm.enStrcScale.Gain, inTypeE0, inTypeE1)
                CtrlParam_Elm_SignalOffset1.Init_param(_CtrlParm, P_R1_Scale, CtrlParam_Elm.enStrcScale.Offset, inTypeE0, inTypeE1)
                CtrlParam_Elm_SignalType1.Init_param(_CtrlParm, P_R1_Scale, CtrlParam_Elm.enStrcScale.Mode, inTypeE0, inTypeE1)

                ''===================>1<================================================
                minX = _CtrlParm.SearchParam(P_R1_minP).Val
                ' The stored maximum is capped at 5000 before it is used as the minimum editor's
                ' ceiling. For example, a maximum of 8000 with a scale of 1 lets the minimum go up
                ' to only 5000.
                maxX = Math.Min(5000, _CtrlParm.SearchParam(P_R1_maxP).Val)

                ' The maximum may range from the current minimum up to 12000, both scaled. For
                ' example, a minimum of 200 with rMaxCur1 = 2.5 gives a range of 500 to 30000 mA.
                CtrlParam_Elm_AdjMax1A.Init_param(_CtrlParm, P_R1_maxP, "", "mA", rMaxCur1, 0, minX * rMaxCur1, 12000 * rMaxCur1, Chk_AbsoluteInt.Checked)
                ' The minimum may range from 0 up to the capped current maximum. Because both
                ' bounds are read here, a change to either value has to trigger a reload before
                ' the other editor's limit moves.
                CtrlParam_Elm_AdjMin1A.Init_param(_CtrlParm, P_R1_minP, "", "mA", rMaxCur1, 0, 0, maxX * rMaxCur1, Chk_AbsoluteInt.Checked)
                CtrlParam_Elm_AdjTrig1.Init_param(_CtrlParm, P_R1_Trigger)

                ' These are the same cross-limits for the negative (B) direction, using the N
                ' parameters.
                minX = _CtrlParm.SearchParam(P_R1_minN).Val
                maxX = Math.Min(5000, _CtrlParm.SearchParam(P_R1_maxN).Val)

                CtrlParam_Elm_AdjMin1B.Init_param(_CtrlParm, P_R1_minN, "", "mA", rMaxCur1, 0, 0, maxX * rMaxCur1, Chk_AbsoluteInt.Checked)
                CtrlParam_Elm_AdjMax1B.Init_param(_CtrlParm, P_R1_maxN, "", "mA", rMaxCur1, 0, minX * rMaxCur1, 12000 * rMaxCur1, Chk_AbsoluteInt.Checked)

                ''===================>2<================================================
                CtrlParam_Elm_RampUpp1A.Init_param(_CtrlParm, P_R1_RupP)
                CtrlParam_Elm_RampDwn1A.Init_param(_CtrlParm, P_R1_RdwP)
                CtrlParam_Elm_RampUpp1B.Init_param(_CtrlParm, P_R1_RupN)
                CtrlParam_Elm_RampDwn1B.Init_param(_CtrlParm, P_R1_RdwN)

                ' The dither amplitude ceiling scales with the current factor: 1500 × rMaxCur1, so
                ' 3750 mA at a factor of 2.5. Dither frequency is unscaled and capped at
                ' MxDithFrqMax.
                CtrlParam_Elm_DthAmp1.Init_param(_CtrlParm, P_Dither1_Amp, "", "mA", rMaxCur1, 0, 0, 1500 * rMaxCur1, Chk_AbsoluteInt.Checked)
                CtrlParam_Elm_DthFrq1.Init_param(_CtrlParm, P_Dither1_Freq, "", "Hz", 1.0F, 0, 0, MxDithFrqMax)

                ''-REV<07>

                FrmMain.Instance.CrlMonitor.SetAbsolute(M_R1_Final, "mA", rMaxGrad1, 0.0F, 1, 0, 0)
                ' The monitor is reached through the main form's instance, not through the monitor
                ' reference passed to Set_Ctrls. Both final-current channels get the gains
                ' computed above.
                FrmMain.Instance.CrlMonitor.SetAbsolute(M_R2_Final, "mA", rMaxGrad2, 0.0F, 1, 0, 0)
                ' The sensor channel's unit follows the chosen input type: voltage gives V with
                ' the 5 V gain, and anything else gives mA with the 10/12000 gain.
                If CtrlParam_Elm_SignalType1.Sc_PhisicalType = CtrlParam_Elm.enStrcSignType.Voltage Then FrmMain.Instance.CrlMonitor.SetAbsolute(M_CH0_HWCal, "V", rSnsGain1, 0.0F, 2, 0, 0) Else FrmMain.Instance.CrlMonitor.SetAbsolute(M_CH0_HWCal, "mA", rSnsGain2, 0.0F, 2, 0, 0)
                ' Channel 2's calibration uses the type of the hidden second signal editor. Its
                ' unit therefore follows that editor's setting even though only channel 1 is
                ' shown.
                If CtrlParam_Elm_SignalType2.Sc_PhisicalType = CtrlParam_Elm.enStrcSignType.Voltage Then FrmMain.Instance.CrlMonitor.SetAbsolute(M_CH2_HWCal, "V", rSnsGain1, 0.0F, 2, 0, 0) Else FrmMain.Instance.CrlMonitor.SetAbsolute(M_CH2_HWCal, "mA", rSnsGain2, 0.0F, 2, 0, 0)

                '=============================================================================================
                '-REV<07>
                '=============================================================================================
            End If '*not ME.DesignMode

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the shared info panel from the selected editor. Every Selected handler below calls
    ''' this, and every Unselected handler hides the panel again.
    ''' </summary>
    Private Sub Pannel_infoSet(ByRef Ctrl_elm As CtrlParam_Elm)
        Pan_Info.Visible = True
        Lbl_Descr_val.Text = Ctrl_elm.Sc_Description
        ' Numeric parameters show their limits, which already include the scaling applied by
        ' Ctl_ReLoad. Other parameters show their help text instead.
        If Ctrl_elm.Sc_IsNumeric Then
            GrpMinMax.Visible = True
            GrpText.Visible = False
            Txt_Max.Text = Ctrl_elm.Sc_Max
            Lbl_UnitMax.Text = Ctrl_elm.Sc_Unit
            Txt_Min.Text = Ctrl_elm.Sc_Min
            Lbl_UnitMin.Text = Ctrl_elm.Sc_Unit
        Else
            ' The text group takes over the min/max group's position and size, so both kinds of
            ' info appear in the same spot.
            GrpMinMax.Visible = False
            GrpText.Top = GrpMinMax.Top
            GrpText.Left = GrpMinMax.Left
            GrpText.Height = GrpMinMax.Height
            GrpText.Width = GrpMinMax.Width

            GrpText.Visible = True
            Lbl_HelpText.Text = Ctrl_elm.Sc_HelpText
        End If
    End Sub

    Private Sub Pannel_infoSetOff()
        Pan_Info.Visible = False
    End Sub
#End Region

#Region "Parameter click management"
    ''' <summary>
    ''' Offset and gain handlers cover both channels. Each shows its own help image and then fills
    ''' the info panel.
    ''' </summary>
    Private Sub CtrlParam_Elm_SignalOffset_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalOffset1.ParameterSelected, CtrlParam_Elm_SignalOffset2.ParameterSelected
        PictureBox_help.Image = ImageStore.GetImage("Signal_Offset")
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub
    Private Sub CtrlParam_Elm_SignalOffset_ParameterUnSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalOffset1.ParameterUnSelected, CtrlParam_Elm_SignalOffset2.ParameterUnSelected
        PictureBox_help.Image = Nothing
        Pannel_infoSetOff()
    End Sub

    Private Sub CtrlParam_Elm_SignalGain_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalGain1.ParameterSelected, CtrlParam_Elm_SignalGain2.ParameterSelected
        PictureBox_help.Image = ImageStore.GetImage("Signal_Gain")
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub

    Private Sub CtrlParam_Elm_SignalGain_ParameterUnSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalGain1.ParameterUnSelected, CtrlParam_Elm_SignalGain2.ParameterUnSelected
        PictureBox_help.Image = Nothing
        Pannel_infoSetOff()
    End Sub

    ''' <summary>
    ''' Changing gain or offset can change the input type, which sets the units and sensor gain used
    ''' for the monitor. A full reload recomputes these.
    ''' </summary>
    Private Sub CtrlParam_Elm_SignalGainOffset_RefreshNeed(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalOffset1.RefreshNeed, CtrlParam_Elm_SignalOffset2.RefreshNeed, CtrlParam_Elm_SignalGain1.RefreshNeed, CtrlParam_Elm_SignalGain2.RefreshNeed
        Ctl_ReLoad()
    End Sub

    ''' <summary>
    ''' All ten adjust editors, channel 2 included, share one help image and the info panel.
    ''' </summary>
    Private Sub CtrlParam_Elm_Adjust_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_AdjMax1A.ParameterSelected, CtrlParam_Elm_AdjMin1A.ParameterSelected, _
                                                                                                 CtrlParam_Elm_AdjTrig1.ParameterSelected, CtrlParam_Elm_AdjMax1B.ParameterSelected, _
                                                                                                 CtrlParam_Elm_AdjMin1B.ParameterSelected, CtrlParam_Elm_AdjMax2B.ParameterSelected, _
                                                                                                 CtrlParam_Elm_AdjMin2B.ParameterSelected, CtrlParam_Elm_AdjTrig2.ParameterSelected, _
                                                                                                 CtrlParam_Elm_AdjMin2A.ParameterSelected, CtrlParam_Elm_AdjMax2A.ParameterSelected
        PictureBox_help.Image = ImageStore.GetImage("Adjust")
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub
    Private Sub CtrlParam_Elm_Adjust_ParameterUnSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_AdjMax1A.ParameterUnSelected, CtrlParam_Elm_AdjMin1A.ParameterUnSelected, _
                                                                                                   CtrlParam_Elm_AdjTrig1.ParameterUnSelected, CtrlParam_Elm_AdjMax1B.ParameterUnSelected, _
                                                                                                   CtrlParam_Elm_AdjMin1B.ParameterUnSelected, CtrlParam_Elm_AdjMax2B.ParameterUnSelected, _
                                                                                                   CtrlParam_Elm_AdjMin2B.ParameterUnSelected, CtrlParam_Elm_AdjTrig2.ParameterUnSelected, _
                                                                                                   CtrlParam_Elm_AdjMin2A.ParameterUnSelected, CtrlParam_Elm_AdjMax2A.ParameterUnSelected
        PictureBox_help.Image = Nothing
        Pannel_infoSetOff()
    End Sub
    ''' <summary>
    ''' After a minimum or maximum change, a reload rereads both stored values, so the opposite
    ''' editor gets its new cross-limit.
    ''' </summary>
    Private Sub CtrlParam_Elm_Adjust_RefreshNeed(sender As Object, e As EventArgs) Handles CtrlParam_Elm_AdjMax1A.RefreshNeed, CtrlParam_Elm_AdjMin1A.RefreshNeed, _
                                                                                           CtrlParam_Elm_AdjTrig1.RefreshNeed, CtrlParam_Elm_AdjMax1B.RefreshNeed, _
                                                                                           CtrlParam_Elm_AdjMin1B.RefreshNeed, CtrlParam_Elm_AdjMax2B.RefreshNeed, _
                                                                                           CtrlParam_Elm_AdjMin2B.RefreshNeed, CtrlParam_Elm_AdjTrig2.RefreshNeed, _
                                                                                           CtrlParam_Elm_AdjMin2A.RefreshNeed, CtrlParam_Elm_AdjMax2A.RefreshNeed
        Ctl_ReLoad()
    End Sub

    Private Sub CtrlParam_Elm_Ramp_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_RampDwn2B.ParameterSelected, CtrlParam_Elm_RampUpp2B.ParameterSelected, _
                                                                                               CtrlParam_Elm_RampDwn2A.ParameterSelected, CtrlParam_Elm_RampUpp2A.ParameterSelected, _
                                                                                               CtrlParam_Elm_RampDwn1B.ParameterSelected, CtrlParam_Elm_RampUpp1B.ParameterSelected, _
                                                                                               CtrlParam_Elm_RampDwn1A.ParameterSelected, CtrlParam_Elm_RampUpp1A.ParameterSelected
        PictureBox_help.Image = ImageStore.GetImage("Ramps")
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub
    Private Sub CtrlParam_Elm_Ramp_ParameterUnSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_RampDwn2B.ParameterUnSelected, CtrlParam_Elm_RampUpp2B.ParameterUnSelected, _
                                                                                                 CtrlParam_Elm_RampDwn2A.ParameterUnSelected, CtrlParam_Elm_RampUpp2A.ParameterUnSelected, _
                                                                                                 CtrlParam_Elm_RampDwn1B.ParameterUnSelected, CtrlParam_Elm_RampUpp1B.ParameterUnSelected, _
                                                                                                 CtrlParam_Elm_RampDwn1A.ParameterUnSelected, CtrlParam_Elm_RampUpp1A.ParameterUnSelected
        PictureBox_help.Image = Nothing
        Pannel_infoSetOff()
    End Sub


    ''' <summary>
    ''' The help image is chosen by board mode. With the single mode, it is always the same image.
    ''' </summary>
    Private Sub CtrlParam_Elm_SignalType1_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalType1.ParameterSelected
        Select Case bMxMode
            Case en_BoardMxMode.EDM_J_DX
                PictureBox_help.Image = ImageStore.GetImage("Type1_M1")
        End Select
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub

    Private Sub CtrlParam_Elm_SignalType1_ParameterUnSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalType1.ParameterUnSelected
        PictureBox_help.Image = Nothing
        Pannel_infoSetOff()
    End Sub
    Private Sub CtrlParam_Elm_SignalType2_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalType2.ParameterSelected
        PictureBox_help.Image = ImageStore.GetImage("Type2_M3")
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub

    Private Sub CtrlParam_Elm_SignalType2_ParameterUnSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalType2.ParameterUnSelected
        PictureBox_help.Image = Nothing
        Pannel_infoSetOff()
    End Sub

    ''' <summary>
    ''' Dither editors fill the info panel but set no help image, so the previous image stays until
    ''' an Unselected handler clears it.
    ''' </summary>
    Private Sub CtrlParam_Elm_DittherX_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_DthFrq1.ParameterSelected, CtrlParam_Elm_DthFrq2.ParameterSelected, CtrlParam_Elm_DthAmp1.ParameterSelected, CtrlParam_Elm_DthAmp2.ParameterSelected
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub

    Private Sub CtrlParam_Elm_DittherX_ParameterUnSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_DthAmp1.ParameterUnSelected, CtrlParam_Elm_DthAmp2.ParameterUnSelected, CtrlParam_Elm_DthFrq1.ParameterUnSelected, CtrlParam_Elm_DthFrq2.ParameterUnSelected
        Pannel_infoSetOff()
    End Sub

    Private Sub CtrlParam_Elm_ResSolX_ParameterSelected(sender As Object, e As EventArgs)
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub

    Private Sub CtrlParam_Elm_ResSolX_ParameterUnSelected(sender As Object, e As EventArgs)
        Pannel_infoSetOff()
    End Sub

    ''' <summary>
    ''' OEM info, enable, diagnostic and loop-mode editors share these handlers and show only the
    ''' info panel.
    ''' </summary>
    Private Sub CtrlParam_Elm_EOMinfo_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_EOMinfo.ParameterSelected, CtrlParam_Elm_Enable.ParameterSelected, _
                                                                                                  CtrlParam_Elm_Diag.ParameterSelected, CtrlParam_Elm_LoopMd.ParameterSelected
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub
    Private Sub CtrlParam_Elm_EOMinfo_ParameterUnSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_EOMinfo.ParameterUnSelected, CtrlParam_Elm_Enable.ParameterUnSelected, _
                                                                                                    CtrlParam_Elm_Diag.ParameterUnSelected, CtrlParam_Elm_LoopMd.ParameterUnSelected
        Pannel_infoSetOff()
    End Sub

    ''' <summary>
    ''' A change of input type goes through a reload so the monitor units and gains follow it.
    ''' </summary>
    Private Sub CtrlParam_Elm_SignalType_RefreshNeed(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalType1.RefreshNeed, CtrlParam_Elm_SignalType2.RefreshNeed
        Ctl_ReLoad()
    End Sub
#End Region

    ''' <summary>
    ''' The chosen index is written as the board mode, the control is rebuilt, and listeners are
    ''' told to reconfigure through BoardRiconfigure.
    ''' </summary>
    Private Sub Cbx_MxType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cbx_MxType.SelectedIndexChanged
        ' Selecting the index that already matches the mode (0 for EDM_J_DX) writes nothing and
        ' raises no event. This avoids loops when the combo is set during a reload.
        If Not Cbx_MxType.SelectedIndex = CInt(bMxMode) Then
            _CtrlParm.ValueParamSet(P_MxType, Cbx_MxType.SelectedIndex)
            Ctl_ReLoad()
            RaiseEvent BoardRiconfigure(sender, New EventArgs())
        End If
    End Sub
    ''' <summary>
    ''' The absolute flag is passed to every scaled editor during Init_param, so toggling it needs a
    ''' full reload to take effect.
    ''' </summary>
    Private Sub Chk_AbsoluteInt_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_AbsoluteInt.CheckedChanged
        Ctl_ReLoad()
    End Sub

#Region "TEST CONTROL"

    ''' <summary>
    ''' Opens the valve merge form, owned by this control. It works on the board parameter record
    ''' held by the main form.
    ''' </summary>
    Private Sub Btn_LoadValve_Click(sender As Object, e As EventArgs) Handles Btn_LoadValve.Click

        ' Simple mode and the record are set before Show, so the form opens with them already set.
        CrlParMergeValvevb.UserSimpleMode = True
        CrlParMergeValvevb.RecParBoard = FrmMain.Instance.RecParAR
        CrlParMergeValvevb.Show(Me)
    End Sub

#End Region

End Class
