' A panel that ties three signal monitors, a set of parameter editors, a jog control and a
' transducer calculation control to shared communication, parameter, monitor and diagnostic
' objects. Set_Ctrls stores those shared objects and Ctl_ReLoad then wires the child controls to
' them, so Set_Ctrls should run before the reload that happens on Load or SetUserLevel. The user
' level decides which child controls are enabled, and SetUserLevel reloads so the change shows at
' once. On dispose the monitors are removed from the shared monitor, leaving the control disables
' jogging, and a timer keeps polling an in-position flag to colour a label.
Imports IxdeDex.Communication.SOLVETROProtocol

Public Class Ctl_Fnc_HC

#Region "     SetUp Class  Data "
    Public Event BoardRiconfigure As EventHandler
    ' Define Base Class Pointer
    Private _CtrlComm As CrlComm
    Private _CtrlParm As CrlParam
    Private _CtrlMonitor As CrlMonitor
    Private _CtrlDiagnostic As CrlDiagnostic

    Private _Parm As Stc_ParRow         ' Prameter Data history

    ''' <summary>
    ''' Only the communicator is handed on here, to the jog control. The parameter, monitor and
    ''' diagnostic references are used only by the next Ctl_ReLoad and by the timer, so calling this
    ''' after Load without a later reload or SetUserLevel leaves the monitors and editors unbound.
    ''' </summary>
    Public Sub Set_Ctrls(ByVal Ref_CtrlComm As CrlComm, ByVal Ref_CtrlParm As CrlParam, ByVal Ref_CtrlMonitor As CrlMonitor, ByVal Ref_CtrlDiagnostic As CrlDiagnostic)
        _CtrlComm = Ref_CtrlComm
        _CtrlParm = Ref_CtrlParm
        _CtrlMonitor = Ref_CtrlMonitor
        _CtrlDiagnostic = Ref_CtrlDiagnostic
        ' Defenisce Pointer Oggetto Di Comunicazione
        If Not IsNothing(Ref_CtrlComm) Then
            ' Comunicationi Object Pointer
            Ctr_jog1.SetCommunicator(_CtrlComm.vCom)
        End If
    End Sub
#End Region
    Private Sub Ctl_Fnc_HC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Ctl_ReLoad()
    End Sub

#Region "     User level "
    ''' <summary>
    ''' These flags are declared as Object but only ever hold Boolean values, which are assigned
    ''' straight to Enabled or Visible in Ctl_ReLoad; all start False, so child controls stay locked
    ''' until a higher level is set.
    ''' </summary>
    Private _Elm_MxMode_Enb As Object = False       ' Elment Moltiplier Mode Trigger
    Private _Elm_Signal_Enb As Object = False       ' Elment Signal processing
    Private _Elm_Parmts_Enb As Object = False       ' Elment Parameters configuration 
    Private _Elm_Monitr_Enb As Object = False       ' Elment Monitor
    Private _Elm_CalcPg_Enb As Object = False       ' Elment CalcModes Debug !!!
    Public Sub SetUserLevel(ByVal Clt_UIlevel As Ctlr_Userlevel)
        ' Both operands of Or are evaluated. Any level above USER, or a plain USER holding the
        ' special parameter read/write right, turns every flag on; a plain USER without that right
        ' turns every flag off.
        If Clt_UIlevel.UserLevel > Ctlr_Userlevel.enUI_Level.USER Or Clt_UIlevel.SpecialRigth_PARM_RD_WR Then
            _Elm_MxMode_Enb = True                      ' Elment Moltiplier Mode Trigger
            _Elm_Signal_Enb = True                      ' Elment Signal processing
            _Elm_Parmts_Enb = True                      ' Elment Parameters configuration 
            _Elm_Monitr_Enb = True                      ' Elment Monitor
            _Elm_CalcPg_Enb = True                      ' Elment CalcModes Debug !!!
        Else
            _Elm_MxMode_Enb = False                     ' Elment Moltiplier Mode Trigger
            _Elm_Signal_Enb = False                     ' Elment Signal processing
            _Elm_Parmts_Enb = False                     ' Elment Parameters configuration 
            _Elm_Monitr_Enb = False                     ' Elment Monitor
            _Elm_CalcPg_Enb = False                     ' Elment CalcModes Debug !!!
        End If
        ' The reload is needed because the flags only take effect when Ctl_ReLoad copies them into
        ' the child controls.
        Ctl_ReLoad()
    End Sub
#End Region
#Region "     Form Function "
    ''' <summary>
    ''' The whole body is skipped in the designer so design-time instances never touch the shared
    ''' objects. Each section below has its own empty Try, so a failure while setting up the
    ''' monitors still lets the parameter and jog setup run.
    ''' </summary>
    Public Sub Ctl_ReLoad()

        ' Defenisce Pointer Oggetto Monitoring
        If Not DesignMode Then

            Try
                If Not IsNothing(_CtrlMonitor) Then
                    ' The monitors are registered with the shared monitor before ListUpdateMon and
                    ' before any variable is chosen for them by name further down.
                    _CtrlMonitor.AddControl(CrlMonitorElmRef)               '  Reference Signal Monutor
                    _CtrlMonitor.AddControl(CrlMonitorElmTrs)               '
                    _CtrlMonitor.AddControl(CrlMonitorElmCil)               '

                    _CtrlMonitor.ListUpdateMon()                            ' Update List of Monitoring Variable

                    CrlMonitorElmRef.MonitorConvertionUnit = ClsHwCom_Unit.DataConversion.Scaled
                    CrlMonitorElmTrs.MonitorConvertionUnit = ClsHwCom_Unit.DataConversion.Scaled
                    CrlMonitorElmCil.MonitorConvertionUnit = ClsHwCom_Unit.DataConversion.Scaled

                    CrlMonitorElmRef.AliasMod = True                         ' Alias Mode Avzilitate                                         
                    CrlMonitorElmRef.FixSelection = True                     ' Seleziona 
                    CrlMonitorElmTrs.AliasMod = True                         ' Alias Mode Avzilitate                                         
                    CrlMonitorElmTrs.FixSelection = True                     ' Seleziona 
                    CrlMonitorElmCil.AliasMod = True                         ' Alias Mode Avzilitate                                         
                    CrlMonitorElmCil.FixSelection = True                     ' Seleziona 

                    CrlMonitorElmRef.AppSetting(-1)                          ' Definisci Il Controllo
                    CrlMonitorElmTrs.AppSetting(-1)                          ' Definisci Il Controllo
                    CrlMonitorElmCil.AppSetting(-1)                          ' Definisci Il Controllo
                    ' The monitors are looked up by name in the group box's Controls collection
                    ' rather than through their fields. The casts throw if a control with that
                    ' name is missing or of another type, and the surrounding Try swallows the
                    ' error.
                    CType(Grp_HC_Monitor.Controls("CrlMonitorElmRef"), CrlMonitorElm).SelMonitorByName("HC_Reference")
                    CType(Grp_HC_Monitor.Controls("CrlMonitorElmTrs"), CrlMonitorElm).SelMonitorByName("F1_HWCalib")
                    CType(Grp_HC_Monitor.Controls("CrlMonitorElmCil"), CrlMonitorElm).SelMonitorByName("F1_Final")

                    ' User Level
                    CrlMonitorElmRef.Visible = True
                    ' The reference and final monitors are always visible and only their
                    ' interaction depends on the level. The calibration monitor below is hidden
                    ' completely for lower levels.
                    CrlMonitorElmRef.Enabled = _Elm_Monitr_Enb

                    CrlMonitorElmTrs.Visible = _Elm_Monitr_Enb
                    CrlMonitorElmTrs.Enabled = _Elm_Monitr_Enb

                    CrlMonitorElmCil.Visible = True
                    CrlMonitorElmCil.Enabled = _Elm_Monitr_Enb
                End If

            Catch ex As Exception

            End Try

            ' Setup Parameters 
            Try
                ' Each editor is made visible, given a display title and gated by a level flag.
                ' Only the diagnostic mode, signal type and monitor mode editors follow the
                ' signal-processing flag; the rest follow the parameter-configuration flag.
                If Not IsNothing(_CtrlParm) Then

                    CtrlParam_Elm_CutOff_Mode.Visible = True
                    CtrlParam_Elm_CutOff_Mode.Title = "Mode"
                    CtrlParam_Elm_CutOff_Mode.Enabled = _Elm_Parmts_Enb
                    CtrlParam_Elm_CutOff_Cfg.Visible = True
                    CtrlParam_Elm_CutOff_Cfg.Title = "Configuration"
                    CtrlParam_Elm_CutOff_Cfg.Enabled = _Elm_Parmts_Enb
                    CtrlParam_Elm_CutOff_Ths.Visible = True
                    CtrlParam_Elm_CutOff_Ths.Title = "Treshold"
                    CtrlParam_Elm_CutOff_Ths.Enabled = _Elm_Parmts_Enb
                    CtrlParam_Elm_CutOff_Vel.Visible = True
                    CtrlParam_Elm_CutOff_Vel.Title = "Velocity"
                    CtrlParam_Elm_CutOff_Vel.Enabled = _Elm_Parmts_Enb
                    CtrlParam_Elm_InPos_Tol.Visible = True
                    CtrlParam_Elm_InPos_Tol.Title = "Threshold"
                    CtrlParam_Elm_InPos_Tol.Enabled = _Elm_Parmts_Enb
                    CtrlParam_Elm_InPos_Tim.Visible = True
                    CtrlParam_Elm_InPos_Tim.Title = "Time In Pos"
                    CtrlParam_Elm_InPos_Tim.Enabled = _Elm_Parmts_Enb
                    CtrlParam_Elm_Jog_VelP.Visible = True
                    CtrlParam_Elm_Jog_VelP.Title = "% 0 -> 100"
                    CtrlParam_Elm_Jog_VelP.Enabled = _Elm_Parmts_Enb
                    CtrlParam_Elm_Jog_VelN.Visible = True
                    CtrlParam_Elm_Jog_VelN.Title = "% 100 -> 0"
                    CtrlParam_Elm_Jog_VelN.Enabled = _Elm_Parmts_Enb

                    ' Carca Par Overall
                    CtrlParam_DiagMode.Visible = True
                    CtrlParam_DiagMode.Title = "DIAGN_MODE"
                    CtrlParam_DiagMode.Enabled = _Elm_Signal_Enb

                    ' SignalProcessing Param Prog 
                    CtrlParam_Elm_SignalType1.Visible = True
                    CtrlParam_Elm_SignalType1.Title = "SIGNAL_TYPE"
                    CtrlParam_Elm_SignalType1.Enabled = _Elm_Signal_Enb
                    CtrlParam_Elm_MonitorMode.Visible = True
                    CtrlParam_Elm_MonitorMode.Title = "MONITOR_MODE"
                    CtrlParam_Elm_MonitorMode.Enabled = _Elm_Signal_Enb


                    ' Moltiplier Mode Setup Debug !!!
                    CtrlParam_Elm_AdjMax1A.Visible = True
                    CtrlParam_Elm_AdjMax1A.Title = "ADJ_MAX_A"
                    CtrlParam_Elm_AdjMax1A.Enabled = _Elm_Parmts_Enb
                    CtrlParam_Elm_AdjMin1A.Visible = True
                    CtrlParam_Elm_AdjMin1A.Title = "ADJ_MIN_A"
                    CtrlParam_Elm_AdjMin1A.Enabled = _Elm_Parmts_Enb
                    CtrlParam_Elm_AdjTrig1.Visible = True
                    CtrlParam_Elm_AdjTrig1.Title = "ADJ_TRIGGER"
                    CtrlParam_Elm_AdjTrig1.Enabled = _Elm_Parmts_Enb
                    CtrlParam_Elm_AdjMin1B.Visible = True
                    CtrlParam_Elm_AdjMin1B.Title = "ADJ_MIN_B"
                    CtrlParam_Elm_AdjMin1B.Enabled = _Elm_Parmts_Enb
                    CtrlParam_Elm_AdjMax1B.Visible = True
                    CtrlParam_Elm_AdjMax1B.Title = "ADJ_MAX_B"
                    CtrlParam_Elm_AdjMax1B.Enabled = _Elm_Parmts_Enb

                    CtrlParam_Elm_RampUpp1A.Visible = True
                    CtrlParam_Elm_RampUpp1A.Title = "RAMP_UP"
                    CtrlParam_Elm_RampUpp1A.Enabled = _Elm_Parmts_Enb
                    CtrlParam_Elm_RampDwn1A.Visible = True
                    CtrlParam_Elm_RampDwn1A.Title = "RAMP_DOWN"
                    CtrlParam_Elm_RampDwn1A.Enabled = _Elm_Parmts_Enb

                    CtrlParam_Elm_DitherFrq.Visible = True
                    CtrlParam_Elm_DitherFrq.Title = "DITHER_FREQ"
                    CtrlParam_Elm_DitherFrq.Enabled = _Elm_Parmts_Enb
                    CtrlParam_Elm_DitherAmp.Visible = True
                    CtrlParam_Elm_DitherAmp.Title = "DITHER_AMP"
                    CtrlParam_Elm_DitherAmp.Enabled = _Elm_Parmts_Enb

                    CtrlParam_Elm_Pid_Gain.Visible = True
                    CtrlParam_Elm_Pid_Gain.Title = "PID_PGAIN"
                    CtrlParam_Elm_Pid_Gain.Enabled = _Elm_Parmts_Enb
                    CtrlParam_Elm_Pid_I.Visible = True
                    CtrlParam_Elm_Pid_I.Title = "PID_IGAIN"
                    CtrlParam_Elm_Pid_I.Enabled = _Elm_Parmts_Enb
                    CtrlParam_Elm_Pid_Ilim.Visible = True
                    CtrlParam_Elm_Pid_Ilim.Title = "PID_Ilim"
                    CtrlParam_Elm_Pid_Ilim.Enabled = _Elm_Parmts_Enb


                    ' The editors are bound to their parameter by name through the shared
                    ' parameter object, after their titles and enabled state have been set above.
                    CtrlParam_Elm_CutOff_Mode.Init_param(_CtrlParm, "P.ST_cutOff_Act")
                    CtrlParam_Elm_CutOff_Cfg.Init_param(_CtrlParm, "P.ST_cutOff_Cfg")
                    CtrlParam_Elm_CutOff_Ths.Init_param(_CtrlParm, "P.ST_cutOff_Thr")
                    CtrlParam_Elm_CutOff_Vel.Init_param(_CtrlParm, "P.ST_cutOff_Vel")

                    CtrlParam_Elm_InPos_Tol.Init_param(_CtrlParm, "P.ST_InPos_Thr")
                    CtrlParam_Elm_InPos_Tim.Init_param(_CtrlParm, "P.ST_InPos_Timer")

                    CtrlParam_Elm_Jog_VelP.Init_param(_CtrlParm, "P.Jog_Cyl_Pos")
                    CtrlParam_Elm_Jog_VelN.Init_param(_CtrlParm, "P.Jog_Cyl_Neg")

                    ' Unlike the plain bindings, this one and the monitor-mode binding pass an
                    ' extra numeric argument to Init_param.
                    CtrlParam_DiagMode.Init_param(_CtrlParm, "P.DiagnMode", 18) ' sign ActSetup
                    ' The signal type binding also passes a scale structure and two variable-type
                    ' values, so this editor is built for a selection-type parameter rather than a
                    ' plain value.
                    CtrlParam_Elm_SignalType1.Init_param(_CtrlParm, "P.R1_Scale", CtrlParam_Elm.enStrcScale.SchIncDec, en_Frm_var_type.SEL_TYPE_4_12_20MA, en_Frm_var_type.SEL_TYPE_UNDEF) ' sign SignalType
                    CtrlParam_Elm_MonitorMode.Init_param(_CtrlParm, "P.M_HC_Mode", 8)

                    CtrlParam_Elm_AdjMax1A.Init_param(_CtrlParm, "P.R1_maxP")
                    CtrlParam_Elm_AdjMin1A.Init_param(_CtrlParm, "P.R1_minP")
                    CtrlParam_Elm_AdjTrig1.Init_param(_CtrlParm, "P.R1_Trigger")
                    CtrlParam_Elm_AdjMin1B.Init_param(_CtrlParm, "P.R1_minN")
                    CtrlParam_Elm_AdjMax1B.Init_param(_CtrlParm, "P.R1_maxN")

                    CtrlParam_Elm_RampUpp1A.Init_param(_CtrlParm, "P.HC_RampUp")
                    CtrlParam_Elm_RampDwn1A.Init_param(_CtrlParm, "P.HC_RampDown")
                    CtrlParam_Elm_DitherFrq.Init_param(_CtrlParm, "P.Dither_Freq")
                    CtrlParam_Elm_DitherAmp.Init_param(_CtrlParm, "P.Dither_Amp")
                    CtrlParam_Elm_Pid_Gain.Init_param(_CtrlParm, "P.HC_gainP")
                    CtrlParam_Elm_Pid_I.Init_param(_CtrlParm, "P.HC_gainI")
                    CtrlParam_Elm_Pid_Ilim.Init_param(_CtrlParm, "P.HC_limI")
                End If

            Catch ex As Exception

            End Try

            Try
                ' And evaluates both tests. The transducer calculation needs the scale parameter
                ' name and the calibration monitor, so it is skipped when no parameter object was
                ' supplied.
                If Not IsNothing(CrlMonitorElmTrs) And Not IsNothing(_CtrlParm) Then
                    Uclt_TrasduCalc1.Set_Ctrls(_CtrlParm, "P.F1_Scale", CrlMonitorElmTrs)
                End If

                If Not IsNothing(CrlMonitorElmCil) Then
                    ' The jog control is given the final-signal monitor, the same one selected as
                    ' F1_Final above.
                    Ctr_jog1.Set_Ctrls(CrlMonitorElmCil)
                End If
            Catch ex As Exception

            End Try
            ' This line sits outside the Try blocks, so the calculation control's enabled state
            ' follows the user level even if its binding failed.
            Uclt_TrasduCalc1.Enabled = _Elm_CalcPg_Enb
        End If
    End Sub
#End Region

#Region "     Form Close"

    ''' <summary>
    ''' Removing the three monitors undoes the registration done in Ctl_ReLoad, so the shared
    ''' monitor no longer holds these disposed controls. Any error is swallowed because disposal
    ''' must not throw.
    ''' </summary>
    Private Sub Ctl_Fnc_HC_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not DesignMode Then

            Try
                If Not IsNothing(_CtrlMonitor) Then
                    _CtrlMonitor.RemoveControl(CrlMonitorElmRef)
                    _CtrlMonitor.RemoveControl(CrlMonitorElmTrs)
                    _CtrlMonitor.RemoveControl(CrlMonitorElmCil)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub
#End Region

    Private Sub Ctl_Fnc_HC_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        ' Jogging is switched off whenever focus leaves this control, so the jog control cannot
        ' stay active after the user moves elsewhere.
        Ctr_jog1.JogDisablel()
    End Sub

    Private Sub Timer_Clc_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Clc.Tick
        ' Without a diagnostic object the label simply keeps its last colour.
        If Not IsNothing(_CtrlDiagnostic) Then
            ' The flag is polled on each tick. For example, a True result paints the label green,
            ' and a later False paints it white again.
            If _CtrlDiagnostic.Get_Mon_Flg_HC_InPos() Then
                Lbl_InPos.BackColor = Color.Green
            Else
                Lbl_InPos.BackColor = Color.White

            End If
        End If
    End Sub
End Class
