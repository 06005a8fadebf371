Imports IxdeDex.Communication.SOLVETROProtocol
Imports clsMLMath
Imports clsMLMath.ClsMLMath

''' <summary>
''' Overrides Ppar from CtrlParam_Tp and writes its results into the inherited _par row before
''' announcing them.
''' </summary>
Public Class CtrlParam_TpLinFnct
    Inherits CtrlParam_Tp

    ''' <summary>
    ''' Single-precision X/Y pair; AcqPoints is declared as an array of it.
    ''' </summary>
    Private Structure PtSa
        Public X As Single
        Public Y As Single
    End Structure

    ''' <summary>
    ''' Describes the chart point picked for editing. foundedObject holds a series index
    ''' (NEGATIVE_CURVE_INDEX or POSITIVE_CURVE_INDEX) or NO_CURVE_SELECTED, and pointIndex is the
    ''' position within that series. FindObject fills it; the mouse, text-box and read handlers all
    ''' consult it before touching a point.
    ''' </summary>
    Public Structure moveobject
        Public foundedObject As Integer
        Public pointIndex As Integer
        Public Direction As direction
        Public minimum As Double
        Public maximum As Double
        Public singleStep As Double
    End Structure
    Public Enum functionaModes
        manual
        auto
    End Enum
    ''' <summary>
    ''' FindObject assigns vetical in both of its branches, and Cht_curve_MouseMove moves a point
    ''' only when the direction is vetical.
    ''' </summary>
    Public Enum direction
        vetical
        horizontal
        all
    End Enum

    ''' <summary>
    ''' A pair of polynomials: fnc_x_to_y_Ref and fnc_x_to_y_Lin evaluate ccN for inputs below zero
    ''' and ccP for zero and above.
    ''' </summary>
    Private Structure stc_fncCpx
        Public ccP As stc_poli
        Public ccN As stc_poli
    End Structure

    ''' <summary>
    ''' Coefficients of a0 + a1·x + a2·x² + a3·x³ + a4·x⁴ + a5·x⁵. The encoders carry only a0 to a4
    ''' into the parameter row, so a5 exists only in local evaluation.
    ''' </summary>
    Private Structure stc_poli
        Public a0 As Single
        Public a1 As Single
        Public a2 As Single
        Public a3 As Single
        Public a4 As Single
        Public a5 As Single
    End Structure

    'data
    Private _Val As New stc_Frm_Var_LinFnc
    'limits variables
    Private Const MIN_LIMIT_MIN As Integer = -32767
    ''' <summary>
    ''' Together with MIN_LIMIT_MIN these bound the limit boxes through Txb_ModifyValue: Limit_min
    ''' must stay in -32767..0 and Limit_max in 0..32767.
    ''' </summary>
    Private Const MAX_LIMIT_MIN As Integer = 0
    Private Const MIN_LIMIT_MAX As Integer = 0
    Private Const MAX_LIMIT_MAX As Integer = 32767
    ''' <summary>
    ''' Copied into objectToMove.singleStep whenever FindObject selects a point.
    ''' </summary>
    Private Const LIMIT_STEP As Integer = 100
    ''' <summary>
    ''' Range accepted for NumSamples. Each side then gets NumSamples + 1 points, so 4 gives 5
    ''' points per side and 30 gives 31.
    ''' </summary>
    Private Const MIN_SAMPLES As Integer = 4
    Private Const MAX_SAMPLES As Integer = 30
    ''' <summary>
    ''' Range accepted for timeInterval, which becomes the Timer_AutRead interval in milliseconds
    ''' during a sweep.
    ''' </summary>
    Private Const MIN_TIME_INTERVAL As Integer = 1000
    Private Const MAX_TIME_INTERVAL As Integer = 10000
    ''' <summary>
    ''' FindObject takes 5 % of this as its vertical hit tolerance: CInt(32767 * 5 / 100) = 1638.
    ''' </summary>
    Private Const Y_GRAPH As Integer = 32767
    ''' <summary>
    ''' Chart X values are percent. XValue * X_SCALE / X_GRAPH rescales them to 0..32767, so 50
    ''' becomes 16383.5.
    ''' </summary>
    Private Const X_GRAPH As Integer = 100
    ''' <summary>
    ''' Fixed-point multiplier for coefficients. poliCoefNormS stores 0.25 as CLng(8191.75) = 8192.
    ''' </summary>
    Private Const Y_SCALE As Integer = 32767
    Private Const X_SCALE As Integer = 32767
    Private Const X_SCALE_LOWER_LIMIT = 0
    ''' <summary>
    ''' UpdateValuesLines steps by 32767 / 200 = 163.835, giving about 201 plotted points per side.
    ''' </summary>
    Private Const X_SCALE_SAMPES = 200
    Private Const NO_CURVE_SELECTED As Integer = -1
    ''' <summary>
    ''' Chart series layout: 0 is the reference line and 1 and 2 are the axis lines. 3 and 4 hold
    ''' the negative and positive sample points, 5 and 6 the fitted function sampled over the whole
    ''' range, and 7 and 8 the fitted function applied to each sample point's Y.
    ''' </summary>
    Private Const DESIDERATA As Integer = 0
    Private Const NEGATIVE_CURVE_INDEX As Integer = 3
    Private Const POSITIVE_CURVE_INDEX As Integer = 4
    Private Const NEGATIVE_ADJUSTED_INDEX As Integer = 5
    Private Const POSITIVE_ADJUSTED_INDEX As Integer = 6
    Private Const NEGATIVE_CURVEADJ_INDEX As Integer = 7
    Private Const POSITIVE_CURVEADJ_INDEX As Integer = 8
    Private Const MAX_NUM_POLY_TYPES As Integer = 4
    ''' <summary>
    ''' Used only as the starting NumSamples of 10.
    ''' </summary>
    Private Const SPACER As Integer = 10
    ''' <summary>
    ''' Current limits. They set the reference slopes in DrawGuideLines and the axis ranges in
    ''' DrawCurveReferences.
    ''' </summary>
    Private Limit_min As Integer
    Private Limit_max As Integer
    Private NumSamples As Integer
    Private timeInterval As Integer
    ''' <summary>
    ''' Each flag is set true by the matching KeyUp handler. Txb_ModifyValue parses and applies a
    ''' box's text only when it is passed true.
    ''' </summary>
    Private Limit_min_check As Boolean
    Private Limit_max_check As Boolean
    Private NumSamples_check As Boolean
    Private timeInterval_check As Boolean
    Private Reference_check As Boolean
    Private ReadVal_check As Boolean
    ''' <summary>
    ''' Set by ForceOn; ForceOff sends the release only when this is true.
    ''' </summary>
    Private isForceOn As Boolean
    ' communication handle
    Private vCom As ClsHwCom
    ''' <summary>
    ''' True only while Load runs Load_parameters, so the combo handlers fired by setting
    ''' SelectedIndex do not raise ValChange.
    ''' </summary>
    Private isLoading As Boolean

    ''' <summary>
    ''' Straight reference lines through the origin, rebuilt from the limits by DrawGuideLines.
    ''' </summary>
    Private Coef_fncRef As stc_fncCpx
    ''' <summary>
    ''' Working polynomials: decoded from the parameters by Load_parameters and recomputed from the
    ''' sample points by Calc_poli.
    ''' </summary>
    Private Coef_fncLin As stc_fncCpx
    Private AcqPoints() As PtSa = {}
    ''' <summary>
    ''' Inputs to Poli_LLS_coef; Calc_poli re-dimensions and refills them on every call.
    ''' </summary>
    Private RefPointP_Y() As Double = {}
    Private RefPointP_X() As Double = {}
    Private RefPointN_Y() As Double = {}
    Private RefPointN_X() As Double = {}
    Private MLmath As New clsMLMath.ClsMLMath
    ''' <summary>
    ''' Fraction of Limit_max used as the Y grid offset; with 32767 it gives Math.Truncate(6553.4) =
    ''' 6553.
    ''' </summary>
    Private Const SCALEOFFSET As Double = 0.2
    ''' <summary>
    ''' Sweep state: 0 idle, 1 start, 2 walking the negative series, 3 walking the positive series.
    ''' Timer_AutRead_Count is the index of the point most recently forced.
    ''' </summary>
    Private Timer_AutRead_State As Object = 0
    Private Timer_AutRead_Count As Object = 0

    ''' <summary>
    ''' True from MouseDown to MouseUp; MouseMove drags only while it is set.
    ''' </summary>
    Private mClicked As Boolean
    Private objectToMove As moveobject

    'mPreview = true:  preview mode cht shown
    '          = FALSE menu mode cht not shown some control hided
    Private mPreview As Boolean = True
    '-----------------------------------------
    'public declaretions
    '-----------------------------------------
    Public Event ValChange As EventHandler

    Public Event ParamSend As EventHandler

    Public Event ForceRef As EventHandler

    '-----------------------------------------
    '-----------------------------------------
    'public functions
    '-----------------------------------------
    Public Sub SetCommunicator(ByRef comm As ClsHwCom)
        ' Keeps the passed handle. The methods here reach the hardware through
        ' FrmMain.Instance.CrlMonitor instead.
        Me.vCom = comm
    End Sub
    '-----------------------------------------

    'propoerty
    Public Overrides Property Ppar() As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow
        Set(ByVal Value As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow)
            ' The base stores the row first, because the next two lines read Val_Var_LinFnc back
            ' from it. Assigning PValVarLinear then reloads the combos and coefficients.
            MyBase.Ppar = Value
            Me._Val = Value.Val_Var_LinFnc
            Me.PValVarLinear = Me.Ppar.Val_Var_LinFnc
            MyBase.Ppar = Value
        End Set
        Get
            Return (MyBase.Ppar)
        End Get
    End Property
    ''' <summary>
    ''' The setter stores the value and runs Load_parameters. isLoading is not set on this path, so
    ''' a combo index that changes here runs its handler, including SendParameters.
    ''' </summary>
    Private Property PValVarLinear() As stc_Frm_Var_LinFnc
        Get
            Return (Me._Val)
        End Get
        Set(ByVal Value As IxdeDex.Communication.SOLVETROProtocol.stc_Frm_Var_LinFnc)
            Me._Val = Value
            Me.Load_parameters()
        End Set
    End Property

    ''' <summary>
    ''' Removes the two monitor elements that Load added, so the shared monitor no longer lists
    ''' them.
    ''' </summary>
    Private Sub CtrlParam_TpLinFnct_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        FrmMain.Instance.CrlMonitor.RemoveControl(Me.CrlMonitorElm_X)
        FrmMain.Instance.CrlMonitor.RemoveControl(Me.CrlMonitorElm_Y)
    End Sub


    Private Sub CtrlParam_TpLinFnct_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' load limit values
        Limit_min = MIN_LIMIT_MIN
        ' Limits start at the full range of -32767 to 32767, and ten samples are placed per side.
        Limit_max = MAX_LIMIT_MAX
        NumSamples = SPACER
        timeInterval = 250
        Txb_limitMin.Text = CStr(Me.Limit_min)
        Txb_limitMax.Text = CStr(Me.Limit_max)
        Txb_samples.Text = CStr(Me.NumSamples)
        Txb_timeInterval.Text = CStr(Me.timeInterval)
        ' load conversion
        Cbx_Conversion.DataSource = [Enum].GetValues(GetType(ClsHwCom_Unit.DataConversion))
        ' load parameters
        Me.isLoading = True
        ' isLoading around this call lets the combo handlers recompute without raising ValChange.
        Me.Load_parameters()
        Me.isLoading = False
        'set textbox reference and value input disable
        Me.Txb_reference.Enabled = False
        ' Both boxes stay disabled until FindObject selects a point.
        Me.Txb_readedVal.Enabled = False
        'insert element in xy control monitor
        FrmMain.Instance.CrlMonitor.AddControl(Me.CrlMonitorElm_X)
        FrmMain.Instance.CrlMonitor.AddControl(Me.CrlMonitorElm_Y)
        FrmMain.Instance.CrlMonitor.ListUpdateMon()
        ' No point is selected at start, so the read button and the reference box do nothing until
        ' a click selects one.
        Me.objectToMove.foundedObject = NO_CURVE_SELECTED
        Me.setMode(False)
        ' When Active is not 0, Calc_poli fits the freshly placed reference points. That replaces
        ' the coefficients Load_parameters just decoded and re-encodes them into _Val without
        ' sending.
        Me.DrawGuideLines()
        Me.DrawReferenceLines()
        Me.Calc_poli()
        Me.DrawCurveReferences()
        Me.UpdateValuesLines()
    End Sub

    ''' <summary>
    ''' Selects the combos from Active and Type, then decodes the stored fixed-point pairs into
    ''' Coef_fncLin. Setting SelectedIndex runs the combo handler when the index changes, and that
    ''' handler runs Calc_poli before the decoding below. Any exception ends the method silently, so
    ''' the later steps are skipped.
    ''' </summary>
    Private Sub Load_parameters()
        Try
            If Me.Cbx_plynomial.Items.Count >= Me._Val.Active Then
                Me.Cbx_plynomial.SelectedIndex = CInt(Me._Val.Active)
            End If
            If Me.Cbx_type.Items.Count >= Me._Val.Type Then
                Me.Cbx_type.SelectedIndex = CInt(Me._Val.Type)
            End If
            Me.poliNormCoef(Me.Coef_fncLin.ccP, Me._Val.Pcoef)
            Me.poliNormCoef(Me.Coef_fncLin.ccN, Me._Val.Ncoef)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Computes Coef_fncLin from the sample points of series 3 and 4 and writes the encoded result
    ''' into _Val.Pcoef and _Val.Ncoef. When Active is 0 it sets both sides to the identity y = x
    ''' and returns, leaving _Val's coefficients untouched.
    ''' </summary>
    Private Sub Calc_poli()
        Dim order As Integer
        Dim Coef() As Double
        Dim poliRefPoints As Integer
        Dim ref_N_npoints As Integer
        Dim ref_P_npoints As Integer

        ' Hidden before each recompute; fnc_x_to_y_Lin or poliCoefNormS show it again when a value
        ' overflows.
        Me.Lbl_Overflow.Visible = False
        Select Case Me._Val.Active
            Case 0
                Me.Coef_fncLin.ccN.a0 = 0.0F
                Me.Coef_fncLin.ccN.a1 = 1.0F
                Me.Coef_fncLin.ccN.a2 = 0.0F
                Me.Coef_fncLin.ccN.a3 = 0.0F
                Me.Coef_fncLin.ccN.a4 = 0.0F
                Me.Coef_fncLin.ccN.a5 = 0.0F
                Me.Coef_fncLin.ccP.a0 = 0.0F
                Me.Coef_fncLin.ccP.a1 = 1.0F
                Me.Coef_fncLin.ccP.a2 = 0.0F
                Me.Coef_fncLin.ccP.a3 = 0.0F
                Me.Coef_fncLin.ccP.a4 = 0.0F
                Me.Coef_fncLin.ccP.a5 = 0.0F
                Return
        End Select
        ' ReDim Coef(order) gives order + 1 elements. Type 1 means order 2, so a0 to a2 are filled
        ' and a3 to a5 are set to zero below.
        order = Me._Val.Type + 1
        'conputing the reference
        ReDim Coef(order)
        'redim
        ref_N_npoints = Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points.Count - 1
        ' In positive-only mode the negative arrays get a single element and are never filled. ccN
        ' keeps its previous value and is not encoded.
        If Me.Ckb_positiveOnly.Checked Then ref_N_npoints = 0
        ref_P_npoints = Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points.Count - 1
        ReDim Me.RefPointN_X(ref_N_npoints)
        ReDim Me.RefPointN_Y(ref_N_npoints)
        ReDim Me.RefPointP_X(ref_P_npoints)
        ReDim Me.RefPointP_Y(ref_P_npoints)
        If Not Me.Ckb_positiveOnly.Checked Then
            For poliRefPoints = 0 To ref_N_npoints
                ' The arrays are filled crosswise: RefPoint*_Y gets each point's X rescaled from
                ' percent to 0..32767, and RefPoint*_X gets its Y value. DrawReferenceLines adds
                ' negative points from 0 downward, so writing at ref_N_npoints - i puts the most
                ' negative position first.
                Me.RefPointN_Y(ref_N_npoints - poliRefPoints) = Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points(poliRefPoints).XValue * CDbl(X_SCALE) / CDbl(X_GRAPH)
                Me.RefPointN_X(ref_N_npoints - poliRefPoints) = Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points(poliRefPoints).YValues(0)
            Next
            Me.MLmath.Poli_LLS_coef(Me.RefPointN_Y, Me.RefPointN_X, Coef)
            ' Copies up to six results, narrowed to Single. Any coefficient the fit did not
            ' produce is set to zero.
            If Coef.Length > 0 Then Me.Coef_fncLin.ccN.a0 = CSng(Coef(0)) Else Me.Coef_fncLin.ccN.a0 = 0.0F
            If Coef.Length > 1 Then Me.Coef_fncLin.ccN.a1 = CSng(Coef(1)) Else Me.Coef_fncLin.ccN.a1 = 0.0F
            If Coef.Length > 2 Then Me.Coef_fncLin.ccN.a2 = CSng(Coef(2)) Else Me.Coef_fncLin.ccN.a2 = 0.0F
            If Coef.Length > 3 Then Me.Coef_fncLin.ccN.a3 = CSng(Coef(3)) Else Me.Coef_fncLin.ccN.a3 = 0.0F
            If Coef.Length > 4 Then Me.Coef_fncLin.ccN.a4 = CSng(Coef(4)) Else Me.Coef_fncLin.ccN.a4 = 0.0F
            If Coef.Length > 5 Then Me.Coef_fncLin.ccN.a5 = CSng(Coef(5)) Else Me.Coef_fncLin.ccN.a5 = 0.0F
        End If
        ' Resized so the positive fit starts from a fresh array.
        ReDim Coef(order)
        For poliRefPoints = 0 To ref_P_npoints
            Me.RefPointP_Y(poliRefPoints) = Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points(poliRefPoints).XValue * CDbl(X_SCALE) / CDbl(X_GRAPH)
            Me.RefPointP_X(poliRefPoints) = Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points(poliRefPoints).YValues(0)
        Next
        Me.MLmath.Poli_LLS_coef(Me.RefPointP_Y, Me.RefPointP_X, Coef)
        If Coef.Length > 0 Then Me.Coef_fncLin.ccP.a0 = CSng(Coef(0)) Else Me.Coef_fncLin.ccP.a0 = 0.0F
        If Coef.Length > 1 Then Me.Coef_fncLin.ccP.a1 = CSng(Coef(1)) Else Me.Coef_fncLin.ccP.a1 = 0.0F
        If Coef.Length > 2 Then Me.Coef_fncLin.ccP.a2 = CSng(Coef(2)) Else Me.Coef_fncLin.ccP.a2 = 0.0F
        If Coef.Length > 3 Then Me.Coef_fncLin.ccP.a3 = CSng(Coef(3)) Else Me.Coef_fncLin.ccP.a3 = 0.0F
        If Coef.Length > 4 Then Me.Coef_fncLin.ccP.a4 = CSng(Coef(4)) Else Me.Coef_fncLin.ccP.a4 = 0.0F
        If Coef.Length > 5 Then Me.Coef_fncLin.ccP.a5 = CSng(Coef(5)) Else Me.Coef_fncLin.ccP.a5 = 0.0F
        ' The negative side is encoded only when it was fitted above.
        Me.poliCoefNorm(Me.Coef_fncLin.ccP, Me._Val.Pcoef)
        If Not Me.Ckb_positiveOnly.Checked Then Me.poliCoefNorm(Me.Coef_fncLin.ccN, Me._Val.Ncoef)
    End Sub

    ''' <summary>
    ''' Scales an index by 32767 / 164, about 199.8, before evaluating the reference, so 82 maps to
    ''' 16383.5 and 164 maps to 32767. The untyped parameter makes the multiply late-bound.
    ''' </summary>
    Private Function fnc_x_to_y_Ref_idx(ByVal X_idx) As Single
        Dim xx As Single
        Dim idxDiv As Short = 164
        Dim idxScale As Short = 32767
        xx = CSng(X_idx * (idxScale / idxDiv))
        Return (Me.fnc_x_to_y_Ref(xx))
    End Function

    ''' <summary>
    ''' Evaluates the reference polynomial for the input's side; zero uses ccP. With only a1 set it
    ''' is a straight line: Limit_max 16383 gives a1 ≈ 0.49998, so 32767 evaluates to about 16383.
    ''' </summary>
    Private Function fnc_x_to_y_Ref(ByVal xx As Single) As Single
        Dim yy As Single
        If xx < 0.0F Then
            yy = CSng(Me.Coef_fncRef.ccN.a0 * Math.Pow(xx, 0) + _
            Me.Coef_fncRef.ccN.a1 * Math.Pow(xx, 1) + _
            Me.Coef_fncRef.ccN.a2 * Math.Pow(xx, 2) + _
            Me.Coef_fncRef.ccN.a3 * Math.Pow(xx, 3) + _
            Me.Coef_fncRef.ccN.a4 * Math.Pow(xx, 4) + _
            Me.Coef_fncRef.ccN.a5 * Math.Pow(xx, 5))
        Else
            yy = CSng(Me.Coef_fncRef.ccP.a0 * Math.Pow(xx, 0) + _
            Me.Coef_fncRef.ccP.a1 * Math.Pow(xx, 1) + _
            Me.Coef_fncRef.ccP.a2 * Math.Pow(xx, 2) + _
            Me.Coef_fncRef.ccP.a3 * Math.Pow(xx, 3) + _
            Me.Coef_fncRef.ccP.a4 * Math.Pow(xx, 4) + _
            Me.Coef_fncRef.ccP.a5 * Math.Pow(xx, 5))
        End If
        Return (yy)
    End Function

    Private Function fnc_x_to_y_Lin_idx(ByVal X_idx) As Single
        Dim xx As Single
        Dim idxDiv As Short = 164
        Dim idxScale As Short = 32767
        xx = CSng(X_idx * (idxScale / idxDiv))
        Return (Me.fnc_x_to_y_Lin(xx))
    End Function

    ''' <summary>
    ''' Same evaluation with the fitted coefficients. If the sum throws, the overflow label is shown
    ''' and 0 is returned instead.
    ''' </summary>
    Private Function fnc_x_to_y_Lin(ByVal xx As Single) As Single
        Dim yy As Single
        Try
            If xx < 0.0F Then
                yy = CSng(Me.Coef_fncLin.ccN.a0 * Math.Pow(xx, 0) + _
                Me.Coef_fncLin.ccN.a1 * Math.Pow(xx, 1) + _
                Me.Coef_fncLin.ccN.a2 * Math.Pow(xx, 2) + _
                Me.Coef_fncLin.ccN.a3 * Math.Pow(xx, 3) + _
                Me.Coef_fncLin.ccN.a4 * Math.Pow(xx, 4) + _
                Me.Coef_fncLin.ccN.a5 * Math.Pow(xx, 5))
            Else
                yy = CSng(Me.Coef_fncLin.ccP.a0 * Math.Pow(xx, 0) + _
                Me.Coef_fncLin.ccP.a1 * Math.Pow(xx, 1) + _
                Me.Coef_fncLin.ccP.a2 * Math.Pow(xx, 2) + _
                Me.Coef_fncLin.ccP.a3 * Math.Pow(xx, 3) + _
                Me.Coef_fncLin.ccP.a4 * Math.Pow(xx, 4) + _
                Me.Coef_fncLin.ccP.a5 * Math.Pow(xx, 5))
            End If
        Catch ex As Exception
            'overflow
            Me.Lbl_Overflow.Visible = True
            yy = 0.0F
        End Try
        Return (yy)
    End Function

    ''' <summary>
    ''' Applies the fitted function to a measured Y value. UpdateValuesLines uses it to build series
    ''' 7 and 8.
    ''' </summary>
    Private Function fnc_y_to_y_Adj(ByVal yy As Single) As Single
        Return (Me.fnc_x_to_y_Lin(yy))
    End Function

    ''' <summary>
    ''' Encodes a0 to a4 into NormPoli.Array as Coef/Shf pairs, skipping any index the array is too
    ''' short for. a0 and a1 use shift 0 and a2 to a4 use shift 1. NormPoli is passed ByRef, so the
    ''' encoded pairs land in _Val.
    ''' </summary>
    Private Function poliCoefNorm(ByVal SinglePoli As stc_poli, ByRef NormPoli As stc_Frm_Var_poli) As Single
        If NormPoli.Array.Length > 0 Then
            Me.poliCoefNormS(SinglePoli.a0, NormPoli.Array(0).Coef, NormPoli.Array(0).Shf, 0)
        End If
        If NormPoli.Array.Length > 1 Then
            Me.poliCoefNormS(SinglePoli.a1, NormPoli.Array(1).Coef, NormPoli.Array(1).Shf, 0)
        End If
        If NormPoli.Array.Length > 2 Then
            Me.poliCoefNormS(SinglePoli.a2, NormPoli.Array(2).Coef, NormPoli.Array(2).Shf, 1)
        End If
        If NormPoli.Array.Length > 3 Then
            Me.poliCoefNormS(SinglePoli.a3, NormPoli.Array(3).Coef, NormPoli.Array(3).Shf, 1)
        End If
        If NormPoli.Array.Length > 4 Then
            Me.poliCoefNormS(SinglePoli.a4, NormPoli.Array(4).Coef, NormPoli.Array(4).Shf, 1)
        End If
    End Function

    ''' <summary>
    ''' Cf = CLng(fval * 32767) &gt;&gt; nsh. With shift 1, fval 1.5 gives CLng(49150.5) = 49150 and
    ''' 49150 &gt;&gt; 1 = 24575, which fits Int16. Without the shift it would not fit, so shift 0
    ''' limits a value to about ±1.0 and shift 1 to about ±2.0. On overflow CShort throws, the label
    ''' is shown and Cf and sh keep their previous values. The arithmetic shift keeps the sign: -3
    ''' &gt;&gt; 1 = -2.
    ''' </summary>
    Private Sub poliCoefNormS(ByVal fval As Single, ByRef Cf As Int16, ByRef sh As Int16, ByVal nsh As Integer)
        Dim fvalInt As Int64
        Try
            fvalInt = CLng(fval * Me.Y_SCALE)
            Cf = CShort(fvalInt >> nsh)
            sh = CShort(nsh)
        Catch ex As Exception
            Me.Lbl_Overflow.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' Decodes NormPoli.a0 to a4 into SinglePoli, guarded by the length of NormPoli.Array; a5 is
    ''' left untouched.
    ''' </summary>
    Private Function poliNormCoef(ByRef SinglePoli As stc_poli, ByRef NormPoli As stc_Frm_Var_poli) As Single
        If NormPoli.Array.Length > 0 Then
            Me.poliNormCoefS(SinglePoli.a0, NormPoli.a0.Coef, NormPoli.a0.Shf, 0)
        End If
        If NormPoli.Array.Length > 1 Then
            Me.poliNormCoefS(SinglePoli.a1, NormPoli.a1.Coef, NormPoli.a1.Shf, 0)
        End If
        If NormPoli.Array.Length > 2 Then
            Me.poliNormCoefS(SinglePoli.a2, NormPoli.a2.Coef, NormPoli.a2.Shf, 1)
        End If
        If NormPoli.Array.Length > 3 Then
            Me.poliNormCoefS(SinglePoli.a3, NormPoli.a3.Coef, NormPoli.a3.Shf, 1)
        End If
        If NormPoli.Array.Length > 4 Then
            Me.poliNormCoefS(SinglePoli.a4, NormPoli.a4.Coef, NormPoli.a4.Shf, 1)
        End If
    End Function

    Private Sub poliNormCoefS(ByRef fval As Single, ByRef Cf As Int16, ByRef sh As Int16, ByVal nsh As Integer)
        Dim ULval As Int64
        Try
            ' The inverse of poliCoefNormS: fval = (Cf << sh) / 32767, with the stored shift. On an
            ' exception the overflow label is shown and fval is left unchanged.
            nsh = CInt(sh)
            ' Cf 24575 with sh 1 gives 49150 / 32767 ≈ 1.49998.
            ULval = CLng(Cf) << nsh
            fval = CSng(ULval / CDbl(Me.Y_SCALE))
        Catch ex As Exception
            Me.Lbl_Overflow.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' Sets the axes 20 % beyond the limits and redraws the two axis lines. With limits of ±32767,
    ''' min = Fix(-39320.4) = -39320, the Y interval is 32767 and the offset is 6553, so Y grid
    ''' lines fall at -32767, 0 and 32767. X runs from -120 to 120 (from 0 in positive-only mode);
    ''' interval 100 with offset 20 puts X grid lines at -100, 0 and 100.
    ''' </summary>
    Private Sub DrawCurveReferences()
        Dim min As Integer
        Dim max As Integer
        Dim DiplayPeriod As Integer
        min = CInt(Fix(Me.Limit_min * 1.2))
        max = CInt(Fix(Me.Limit_max * 1.2))
        DiplayPeriod = 120
        Me.Cht_Curve.ChartAreas.Item(0).AxisX.Minimum = If(Me.Ckb_positiveOnly.Checked, 0, -DiplayPeriod)
        Me.Cht_Curve.ChartAreas.Item(0).AxisX.Maximum = DiplayPeriod
        Me.Cht_Curve.ChartAreas.Item(0).AxisX.Interval = 100
        Me.Cht_Curve.ChartAreas.Item(0).AxisX.IntervalOffset = If(Me.Ckb_positiveOnly.Checked, 0, 20)
        Me.Cht_Curve.ChartAreas.Item(0).AxisY.Minimum = If(Me.Ckb_positiveOnly.Checked, 0, min)
        Me.Cht_Curve.ChartAreas.Item(0).AxisY.Maximum = max
        Me.Cht_Curve.ChartAreas.Item(0).AxisY.Interval = If(Me.Ckb_positiveOnly.Checked, Me.Limit_max, (Math.Abs(Me.Limit_min) + Math.Abs(Me.Limit_max)) / 2)
        Me.Cht_Curve.ChartAreas.Item(0).AxisY.IntervalOffset = If(Me.Ckb_positiveOnly.Checked, 0, Math.Truncate(SCALEOFFSET * Me.Limit_max))
        Me.Cht_Curve.ChartAreas.Item(0).AxisY2.Minimum = If(Me.Ckb_positiveOnly.Checked, 0, min)
        Me.Cht_Curve.ChartAreas.Item(0).AxisY2.Maximum = max
        Me.Cht_Curve.ChartAreas.Item(0).AxisY2.Interval = If(Me.Ckb_positiveOnly.Checked, Me.Limit_max, (Math.Abs(Me.Limit_min) + Math.Abs(Me.Limit_max)) / 2)
        Me.Cht_Curve.ChartAreas.Item(0).AxisY2.IntervalOffset = If(Me.Ckb_positiveOnly.Checked, 0, Math.Truncate(SCALEOFFSET * Me.Limit_max))
        'create graph references
        Me.Cht_Curve.Series.Item(1).Points.Clear()                                      'delete all points in array
        ' The horizontal zero line is drawn only when the negative side is in use.
        If Not Me.Ckb_positiveOnly.Checked Then
            Me.Cht_Curve.Series.Item(1).Points.AddXY(min, 0)                    'Horizontal line
            Me.Cht_Curve.Series.Item(1).Points.AddXY(max, 0)
        End If
        Me.Cht_Curve.Series.Item(2).Points.Clear()                                      'delete all points in array
        Me.Cht_Curve.Series.Item(2).Points.AddXY(0, min - 1)                  'vertical line
        Me.Cht_Curve.Series.Item(2).Points.AddXY(0, max - 1)
        Me.Cht_Curve.Refresh()
    End Sub

    ''' <summary>
    ''' Rebuilds the reference coefficients as lines through the origin. The positive slope
    ''' Limit_max / 32767 sends 32767 to Limit_max, and the negative slope -Limit_min / 32767 sends
    ''' -32767 to Limit_min: Limit_min -16000 gives a1 ≈ 0.4883. In positive-only mode the negative
    ''' side is the identity. The reference series is then plotted over Limit_min..Limit_max in
    ''' steps of (|min| + |max|) / 200, about 201 points.
    ''' </summary>
    Private Sub DrawGuideLines()
        If Me.Ckb_positiveOnly.Checked Then
            Me.Coef_fncRef.ccN.a0 = 0.0F
            Me.Coef_fncRef.ccN.a1 = 1.0F
            Me.Coef_fncRef.ccN.a2 = 0.0F
            Me.Coef_fncRef.ccN.a3 = 0.0F
            Me.Coef_fncRef.ccN.a4 = 0.0F
            Me.Coef_fncRef.ccN.a5 = 0.0F
        Else
            Me.Coef_fncRef.ccN.a0 = 0.0F
            Me.Coef_fncRef.ccN.a1 = CSng(-CDbl(Me.Limit_min) / CDbl(Me.X_SCALE))
            Me.Coef_fncRef.ccN.a2 = 0.0F
            Me.Coef_fncRef.ccN.a3 = 0.0F
            Me.Coef_fncRef.ccN.a4 = 0.0F
            Me.Coef_fncRef.ccN.a5 = 0.0F
        End If
        Me.Coef_fncRef.ccP.a0 = 0.0F
        Me.Coef_fncRef.ccP.a1 = CSng(CDbl(Me.Limit_max) / CDbl(Me.X_SCALE))
        Me.Coef_fncRef.ccP.a2 = 0.0F
        Me.Coef_fncRef.ccP.a3 = 0.0F
        Me.Coef_fncRef.ccP.a4 = 0.0F
        Me.Coef_fncRef.ccP.a5 = 0.0F
        Me.Cht_Curve.Series.Item(DESIDERATA).Points.Clear()
        ' In positive-only mode the sweep still starts at Limit_min, but every X is divided by
        ' Limit_max.
        If Me.Ckb_positiveOnly.Checked Then
            Dim xxsmall As Single
            Dim xxBig As Single
            Dim xxStep As Single
            xxsmall = Me.Limit_min
            xxBig = Me.Limit_max
            xxStep = CSng((Math.Abs(Me.Limit_min) + Math.Abs(Me.Limit_max)) / 200)
            For xx As Single = xxsmall To xxBig Step xxStep
                Me.Cht_Curve.Series.Item(DESIDERATA).Points.AddXY(CDbl(xx * 100.0F / Math.Abs(Me.Limit_max)), CDbl(Me.fnc_x_to_y_Ref(xx)))
            Next
        Else
            Dim xxsmall As Single
            Dim xxBig As Single
            Dim xxStep As Single
            xxsmall = Me.Limit_min
            xxBig = Me.Limit_max
            xxStep = CSng((Math.Abs(Me.Limit_min) + Math.Abs(Me.Limit_max)) / 200)
            For xx As Single = xxsmall To xxBig Step xxStep
                ' Each side is divided by its own limit, so both ends of the plot land on ±100 %.
                If xx < 0 Then
                    Me.Cht_Curve.Series.Item(DESIDERATA).Points.AddXY(CDbl(xx * 100.0F / Math.Abs(Me.Limit_min)), CDbl(Me.fnc_x_to_y_Ref(xx)))
                Else
                    Me.Cht_Curve.Series.Item(DESIDERATA).Points.AddXY(CDbl(xx * 100.0F / Math.Abs(Me.Limit_max)), CDbl(Me.fnc_x_to_y_Ref(xx)))
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Places NumSamples + 1 points per side on the reference line, replacing any dragged or
    ''' measured values. With 10 samples the positive X values are 0, 10, …, 100 and are evaluated
    ''' at 3276.7 · idx. Negative points are added from 0 down to -100, and the point at 0 appears
    ''' in both series. In positive-only mode the negative series is left as it was.
    ''' </summary>
    Private Sub DrawReferenceLines()
        Dim idx As Integer
        Dim xx As Double
        'Horizontal and vertical lines
        If Not Me.Ckb_positiveOnly.Checked Then
            Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points.Clear()
            For idx = 0 To -Me.NumSamples Step -1
                xx = CDbl(Me.X_SCALE) / CDbl(Me.NumSamples) * idx
                Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points.AddXY(idx * 100 / Me.NumSamples, Me.fnc_x_to_y_Ref(CSng(xx)))
            Next
        End If
        Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points.Clear()
        For idx = 0 To Me.NumSamples
            xx = CDbl(Me.X_SCALE) / Me.NumSamples * idx
            Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points.AddXY(idx * 100 / Me.NumSamples, Me.fnc_x_to_y_Ref(CSng(xx)))
        Next


    End Sub

    ''' <summary>
    ''' Plots the fitted function over 0..±32767 in steps of 163.835, with X given in percent. It
    ''' then maps each sample point's Y through the fitted function while keeping its X. The two Try
    ''' blocks are independent, so a failure in the first one is only logged and the second still
    ''' runs.
    ''' </summary>
    Private Sub UpdateValuesLines()
        Dim yy As Single
        Me.Cht_Curve.Series.Item(NEGATIVE_ADJUSTED_INDEX).Points.Clear()
        Me.Cht_Curve.Series.Item(POSITIVE_ADJUSTED_INDEX).Points.Clear()
        Try
            If Not Me.Ckb_positiveOnly.Checked Then
                yy = 0.0F
                Do
                    Me.Cht_Curve.Series.Item(NEGATIVE_ADJUSTED_INDEX).Points.AddXY(yy * 100 / Me.Y_SCALE, Me.fnc_x_to_y_Lin(yy))
                    yy += -CSng(Y_SCALE / X_SCALE_SAMPES)
                Loop While yy >= -Y_SCALE
            End If
            yy = 0.0F
            Do
                Me.Cht_Curve.Series.Item(POSITIVE_ADJUSTED_INDEX).Points.AddXY(yy * 100 / Me.Y_SCALE, Me.fnc_x_to_y_Lin(yy))
                yy += CSng(Y_SCALE / X_SCALE_SAMPES)
            Loop While yy <= Y_SCALE
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try

        Try
            Me.Cht_Curve.Series.Item(NEGATIVE_CURVEADJ_INDEX).Points.Clear()
            If Not Me.Ckb_positiveOnly.Checked Then
                For i = 0 To Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points.Count - 1
                    Me.Cht_Curve.Series.Item(NEGATIVE_CURVEADJ_INDEX).Points.AddXY(Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points(i).XValue, Me.fnc_y_to_y_Adj(CSng(Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points(i).YValues(0))))
                Next
            End If
            Me.Cht_Curve.Series.Item(POSITIVE_CURVEADJ_INDEX).Points.Clear()
            For i = 0 To Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points.Count - 1
                Me.Cht_Curve.Series.Item(POSITIVE_CURVEADJ_INDEX).Points.AddXY(Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points(i).XValue, Me.fnc_y_to_y_Adj(CSng(Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points(i).YValues(0))))
            Next
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Up, Add or Oemplus adds step_val and clamps to max; Down, Subtract or OemMinus subtracts and
    ''' clamps to min. Text 32700 with step 100 and max 32767 becomes 32767. It returns True only
    ''' when it changed a numeric text; for other keys or non-numeric text it returns False.
    ''' </summary>
    Private Function Txb_KeyChangeValue(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs, ByVal max As Integer, ByVal min As Integer, ByVal step_val As Integer) As Boolean
        Dim val As Single
        ' handle the key event
        If e.KeyValue = Keys.Add Or e.KeyValue = Keys.Up Or e.KeyValue = Keys.Oemplus Then
            If IsNumeric(CType(sender, TextBox).Text) Then
                val = Convert.ToSingle(CType(sender, TextBox).Text)
                val += step_val
                If val > max Then
                    val = max
                End If
                CType(sender, TextBox).Text = CStr(val)
                e.Handled = True
                e.SuppressKeyPress = True
                Return (True)
            End If
        ElseIf e.KeyValue = Keys.Subtract Or e.KeyValue = Keys.Down Or e.KeyValue = Keys.OemMinus Then
            If IsNumeric(CType(sender, TextBox).Text) Then
                val = Convert.ToSingle(CType(sender, TextBox).Text)
                val -= step_val
                If val < min Then
                    val = min
                End If
                CType(sender, TextBox).Text = CStr(val)
                e.Handled = True
                e.SuppressKeyPress = True
                Return (True)
            End If
        End If
    End Function

    ''' <summary>
    ''' True selects from the first character; False starts the selection at the end of the text.
    ''' </summary>
    Private Sub Txb_SelectText(ByVal sender As Object, ByVal select_all As Boolean)
        If select_all Then
            'enable the all text to be selected
            CType(sender, TextBox).SelectionStart = 0
        Else
            'put the cursor in the last character
            CType(sender, TextBox).SelectionStart = CType(sender, TextBox).TextLength
        End If
        ' select all text
        CType(sender, TextBox).SelectionLength = CType(sender, TextBox).TextLength

    End Sub

    ''' <summary>
    ''' Empty text becomes min and is then parsed. Other non-numeric text restores the current value
    ''' and returns. When check is true the text is rounded half-to-even (2.5 gives 2, 3.5 gives 4)
    ''' and stored only if it is within min..max, which also triggers SendParameters; otherwise the
    ''' box shows the old value. Callers pass Integer fields and even a DataPoint property ByRef,
    ''' and VB writes the result back to them after the call.
    ''' </summary>
    Private Sub Txb_ModifyValue(ByVal sender As Object, ByVal check As Boolean, ByRef val_variable As Single, ByRef min As Integer, ByVal max As Integer)
        Dim txb As TextBox
        Dim my_val As Double
        txb = CType(sender, TextBox)
        If Not IsNumeric(txb.Text) Then
            If txb.Text = "" Then
                txb.Text = CStr(min)
            Else
                txb.Text = CStr(val_variable)
                Return
            End If
        End If
        If check Then
            Try
                my_val = System.Math.Round(Convert.ToDouble(txb.Text), 0, MidpointRounding.ToEven)
                If my_val <= max And my_val >= min Then
                    val_variable = CSng(my_val)
                    Me.SendParameters(sender)
                End If
            Catch ex As Exception
                Debug.WriteLine("Txb_ModifyValue : " & ex.Message)
            End Try
            'avoiding a wrong input value
            txb.Text = FormatNumber(val_variable, 0)
            check = False
        End If
    End Sub
    ''' <summary>
    ''' Changing the count rebuilds the reference points, so every dragged or measured value is lost
    ''' and the fit restarts from the straight line.
    ''' </summary>
    Private Sub Txb_samples_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_samples.Leave
        ' handle the leave of the tex field
        Me.Txb_ModifyValue(sender, Me.NumSamples_check, Me.NumSamples, MIN_SAMPLES, MAX_SAMPLES)
        Me.DrawGuideLines()
        Me.DrawReferenceLines()
        Me.Calc_poli()
        Me.DrawCurveReferences()
        Me.UpdateValuesLines()
    End Sub

    ''' <summary>
    ''' Only stores the interval; it takes effect at the next automatic sweep.
    ''' </summary>
    Private Sub Txb_timeInterval_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_timeInterval.Leave
        ' handle the leave of the tex field
        Me.Txb_ModifyValue(sender, Me.timeInterval_check, Me.timeInterval, MIN_TIME_INTERVAL, MAX_TIME_INTERVAL)
    End Sub

    ''' <summary>
    ''' Like the samples box: the guide lines, sample points and fit are all rebuilt from the new
    ''' limit.
    ''' </summary>
    Private Sub Txb_limitMin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_limitMin.Leave
        Me.Txb_ModifyValue(sender, Me.Limit_min_check, Me.Limit_min, MIN_LIMIT_MIN, MAX_LIMIT_MIN)
        Me.DrawGuideLines()
        Me.DrawReferenceLines()
        Me.Calc_poli()
        Me.DrawCurveReferences()
        Me.UpdateValuesLines()
    End Sub

    Private Sub Txb_limitMax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_limitMax.Leave
        Me.Txb_ModifyValue(sender, Me.Limit_max_check, Me.Limit_max, MIN_LIMIT_MAX, MAX_LIMIT_MAX)
        Me.DrawGuideLines()
        Me.DrawReferenceLines()
        Me.Calc_poli()
        Me.DrawCurveReferences()
        Me.UpdateValuesLines()
    End Sub

    ''' <summary>
    ''' Acts only when a sample point is selected. The typed value becomes that point's X, in
    ''' percent, accepted within -32767..32767. The cursor is then moved onto the point's new pixel
    ''' position; no refit happens here.
    ''' </summary>
    Private Sub Txb_reference_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_reference.Leave
        Dim cRefPointObject As DataVisualization.Charting.DataPoint
        Dim iValXpix As Integer
        Dim iValYpix As Integer
        Dim pVal As Point
        If Not (Me.objectToMove.foundedObject = NEGATIVE_CURVE_INDEX Or Me.objectToMove.foundedObject = POSITIVE_CURVE_INDEX) Then Return
        ' handle the leave of the tex field
        ' select referrence object
        cRefPointObject = Me.Cht_Curve.Series.Item(Me.objectToMove.foundedObject).Points(Me.objectToMove.pointIndex)
        Me.Txb_ModifyValue(sender, Me.Reference_check, cRefPointObject.XValue, MIN_LIMIT_MIN, MAX_LIMIT_MAX)
        iValXpix = CInt(Me.Cht_Curve.ChartAreas.Item(0).AxisX.ValueToPixelPosition(Me.Cht_Curve.Series.Item(Me.objectToMove.foundedObject).Points(Me.objectToMove.pointIndex).XValue))
        iValYpix = CInt(Me.Cht_Curve.ChartAreas.Item(0).AxisY.ValueToPixelPosition(Me.Cht_Curve.Series.Item(Me.objectToMove.foundedObject).Points(Me.objectToMove.pointIndex).YValues(0)))
        pVal = New Point(iValXpix, iValYpix)
        Me.Cht_Curve.ChartAreas.Item(0).CursorX.SetCursorPixelPosition(CType(pVal, PointF), False)
        Me.Cht_Curve.ChartAreas.Item(0).CursorY.SetCursorPixelPosition(CType(pVal, PointF), False)
    End Sub

    ''' <summary>
    ''' Any key arms the flag, and Enter applies the value immediately through the Leave handler,
    ''' which runs again when focus leaves. The four handlers below follow the same pattern.
    ''' </summary>
    Private Sub Txb_samples_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_samples.KeyUp
        Me.NumSamples_check = True
        If e.KeyValue = Keys.Enter Then
            Txb_samples_Leave(sender, e)
        End If
    End Sub

    Private Sub Txb_timeInterval_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_timeInterval.KeyUp
        Me.timeInterval_check = True
        If e.KeyValue = Keys.Enter Then
            Txb_timeInterval_Leave(sender, e)
        End If
    End Sub

    Private Sub Txb_limitMin_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_limitMin.KeyUp
        Me.Limit_min_check = True
        If e.KeyValue = Keys.Enter Then
            Txb_limitMin_Leave(sender, e)
        End If
    End Sub

    Private Sub Txb_limitMax_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_limitMax.KeyUp
        Me.Limit_max_check = True
        If e.KeyValue = Keys.Enter Then
            Txb_limitMax_Leave(sender, e)
        End If
    End Sub

    Private Sub Txb_reference_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_reference.KeyUp
        Me.Reference_check = True
        If e.KeyValue = Keys.Enter Then
            Txb_reference_Leave(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Only the reference box follows the mode; Load calls it with False.
    ''' </summary>
    Private Sub setMode(ByVal state As Boolean)
        'control to functional modes
        Me.Txb_reference.Enabled = state
    End Sub

    Private Sub Btn_ReadSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_ReadSingle.Click
        Dim valVar As Single

        ' Requires a selected point and a non-empty monitor reading.
        If Me.objectToMove.foundedObject = NO_CURVE_SELECTED Or CrlMonitorElm_Y.Txb_Mon.Text = "" Then
            Return
        End If
        ' Converts the reference percent to drive units, so 50 gives 12000; the sample is scaled
        ' back by /240. Thread.Sleep blocks the UI for 2 s between forcing and sampling. ForceOn
        ' sets isForceOn, so closing the editor releases the reference.
        valVar = CSng(CDbl(Me.Txb_reference.Text) * 24000 / 100)
        Me.ForceOn(valVar)
        System.Threading.Thread.Sleep(2000)
        ' The sample replaces the selected point's Y, so a sample of 4800 becomes 20.
        Me.Cht_Curve.Series.Item(Me.objectToMove.foundedObject).Points(Me.objectToMove.pointIndex).YValues(0) = Convert.ToDouble(CrlMonitorElm_Y.GetSample()) / 240.0
        Me.Txb_readedVal.Text = FormatNumber(Me.Cht_Curve.Series.Item(Me.objectToMove.foundedObject).Points(Me.objectToMove.pointIndex).YValues(0).ToString, 2)
        ' The fit, redraw and _Val update happen here, but nothing is sent until a later
        ' SendParameters.
        Me.Calc_poli()
        Me.DrawCurveReferences()
        Me.UpdateValuesLines()
    End Sub

    ''' <summary>
    ''' The button stays disabled until the sweep ends in Timer_AutRead_Tick. The 1 ms interval lets
    ''' state 1 run on the first tick.
    ''' </summary>
    Private Sub Btn_AutomaticRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AutomaticRead.Click
        Me.Btn_AutomaticRead.Enabled = False
        Me.Timer_AutRead_State = 1
        Me.Timer_AutRead.Interval = 1                       'first samples readed ass soon as possible
        Me.Timer_AutRead.Enabled = True
    End Sub

    ''' <summary>
    ''' Each tick reads the sample for the point forced on the previous tick and then forces the
    ''' next point, so each point gets timeInterval ms to settle. The sweep goes through the
    ''' negative series from index NumSamples (X -100) down to 0, then through the positive series
    ''' from 0 up to NumSamples. It assumes each series still holds NumSamples + 1 points.
    ''' </summary>
    Private Sub Timer_AutRead_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_AutRead.Tick
        ' 24000 / 32767 ≈ 0.7324, so a full-scale position of ±32767 is forced as ±24000.
        Const Cf_global_limit_control As Double = 24000 / MAX_LIMIT_MAX
        Dim RegVal As Single

        Select Case Me.Timer_AutRead_State
            Case 0
                Return
            Case 1
                Me.Timer_AutRead.Interval = Me.timeInterval
                Me.Timer_AutRead_Count = Me.NumSamples
                ' Point X -100 gives -32767 and then about -24000 as the forced reference.
                RegVal = CSng(Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points(CInt(Me.Timer_AutRead_Count)).XValue * CDbl(Me.X_SCALE) / CDbl(Me.X_GRAPH))
                RegVal = CSng(RegVal * Cf_global_limit_control)
                Me.ForceOn(RegVal)
                Me.Timer_AutRead_State = 2
            Case 2
                'readValue
                RegVal = CSng(-Convert.ToDouble(Me.CrlMonitorElm_Y.GetSample()) / 240.0)
                Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points(CInt(Me.Timer_AutRead_Count)).YValues(0) = RegVal
                Me.Txb_readedVal.Text = FormatNumber(Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points(CInt(Me.Timer_AutRead_Count)).YValues(0).ToString, 2)
                'capture the signal
                If Me.Timer_AutRead_Count > 0 Then
                    Me.Timer_AutRead_Count -= 1
                    RegVal = CSng(Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points(CInt(Me.Timer_AutRead_Count)).XValue * CDbl(Me.X_SCALE) / CDbl(Me.X_GRAPH))
                    RegVal = CSng(RegVal * Cf_global_limit_control)
                    Me.ForceOn(RegVal)
                Else
                    ' Switches to the positive series at index 0, so the point at X 0 is forced
                    ' and read once for each side.
                    Me.Timer_AutRead_Count = 0
                    RegVal = CSng(Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points(CInt(Me.Timer_AutRead_Count)).XValue * CDbl(Me.X_SCALE) / CDbl(Me.X_GRAPH))
                    RegVal = CSng(RegVal * Cf_global_limit_control)
                    Me.ForceOn(RegVal)
                    Me.Timer_AutRead_State = 3
                End If
            Case 3
                'readValue
                RegVal = CSng(Convert.ToDouble(Me.CrlMonitorElm_Y.GetSample()) / 240.0)
                Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points(CInt(Me.Timer_AutRead_Count)).YValues(0) = RegVal
                Me.Txb_readedVal.Text = FormatNumber(Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points(CInt(Me.Timer_AutRead_Count)).YValues(0).ToString, 2)
                'capture the signal
                If Me.Timer_AutRead_Count < Me.NumSamples Then
                    Me.Timer_AutRead_Count += 1
                    RegVal = CSng(Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points(CInt(Me.Timer_AutRead_Count)).XValue * CDbl(Me.X_SCALE) / CDbl(Me.X_GRAPH))
                    RegVal = CSng(RegVal * Cf_global_limit_control)
                    Me.ForceOn(RegVal)
                Else
                    ' After the last positive point the reference is released, the fit and plots
                    ' are refreshed, and the timer is stopped; the sweep itself never calls
                    ' SendParameters.
                    Me.ForceOff()
                    Me.Calc_poli()
                    Me.DrawCurveReferences()
                    Me.UpdateValuesLines()
                    Me.Btn_AutomaticRead.Enabled = True
                    Me.Timer_AutRead.Enabled = False
                    Me.Timer_AutRead_State = 0
                End If
        End Select
    End Sub

    ''' <summary>
    ''' CLng rounds half-to-even before the value reaches SetReference.
    ''' </summary>
    Private Sub ForceOn(ByVal value As Single)
        Me.isForceOn = True
        FrmMain.Instance.CrlMonitor.SetReference(True, 0, CLng(value))
    End Sub

    ''' <summary>
    ''' isForceOn stays true afterwards, so every later call sends the release again.
    ''' </summary>
    Public Sub ForceOff()
        If Me.isForceOn Then
            FrmMain.Instance.CrlMonitor.SetReference(False, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Searches series 3 and then series 4, and the first point that matches wins. Because And
    ''' binds tighter than Or, a point matches when (fullAproximation is False and its X equals xPos
    ''' exactly) or when it lies within ±5 in X and ±1638 in Y. A click at (31, 10000) therefore
    ''' selects the point (30, 9830). On a hit it records the selection, puts the cursor on the
    ''' point, fills the boxes and returns True; otherwise it clears the selection, hides the cursor
    ''' lines and returns False.
    ''' </summary>
    Private Function FindObject(ByVal xPos As Double, ByVal yPos As Double, ByVal fullAproximation As Boolean) As Object
        Dim xTolerancePct As Integer
        Dim yTolerance As Integer
        Dim seriesIdx As Integer
        Dim iCurvePts As Integer
        xTolerancePct = 5
        'search for the vertical click index on the curves
        For seriesIdx = NEGATIVE_CURVE_INDEX To POSITIVE_CURVE_INDEX
            For iCurvePts = 0 To Me.Cht_Curve.Series.Item(seriesIdx).Points.Count - 1
                ' CInt(32767 * 5 / 100) = 1638, the same for every point.
                yTolerance = CInt(Y_GRAPH * xTolerancePct / 100)
                With Me.Cht_Curve.Series.Item(seriesIdx).Points(iCurvePts)
                    If Not fullAproximation And .XValue = xPos Or .XValue < xPos + xTolerancePct And .XValue > xPos - xTolerancePct And .YValues(0) < yPos + yTolerance And .YValues(0) > yPos - yTolerance Then
                        If seriesIdx = NEGATIVE_CURVE_INDEX Then
                            Me.objectToMove.foundedObject = NEGATIVE_CURVE_INDEX           'update the reference value moving the Y variale vertivally
                            Me.objectToMove.pointIndex = iCurvePts
                            Me.objectToMove.Direction = direction.vetical
                            Me.objectToMove.minimum = MIN_LIMIT_MIN
                            Me.objectToMove.maximum = MAX_LIMIT_MAX
                            Me.objectToMove.singleStep = LIMIT_STEP
                            Me.Cht_Curve.ChartAreas.Item(0).CursorY.IsUserEnabled = True
                            Me.Cht_Curve.ChartAreas.Item(0).CursorX.IsUserEnabled = False
                            Me.Txb_reference.Text = CStr(.XValue)
                            Me.Txb_readedVal.Text = CStr(.YValues(0))
                            Dim x As Integer
                            Dim y As Integer
                            Dim pVal As Point
                            x = CInt(Me.Cht_Curve.ChartAreas.Item(0).AxisX.ValueToPixelPosition(.XValue))
                            y = CInt(Me.Cht_Curve.ChartAreas.Item(0).AxisY.ValueToPixelPosition(.YValues(0)))
                            pVal = New Point(x, y)
                            Me.Cht_Curve.ChartAreas.Item(0).CursorX.SetCursorPixelPosition(CType(pVal, PointF), False)
                            Me.Cht_Curve.ChartAreas.Item(0).CursorY.SetCursorPixelPosition(CType(pVal, PointF), False)
                            Me.Cht_Curve.ChartAreas.Item(0).CursorX.LineWidth = 1
                            Me.Cht_Curve.ChartAreas.Item(0).CursorY.LineWidth = 1
                            Me.Txb_reference.Enabled = True
                            Me.Txb_readedVal.Enabled = False
                            Return True
                        ElseIf seriesIdx = POSITIVE_CURVE_INDEX Then
                            Me.objectToMove.foundedObject = POSITIVE_CURVE_INDEX           'update the reference value moving the Y variale vertivally
                            Me.objectToMove.pointIndex = iCurvePts
                            Me.objectToMove.Direction = direction.vetical
                            Me.objectToMove.minimum = MIN_LIMIT_MIN
                            Me.objectToMove.maximum = MAX_LIMIT_MAX
                            Me.objectToMove.singleStep = LIMIT_STEP
                            Me.Cht_Curve.ChartAreas.Item(0).CursorY.IsUserEnabled = True
                            Me.Cht_Curve.ChartAreas.Item(0).CursorX.IsUserEnabled = False
                            Me.Txb_reference.Text = CStr(.XValue)
                            Me.Txb_readedVal.Text = CStr(.YValues(0))
                            Dim x As Integer
                            Dim y As Integer
                            Dim pVal As Point
                            x = CInt(Me.Cht_Curve.ChartAreas.Item(0).AxisX.ValueToPixelPosition(.XValue))
                            y = CInt(Me.Cht_Curve.ChartAreas.Item(0).AxisY.ValueToPixelPosition(.YValues(0)))
                            pVal = New Point(x, y)
                            Me.Cht_Curve.ChartAreas.Item(0).CursorX.SetCursorPixelPosition(CType(pVal, PointF), False)
                            Me.Cht_Curve.ChartAreas.Item(0).CursorY.SetCursorPixelPosition(CType(pVal, PointF), False)
                            Me.Cht_Curve.ChartAreas.Item(0).CursorX.LineWidth = 1
                            Me.Cht_Curve.ChartAreas.Item(0).CursorY.LineWidth = 1
                            Me.Txb_reference.Enabled = True
                            Me.Txb_readedVal.Enabled = False
                            Return True
                        End If
                    End If
                End With
            Next
        Next
        ' Cleared so the read and reference handlers cannot act on a stale point.
        Me.objectToMove.foundedObject = NO_CURVE_SELECTED              'reset fount variable to prevent wrong reference save
        Me.Txb_reference.Text = ""
        Me.Txb_readedVal.Text = ""
        Me.Cht_Curve.ChartAreas.Item(0).CursorX.LineWidth = 0
        Me.Cht_Curve.ChartAreas.Item(0).CursorY.LineWidth = 0
        'reset selected cursor and hide it
        Return False
    End Function

    ''' <summary>
    ''' Sets the selected point's Y, but a point dragged across zero changes series. A negative
    ''' point moved to Y ≥ 0 is inserted before the first positive point whose X is at least xPos
    ''' (or at the end) and removed from the negative series. A positive point moved below 0 goes
    ''' before the first negative point whose X is at most xPos, keeping the descending order.
    ''' FindObject then selects again at the cursor position.
    ''' </summary>
    Private Sub SetVariableToControl(ByVal yPos As Double, ByVal xPos As Double)
        'move the selected curve
        Select Case Me.objectToMove.foundedObject
            Case NEGATIVE_CURVE_INDEX
                If yPos >= 0 Then
                    Dim i As Integer
                    ' insert the value of the comparation loop
                    For i = 0 To Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points.Count - 1
                        If xPos <= Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points(i).XValue Then
                            Exit For
                        End If
                    Next
                    Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points.Insert(i, Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points(Me.objectToMove.pointIndex))
                    Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points.RemoveAt(Me.objectToMove.pointIndex)
                    Me.FindObject(xPos, yPos, False)
                Else
                    Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points.Item(Me.objectToMove.pointIndex).YValues(0) = yPos
                End If
                Me.Txb_readedVal.Text = CStr(yPos)
            Case POSITIVE_CURVE_INDEX
                Dim i As Integer

                If yPos < 0 Then
                    For i = 0 To Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points.Count - 1
                        If xPos >= Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points(i).XValue Then
                            Exit For
                        End If
                    Next
                    Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points.Insert(i, Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points(Me.objectToMove.pointIndex))
                    Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points.RemoveAt(Me.objectToMove.pointIndex)
                    Me.FindObject(xPos, yPos, False)
                Else
                    Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points.Item(Me.objectToMove.pointIndex).YValues(0) = yPos
                End If
                Me.Txb_readedVal.Text = CStr(yPos)
        End Select
    End Sub

    ''' <summary>
    ''' While the button is held on a selected point, only the Y cursor follows the mouse; X stays
    ''' where FindObject placed it. A Y beyond 1.2 × maximum (39320.4) is pinned to 32767 and one
    ''' below 1.2 × minimum is pinned to -32767, while 35000 passes through unchanged. The fit and
    ''' plots are refreshed on every move, but nothing is sent until MouseUp.
    ''' </summary>
    Private Sub Cht_curve_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cht_Curve.MouseMove
        Dim PosPix As Point
        Dim x As Double
        Dim y As Double
        If Me.mClicked And Me.objectToMove.foundedObject <> NO_CURVE_SELECTED Then
            'find cursor reference
            PosPix = New Point(e.X, e.Y)
            'make Y cursor to follow the mouse movements
            Me.Cht_Curve.ChartAreas.Item(0).CursorY.SetCursorPixelPosition(CType(PosPix, PointF), False)
            x = Me.Cht_Curve.ChartAreas.Item(0).CursorX.Position
            y = Me.Cht_Curve.ChartAreas.Item(0).CursorY.Position
            If Me.objectToMove.Direction = direction.vetical Then
                If y > Me.objectToMove.maximum * 1.2 Then
                    Dim yy As Integer
                    yy = CInt(Me.objectToMove.maximum)
                    Me.SetVariableToControl(yy, x)
                ElseIf y < Me.objectToMove.minimum * 1.2 Then
                    Dim yy As Integer
                    yy = CInt(Me.objectToMove.minimum)
                    Me.SetVariableToControl(yy, x)
                Else
                    Me.SetVariableToControl(y, x)
                End If
            End If
            Me.Calc_poli()
            Me.DrawCurveReferences()
            Me.UpdateValuesLines()
        End If
    End Sub

    ''' <summary>
    ''' Hides the cursor lines and disables the boxes, then reads both cursor positions back in axis
    ''' units and selects with the full tolerance box.
    ''' </summary>
    Private Sub Cht_curve_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cht_Curve.MouseDown
        Dim PosPix As Point
        Me.mClicked = True
        Me.Cht_Curve.ChartAreas.Item(0).CursorX.LineWidth = 0
        Me.Cht_Curve.ChartAreas.Item(0).CursorY.LineWidth = 0
        Me.Txb_reference.Enabled = False
        Me.Txb_readedVal.Enabled = False
        'find the point coordinates referrence make the cursore to follow the mouse movements
        PosPix = New Point(e.X, e.Y)
        Me.Cht_Curve.ChartAreas.Item(0).CursorY.SetCursorPixelPosition(CType(PosPix, PointF), False)    'not work properly
        Me.Cht_Curve.ChartAreas.Item(0).CursorX.SetCursorPixelPosition(CType(PosPix, PointF), False)    'not work properly
        'Find the value with tollerance. the value of the pixel is relative of the chart 
        '                            Y   value  
        '                            ___________ 
        '                             Y pix
        Dim x As Double
        Dim y As Double
        x = Me.Cht_Curve.ChartAreas.Item(0).CursorX.Position
        y = Me.Cht_Curve.ChartAreas.Item(0).CursorY.Position
        FindObject(x, y, True)
    End Sub

    ''' <summary>
    ''' Refits and sends on every release, including a click that selected nothing.
    ''' </summary>
    Private Sub Cht_curve_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cht_Curve.MouseUp
        Me.mClicked = False
        Try
            Me.Calc_poli()
            Me.SendParameters(sender)
        Catch ex As Exception
            Debug.WriteLine("Cht_curve_MouseUp - " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the new state, refits, redraws and sends. The sample points stay as they are; only
    ''' the fit changes.
    ''' </summary>
    Private Sub Cmb_plynomial_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_plynomial.SelectedIndexChanged
        Me._Val.Active = CByte(Me.Cbx_plynomial.SelectedIndex)
        Me.Calc_poli()
        Me.DrawCurveReferences()
        Me.UpdateValuesLines()
        Me.SendParameters(sender)
    End Sub

    ''' <summary>
    ''' Type is the order minus one, so index 2 fits a third-order polynomial.
    ''' </summary>
    Private Sub Cbx_type_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_type.SelectedIndexChanged
        Me._Val.Type = CByte(Me.Cbx_type.SelectedIndex)
        Me.Calc_poli()
        Me.DrawCurveReferences()
        Me.UpdateValuesLines()
        Me.SendParameters(sender)
    End Sub

    ''' <summary>
    ''' Preview mode (True) hides the chart and the measuring controls; False shows them.
    ''' </summary>
    Public Sub SetPreview(ByVal preview As Boolean)
        Dim visibility As Boolean
        Me.mPreview = preview
        visibility = Not Me.mPreview
        Me.Cht_Curve.Visible = visibility
        Me.CrlMonitorElm_X.Visible = visibility
        Me.CrlMonitorElm_Y.Visible = visibility
        Me.Lbl_Xvalue.Visible = visibility
        Me.Lbl_YValue.Visible = visibility
        Me.Btn_AutomaticRead.Visible = visibility
        Me.Btn_ReadSingle.Visible = visibility
        Me.Cbx_Conversion.Visible = visibility
        Me.Lbl_Conversion.Visible = visibility
        Me.Ckb_positiveOnly.Visible = visibility
        'update the conversion from monitor 
        If Me.CrlMonitorElm_X.MonRowReq.Mon.Units IsNot Nothing Then
            ' Setting the index runs Cbx_Conversion_SelectedIndexChanged, which copies the
            ' conversion to both monitor elements.
            Cbx_Conversion.SelectedIndex = CInt(Me.CrlMonitorElm_X.MonRowReq.Mon.Units.Conversion)
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Copies _Val into the inherited _par row and raises ValChange with it. Does nothing while
    ''' isLoading is set, and an exception from a ValChange handler is only logged.
    ''' </summary>
    Private Sub SendParameters(ByVal sender As Object)
        If Me.isLoading Then
            Debug.WriteLine("Send aborted for loading")
            Return
        End If
        Debug.WriteLine("Parameter sending")
        Try
            Me._par.Val_Var_LinFnc = Me._Val
            RaiseEvent ValChange(sender, New SendEventArgsParm(Me._par))
        Catch ex As Exception
            Debug.WriteLine("SendParameters - " & ex.Message)
        End Try
    End Sub

    Private Sub Cbx_Conversion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_Conversion.SelectedIndexChanged
        ' Only the X element's units are checked; the Y element's units are assumed to exist
        ' whenever X's do.
        If Me.CrlMonitorElm_X.MonRowReq.Mon.Units Is Nothing Then
            Exit Sub
        End If
        Me.CrlMonitorElm_X.MonRowReq.Mon.Units.Conversion = CType(Me.Cbx_Conversion.SelectedIndex, ClsHwCom_Unit.DataConversion)
        Me.CrlMonitorElm_Y.MonRowReq.Mon.Units.Conversion = CType(Me.Cbx_Conversion.SelectedIndex, ClsHwCom_Unit.DataConversion)
    End Sub

    ''' <summary>
    ''' Switching modes rebuilds the guide lines and sample points, so measured or dragged values
    ''' are replaced.
    ''' </summary>
    Private Sub Ckb_positiveOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ckb_positiveOnly.CheckedChanged
        Me.DrawGuideLines()
        Me.DrawReferenceLines()
        Me.Calc_poli()
        Me.DrawCurveReferences()
        Me.UpdateValuesLines()
    End Sub
    ''' <summary>
    ''' Polynomial state and order as the two boxes show them; the complete form adds the
    ''' coefficient/shift pairs of both sides.
    ''' </summary>
    Public Shared Shadows Sub GetSimplifiedValue(ByVal d As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow, ByRef result As String)
        Dim v As stc_Frm_Var_LinFnc = d.Val_Var_LinFnc
        ' Any non-zero Active reads as active. Active 1 with Type 2 gives "Polynomial = Active -
        ' Order = 3".
        result = "Polynomial = " & If(v.Active = 0, "Not Active", "Active") & " - Order = " & (v.Type + 1)
    End Sub

    Public Shared Shadows Sub GetCompleteValue(ByVal d As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow, ByRef result As String)
        GetSimplifiedValue(d, result)
        ' Pairs are joined with spaces in array order, a0 first, and the lines are separated by
        ' vbCr. An encoded 1.5 in a2 appears as "24575/1".
        result &= vbCr & "Positive coef/shift = " & String.Join(" ", d.Val_Var_LinFnc.Pcoef.Array.Select(Function(c) c.Coef & "/" & c.Shf))
        result &= vbCr & "Negative coef/shift = " & String.Join(" ", d.Val_Var_LinFnc.Ncoef.Array.Select(Function(c) c.Coef & "/" & c.Shf))
    End Sub
End Class
