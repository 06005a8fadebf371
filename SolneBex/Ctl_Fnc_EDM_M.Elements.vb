Imports IxdeDex.Communication
Imports IxdeDex.Communication.SOLVETROProtocol

Partial Public Class Ctl_Fnc_EDM_M
    Inherits System.Windows.Forms.UserControl

#Region "ITEMS Config"
    ''' <summary>
    ''' Set once the in-use boxes have been filled from the board; nothing in this file clears it.
    ''' While it is False, the box changes made by Ctl_ReLoad do not trigger another reload.
    ''' </summary>
    Private _ChInUseRead As Boolean = False
    ''' <summary>
    ''' Board modes in the order of Cbx_MxType ("M1", "M2", "M3"), so the value is both the combo
    ''' index and the value of MxType. M1: one signal, one solenoid. M2: one signal, solenoids A
    ''' and B. M3: two signals, each with its own solenoid.
    ''' </summary>
    Public Enum en_BoardMxMode
        EDM_M1
        EDM_M2
        EDM_M3
    End Enum
#End Region

#Region "Load conditions"
    ''' <summary>
    ''' Rebuilds the page from _CtrlParm. It reads the mode and the channel currents, derives
    ''' visibility and editability for every element, then binds each visible element to its
    ''' parameter with ranges scaled by the channel current, and finally sets the monitor scaling.
    ''' Most event handlers below call it again after a change, so it must be safe to run
    ''' repeatedly.
    ''' </summary>
    Public Sub Ctl_ReLoad()
        'constants
        Dim rMaxCur1, rMaxCur2, rMaxGrad1, rMaxGrad2, rSnsGain1, rSnsGain2 As Single
        ' Upper bound of both dither frequency elements, applied with a scale of 1.0.
        Dim MxDithFrqMax As Single = 250.0F
        Dim inTypeE0, inTypeE1 As en_Frm_var_type

        ' These defaults hold in design mode and whenever the board lookups below fail.
        rMaxCur1 = 1.0F 'by default
        rMaxCur2 = 1.0F 'by default
        ' Equal to rMaxCur1 / 2.4 with the default current of 1.0, matching the derivation at the
        ' current readout.
        rMaxGrad1 = 1.0F / 2.4F
        rMaxGrad2 = 1.0F / 2.4F
        rSnsGain1 = 5.0F / (12000.0F) '5V = 12000mA
        rSnsGain2 = 10.0F / (12000.0F)

        Dim bHwCfg_50pin As Boolean = True

        ' Without parameters nothing is touched, so element visibility and bindings stay as the
        ' last reload left them.
        If IsNothing(_CtrlParm) Then Exit Sub

        ' Same renaming as the EDM-J page; the second channel follows the V2_ names of the dither.
        If (_CtrlComm.vCom.VersFwHwParameterNames = ClsHwCom.en_FWHWParameterNames.EDM_40) Then
            ' Only for this firmware naming are the names replaced; otherwise the P_ names keep
            ' the values they already had.
            P_MxType = "EDMM_Mode"
            P_CurrentCH1 = "P.V1_Current"
            P_CurrentCH2 = "P.V2_Current"
            P_Dither1_Freq = "P.V1_Dither_Freq"
            P_Dither2_Freq = "P.V2_Dither_Freq"
            P_Dither1_Amp = "P.V1_Dither_Amp"
            P_Dither2_Amp = "P.V2_Dither_Amp"
            P_EnableCH1 = "P.V1_Enable"
            P_EnableCH2 = "P.V2_Enable"
            P_Diagnostics = "P.V1_Diagnostics"
        End If

        If Not Me.DesignMode Then
            Try
                ' If the query throws, _Elm_M3EnbInd_Enb keeps its previous value.
                _Elm_M3EnbInd_Enb = _CtrlComm.vCom.FWmode_EDM_SuppM3Ind
            Catch ex As Exception
            End Try
            ' The mode is the board's MxType. An unknown or missing value keeps the last mode.
            Try
                ' The enum starts at 0, so the accepted range is 0 to 2. For example, a stored 3
                ' is rejected and bMxMode stays as it was.
                Dim iMode As Integer = CInt(_CtrlParm.SearchParam(P_MxType).Val)
                If iMode >= en_BoardMxMode.EDM_M1 And iMode <= en_BoardMxMode.EDM_M3 Then bMxMode = iMode
            Catch ex As Exception
            End Try
            Try
                ' Example: a CH1 value of 20000 gives rMaxCur1 = 2.0 and rMaxGrad1 = 2.0 / 2.4 ≈
                ' 0.833. If the CH2 lookup throws, the CH1 values are kept and CH2 stays at 1.0
                ' and 1/2.4.
                rMaxCur1 = _CtrlParm.SearchParam(P_CurrentCH1).Val / 10000.0
                rMaxGrad1 = rMaxCur1 / 2.4
                rMaxCur2 = _CtrlParm.SearchParam(P_CurrentCH2).Val / 10000.0
                rMaxGrad2 = rMaxCur2 / 2.4
            Catch ex As Exception
            End Try
            Try
                ' True only when the value is exactly 1; a failed lookup also gives True through
                ' the Catch.
                bHwCfg_50pin = (_CtrlParm.SearchParam(P_pin_cfg_12).Val = 1)
            Catch ex As Exception
                bHwCfg_50pin = True
            End Try
        End If '*not ME.DesignMode

        ' Channel 2 has its own signal only in M3, a second solenoid in M2 and M3, and side B of
        ' signal 1 only in M2 (solenoid A on one side, solenoid B on the other).
        Dim bSignal2 As Boolean = (bMxMode = en_BoardMxMode.EDM_M3)
        ' Per mode: M1 gives all three False. M2 gives bSol2 and bSideB. M3 gives bSignal2 and
        ' bSol2.
        Dim bSol2 As Boolean = (bMxMode <> en_BoardMxMode.EDM_M1)
        Dim bSideB As Boolean = (bMxMode = en_BoardMxMode.EDM_M2)
        ' In M2 the channel 1 titles become "ADJ_MAX_A" and so on; in M1 and M3 they are "ADJ_MAX"
        ' and so on.
        Dim sSfx As String = IIf(bSideB, "_A", "")

        ' In M3 a channel not in use is shown but cannot be changed. The boxes start from the
        ' board: a channel with a nominal current is in use.
        If bSignal2 And Not _ChInUseRead And Not Me.DesignMode Then
            ' Setting Checked raises CheckedChanged. Because _ChInUseRead is still False here,
            ' that handler does not reload inside this reload.
            Try
                Chb_Ch1InUse.Checked = (_CtrlParm.SearchParam(P_CurrentCH1).Val > 0)
                Chb_Ch2InUse.Checked = (_CtrlParm.SearchParam(P_CurrentCH2).Val > 0)
            Catch ex As Exception
            End Try
            ' Set even when the lookup fails, so the board is consulted only once and later states
            ' come from the user.
            _ChInUseRead = True
        End If
        ' The boxes are visible only in M3.
        Chb_Ch1InUse.Visible = bSignal2
        Chb_Ch2InUse.Visible = bSignal2
        Chb_Ch1InUse.Enabled = _Elm_Param_Enb
        Chb_Ch2InUse.Enabled = _Elm_Param_Enb
        ' Outside M3 both channels count as in use regardless of the hidden boxes. In M3 they
        ' follow the boxes and gate every channel element's Enabled state.
        Dim bCh1 As Boolean = Not bSignal2 Or Chb_Ch1InUse.Checked
        Dim bCh2 As Boolean = Not bSignal2 Or Chb_Ch2InUse.Checked

        ' The enum is zero-based, so the image keys run from "SCH_BLK_M1" to "SCH_BLK_M3".
        PicBox_Sch.Image = ImageStore.GetImage("SCH_BLK_M" & (CInt(bMxMode) + 1))

        Lbl_MxType.Visible = True
        Cbx_MxType.Visible = True
        ' Only the editability of the mode combo depends on _Elm_MxMode_Enb; it is always shown.
        Cbx_MxType.Enabled = _Elm_MxMode_Enb
        ' Equal to bMxMode, so SelectedIndexChanged writes nothing.
        Cbx_MxType.SelectedIndex = CInt(bMxMode)

        ' The two selectable input types handed to every signal scaling element of both channels.
        inTypeE0 = en_Frm_var_type.SEL_TYPE_0_10V
        inTypeE1 = en_Frm_var_type.SEL_TYPE_4_20MA

        Elm_Set(CtrlParam_Elm_EOMinfo, True, _Elm_MxMode_Enb)
        Elm_Set(CtrlParam_Elm_Diag, True, _Elm_Param_Enb)
        ' The enable element is locked when the pin configuration is not 1. It is editable when
        ' that configuration could not be read, because bHwCfg_50pin then defaults to True.
        Elm_Set(CtrlParam_Elm_Enable, True, _Elm_Param_Enb And bHwCfg_50pin And bCh1)
        ' Shown only in M3 and only when the firmware reports support for it; the same condition
        ' guards its Init_param below.
        Elm_Set(CtrlParam_Elm_Enable2, bSignal2 And _Elm_M3EnbInd_Enb, _Elm_Param_Enb And bHwCfg_50pin And bCh2)

        Elm_Set(CtrlParam_Elm_SignalGain1, True, _Elm_Param_Enb And bCh1)
        Elm_Set(CtrlParam_Elm_SignalOffset1, True, _Elm_Param_Enb And bCh1)
        Elm_Set(CtrlParam_Elm_SignalType1, True, _Elm_Signal_Enb And bCh1)
        Elm_Set(CtrlParam_Elm_SignalGain2, bSignal2, _Elm_Param_Enb And bCh2)
        Elm_Set(CtrlParam_Elm_SignalOffset2, bSignal2, _Elm_Param_Enb And bCh2)
        Elm_Set(CtrlParam_Elm_SignalType2, bSignal2, _Elm_Signal_Enb And bCh2)

        ' Titles are passed only for the channel 1 side A elements, because only they change name
        ' between M2 and the other modes.
        Elm_Set(CtrlParam_Elm_AdjMax1A, True, _Elm_Param_Enb And bCh1, "ADJ_MAX" & sSfx)
        Elm_Set(CtrlParam_Elm_AdjMin1A, True, _Elm_Param_Enb And bCh1, "ADJ_MIN" & sSfx)
        Elm_Set(CtrlParam_Elm_AdjTrig1, True, _Elm_Param_Enb And bCh1)
        Elm_Set(CtrlParam_Elm_RampUpp1A, True, _Elm_Param_Enb And bCh1, "RAMP_UP" & sSfx)
        Elm_Set(CtrlParam_Elm_RampDwn1A, True, _Elm_Param_Enb And bCh1, "RAMP_DOWN" & sSfx)
        ' Side B exists only in M2, where bCh1 is always True, so its Enabled state does not
        ' include a channel flag.
        Elm_Set(CtrlParam_Elm_AdjMax1B, bSideB, _Elm_Param_Enb)
        Elm_Set(CtrlParam_Elm_AdjMin1B, bSideB, _Elm_Param_Enb)
        Elm_Set(CtrlParam_Elm_RampUpp1B, bSideB, _Elm_Param_Enb)
        Elm_Set(CtrlParam_Elm_RampDwn1B, bSideB, _Elm_Param_Enb)

        Elm_Set(CtrlParam_Elm_AdjMax2A, bSignal2, _Elm_Param_Enb And bCh2)
        Elm_Set(CtrlParam_Elm_AdjMin2A, bSignal2, _Elm_Param_Enb And bCh2)
        Elm_Set(CtrlParam_Elm_AdjTrig2, bSignal2, _Elm_Param_Enb And bCh2)
        Elm_Set(CtrlParam_Elm_RampUpp2A, bSignal2, _Elm_Param_Enb And bCh2)
        Elm_Set(CtrlParam_Elm_RampDwn2A, bSignal2, _Elm_Param_Enb And bCh2)
        ' The channel 2 side B elements are hidden in every mode and are never initialised here.
        Elm_Set(CtrlParam_Elm_AdjMax2B, False, _Elm_Param_Enb)
        Elm_Set(CtrlParam_Elm_AdjMin2B, False, _Elm_Param_Enb)
        Elm_Set(CtrlParam_Elm_RampUpp2B, False, _Elm_Param_Enb)
        Elm_Set(CtrlParam_Elm_RampDwn2B, False, _Elm_Param_Enb)

        ' Solenoid drive: current, limit, PWM, resistance and dither per solenoid.
        Elm_Set(CtrlParam_Elm_Curr1, True, _Elm_PwmCur_Enb And bCh1)
        ' The limit element is shown only when _Elm_CurLim_implmented is set, and it is
        ' initialised under the same condition.
        Elm_Set(CtrlParam_Elm_Curr1_Lim, _Elm_CurLim_implmented, _Elm_PwmCur_Enb And bCh1)
        Elm_Set(CtrlParam_Elm_Pwm1, True, _Elm_PwmCur_Enb And bCh1)
        Elm_Set(CtrlParam_Elm_SolR1, True, _Elm_PwmCur_Enb And bCh1)
        Elm_Set(CtrlParam_Elm_DthAmp1, True, _Elm_Param_Enb And bCh1)
        Elm_Set(CtrlParam_Elm_DthFrq1, True, _Elm_Param_Enb And bCh1)
        ' Solenoid 2 drive appears in M2 as well as M3, even though M2 has no second signal.
        Elm_Set(CtrlParam_Elm_Curr2, bSol2, _Elm_PwmCur_Enb And bCh2)
        Elm_Set(CtrlParam_Elm_Curr2_Lim, bSol2 And _Elm_CurLim_implmented, _Elm_PwmCur_Enb And bCh2)
        Elm_Set(CtrlParam_Elm_Pwm2, bSol2, _Elm_PwmCur_Enb And bCh2)
        Elm_Set(CtrlParam_Elm_SolR2, bSol2, _Elm_PwmCur_Enb And bCh2)
        Elm_Set(CtrlParam_Elm_DthAmp2, bSol2, _Elm_Param_Enb And bCh2)
        Elm_Set(CtrlParam_Elm_DthFrq2, bSol2, _Elm_Param_Enb And bCh2)

        ' Reused for each adjust pair, holding the board's current min and max before either
        ' element of the pair is initialised.
        Dim minX, maxX As Single

        ' As on the EDM-J page, a failing Init_param skips the ones after it without a message.
        Try
            ' In design mode no element is bound, so the designer shows only the visibility set
            ' above.
            If Not Me.DesignMode Then
                CtrlParam_Elm_EOMinfo.Init_param(_CtrlParm, P_CustomID)
                CtrlParam_Elm_Enable.Init_param(_CtrlParm, P_EnableCH1, 3)
                CtrlParam_Elm_Diag.Init_param(_CtrlParm, P_Diagnostics)

                ' All three elements view the same scale parameter; the enStrcScale value selects
                ' the gain, offset or mode part.
                CtrlParam_Elm_SignalGain1.Init_param(_CtrlParm, P_R1_Scale, CtrlParam_Elm.enStrcScale.Gain, inTypeE0, inTypeE1)
                CtrlParam_Elm_SignalOffset1.Init_param(_CtrlParm, P_R1_Scale, CtrlParam_Elm.enStrcScale.Offset, inTypeE0, inTypeE1)
                CtrlParam_Elm_SignalType1.Init_param(_CtrlParm, P_R1_Scale, CtrlParam_Elm.enStrcScale.Mode, inTypeE0, inTypeE1)

                ''===================>1<================================================
                minX = _CtrlParm.SearchParam(P_R1_minP).Val
                ' The pair is cross-limited. The max element ranges from minX * rMaxCur1 to 12000
                ' * rMaxCur1, and the min element from 0 to min(5000, maxX) * rMaxCur1. Example:
                ' rMaxCur1 = 2, minP = 1000 and maxP = 8000 give max 2000..24000 and min 0..10000.
                ' This is why adjust changes reload the page.
                maxX = Math.Min(5000, _CtrlParm.SearchParam(P_R1_maxP).Val)
                CtrlParam_Elm_AdjMax1A.Init_param(_CtrlParm, P_R1_maxP, "", "mA", rMaxCur1, 0, minX * rMaxCur1, 12000 * rMaxCur1, Chk_AbsoluteInt.Checked)
                CtrlParam_Elm_AdjMin1A.Init_param(_CtrlParm, P_R1_minP, "", "mA", rMaxCur1, 0, 0, maxX * rMaxCur1, Chk_AbsoluteInt.Checked)
                CtrlParam_Elm_AdjTrig1.Init_param(_CtrlParm, P_R1_Trigger)
                CtrlParam_Elm_RampUpp1A.Init_param(_CtrlParm, P_R1_RupP)
                CtrlParam_Elm_RampDwn1A.Init_param(_CtrlParm, P_R1_RdwP)

                ' Side B drives solenoid B (channel 2 output), so it is scaled by channel 2.
                If bSideB Then
                    ' Overwrites minX and maxX, which side A has already consumed; the side B pair
                    ' applies the same cross-limits.
                    minX = _CtrlParm.SearchParam(P_R1_minN).Val
                    maxX = Math.Min(5000, _CtrlParm.SearchParam(P_R1_maxN).Val)
                    CtrlParam_Elm_AdjMin1B.Init_param(_CtrlParm, P_R1_minN, "", "mA", rMaxCur2, 0, 0, maxX * rMaxCur2, Chk_AbsoluteInt.Checked)
                    CtrlParam_Elm_AdjMax1B.Init_param(_CtrlParm, P_R1_maxN, "", "mA", rMaxCur2, 0, minX * rMaxCur2, 12000 * rMaxCur2, Chk_AbsoluteInt.Checked)
                    CtrlParam_Elm_RampUpp1B.Init_param(_CtrlParm, P_R1_RupN)
                    CtrlParam_Elm_RampDwn1B.Init_param(_CtrlParm, P_R1_RdwN)
                End If

                CtrlParam_Elm_Curr1.Init_param(_CtrlParm, P_CurrentCH1)
                ' Matches the visibility rule, so a hidden limit element is never bound.
                If _Elm_CurLim_implmented Then CtrlParam_Elm_Curr1_Lim.Init_param(_CtrlParm, P_CurrLimCH1)
                CtrlParam_Elm_Pwm1.Init_param(_CtrlParm, P_PWM1_Freq)
                CtrlParam_Elm_SolR1.Init_param(_CtrlParm, P_ResSolCH1)
                ' The amplitude range grows with the channel current. For example, rMaxCur1 = 2
                ' allows 0..3000.
                CtrlParam_Elm_DthAmp1.Init_param(_CtrlParm, P_Dither1_Amp, "", "mA", rMaxCur1, 0, 0, 1500 * rMaxCur1, Chk_AbsoluteInt.Checked)
                CtrlParam_Elm_DthFrq1.Init_param(_CtrlParm, P_Dither1_Freq, "", "Hz", 1.0F, 0, 0, MxDithFrqMax)

                ''===================>2<================================================
                If bSignal2 Then
                    ' Bound only under the same firmware flag that makes it visible.
                    If _Elm_M3EnbInd_Enb Then CtrlParam_Elm_Enable2.Init_param(_CtrlParm, P_EnableCH2, 3)
                    CtrlParam_Elm_SignalGain2.Init_param(_CtrlParm, P_R2_Scale, CtrlParam_Elm.enStrcScale.Gain, inTypeE0, inTypeE1)
                    CtrlParam_Elm_SignalOffset2.Init_param(_CtrlParm, P_R2_Scale, CtrlParam_Elm.enStrcScale.Offset, inTypeE0, inTypeE1)
                    CtrlParam_Elm_SignalType2.Init_param(_CtrlParm, P_R2_Scale, CtrlParam_Elm.enStrcScale.Mode, inTypeE0, inTypeE1)

                    ' Same pattern as channel 1, scaled by rMaxCur2 and bound only in M3.
                    minX = _CtrlParm.SearchParam(P_R2_minP).Val
                    maxX = Math.Min(5000, _CtrlParm.SearchParam(P_R2_maxP).Val)
                    CtrlParam_Elm_AdjMax2A.Init_param(_CtrlParm, P_R2_maxP, "", "mA", rMaxCur2, 0, minX * rMaxCur2, 12000 * rMaxCur2, Chk_AbsoluteInt.Checked)
                    CtrlParam_Elm_AdjMin2A.Init_param(_CtrlParm, P_R2_minP, "", "mA", rMaxCur2, 0, 0, maxX * rMaxCur2, Chk_AbsoluteInt.Checked)
                    CtrlParam_Elm_AdjTrig2.Init_param(_CtrlParm, P_R2_Trigger)
                    CtrlParam_Elm_RampUpp2A.Init_param(_CtrlParm, P_R2_RupP)
                    CtrlParam_Elm_RampDwn2A.Init_param(_CtrlParm, P_R2_RdwP)
                End If

                ' Bound in M2 and M3, matching the bSol2 visibility above.
                If bSol2 Then
                    CtrlParam_Elm_Curr2.Init_param(_CtrlParm, P_CurrentCH2)
                    If _Elm_CurLim_implmented Then CtrlParam_Elm_Curr2_Lim.Init_param(_CtrlParm, P_CurrLimCH2)
                    CtrlParam_Elm_Pwm2.Init_param(_CtrlParm, P_PWM2_Freq)
                    CtrlParam_Elm_SolR2.Init_param(_CtrlParm, P_ResSolCH2)
                    CtrlParam_Elm_DthAmp2.Init_param(_CtrlParm, P_Dither2_Amp, "", "mA", rMaxCur2, 0, 0, 1500 * rMaxCur2, Chk_AbsoluteInt.Checked)
                    CtrlParam_Elm_DthFrq2.Init_param(_CtrlParm, P_Dither2_Freq, "", "Hz", 1.0F, 0, 0, MxDithFrqMax)
                End If

                ' The final-output monitors are scaled by the current-derived gradients, so a
                ' current change has to reload to keep the readouts in step.
                FrmMain.Instance.CrlMonitor.SetAbsolute(M_R1_Final, "mA", rMaxGrad1, 0.0F, 1, 0, 0)
                FrmMain.Instance.CrlMonitor.SetAbsolute(M_R2_Final, "mA", rMaxGrad2, 0.0F, 1, 0, 0)
                ' The unit and gain follow the signal type element's physical type. A raw 12000
                ' reads 12000 × rSnsGain1 = 5.0 V for voltage, or 12000 × rSnsGain2 = 10.0 mA
                ' otherwise.
                If CtrlParam_Elm_SignalType1.Sc_PhisicalType = CtrlParam_Elm.enStrcSignType.Voltage Then FrmMain.Instance.CrlMonitor.SetAbsolute(M_CH0_HWCal, "V", rSnsGain1, 0.0F, 2, 0, 0) Else FrmMain.Instance.CrlMonitor.SetAbsolute(M_CH0_HWCal, "mA", rSnsGain2, 0.0F, 2, 0, 0)
                If bSignal2 Then
                    ' The channel 2 input monitor is configured only in M3, where signal 2 exists.
                    If CtrlParam_Elm_SignalType2.Sc_PhisicalType = CtrlParam_Elm.enStrcSignType.Voltage Then FrmMain.Instance.CrlMonitor.SetAbsolute(M_CH2_HWCal, "V", rSnsGain1, 0.0F, 2, 0, 0) Else FrmMain.Instance.CrlMonitor.SetAbsolute(M_CH2_HWCal, "mA", rSnsGain2, 0.0F, 2, 0, 0)
                End If
            End If '*not ME.DesignMode

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides one element and sets whether it can be changed; a title is given only where
    ''' it depends on the mode.
    ''' </summary>
    Private Sub Elm_Set(ByVal Ctrl_elm As CtrlParam_Elm, ByVal bVisible As Boolean, ByVal bEnabled As Boolean, Optional ByVal sTitle As String = Nothing)
        ' Visibility and editability are independent, so an element can be shown but locked.
        Ctrl_elm.Visible = bVisible
        Ctrl_elm.Enabled = bEnabled
        ' Passing Nothing leaves the current title unchanged. A channel 1 side A title changed in
        ' M2 is restored only because every reload passes it again.
        If Not IsNothing(sTitle) Then Ctrl_elm.Title = sTitle
    End Sub

    ''' <summary>
    ''' Fills the info panel for the selected element: min, max and unit for a numeric element,
    ''' its help text otherwise.
    ''' </summary>
    Private Sub Pannel_infoSet(ByRef Ctrl_elm As CtrlParam_Elm)
        ' Called by every ParameterSelected handler after it has set the help picture.
        Pan_Info.Visible = True
        Lbl_Descr_val.Text = Ctrl_elm.Sc_Description
        If Ctrl_elm.Sc_IsNumeric Then
            GrpMinMax.Visible = True
            GrpText.Visible = False
            ' Sc_Max and Sc_Min are the limits the element was given by its last Init_param, so
            ' they reflect the latest reload.
            Txt_Max.Text = Ctrl_elm.Sc_Max
            Lbl_UnitMax.Text = Ctrl_elm.Sc_Unit
            Txt_Min.Text = Ctrl_elm.Sc_Min
            Lbl_UnitMin.Text = Ctrl_elm.Sc_Unit
        Else
            GrpMinMax.Visible = False
            ' The text group takes over the min/max group's bounds, so the help text appears in
            ' the same place.
            GrpText.Top = GrpMinMax.Top
            GrpText.Left = GrpMinMax.Left
            GrpText.Height = GrpMinMax.Height
            GrpText.Width = GrpMinMax.Width

            GrpText.Visible = True
            Lbl_HelpText.Text = Ctrl_elm.Sc_HelpText
        End If
    End Sub

    Private Sub Pannel_infoSetOff()
        ' Hides the whole panel, including the description label.
        Pan_Info.Visible = False
    End Sub
#End Region

#Region "Parameter click management"
    Private Sub CtrlParam_Elm_SignalOffset_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalOffset1.ParameterSelected, CtrlParam_Elm_SignalOffset2.ParameterSelected
        ' Both offset elements share one help picture.
        PictureBox_help.Image = ImageStore.GetImage("Signal_Offset")
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub

    Private Sub CtrlParam_Elm_SignalGain_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalGain1.ParameterSelected, CtrlParam_Elm_SignalGain2.ParameterSelected
        PictureBox_help.Image = ImageStore.GetImage("Signal_Gain")
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub

    Private Sub CtrlParam_Elm_Adjust_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_AdjMax1A.ParameterSelected, CtrlParam_Elm_AdjMin1A.ParameterSelected, _
                                                                                                 CtrlParam_Elm_AdjTrig1.ParameterSelected, CtrlParam_Elm_AdjMax1B.ParameterSelected, _
                                                                                                 CtrlParam_Elm_AdjMin1B.ParameterSelected, CtrlParam_Elm_AdjMax2B.ParameterSelected, _
                                                                                                 CtrlParam_Elm_AdjMin2B.ParameterSelected, CtrlParam_Elm_AdjTrig2.ParameterSelected, _
                                                                                                 CtrlParam_Elm_AdjMin2A.ParameterSelected, CtrlParam_Elm_AdjMax2A.ParameterSelected
        ' Every adjust and trigger element uses the same picture, including the channel 2 side B
        ' elements that are never shown.
        PictureBox_help.Image = ImageStore.GetImage("Adjust")
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub

    Private Sub CtrlParam_Elm_Ramp_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_RampDwn2B.ParameterSelected, CtrlParam_Elm_RampUpp2B.ParameterSelected, _
                                                                                               CtrlParam_Elm_RampDwn2A.ParameterSelected, CtrlParam_Elm_RampUpp2A.ParameterSelected, _
                                                                                               CtrlParam_Elm_RampDwn1B.ParameterSelected, CtrlParam_Elm_RampUpp1B.ParameterSelected, _
                                                                                               CtrlParam_Elm_RampDwn1A.ParameterSelected, CtrlParam_Elm_RampUpp1A.ParameterSelected
        ' All ramp elements, for both sides and both channels, share one picture.
        PictureBox_help.Image = ImageStore.GetImage("Ramps")
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub

    Private Sub CtrlParam_Elm_SignalType1_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalType1.ParameterSelected
        ' The picture follows the current mode, from "Type1_M1" to "Type1_M3", using the same
        ' zero-based offset as the schematic.
        PictureBox_help.Image = ImageStore.GetImage("Type1_M" & (CInt(bMxMode) + 1))
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub

    Private Sub CtrlParam_Elm_SignalType2_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalType2.ParameterSelected
        ' Signal 2 exists only in M3, so a single picture is enough.
        PictureBox_help.Image = ImageStore.GetImage("Type2_M3")
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub

    ''' <summary>
    ''' Elements without a help picture: dither, solenoid drive and board configuration.
    ''' </summary>
    Private Sub CtrlParam_Elm_EOMinfo_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_EOMinfo.ParameterSelected, CtrlParam_Elm_Enable.ParameterSelected, _
                                                                                                  CtrlParam_Elm_Enable2.ParameterSelected, CtrlParam_Elm_Diag.ParameterSelected, _
                                                                                                  CtrlParam_Elm_DthFrq1.ParameterSelected, CtrlParam_Elm_DthFrq2.ParameterSelected, _
                                                                                                  CtrlParam_Elm_DthAmp1.ParameterSelected, CtrlParam_Elm_DthAmp2.ParameterSelected, _
                                                                                                  CtrlParam_Elm_SolR1.ParameterSelected, CtrlParam_Elm_SolR2.ParameterSelected, _
                                                                                                  CtrlParam_Elm_Curr1.ParameterSelected, CtrlParam_Elm_Curr2.ParameterSelected, _
                                                                                                  CtrlParam_Elm_Curr1_Lim.ParameterSelected, CtrlParam_Elm_Curr2_Lim.ParameterSelected, _
                                                                                                  CtrlParam_Elm_Pwm1.ParameterSelected, CtrlParam_Elm_Pwm2.ParameterSelected
        ' Cleared so that a picture left by a previously selected element does not stay on screen.
        PictureBox_help.Image = Nothing
        Pannel_infoSet(CType(sender, CtrlParam_Elm))
    End Sub

    Private Sub CtrlParam_Elm_ParameterUnSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalOffset1.ParameterUnSelected, CtrlParam_Elm_SignalOffset2.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_SignalGain1.ParameterUnSelected, CtrlParam_Elm_SignalGain2.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_SignalType1.ParameterUnSelected, CtrlParam_Elm_SignalType2.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_AdjMax1A.ParameterUnSelected, CtrlParam_Elm_AdjMin1A.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_AdjTrig1.ParameterUnSelected, CtrlParam_Elm_AdjMax1B.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_AdjMin1B.ParameterUnSelected, CtrlParam_Elm_AdjMax2B.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_AdjMin2B.ParameterUnSelected, CtrlParam_Elm_AdjTrig2.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_AdjMin2A.ParameterUnSelected, CtrlParam_Elm_AdjMax2A.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_RampDwn2B.ParameterUnSelected, CtrlParam_Elm_RampUpp2B.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_RampDwn2A.ParameterUnSelected, CtrlParam_Elm_RampUpp2A.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_RampDwn1B.ParameterUnSelected, CtrlParam_Elm_RampUpp1B.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_RampDwn1A.ParameterUnSelected, CtrlParam_Elm_RampUpp1A.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_EOMinfo.ParameterUnSelected, CtrlParam_Elm_Enable.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_Enable2.ParameterUnSelected, CtrlParam_Elm_Diag.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_DthFrq1.ParameterUnSelected, CtrlParam_Elm_DthFrq2.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_DthAmp1.ParameterUnSelected, CtrlParam_Elm_DthAmp2.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_SolR1.ParameterUnSelected, CtrlParam_Elm_SolR2.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_Curr1.ParameterUnSelected, CtrlParam_Elm_Curr2.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_Curr1_Lim.ParameterUnSelected, CtrlParam_Elm_Curr2_Lim.ParameterUnSelected, _
                                                                                            CtrlParam_Elm_Pwm1.ParameterUnSelected, CtrlParam_Elm_Pwm2.ParameterUnSelected
        ' Deselecting any element clears both the picture and the info panel.
        PictureBox_help.Image = Nothing
        Pannel_infoSetOff()
    End Sub

    ''' <summary>
    ''' Signal scaling, adjust limits, currents and PWM feed the ranges and monitor scaling of
    ''' other elements, so a change reloads the whole page.
    ''' </summary>
    Private Sub CtrlParam_Elm_RefreshNeed(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalOffset1.RefreshNeed, CtrlParam_Elm_SignalOffset2.RefreshNeed, _
                                                                                    CtrlParam_Elm_SignalGain1.RefreshNeed, CtrlParam_Elm_SignalGain2.RefreshNeed, _
                                                                                    CtrlParam_Elm_SignalType1.RefreshNeed, CtrlParam_Elm_SignalType2.RefreshNeed, _
                                                                                    CtrlParam_Elm_AdjMax1A.RefreshNeed, CtrlParam_Elm_AdjMin1A.RefreshNeed, _
                                                                                    CtrlParam_Elm_AdjTrig1.RefreshNeed, CtrlParam_Elm_AdjMax1B.RefreshNeed, _
                                                                                    CtrlParam_Elm_AdjMin1B.RefreshNeed, CtrlParam_Elm_AdjMax2B.RefreshNeed, _
                                                                                    CtrlParam_Elm_AdjMin2B.RefreshNeed, CtrlParam_Elm_AdjTrig2.RefreshNeed, _
                                                                                    CtrlParam_Elm_AdjMin2A.RefreshNeed, CtrlParam_Elm_AdjMax2A.RefreshNeed, _
                                                                                    CtrlParam_Elm_Curr1.RefreshNeed, CtrlParam_Elm_Curr2.RefreshNeed, _
                                                                                    CtrlParam_Elm_Curr1_Lim.RefreshNeed, CtrlParam_Elm_Curr2_Lim.RefreshNeed, _
                                                                                    CtrlParam_Elm_Pwm1.RefreshNeed, CtrlParam_Elm_Pwm2.RefreshNeed
        ' The reload reads the new values back from _CtrlParm and rebinds every element, so the
        ' ranges and monitor gains derived from them are recomputed.
        Ctl_ReLoad()
    End Sub
#End Region

    Private Sub Cbx_MxType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cbx_MxType.SelectedIndexChanged
        ' Only a new mode is written; the reload shows its elements before the host reconfigures.
        If Not Cbx_MxType.SelectedIndex = CInt(bMxMode) Then
            ' The combo index is written directly as the MxType value, which relies on the combo
            ' order matching en_BoardMxMode. The reload then reads the mode back from the board.
            _CtrlParm.ValueParamSet(P_MxType, Cbx_MxType.SelectedIndex)
            Ctl_ReLoad()
            ' Raised only after the reload, so the page already shows the new mode's elements when
            ' the host reacts.
            RaiseEvent BoardRiconfigure(sender, New EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' The checkbox state is passed as the last argument of every mA element's Init_param, so it
    ''' takes effect only through the reload.
    ''' </summary>
    Private Sub Chk_AbsoluteInt_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_AbsoluteInt.CheckedChanged
        ' Reloads so the mA elements are set up again with the new absolute-value flag.
        Ctl_ReLoad()
    End Sub

    ''' <summary>
    ''' The boxes are visible only in M3. A toggle reloads so the elements of that channel become
    ''' editable or locked.
    ''' </summary>
    Private Sub Chb_ChInUse_CheckedChanged(sender As Object, e As EventArgs) Handles Chb_Ch1InUse.CheckedChanged, Chb_Ch2InUse.CheckedChanged
        ' The first setting from the board is already part of a reload.
        If _ChInUseRead Then Ctl_ReLoad()
    End Sub

End Class
