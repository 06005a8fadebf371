' Builds a parameter-editing panel whose layout depends on the board mode read from the "P.Type"
' parameter. For each mode, Ctl_ReLoad shows or hides a fixed set of parameter element controls,
' sets their titles and enabled state, and binds each one to a named parameter. Set_Ctrls must
' supply the parameter source first, because Ctl_ReLoad does nothing while it is Nothing.
' Ctl_ReLoad runs on Load, after SetUserLevel, and when the signal-type element raises
' RefreshNeed. SetUserLevel sets three permission flags that Ctl_ReLoad copies into the elements'
' Enabled properties. Selecting an element shows a help image and an info panel for it, and
' unselecting hides them.
Imports IxdeDex.Communication
Public Class Ctl_Fnc_DSx
    Dim _CtrlComm As CrlComm
    Dim _CtrlParm As CrlParam
    Dim _CtrlMonitor As CrlMonitor
    Dim _CtrlDiagnostic As CrlDiagnostic
    ''' <summary>
    ''' Kept between reloads. In design mode it is not read from the parameters, so it keeps its
    ''' last value, which starts as Unknow and selects the generic layout.
    ''' </summary>
    Private bMxMode As en_BoardMxMode = en_BoardMxMode.Unknow
    ''' <summary>
    ''' The three flags start False, so every element is disabled until SetUserLevel grants rights.
    ''' _Elm_Signal_Enb gates gain and offset, _Elm_Param_Enb gates the adjust and ramp elements,
    ''' and _IsSignalTypeModAllowed gates only the signal-type element.
    ''' </summary>
    Private _Elm_Signal_Enb = False
    Private _Elm_Param_Enb = False
    Private _IsSignalTypeModAllowed = False
    ''' <summary>
    ''' Ctl_ReLoad casts the numeric value of "P.Type" straight to this enum, so these numbers must
    ''' match that parameter's values. -1 is the fallback used when the read fails.
    ''' </summary>
    Public Enum en_BoardMxMode
        Unknow = -1
        _1S = 0
        _2S = 1
        _1P = 2
        _2P = 3
        _DD = 4
        _HC = 5
    End Enum
    Public Event BoardRiconfigure As EventHandler
    ''' <summary>
    ''' Must be called before Load or SetUserLevel, otherwise Ctl_ReLoad returns at its first line
    ''' and the elements keep their designer state.
    ''' </summary>
    Public Sub Set_Ctrls(ByVal Ref_CtrlComm As CrlComm,
                        ByVal Ref_CtrlParm As CrlParam,
                        ByVal Ref_CtrlMonitor As CrlMonitor,
                        ByVal Ref_CtrlDiagnostic As CrlDiagnostic)
        _CtrlComm = Ref_CtrlComm
        _CtrlParm = Ref_CtrlParm
        _CtrlMonitor = Ref_CtrlMonitor
        _CtrlDiagnostic = Ref_CtrlDiagnostic
    End Sub
    ''' <summary>
    ''' First layout pass. It has no effect if Set_Ctrls has not yet supplied the parameter source.
    ''' </summary>
    Private Sub Ctl_Fnc_DSx_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Ctl_ReLoad()
    End Sub
    'call with form show or with UserLevel change
    Public Sub SetUserLevel(ByVal Clt_UIlevel As Ctlr_Userlevel)
        ' All rights are cleared first, so lowering the user level also removes rights granted by
        ' an earlier call.
        _Elm_Signal_Enb = False
        _Elm_Param_Enb = False
        _IsSignalTypeModAllowed = False
        ' Signal-type editing needs level PROD or higher, or both PARM_SHOW_EXT and PARM_RD_WR.
        ' For example, a user who has PARM_RD_WR but not PARM_SHOW_EXT, and a level below PROD,
        ' can edit gain, offset, adjust and ramps but not the signal type.
        If ((Clt_UIlevel.UserLevel >= Ctlr_Userlevel.enUI_Level.PROD) Or (Clt_UIlevel.SpecialRigth_PARM_SHOW_EXT And Clt_UIlevel.SpecialRigth_PARM_RD_WR)) Then _IsSignalTypeModAllowed = True
        ' The comparison is strictly greater than USER, so a USER-level account without PARM_RD_WR
        ' gets only disabled elements.
        If ((Clt_UIlevel.UserLevel > Ctlr_Userlevel.enUI_Level.USER) Or (Clt_UIlevel.SpecialRigth_PARM_RD_WR)) Then
            _Elm_Signal_Enb = True
            _Elm_Param_Enb = True
        End If
        ' Reapplies the layout at once, so the new flags reach the elements' Enabled properties.
        Ctl_ReLoad()
    End Sub

    Public Sub Ctl_ReLoad()
        ' Without a parameter source there is nothing to read or bind, so the layout is left
        ' untouched.
        If IsNothing(_CtrlParm) Then Exit Sub

        ' These two signal-type choices are passed only to the three "P.R1_Scale" elements. Each
        ' Case below sets both of them.
        Dim strc_type_a As SOLVETROProtocol.en_Frm_var_type
        Dim strc_type_b As SOLVETROProtocol.en_Frm_var_type

        'we need to find the board type of the valve in order to understand which command show/not show
        If Not Me.DesignMode Then
            Try
                ' A failure in the lookup or the cast falls back to Unknow. The cast does not
                ' check range, so a value such as 7 is stored as-is.
                bMxMode = CType(_CtrlParm.SearchParam("P.Type").Val, en_BoardMxMode)
            Catch ex As Exception
                bMxMode = en_BoardMxMode.Unknow
            End Try
        End If
        ' A value outside the listed members matches no Case. Visibility and titles then stay as
        ' they were, and the two signal types keep the enum's default value.
        Select Case bMxMode
            ' Single-channel layout. Only the A-side adjust and ramp elements are visible, and
            ' their titles have no _A suffix. The B elements are still titled and get an enabled
            ' state, so they are ready if a later reload shows them. Uses the SEL_TYPE_0_10V /
            ' SEL_TYPE_4_20MA pair.
            Case en_BoardMxMode._1S, en_BoardMxMode._1P 'Board like EBCV_SO_AA ; EBCV_PRO_AA
                PicBox_Sch.Image = ImageStore.GetImage("SCH_BLK_AA")
                strc_type_a = SOLVETROProtocol.en_Frm_var_type.SEL_TYPE_0_10V
                strc_type_b = SOLVETROProtocol.en_Frm_var_type.SEL_TYPE_4_20MA
                CtrlParam_Elm_SignalGain1.Visible = True
                CtrlParam_Elm_SignalGain1.Title = "SIGNAL_GAIN"
                CtrlParam_Elm_SignalGain1.Enabled = _Elm_Signal_Enb
                CtrlParam_Elm_SignalOffset1.Visible = True
                CtrlParam_Elm_SignalOffset1.Title = "SIGNAL_OFFSET"
                CtrlParam_Elm_SignalOffset1.Enabled = _Elm_Signal_Enb
                CtrlParam_Elm_SignalType1.Visible = True
                CtrlParam_Elm_SignalType1.Title = "SIGNAL_TYPE"
                CtrlParam_Elm_SignalType1.Enabled = _IsSignalTypeModAllowed
                CtrlParam_Elm_AdjMax1A.Visible = True
                CtrlParam_Elm_AdjMax1A.Title = "ADJ_MAX"
                CtrlParam_Elm_AdjMax1A.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_AdjMin1A.Visible = True
                CtrlParam_Elm_AdjMin1A.Title = "ADJ_MIN"
                CtrlParam_Elm_AdjMin1A.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_AdjTrig1.Visible = True
                CtrlParam_Elm_AdjTrig1.Title = "ADJ_TRIGGER"
                CtrlParam_Elm_AdjTrig1.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_AdjMin1B.Visible = False
                CtrlParam_Elm_AdjMin1B.Title = "ADJ_MIN_B"
                CtrlParam_Elm_AdjMin1B.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_AdjMax1B.Visible = False
                CtrlParam_Elm_AdjMax1B.Title = "ADJ_MAX_B"
                CtrlParam_Elm_AdjMax1B.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_RampUpp1A.Visible = True
                CtrlParam_Elm_RampUpp1A.Title = "RAMP_UP"
                CtrlParam_Elm_RampUpp1A.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_RampDwn1A.Visible = True
                CtrlParam_Elm_RampDwn1A.Title = "RAMP_DOWN"
                CtrlParam_Elm_RampDwn1A.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_RampUpp1B.Visible = False
                CtrlParam_Elm_RampUpp1B.Title = "RAMP1_UP_B"
                CtrlParam_Elm_RampUpp1B.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_RampDwn1B.Visible = False
                CtrlParam_Elm_RampDwn1B.Title = "RAMP1_DOWN_B"
                CtrlParam_Elm_RampDwn1B.Enabled = _Elm_Param_Enb

            ' These four modes show both the A and B adjust and ramp sets, with _A/_B suffixed
            ' titles. They use the SEL_TYPE_10_10V / SEL_TYPE_4_12_20MA pair.
            Case en_BoardMxMode._2S, en_BoardMxMode._2P, en_BoardMxMode._DD, en_BoardMxMode._HC 'Board like EBCV_SO_AP ; EBCV_SO_DA ; EBCV_PRO_DA
                PicBox_Sch.Image = ImageStore.GetImage("SCH_BLK_AA")
                strc_type_a = SOLVETROProtocol.en_Frm_var_type.SEL_TYPE_10_10V
                strc_type_b = SOLVETROProtocol.en_Frm_var_type.SEL_TYPE_4_12_20MA
                CtrlParam_Elm_SignalGain1.Visible = True
                CtrlParam_Elm_SignalGain1.Title = "SIGNAL_GAIN"
                CtrlParam_Elm_SignalGain1.Enabled = _Elm_Signal_Enb
                CtrlParam_Elm_SignalOffset1.Visible = True
                CtrlParam_Elm_SignalOffset1.Title = "SIGNAL_OFFSET"
                CtrlParam_Elm_SignalOffset1.Enabled = _Elm_Signal_Enb
                CtrlParam_Elm_SignalType1.Visible = True
                CtrlParam_Elm_SignalType1.Title = "SIGNAL_TYPE"
                CtrlParam_Elm_SignalType1.Enabled = _IsSignalTypeModAllowed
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

            ' Same visibility and signal types as the single-channel Case. The titles differ: they
            ' keep the _A suffix.
            Case en_BoardMxMode.Unknow 'Generic Board Mode Type
                PicBox_Sch.Image = ImageStore.GetImage("SCH_BLK_AA")
                strc_type_a = SOLVETROProtocol.en_Frm_var_type.SEL_TYPE_0_10V
                strc_type_b = SOLVETROProtocol.en_Frm_var_type.SEL_TYPE_4_20MA
                CtrlParam_Elm_SignalGain1.Visible = True
                CtrlParam_Elm_SignalGain1.Title = "SIGNAL_GAIN"
                CtrlParam_Elm_SignalGain1.Enabled = _Elm_Signal_Enb
                CtrlParam_Elm_SignalOffset1.Visible = True
                CtrlParam_Elm_SignalOffset1.Title = "SIGNAL_OFFSET"
                CtrlParam_Elm_SignalOffset1.Enabled = _Elm_Signal_Enb
                CtrlParam_Elm_SignalType1.Visible = True
                CtrlParam_Elm_SignalType1.Title = "SIGNAL_TYPE"
                CtrlParam_Elm_SignalType1.Enabled = _IsSignalTypeModAllowed
                CtrlParam_Elm_AdjMax1A.Visible = True
                CtrlParam_Elm_AdjMax1A.Title = "ADJ_MAX_A"
                CtrlParam_Elm_AdjMax1A.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_AdjMin1A.Visible = True
                CtrlParam_Elm_AdjMin1A.Title = "ADJ_MIN_A"
                CtrlParam_Elm_AdjMin1A.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_AdjTrig1.Visible = True
                CtrlParam_Elm_AdjTrig1.Title = "ADJ_TRIGGER"
                CtrlParam_Elm_AdjTrig1.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_AdjMin1B.Visible = False
                CtrlParam_Elm_AdjMin1B.Title = "ADJ_MIN_B"
                CtrlParam_Elm_AdjMin1B.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_AdjMax1B.Visible = False
                CtrlParam_Elm_AdjMax1B.Title = "ADJ_MAX_B"
                CtrlParam_Elm_AdjMax1B.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_RampUpp1A.Visible = True
                CtrlParam_Elm_RampUpp1A.Title = "RAMP_UP_A"
                CtrlParam_Elm_RampUpp1A.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_RampDwn1A.Visible = True
                CtrlParam_Elm_RampDwn1A.Title = "RAMP_DOWN_A"
                CtrlParam_Elm_RampDwn1A.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_RampUpp1B.Visible = False
                CtrlParam_Elm_RampUpp1B.Title = "RAMP_UP_B"
                CtrlParam_Elm_RampUpp1B.Enabled = _Elm_Param_Enb
                CtrlParam_Elm_RampDwn1B.Visible = False
                CtrlParam_Elm_RampDwn1B.Title = "RAMP_DOWN_B"
                CtrlParam_Elm_RampDwn1B.Enabled = _Elm_Param_Enb
        End Select

        ' Binding runs after the layout and covers hidden elements too, so B parameters stay bound
        ' whatever the mode. An exception in one Init_param skips every binding after it in this
        ' list, and that exception is discarded.
        Try
            If Not Me.DesignMode Then
                ' The gain, offset and type elements share "P.R1_Scale". Each one selects a
                ' different part through enStrcScale and receives the two signal-type choices
                ' picked above.
                CtrlParam_Elm_SignalGain1.Init_param(_CtrlParm, "P.R1_Scale", CtrlParam_Elm.enStrcScale.Gain, strc_type_a, strc_type_b)
                CtrlParam_Elm_SignalOffset1.Init_param(_CtrlParm, "P.R1_Scale", CtrlParam_Elm.enStrcScale.Offset, strc_type_a, strc_type_b)
                CtrlParam_Elm_SignalType1.Init_param(_CtrlParm, "P.R1_Scale", CtrlParam_Elm.enStrcScale.Mode, strc_type_a, strc_type_b)
                CtrlParam_Elm_AdjMax1A.Init_param(_CtrlParm, "P.R1_maxP")
                CtrlParam_Elm_AdjMin1A.Init_param(_CtrlParm, "P.R1_minP")
                CtrlParam_Elm_AdjTrig1.Init_param(_CtrlParm, "P.R1_Trigger")
                ' The B-side adjust and ramp elements bind to the "...N" parameters, and the
                ' A-side ones above bind to the "...P" parameters.
                CtrlParam_Elm_AdjMin1B.Init_param(_CtrlParm, "P.R1_minN")
                CtrlParam_Elm_AdjMax1B.Init_param(_CtrlParm, "P.R1_maxN")
                CtrlParam_Elm_RampUpp1A.Init_param(_CtrlParm, "P.R1_RupP")
                CtrlParam_Elm_RampDwn1A.Init_param(_CtrlParm, "P.R1_RdwP")
                CtrlParam_Elm_RampUpp1B.Init_param(_CtrlParm, "P.R1_RupN")
                CtrlParam_Elm_RampDwn1B.Init_param(_CtrlParm, "P.R1_RdwN")
            End If
        Catch ex As Exception
        End Try

    End Sub
#Region "Panel Info and Help Image"
    ''' <summary>
    ''' Fills the info panel from the selected element. Numeric elements show min and max, each with
    ''' the element's unit. Other elements show their help text instead.
    ''' </summary>
    Private Sub Pannel_infoSet(ByRef Ctrl_elm As CtrlParam_Elm)
        Pan_Info.Visible = True
        Lbl_Descr_val.Text = Ctrl_elm.Sc_Description
        If Ctrl_elm.Sc_IsNumeric Then
            GrpMinMax.Visible = True
            GrpText.Visible = False
            Txt_Max.Text = Ctrl_elm.Sc_Max
            Lbl_UnitMax.Text = Ctrl_elm.Sc_Unit
            Txt_Min.Text = Ctrl_elm.Sc_Min
            Lbl_UnitMin.Text = Ctrl_elm.Sc_Unit
        Else
            GrpMinMax.Visible = False
            ' GrpText takes GrpMinMax's position and size, so the text group appears in the same
            ' spot as the hidden range group.
            GrpText.Top = GrpMinMax.Top
            GrpText.Left = GrpMinMax.Left
            GrpText.Height = GrpMinMax.Height
            GrpText.Width = GrpMinMax.Width
            GrpText.Visible = True
            Lbl_HelpText.Text = Ctrl_elm.Sc_HelpText
        End If
    End Sub
    ''' <summary>
    ''' Hides only the panel. Each unselect handler clears the help image itself before calling
    ''' this.
    ''' </summary>
    Private Sub Pannel_infoSetOff()
        Pan_Info.Visible = False
    End Sub

    Private Sub CtrlParam_Elm_SignalOffset_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalOffset1.ParameterSelected
        ' The image is set before the panel is filled. If the image lookup or the cast of sender
        ' throws, the panel update is skipped and the exception is discarded. The other selection
        ' handlers below follow the same pattern.
        Try
            PictureBox_help.Image = ImageStore.GetImage("Signal_Offset")
            Pannel_infoSet(CType(sender, CtrlParam_Elm))
        Catch ex As Exception
        End Try
    End Sub
    Private Sub CtrlParam_Elm_SignalOffset_ParameterUnSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalOffset1.ParameterUnSelected
        ' Clearing the image and hiding the panel undoes everything the matching selection handler
        ' showed.
        PictureBox_help.Image = Nothing
        Pannel_infoSetOff()
    End Sub

    Private Sub CtrlParam_Elm_SignalGain_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalGain1.ParameterSelected
        Try
            ' "Signal_Gain" is the help image key for the gain element.
            PictureBox_help.Image = ImageStore.GetImage("Signal_Gain")
            Pannel_infoSet(CType(sender, CtrlParam_Elm))
        Catch ex As Exception
        End Try
    End Sub
    Private Sub CtrlParam_Elm_SignalGain_ParameterUnSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalGain1.ParameterUnSelected
        PictureBox_help.Image = Nothing
        Pannel_infoSetOff()
    End Sub

    ''' <summary>
    ''' One handler serves all five adjust elements, and sender tells it which element's description
    ''' and range to show. All five share the "Adjust" image.
    ''' </summary>
    Private Sub CtrlParam_Elm_Adjust_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_AdjMax1B.ParameterSelected, _
                                                                                                 CtrlParam_Elm_AdjMin1B.ParameterSelected, _
                                                                                                 CtrlParam_Elm_AdjTrig1.ParameterSelected, _
                                                                                                 CtrlParam_Elm_AdjMin1A.ParameterSelected, _
                                                                                                 CtrlParam_Elm_AdjMax1A.ParameterSelected
        Try
            PictureBox_help.Image = ImageStore.GetImage("Adjust")
            Pannel_infoSet(CType(sender, CtrlParam_Elm))
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shared unselect handler for the same five adjust elements.
    ''' </summary>
    Private Sub CtrlParam_Elm_Adjust_ParameterUnSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_AdjMax1B.ParameterUnSelected, _
                                                                                                 CtrlParam_Elm_AdjMin1B.ParameterUnSelected, _
                                                                                                 CtrlParam_Elm_AdjTrig1.ParameterUnSelected, _
                                                                                                 CtrlParam_Elm_AdjMin1A.ParameterUnSelected, _
                                                                                                 CtrlParam_Elm_AdjMax1A.ParameterUnSelected
        PictureBox_help.Image = Nothing
        Pannel_infoSetOff()
    End Sub

    ''' <summary>
    ''' One handler serves the four ramp elements on both sides, which share the "Ramps" image.
    ''' </summary>
    Private Sub CtrlParam_Elm_Ramp_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_RampDwn1B.ParameterSelected, _
                                                                                                CtrlParam_Elm_RampUpp1B.ParameterSelected, _
                                                                                                CtrlParam_Elm_RampDwn1A.ParameterSelected, _
                                                                                                CtrlParam_Elm_RampUpp1A.ParameterSelected
        Try
            PictureBox_help.Image = ImageStore.GetImage("Ramps")
            Pannel_infoSet(CType(sender, CtrlParam_Elm))
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shared unselect handler for the four ramp elements.
    ''' </summary>
    Private Sub CtrlParam_Elm_Ramp_ParameterUnSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_RampDwn1B.ParameterUnSelected, _
                                                                                                    CtrlParam_Elm_RampUpp1B.ParameterUnSelected, _
                                                                                                    CtrlParam_Elm_RampDwn1A.ParameterUnSelected, _
                                                                                                    CtrlParam_Elm_RampUpp1A.ParameterUnSelected
        PictureBox_help.Image = Nothing
        Pannel_infoSetOff()
    End Sub

    ''' <summary>
    ''' The signal-type element has its own help image key, "Type1_AB".
    ''' </summary>
    Private Sub CtrlParam_Elm_SignalType1_ParameterSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalType1.ParameterSelected
        Try
            PictureBox_help.Image = ImageStore.GetImage("Type1_AB")
            Pannel_infoSet(CType(sender, CtrlParam_Elm))
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Unselect handler for the signal-type element.
    ''' </summary>
    Private Sub CtrlParam_Elm_SignalType1_ParameterUnSelected(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalType1.ParameterUnSelected
        PictureBox_help.Image = Nothing
        Pannel_infoSetOff()
    End Sub
    ''' <summary>
    ''' Runs the full reload: it rereads "P.Type", reapplies visibility, titles and enabled state,
    ''' and rebinds every element, including those not involved in the change.
    ''' </summary>
    Private Sub CtrlParam_Elm_SignalType_RefreshNeed(sender As Object, e As EventArgs) Handles CtrlParam_Elm_SignalType1.RefreshNeed
        Ctl_ReLoad()
    End Sub
#End Region


End Class
