' A Windows Forms user control keeps references to four controller objects and a set of visibility
' flags, along with the text names of parameters and monitored values. A host passes in the
' controllers through Set_Ctrls. A host applies the user's rights through SetUserLevel, which sets
' the flags and then calls Ctl_ReLoad. The Load event calls the same Ctl_ReLoad, so the first
' display and every later level change go through one routine.
Partial Public Class Ctl_Fnc_EDM_M
    Inherits System.Windows.Forms.UserControl

#Region "Button and Panels Definition"

#Region "Declare Event for board configuration change"
#End Region

#Region "Ctrls and Ctlr_UI  full access"

    ''' <summary>
    ''' Only stores the four references, overwriting any earlier ones, with no check for Nothing;
    ''' later code using the fields depends on this having been called.
    ''' </summary>
    Public Sub Set_Ctrls(ByVal Ref_CtrlComm As CrlComm, ByVal Ref_CtrlParm As CrlParam, ByVal Ref_CtrlMonitor As CrlMonitor, ByVal Ref_CtrlDiagnostic As CrlDiagnostic)
        _CtrlComm = Ref_CtrlComm
        _CtrlParm = Ref_CtrlParm
        _CtrlMonitor = Ref_CtrlMonitor
        _CtrlDiagnostic = Ref_CtrlDiagnostic
    End Sub

#End Region

#Region "New and Load Events"
    Public Sub New()
        ' Chiamata richiesta da Progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni init dopo la chiamata a InitializeComponent().
    End Sub

    ''' <summary>
    ''' Runs once when the control is first loaded and shares Ctl_ReLoad with SetUserLevel.
    ''' </summary>
    Private Sub Ctl_Fnc_EDM_M_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Ctl_ReLoad()

    End Sub
#End Region

#End Region
    'Define Usefull Value for View or Hide Element
    Private _Elm_CalcPg_Enb As Boolean = False
    ''' <summary>
    ''' Mode starts as EDM_M3; nothing in this part changes it.
    ''' </summary>
    Private bMxMode As en_BoardMxMode = en_BoardMxMode.EDM_M3
    Private _Elm_MxMode_Enb As Boolean = False
    Private _Elm_Signal_Enb As Boolean = False
    Private _Elm_PwmCur_Enb As Boolean = False
    Private _Elm_Param_Enb As Boolean = True
    Private _Elm_CurLim_implmented As Boolean = True
    Private _Elm_M3EnbInd_Enb As Boolean = False


    'define Var and UI name for PARAMETER
    Private P_MxType As String = "P.MxType"

    ''' <summary>
    ''' Parameter names carry the "P." prefix, and each per-channel item has one entry for channel 1
    ''' and one for channel 2.
    ''' </summary>
    Private P_CurrentCH1 As String = "P.CurrentCH1"
    Private P_CurrentCH2 As String = "P.CurrentCH2"
    Private P_PWM1_Freq As String = "P.PWM1_Freq"
    Private P_PWM2_Freq As String = "P.PWM2_Freq"
    Private P_Dither1_Freq As String = "P.Dither1_Freq"
    Private P_Dither2_Freq As String = "P.Dither2_Freq"
    Private P_Dither1_Amp As String = "P.Dither1_Amp"
    Private P_Dither2_Amp As String = "P.Dither2_Amp"
    Private P_CurrLimCH1 As String = "P.CurrLimCH1"
    Private P_CurrLimCH2 As String = "P.CurrLimCH2"
    Private P_EnableCH1 As String = "P.EnableCH1"
    Private P_EnableCH2 As String = "P.EnableCH2"
    Private P_pin_cfg_12 As String = "P.pin_cfg_12"
    Private P_ResSolCH1 As String = "P.ResSolCH1"
    Private P_ResSolCH2 As String = "P.ResSolCH2"

    Private P_CustomID As String = "P.CustomID"
    Private P_Diagnostics As String = "P.Diagnostics"

    ''' <summary>
    ''' The R1 and R2 blocks hold the same ten suffixes, so a name added to one normally needs its
    ''' twin in the other.
    ''' </summary>
    Private P_R1_Scale As String = "P.R1_Scale"
    Private P_R1_minP As String = "P.R1_minP"
    Private P_R1_maxP As String = "P.R1_maxP"
    Private P_R1_Trigger As String = "P.R1_Trigger"
    Private P_R1_minN As String = "P.R1_minN"
    Private P_R1_maxN As String = "P.R1_maxN"
    Private P_R1_RupP As String = "P.R1_RupP"
    Private P_R1_RdwP As String = "P.R1_RdwP"
    Private P_R1_RupN As String = "P.R1_RupN"
    Private P_R1_RdwN As String = "P.R1_RdwN"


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

    'define Var and UI name for MONITOR
    Private M_R1_Final As String = "R1_Final"
    Private M_R2_Final As String = "R2_Final"

    ''' <summary>
    ''' Monitor names, unlike parameter names, have no "P." prefix.
    ''' </summary>
    Private M_CH0_HWCal As String = "CH0_HWCal"
    Private M_CH2_HWCal As String = "CH2_HWCal"
#Region "View or Hide Element from User Level definition"

    ''' <summary>
    ''' Any level above USER, or the PARM_SHOW_EXT right, turns on all four groups; otherwise a
    ''' plain USER with no special rights ends with all four false.
    ''' </summary>
    Public Sub SetUserLevel(ByVal Clt_UIlevel As Ctlr_Userlevel)
        If Clt_UIlevel.UserLevel > Ctlr_Userlevel.enUI_Level.USER Or Clt_UIlevel.SpecialRigth_PARM_SHOW_EXT Then
            _Elm_MxMode_Enb = True
            _Elm_Signal_Enb = True
            _Elm_PwmCur_Enb = True
            _Elm_Param_Enb = True
        Else
            _Elm_MxMode_Enb = False
            _Elm_Signal_Enb = False
            _Elm_PwmCur_Enb = False
            ' At level zero only the read/write right keeps this group visible.
            _Elm_Param_Enb = Clt_UIlevel.SpecialRigth_PARM_RD_WR
        End If
        ' Called after the flags are assigned so the reload sees the new values.
        Ctl_ReLoad()
    End Sub

#End Region

End Class
