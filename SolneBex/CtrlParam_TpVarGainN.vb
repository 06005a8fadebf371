' Edits a gain-versus-error curve for one parameter row, split into a negative side and a positive
' side that meet at an intermediate reference. A row assigned through Ppar is copied into the
' working structure _Val, the text boxes, the working fields and the curve-type combos. Every
' edit, whether from a box, a combo or a chart drag, runs the same chain: calc_WorkPar derives the
' spans and step counts, Calc_poli fits floating coefficients and stores fixed-point versions in
' _Val, SetScaleLimits sizes the axes, and drawcurve replots. Edits confirmed by Enter, focus
' loss, a curve type change or mouse release copy _Val into the base class's _par and raise
' ValChange; moves during a drag only redraw. Preview mode shrinks the chart and turns dragging
' off.
Option Explicit On

Imports System.Math
Imports IxdeDex.Communication.SOLVETROProtocol
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' Derives from CtrlParam_Tp, whose Ppar and _par this control reads and writes.
''' </summary>
Public Class CtrlParam_TpVarGainN
    Inherits CtrlParam_Tp

    ''' <summary>
    ''' Raised with a SendEventArgsParm that wraps _par after _Val has been copied into it; the
    ''' sender is the box, combo or chart target that changed.
    ''' </summary>
    Public Event ValChange As EventHandler
    Public Event ForceRef As EventHandler
    Public Event ParamSend As EventHandler

#Region "Property"
    'Paramear passed from frame
    Public Overrides Property Ppar As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow
        Get
            Return MyBase.Ppar
        End Get
        Set(value As Stc_ParRow)
            MyBase.Ppar = value
            _Val = value.Val_Var_VarGainN
            ' Ppar here reads back the row just handed to the base, so PValVarGain receives the
            ' same block that was copied into _Val.
            PValVarGain = Ppar.Val_Var_VarGainN
            MyBase.Ppar = value
        End Set
    End Property

    'Inside value to work with
    Private _Val As New stc_Frm_Var_VarGainN

#End Region

#Region "Module Variables"
    ''' <summary>
    ''' One flag per box, raised on key release and on focus loss; Txb_ModifyValue applies a box
    ''' only while its flag is up and lowers it afterwards.
    ''' </summary>
    Private modrunGainMax As Boolean
    Private modrunGainNmin As Boolean
    Private modrunGainPmin As Boolean
    Private modrunRefMax As Boolean
    Private modrunRefNmin As Boolean
    Private modrunRefPmin As Boolean
    Private modrunPVpoint As Boolean
    Private modrunNVpoint As Boolean

    Private Const NSTEP_DRAW As Integer = 100

    ''' <summary>
    ''' V-point limits are percentages of one side's span; Txb_ModifyValue rejects entries outside
    ''' them.
    ''' </summary>
    Private Const MAX_VPOINT_VAL As Integer = 100
    Private Const MIN_VPOINT_VAL As Integer = 0
    Private Const STEP_VPOINT_VAL As Integer = 1

    ''' <summary>
    ''' Gain and reference limits stay inside the Short range, the type that fnc_x_short and
    ''' fnc_x_to_y_short return.
    ''' </summary>
    Private Const MAX_GAIN_VAL As Integer = 32766
    Private Const MIN_GAIN_VAL As Integer = -32766
    Private Const STEP_GAIN_VAL As Integer = 100

    Private Const MAX_REF_VAL As Integer = 32766
    Private Const MIN_REF_VAL As Integer = -32766
    Private Const STEP_REF_VAL As Integer = 100

    ''' <summary>
    ''' Gap in pixels used when SetPreview lays out the chart.
    ''' </summary>
    Private Const SPACER As Integer = 10

    ''' <summary>
    ''' Working gains and references. PValVarGain, calc_WorkPar and each applied edit refresh them
    ''' from _Val, and the curve math reads these rather than _Val.
    ''' </summary>
    Private Gain_Max As Single = 10000
    Private Gain_NMin As Single = 4000
    Private Gain_PMin As Single = 3000
    Private Ref_Max As Single = 1
    Private Ref_NMin As Single = -4000
    Private Ref_PMin As Single = 5000
    ''' <summary>
    ''' Derived by calc_WorkPar: the positive side spans Ref_Max..Ref_PMin, the negative side
    ''' Ref_NMin..Ref_Max, and both are centred on Ref_Max.
    ''' </summary>
    Private Error_SpanP As Single = 1
    Private Error_Center As Single = 0
    Private Error_SpanN As Single = 1
    ''' <summary>
    ''' Percent of each side's span, measured outward from the centre, at which the S and SS curves
    ''' reach half of their gain change.
    ''' </summary>
    Private VNpoint As Single = 50
    Private VPpoint As Single = 50
    ''' <summary>
    ''' Plot steps for each side; calc_WorkPar splits about 200 steps between the two sides in
    ''' proportion to their spans.
    ''' </summary>
    Private NstepN As Integer = 1
    Private NstepP As Integer = 1
    ''' <summary>
    ''' Least-squares polynomial fitter used by the S and SS cases of Calc_poli.
    ''' </summary>
    Private MLmath As New clsMLMath.ClsMLMath

    ''' <summary>
    ''' Floating coefficients for each side, evaluated by fnc_x_to_y and converted to fixed point by
    ''' poliCoefNorm.
    ''' </summary>
    Private ccP As stc_poli ' Coefficient Curve P
    Private ccN As stc_poli ' Coefficient Curve N


    ''' <summary>
    ''' Points that each S or SS fit is built from. drawcurve plots them as Series(5), and
    ''' FindObject takes the V-point handle from them. The constant and linear cases empty them.
    ''' </summary>
    Private RefPointP_Y(0) As Double
    Private RefPointP_X(0) As Double
    Private RefPointN_Y(0) As Double
    Private RefPointN_X(0) As Double

    ''' <summary>
    ''' True shows the compact, non-interactive chart; the mouse handlers do nothing while it is
    ''' set.
    ''' </summary>
    Private mPreview As Boolean = True

    ''' <summary>
    ''' Held between MouseDown and MouseUp, so MouseMove drags only while the button is down.
    ''' </summary>
    Private mClicked As Boolean

    ''' <summary>
    ''' Target of the current drag with its direction and limits, filled by FindObject.
    ''' </summary>
    Private objectToMove As moveobject

#End Region

#Region "Structure"
    ''' <summary>
    ''' Coefficients of y = a0 + a1 x + ... + a5 x^5, with x on the error axis.
    ''' </summary>
    Private Structure stc_poli
        Public a0, a1, a2, a3, a4, a5 As Single
    End Structure

#End Region

#Region "Define Enumeration"
    ''' <summary>
    ''' FindObject produces only none, the two V-points and the three gains. The ref members are
    ''' handled by SetVariableToControl and GetVariableToControl, but no code in this class makes
    ''' them the drag target.
    ''' </summary>
    Public Enum variablesToControl
        none = 0
        vppoint = 1
        vnpoint = 2
        gain_max = 3
        gain_nmin = 4
        gain_pmin = 5
        ref_max = 6
        ref_nmin = 7
        ref_pmin = 8
    End Enum

    ''' <summary>
    ''' Chooses which cursor coordinate MouseMove uses: vertical drags move a gain and horizontal
    ''' drags move a V-point.
    ''' </summary>
    Public Enum direction
        vetical = 0
        horizontal = 1
        all = 2
    End Enum
#End Region

    ''' <summary>
    ''' Switches between two layouts. The compact preview puts the chart beside the curve-type combo
    ''' and hides every series except Series(4), which keeps its state. The full editor puts the
    ''' chart below GroupBoxValue with handles, axis labels and user cursors.
    ''' </summary>
    Public Sub SetPreview(ByVal preview As Boolean)
        mPreview = preview
        If mPreview Then
            Dim start = Cbx_NCurveType.Location.X + Cbx_NCurveType.Width + SPACER
            Cht_Gain.Location = New Point(start, 0)
            Cht_Gain.Width = Me.Width - start

            Cht_Gain.Height = Me.Height
            ' Zero-width cursor lines hide the cursors in preview; in the full editor, MouseDown
            ' and MouseUp toggle the width later.
            Cht_Gain.ChartAreas(0).CursorX.LineWidth = 0
            Cht_Gain.ChartAreas(0).CursorY.LineWidth = 0

        Else
            Cht_Gain.Location = New Point(0, GroupBoxValue.Location.Y + GroupBoxValue.Height + SPACER)
            Cht_Gain.Width = Me.Width - SPACER
            Cht_Gain.Height = Me.Height - Cht_Gain.Location.Y
            Cht_Gain.ChartAreas(0).CursorX.LineWidth = 1
            Cht_Gain.ChartAreas(0).CursorY.LineWidth = 1


        End If
        ' Axis labels, the handle series and the user cursors are enabled only in the full editor.
        Dim en = Not mPreview
        Cht_Gain.ChartAreas(0).AxisX.LabelStyle.Enabled = en
        Cht_Gain.ChartAreas(0).AxisY.LabelStyle.Enabled = en
        Cht_Gain.Series(0).Enabled = en
        Cht_Gain.Series(1).Enabled = en
        Cht_Gain.Series(2).Enabled = en
        Cht_Gain.Series(3).Enabled = en
        Cht_Gain.Series(5).Enabled = en
        Cht_Gain.ChartAreas(0).CursorX.IsUserEnabled = en
        Cht_Gain.ChartAreas(0).CursorY.IsUserEnabled = en
        Me.Refresh()
    End Sub


#Region "Private Fnc"
    ''' <summary>
    ''' Derives the error axis from the three references in _Val. Example: with lower -4000,
    ''' intermediate 0 and upper 5000, SpanN is 4000 and SpanP is 5000. NstepN then rounds 88.9 to
    ''' 89 and NstepP rounds 111.1 to 111. It must run before Calc_poli, SetScaleLimits and
    ''' drawcurve, which all read these fields.
    ''' </summary>
    Public Sub calc_WorkPar()

        Ref_Max = _Val.GIntermRef
        Ref_NMin = _Val.GLowerRef
        Ref_PMin = _Val.GUpperRef

        Error_SpanP = Ref_PMin - Ref_Max
        Error_Center = Ref_Max

        Error_SpanN = Ref_Max - Ref_NMin
        ' Assigning the Single quotient to Integer rounds to the nearest whole step.
        NstepN = 200 * (Error_SpanN) / (Error_SpanN + Error_SpanP)
        NstepP = 200 * (Error_SpanP) / (Error_SpanN + Error_SpanP)

    End Sub

    ''' <summary>
    ''' The getter returns _Val itself. The setter fills the gain boxes and working gains directly,
    ''' but sets the working references only through calc_WorkPar reading _Val.
    ''' </summary>
    Private Property PValVarGain As stc_Frm_Var_VarGainN
        Get
            Return _Val
        End Get
        Set(value As stc_Frm_Var_VarGainN)
            ' _Val, the boxes and the working values are filled before the combos change. Changing
            ' SelectedIndex can fire SelectedIndexChanged, which refits from them, writes the curve
            ' type into _Val and raises ValChange. A curve type with no combo item leaves the
            ' selection as it is.
            _Val = value
            Txb_GainMax.Text = value.GIntermGain
            Txb_GainNmin.Text = value.GLowerGain
            Txb_GainPmin.Text = value.GUpperGain
            Gain_Max = value.GIntermGain
            Gain_NMin = value.GLowerGain
            Gain_PMin = value.GUpperGain
            Txb_RefMax.Text = value.GIntermRef
            Txb_RefNmin.Text = value.GLowerRef
            Txb_RefPmin.Text = value.GUpperRef

            calc_WorkPar()
            Txb_Scale.Text = 0
            VNpoint = value.NSide.y(1)
            VPpoint = value.PSide.y(1)
            Txb_NVpoint.Text = value.NSide.y(1)
            Txb_PVpoint.Text = value.PSide.y(1)
            ' ComboBox raises SelectedIndexChanged only when the index actually changes. When both
            ' sides already show the incoming types, no refit happens here: ccN and ccP stay from
            ' the last fit while _Val keeps the incoming fixed-point coefficients.
            If Cbx_NCurveType.Items.Count <= value.NSide.CurvType Then
                'Not possible
            Else
                Cbx_NCurveType.SelectedIndex = value.NSide.CurvType
            End If
            If Cbx_PCurveType.Items.Count <= value.PSide.CurvType Then
                'Not possible
            Else
                Cbx_PCurveType.SelectedIndex = value.PSide.CurvType
            End If

            ' Cleared so that no box counts as edited right after a load.
            modrunGainMax = False
            modrunGainNmin = False
            modrunGainPmin = False
            modrunNVpoint = False
            modrunPVpoint = False

        End Set
    End Property

#Region "Init fnc"

    ''' <summary>
    ''' Runs the recompute chain once on whatever _Val and the working values hold when the control
    ''' is first shown.
    ''' </summary>
    Private Sub CtrlParam_TpVarGainN_Load(sender As Object, e As EventArgs) Handles Me.Load

        calc_WorkPar()
        Calc_poli()
        SetScaleLimits()
        drawcurve()

    End Sub


#End Region

#Region "VpointBox selection"

    ''' <summary>
    ''' Selecting the whole text on a click lets a typed value replace it.
    ''' </summary>
    Private Sub Txb_GainMax_Click(sender As Object, e As EventArgs) _
        Handles Txb_GainMax.Click, Txb_GainMax.MouseClick
        Txb_SelectText(sender, True)
    End Sub

    ''' <summary>
    ''' Leaving a box always applies its text, even if no key was pressed.
    ''' </summary>
    Private Sub Txb_GainMax_Leave(sender As Object, e As EventArgs) _
        Handles Txb_GainMax.Leave
        modrunGainMax = True
        Txb_GainMax_ModifyValue(sender, e)
    End Sub

    ''' <summary>
    ''' Passes the working field and its _Val counterpart ByRef, so Txb_ModifyValue updates both
    ''' together.
    ''' </summary>
    Private Sub Txb_GainMax_ModifyValue(sender As Object, e As EventArgs)

        Txb_ModifyValue(True, sender, modrunGainMax, Gain_Max, _Val.GIntermGain, MAX_GAIN_VAL, MIN_GAIN_VAL)

    End Sub

    ''' <summary>
    ''' Moves the caret to the end after each text change, including those made by
    ''' Txb_KeyChangeValue, so further typing appends.
    ''' </summary>
    Private Sub Txb_GainMax_TextChanged(sender As Object, e As EventArgs) _
        Handles Txb_GainMax.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    ''' <summary>
    ''' Up/Down and the plus/minus keys step the value by 100 within ±32766.
    ''' </summary>
    Private Sub Txb_GainMax_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles Txb_GainMax.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_GAIN_VAL, MIN_GAIN_VAL, STEP_GAIN_VAL)
    End Sub

    Private Sub Txb_GainMax_KeyuP(sender As Object, e As KeyEventArgs) _
        Handles Txb_GainMax.KeyUp
        ' Raised on every key release, so both the Enter check below and a later Leave find the
        ' box marked.
        modrunGainMax = True
        ' Enter: the value is applied at once instead of waiting for focus to leave.
        If e.KeyValue = Keys.Enter Then
            Txb_GainMax_ModifyValue(sender, e)
        End If
    End Sub

    Private Sub Txb_GainNmin_Click(sender As Object, e As EventArgs) _
        Handles Txb_GainNmin.Click, Txb_GainNmin.MouseClick
        Txb_SelectText(sender, True)
    End Sub

    Private Sub Txb_GainNmin_Leave(sender As Object, e As EventArgs) _
        Handles Txb_GainNmin.Leave
        modrunGainNmin = True
        Txb_GainNmin_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_GainNmin_ModifyValue(sender As Object, e As EventArgs)

        ' Same path as the intermediate gain, writing the lower gain into Gain_NMin and
        ' _Val.GLowerGain.
        Txb_ModifyValue(True, sender, modrunGainNmin, Gain_NMin, _Val.GLowerGain, MAX_GAIN_VAL, MIN_GAIN_VAL)
    End Sub

    Private Sub Txb_GainNmin_TextChanged(sender As Object, e As EventArgs) _
        Handles Txb_GainNmin.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_GainNmin_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles Txb_GainNmin.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_GAIN_VAL, MIN_GAIN_VAL,
                           STEP_GAIN_VAL)
    End Sub

    Private Sub Txb_GainNmin_KeyuP(sender As Object, e As KeyEventArgs) _
        Handles Txb_GainNmin.KeyUp
        modrunGainNmin = True
        If e.KeyValue = Keys.Enter Then
            Txb_GainNmin_ModifyValue(sender, e)
        End If
    End Sub

    Private Sub Txb_GainPmin_Click(sender As Object, e As EventArgs) _
        Handles Txb_GainPmin.Click, Txb_GainPmin.MouseClick
        Txb_SelectText(sender, True)
    End Sub

    Private Sub Txb_GainPmin_Leave(sender As Object, e As EventArgs) _
        Handles Txb_GainPmin.Leave
        modrunGainPmin = True
        Txb_GainPmin_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_GainPmin_ModifyValue(sender As Object, e As EventArgs)

        ' Writes the upper gain into Gain_PMin and _Val.GUpperGain.
        Txb_ModifyValue(True, sender, modrunGainPmin, Gain_PMin, _Val.GUpperGain, MAX_GAIN_VAL, MIN_GAIN_VAL)
    End Sub

    Private Sub Txb_GainPmin_TextChanged(sender As Object, e As EventArgs) _
        Handles Txb_GainPmin.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_GainPmin_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles Txb_GainPmin.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_GAIN_VAL, MIN_GAIN_VAL,
                           STEP_GAIN_VAL)
    End Sub

    Private Sub Txb_GainPmin_KeyUp(sender As Object, e As KeyEventArgs) _
        Handles Txb_GainPmin.KeyUp
        modrunGainPmin = True
        If e.KeyValue = Keys.Enter Then
            Txb_GainPmin_ModifyValue(sender, e)
        End If
    End Sub
#End Region

#Region "Ref calc"
    Private Sub Txb_RefMax_Click(sender As Object, e As EventArgs) _
        Handles Txb_RefMax.Click, Txb_RefMax.MouseClick
        Txb_SelectText(sender, True)
    End Sub

    Private Sub Txb_RefMax_Leave(sender As Object, e As EventArgs) _
        Handles Txb_RefMax.Leave
        modrunRefMax = True
        Txb_RefMax_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_RefMax_ModifyValue(sender As Object, e As EventArgs)

        ' A changed reference moves the error axis, so calc_WorkPar inside Txb_ModifyValue
        ' recomputes the spans and step counts before the refit.
        Txb_ModifyValue(True, sender, modrunRefMax, Ref_Max, _Val.GIntermRef, MAX_REF_VAL, MIN_REF_VAL)

    End Sub

    Private Sub Txb_RefMax_TextChanged(sender As Object, e As EventArgs) _
        Handles Txb_RefMax.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_RefMax_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles Txb_RefMax.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_REF_VAL, MIN_REF_VAL, STEP_REF_VAL)
    End Sub

    Private Sub Txb_RefMax_KeyuP(sender As Object, e As KeyEventArgs) _
        Handles Txb_RefMax.KeyUp
        modrunRefMax = True
        If e.KeyValue = Keys.Enter Then
            Txb_RefMax_ModifyValue(sender, e)
        End If
    End Sub

    Private Sub Txb_RefNmin_Click(sender As Object, e As EventArgs) _
        Handles Txb_RefNmin.Click, Txb_RefNmin.MouseClick
        Txb_SelectText(sender, True)
    End Sub

    Private Sub Txb_RefNmin_Leave(sender As Object, e As EventArgs) _
        Handles Txb_RefNmin.Leave
        modrunRefNmin = True
        Txb_RefNmin_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_RefNmin_ModifyValue(sender As Object, e As EventArgs)

        ' Writes the lower reference, which widens or narrows the negative side's span.
        Txb_ModifyValue(True, sender, modrunRefNmin, Ref_NMin, _Val.GLowerRef, MAX_REF_VAL, MIN_REF_VAL)

    End Sub

    Private Sub Txb_RefNmin_TextChanged(sender As Object, e As EventArgs) _
        Handles Txb_RefNmin.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_RefNmin_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles Txb_RefNmin.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_REF_VAL, MIN_REF_VAL, STEP_REF_VAL)
    End Sub

    Private Sub Txb_RefNmin_KeyuP(sender As Object, e As KeyEventArgs) _
        Handles Txb_RefNmin.KeyUp
        modrunRefNmin = True
        If e.KeyValue = Keys.Enter Then
            Txb_RefNmin_ModifyValue(sender, e)
        End If
    End Sub

    Private Sub Txb_RefPmin_Click(sender As Object, e As EventArgs) _
        Handles Txb_RefPmin.Click, Txb_RefPmin.MouseClick
        Txb_SelectText(sender, True)
    End Sub

    Private Sub Txb_RefPmin_Leave(sender As Object, e As EventArgs) _
        Handles Txb_RefPmin.Leave
        modrunRefPmin = True
        Txb_RefPmin_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_RefPmin_ModifyValue(sender As Object, e As EventArgs)

        ' Writes the upper reference, which widens or narrows the positive side's span.
        Txb_ModifyValue(True, sender, modrunRefPmin, Ref_PMin, _Val.GUpperRef, MAX_REF_VAL, MIN_REF_VAL)

    End Sub

    Private Sub Txb_RefPmin_TextChanged(sender As Object, e As EventArgs) _
        Handles Txb_RefPmin.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_RefPmin_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles Txb_RefPmin.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_REF_VAL, MIN_REF_VAL, STEP_REF_VAL)
    End Sub

    Private Sub Txb_RefPmin_KeyUp(sender As Object, e As KeyEventArgs) _
        Handles Txb_RefPmin.KeyUp
        modrunRefPmin = True
        If e.KeyValue = Keys.Enter Then
            Txb_RefPmin_ModifyValue(sender, e)
        End If
    End Sub

#End Region

#Region "Vpoint"
    Private Sub Txb_PVpoint_Click(sender As Object, e As EventArgs) _
        Handles Txb_PVpoint.Click, Txb_PVpoint.MouseClick
        Txb_SelectText(sender, True)
    End Sub

    Private Sub Txb_PVpoint_Leave(sender As Object, e As EventArgs) _
        Handles Txb_PVpoint.Leave
        modrunPVpoint = True
        Txb_PVpoint_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_PVpoint_ModifyValue(sender As Object, e As EventArgs)

        ' Writes y(1) of the positive side's stored point list, the same entry that PValVarGain
        ' reads back as the V-point.
        Txb_ModifyValue(True, sender, modrunPVpoint, VPpoint, _Val.PSide.y(1),
                                     MAX_VPOINT_VAL, MIN_VPOINT_VAL)

    End Sub

    Private Sub Txb_PVpoint_TextChanged(sender As Object, e As EventArgs) _
        Handles Txb_PVpoint.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_PVpoint_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles Txb_PVpoint.KeyDown
        ' V-points step by 1 between 0 and 100.
        Txb_KeyChangeValue(sender, e, MAX_VPOINT_VAL, MIN_VPOINT_VAL, STEP_VPOINT_VAL)
    End Sub

    Private Sub Txb_PVpoint_KeyUp(sender As Object, e As KeyEventArgs) _
        Handles Txb_PVpoint.KeyUp
        modrunPVpoint = True
        If e.KeyValue = Keys.Enter Then
            Txb_PVpoint_ModifyValue(sender, e)
        End If
    End Sub

    Private Sub Txb_NVpoint_Click(sender As Object, e As EventArgs) _
        Handles Txb_NVpoint.Click, Txb_NVpoint.MouseClick
        Txb_SelectText(sender, True)
    End Sub

    Private Sub Txb_NVpoint_Leave(sender As Object, e As EventArgs) _
        Handles Txb_NVpoint.Leave
        modrunNVpoint = True
        Txb_NVpoint_ModifyValue(sender, e)
    End Sub

    Private Sub Txb_NVpoint_ModifyValue(sender As Object, e As EventArgs)

        ' Writes y(1) of the negative side's point list as its V-point percentage.
        Txb_ModifyValue(True, sender, modrunNVpoint, VNpoint, _Val.NSide.y(1), _
                                     MAX_VPOINT_VAL, MIN_VPOINT_VAL)

    End Sub

    Private Sub Txb_NVpoint_TextChanged(sender As Object, e As EventArgs) _
        Handles Txb_NVpoint.TextChanged
        Txb_SelectText(sender, False)
    End Sub

    Private Sub Txb_NVpoint_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles Txb_NVpoint.KeyDown
        Txb_KeyChangeValue(sender, e, MAX_VPOINT_VAL, MIN_VPOINT_VAL, STEP_VPOINT_VAL)
    End Sub

    Private Sub Txb_NVpoint_KeyUp(sender As Object, e As KeyEventArgs) _
        Handles Txb_NVpoint.KeyUp
        modrunNVpoint = True
        If e.KeyValue = Keys.Enter Then
            Txb_NVpoint_ModifyValue(sender, e)
        End If
    End Sub
#End Region

#End Region


    ''' <summary>
    ''' Sizes the axes from the working values. X runs 20% of the step count past each end of the
    ''' error axis. Y pads the lowest and highest gain and rounds them to thousands. Any exception
    ''' leaves the remaining limits as they were.
    ''' </summary>
    Private Sub SetScaleLimits()
        Try


            Dim MaxY_LimitSup As Single = Max(Max(Gain_PMin, Gain_NMin), Gain_Max)
            Dim MinY_LimitInf As Single = Min(Min(Gain_PMin, Gain_NMin), Gain_Max)

            ' The argument is converted to Integer for fnc_x: with NstepN 89 it is -107, about
            ' -4809 on the axis for a 4000 span.
            Cht_Gain.ChartAreas(0).AxisX.Minimum = fnc_x(-(NstepN) * 1.2)
            Cht_Gain.ChartAreas(0).AxisX.Maximum = fnc_x(+(NstepP) * 1.2)
            ' Twenty grid intervals over the full span, which is 450 for spans of 4000 and 5000.
            Cht_Gain.ChartAreas(0).AxisX.Interval = (Error_SpanP + Error_SpanN) / 20

            Cht_Gain.ChartAreas(0).AxisY.Minimum = MaxY_LimitSup - MinY_LimitInf
            ' Lowest gain 3000: 3000*0.9 = 2700, Int(2.7) = 2, and minus 1 gives 1000. A negative
            ' gain such as -2500 is scaled by 1.1 to -2750; Int gives -3, and minus 1 gives -4000.
            Cht_Gain.ChartAreas(0).AxisY.Minimum =
                (Int((MinY_LimitInf * IIf(MinY_LimitInf < 0, 1.1, 0.9)) / 1000) - 1) * 1000

            ' Highest gain 10000: 10000*1.1 = 11000, Int(11) = 11, and plus 1 gives 12000, so the
            ' top plateau stays below the edge.
            Cht_Gain.ChartAreas(0).AxisY.Maximum =
                (Int((MaxY_LimitSup * IIf(MaxY_LimitSup > 0, 1.1, 0.9)) / 1000) + 1) * 1000

            ' The secondary Y axis mirrors the primary, so series on either axis line up.
            Cht_Gain.ChartAreas(0).AxisY2.Minimum = Cht_Gain.ChartAreas(0).AxisY.Minimum
            Cht_Gain.ChartAreas(0).AxisY2.Maximum = Cht_Gain.ChartAreas(0).AxisY.Maximum

            ' Ten intervals over the Y range, which is 1100 for 1000..12000.
            Cht_Gain.ChartAreas(0).AxisY.Interval =
                (Cht_Gain.ChartAreas(0).AxisY.Maximum - Cht_Gain.ChartAreas(0).AxisY.Minimum) / 10

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds every series from the current coefficients and working values, so Calc_poli must
    ''' have run first. Series(0) is the floating curve and Series(4) the fixed-point one, each
    ''' drawn only while its checkbox is ticked. Series(1) to Series(3) draw the three gain plateaus
    ''' and Series(5) the fitted points.
    ''' </summary>
    Private Sub drawcurve()
        'Disegno curve di riferimento
        'SERIES 1
        Cht_Gain.Series(0).Points.Clear()
        Cht_Gain.Series(0).BorderWidth = 1

        Cht_Gain.Series(4).Points.Clear()
        Cht_Gain.Series(4).BorderWidth = 1

        ' Steps through every index from -NstepN to NstepP, which fnc_x maps onto
        ' Ref_NMin..Ref_PMin.
        For index As Integer = 0 - NstepN To NstepP
            If Ckb_Gph_Ref.Checked Then _
                Cht_Gain.Series(0).Points.AddXY(fnc_x(index), fnc_x_to_y(index))

            If Ckb_Gph_Calc.Checked Then _
                Cht_Gain.Series(4).Points.AddXY(fnc_x_short(index), fnc_x_to_y_short(index))

        Next

        'SERIES 2
        Cht_Gain.Series(1).Points.Clear()
        Cht_Gain.Series(1).BorderWidth = 4
        ' The Integer loop bounds round the 20% fractions: with NstepN 89 and NstepP 111 the
        ' plateau runs from index -18 to 22.
        For index As Integer = (0 - NstepN) * 0.2 To NstepP * 0.2
            Cht_Gain.Series(1).Points.AddXY(fnc_x(index), Gain_Max)
        Next

        'SERIES 3
        Cht_Gain.Series(2).Points.Clear()
        Cht_Gain.Series(2).BorderWidth = 4
        ' Outer 40% of the negative side: from index -89 up to -53 (rounded from -53.4) when
        ' NstepN is 89.
        For index As Integer = 0 - NstepN To (0 - NstepN) * 0.6
            Cht_Gain.Series(2).Points.AddXY(fnc_x(index), Gain_NMin)
        Next

        'SERIES 4
        Cht_Gain.Series(3).Points.Clear()
        Cht_Gain.Series(3).BorderWidth = 4
        ' Outer 40% of the positive side: from index 67 (rounded from 66.6) to 111 when NstepP is
        ' 111.
        For index As Integer = NstepP * 0.6 To NstepP
            Cht_Gain.Series(3).Points.AddXY(fnc_x(index), Gain_PMin)
        Next


        'SERIES 6
        Cht_Gain.Series(5).Points.Clear()
        Cht_Gain.Series(5).BorderWidth = 4
        Dim i As Integer
        Dim Ub_X As Integer
        ' Negative points are added before positive ones, and FindObject relies on this order to
        ' tell the two V-points apart. Empty arrays add nothing.
        Ub_X = RefPointN_X.Length - 1

        For i = 0 To Ub_X
            Cht_Gain.Series(5).Points.AddXY(RefPointN_X(i), RefPointN_Y(i))
        Next

        Ub_X = RefPointP_X.Length - 1

        For i = 0 To Ub_X
            Cht_Gain.Series(5).Points.AddXY(RefPointP_X(i), RefPointP_Y(i))
        Next

    End Sub


    ''' <summary>
    ''' Maps a step index to an error value. Negative indices scale by SpanN/NstepN, the others by
    ''' SpanP/NstepP, and then the centre is added, so -NstepN lands on Ref_NMin and NstepP on
    ''' Ref_PMin. Example: with spans 4000/5000, steps 89/111 and centre 0, index -89 gives -4000
    ''' and index 111 gives 5000.
    ''' </summary>
    Private Function fnc_x(ByVal X_idx As Integer) As Single
        Try
            If (X_idx < 0) Then
                fnc_x = X_idx * (Error_SpanN / NstepN)
            Else
                fnc_x = X_idx * (Error_SpanP / NstepP)
            End If
            fnc_x = fnc_x + Error_Center
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Rounds the error value to a Short, the integer x against which the fixed-point curve is
    ''' plotted.
    ''' </summary>
    Private Function fnc_x_short(ByVal X_idx As Integer) As Short
        fnc_x_short = fnc_x(X_idx)
    End Function

    ''' <summary>
    ''' Evaluates the floating polynomial of the side chosen by the sign of the index; index 0
    ''' belongs to the positive side. X_idx is untyped, so the comparison and the fnc_x call convert
    ''' it.
    ''' </summary>
    Private Function fnc_x_to_y(ByVal X_idx) As Single
        Dim Xv As Single
        If X_idx < 0 Then
            Xv = fnc_x(X_idx)
            fnc_x_to_y = ccN.a0 * (Xv ^ 0) +
                         ccN.a1 * (Xv ^ 1) +
                         ccN.a2 * (Xv ^ 2) +
                         ccN.a3 * (Xv ^ 3) +
                         ccN.a4 * (Xv ^ 4) +
                         ccN.a5 * (Xv ^ 5)
        Else
            Xv = fnc_x(X_idx)
            fnc_x_to_y = ccP.a0 * (Xv ^ 0) +
                         ccP.a1 * (Xv ^ 1) +
                         ccP.a2 * (Xv ^ 2) +
                         ccP.a3 * (Xv ^ 3) +
                         ccP.a4 * (Xv ^ 4) +
                         ccP.a5 * (Xv ^ 5)
        End If
    End Function

    ''' <summary>
    ''' Evaluates the curve in integer arithmetic from the coefficient/shift pairs stored in _Val.
    ''' Each power of x is the previous power times x, shifted right by 15. Each term is the
    ''' coefficient times the power, shifted right by 14 plus the stored shift. A result outside
    ''' Short, or any other exception, shows Lbl_Overflow and returns 0.
    ''' </summary>
    Private Function fnc_x_to_y_short(ByVal X_idx) As Short
        Try
            Dim Xv, Xv0, Xv1, Xv2, Xv3, Xv4, Xv5 As Long
            Dim y As Long
            Xv = fnc_x(X_idx)

            Xv0 = 1
            Xv1 = Xv
            ' Each power after the first is divided by 2^15 again: x = 16384 gives Xv2 = 8192 and
            ' Xv3 = 4096.
            Xv2 = (Xv * Xv) >> 15
            Xv3 = (Xv2 * Xv) >> 15
            Xv4 = (Xv3 * Xv) >> 15
            Xv5 = (Xv4 * Xv) >> 15

            If X_idx < 0 Then
                y = _Val.NSide.Scoef.a0.Coef
                ' Example: Coef 192 with Shf -7 shifts by 7, so at Xv 1000 the term is 192*1000 >>
                ' 7 = 1500.
                y = y + ((_Val.NSide.Scoef.a1.Coef * Xv1) >> (14 + _Val.NSide.Scoef.a1.Shf))
                y = y + ((_Val.NSide.Scoef.a2.Coef * Xv2) >> (14 + _Val.NSide.Scoef.a2.Shf))
                y = y + ((_Val.NSide.Scoef.a3.Coef * Xv3) >> (14 + _Val.NSide.Scoef.a3.Shf))
                y = y + ((_Val.NSide.Scoef.a4.Coef * Xv4) >> (14 + _Val.NSide.Scoef.a4.Shf))
                y = y + ((_Val.NSide.Scoef.a5.Coef * Xv5) >> (14 + _Val.NSide.Scoef.a5.Shf))
            Else
                y = _Val.PSide.Scoef.a0.Coef
                y = y + ((_Val.PSide.Scoef.a1.Coef * Xv1) >> (14 + _Val.PSide.Scoef.a1.Shf))
                y = y + ((_Val.PSide.Scoef.a2.Coef * Xv2) >> (14 + _Val.PSide.Scoef.a2.Shf))
                y = y + ((_Val.PSide.Scoef.a3.Coef * Xv3) >> (14 + _Val.PSide.Scoef.a3.Shf))
                y = y + ((_Val.PSide.Scoef.a4.Coef * Xv4) >> (14 + _Val.PSide.Scoef.a4.Shf))
                y = y + ((_Val.PSide.Scoef.a5.Coef * Xv5) >> (14 + _Val.PSide.Scoef.a5.Shf))
            End If
            ' Converting Long to Short raises an exception outside the Short range; the Catch
            ' below handles it.
            fnc_x_to_y_short = y
        Catch ex As Exception
            Lbl_Overflow.Visible = True
            fnc_x_to_y_short = 0
        End Try
    End Function

    ''' <summary>
    ''' Fits each side's floating coefficients according to its combo selection, records the fit
    ''' points, and then stores fixed-point versions of both sides in _Val. The overflow label is
    ''' hidden first, so it reflects only this pass and the drawing that follows.
    ''' </summary>
    Private Sub Calc_poli()

        Lbl_Overflow.Visible = False
        ''calc register value from x points
        With Me
            ' Cases follow the combo item order: 0 Costant, 1 Linear, 2 ExpP, 3 ExpN, 4 S,
            ' 5 SS.
            Select Case Me.Cbx_NCurveType.SelectedIndex

                ' Flat curve at the lower gain, with no fit points.
                Case en_Frm_var_NoGainType.CONSTANT
                    ccN.a0 = Gain_NMin
                    ccN.a1 = 0
                    ccN.a2 = 0
                    ccN.a3 = 0
                    ccN.a4 = 0
                    ccN.a5 = 0


                    ' ReDim to -1 leaves zero-length arrays, so drawcurve adds no points and
                    ' FindObject finds no V-point on this side.
                    ReDim RefPointN_X(-1)
                    ReDim RefPointN_Y(-1)

                Case en_Frm_var_NoGainType.LINEAR
                    ' Line through (Ref_NMin, Gain_NMin) and (Ref_Max, Gain_Max). Example: lower
                    ' -4000/4000 and intermediate 0/10000 give a1 = 1.5 and a0 = 10000.
                    ccN.a0 = Gain_NMin - (Ref_NMin * ((Gain_Max - Gain_NMin) / Error_SpanN))
                    ccN.a1 = (Gain_Max - Gain_NMin) / Error_SpanN
                    ccN.a2 = 0
                    ccN.a3 = 0
                    ccN.a4 = 0
                    ccN.a5 = 0


                    ReDim RefPointN_X(-1)
                    ReDim RefPointN_Y(-1)

                Case en_Frm_var_NoGainType.EXPP

                Case en_Frm_var_NoGainType.EXPN

                Case en_Frm_var_NoGainType.S

                    ' Seven points describe an S-shaped rise from Gain_NMin at Ref_NMin to
                    ' Gain_Max at the centre, fitted by a second-order least-squares polynomial;
                    ' Vnp moves the midpoint and its shoulders.
                    Dim PolyOrder As Integer = 2
                    ' Dim with upper bound PolyOrder gives PolyOrder + 1 elements, one for each
                    ' coefficient a0..a2.
                    Dim CoefPoli(PolyOrder) As Double
                    Dim Vnp As Single = VNpoint / 100
                    ReDim RefPointN_Y(6)
                    ReDim RefPointN_X(6)

                    RefPointN_Y(0) = Gain_NMin + (Gain_Max - Gain_NMin) * (-0.02)
                    ' Points 0 and 6 lie 20% of the span past each end, with gains 2% below the
                    ' lower and 2% above the upper value.
                    RefPointN_X(0) = Error_Center + (Error_SpanN * (-1.2))

                    RefPointN_Y(1) = Gain_NMin + (Gain_Max - Gain_NMin) * (0)
                    RefPointN_X(1) = Error_Center + (Error_SpanN * (-1))

                    RefPointN_Y(2) = Gain_NMin + (Gain_Max - Gain_NMin) * (0.07)
                    ' With Vnp 0.5, points 1 to 5 sit at -1, -0.8, -0.5, -0.2 and 0 times SpanN.
                    ' Point 3, at -Vnp, carries half the gain change and is the V-point handle.
                    RefPointN_X(2) = Error_Center + (Error_SpanN * (((Vnp - 1) * 0.6) - Vnp))

                    RefPointN_Y(3) = Gain_NMin + (Gain_Max - Gain_NMin) * (0.5)
                    RefPointN_X(3) = Error_Center + (Error_SpanN * (-Vnp))

                    RefPointN_Y(4) = Gain_NMin + (Gain_Max - Gain_NMin) * (0.93)
                    RefPointN_X(4) = Error_Center + (Error_SpanN * ((-Vnp) * 0.4))

                    RefPointN_Y(5) = Gain_NMin + (Gain_Max - Gain_NMin) * (1)
                    RefPointN_X(5) = Error_Center + (Error_SpanN * (0))

                    RefPointN_Y(6) = Gain_NMin + (Gain_Max - Gain_NMin) * (1.02)
                    RefPointN_X(6) = Error_Center + (Error_SpanN * (0.2))

                    ' Arguments go y first, then x; the coefficients come back in CoefPoli, lowest
                    ' power first as copied below.
                    MLmath.Poli_LLS_coef(RefPointN_Y, RefPointN_X, CoefPoli)

                    ' Coefficients past the array's length become 0; with three elements, a3 to a5
                    ' are cleared.
                    If CoefPoli.Length > 0 Then
                        ccN.a0 = CoefPoli(0)
                    Else
                        ccN.a0 = 0
                    End If

                    If CoefPoli.Length > 1 Then
                        ccN.a1 = CoefPoli(1)
                    Else
                        ccN.a1 = 0
                    End If


                    If CoefPoli.Length > 2 Then
                        ccN.a2 = CoefPoli(2)
                    Else
                        ccN.a2 = 0
                    End If


                    If CoefPoli.Length > 3 Then
                        ccN.a3 = CoefPoli(3)
                    Else
                        ccN.a3 = 0
                    End If


                    If CoefPoli.Length > 4 Then
                        ccN.a4 = CoefPoli(4)
                    Else
                        ccN.a4 = 0
                    End If


                    If CoefPoli.Length > 5 Then
                        ccN.a5 = CoefPoli(5)
                    Else
                        ccN.a5 = 0
                    End If


                ' Same seven-point layout, but with a fourth-order fit and gains of 5%/95% and ±1%
                ' instead of 7%/93% and ±2%.
                Case en_Frm_var_NoGainType.SS

                    Dim PolyOrder As Integer = 4
                    Dim CoefPoli(PolyOrder) As Double
                    Dim Vnp As Single = VNpoint / 100
                    ReDim RefPointN_Y(6)
                    ReDim RefPointN_X(6)

                    RefPointN_Y(0) = Gain_NMin + (Gain_Max - Gain_NMin) * (-0.01)
                    RefPointN_X(0) = Error_Center + (Error_SpanN * (-1.2))

                    RefPointN_Y(1) = Gain_NMin + (Gain_Max - Gain_NMin) * (0)
                    RefPointN_X(1) = Error_Center + (Error_SpanN * (-1))

                    RefPointN_Y(2) = Gain_NMin + (Gain_Max - Gain_NMin) * (0.05)
                    RefPointN_X(2) = Error_Center + (Error_SpanN * (((Vnp - 1) * 0.6) - Vnp))

                    RefPointN_Y(3) = Gain_NMin + (Gain_Max - Gain_NMin) * (0.5)
                    RefPointN_X(3) = Error_Center + (Error_SpanN * (-Vnp))

                    RefPointN_Y(4) = Gain_NMin + (Gain_Max - Gain_NMin) * (0.95)
                    RefPointN_X(4) = Error_Center + (Error_SpanN * ((-Vnp) * 0.4))

                    RefPointN_Y(5) = Gain_NMin + (Gain_Max - Gain_NMin) * (1)
                    RefPointN_X(5) = Error_Center + (Error_SpanN * (0))


                    RefPointN_Y(6) = Gain_NMin + (Gain_Max - Gain_NMin) * (1.01)
                    RefPointN_X(6) = Error_Center + (Error_SpanN * (0.2))

                    MLmath.Poli_LLS_coef(RefPointN_Y, RefPointN_X, CoefPoli)

                    ccN.a0 = CoefPoli(0)
                    ccN.a1 = CoefPoli(1)
                    ccN.a2 = CoefPoli(2)
                    ccN.a3 = CoefPoli(3)
                    ccN.a4 = CoefPoli(4)
                    ccN.a5 = 0


                    If CoefPoli.Length > 0 Then
                        ccN.a0 = CoefPoli(0)
                    Else
                        ccN.a0 = 0
                    End If


                    If CoefPoli.Length > 1 Then
                        ccN.a1 = CoefPoli(1)
                    Else
                        ccN.a1 = 0
                    End If

                    If CoefPoli.Length > 2 Then
                        ccN.a2 = CoefPoli(2)
                    Else
                        ccN.a2 = 0
                    End If


                    If CoefPoli.Length > 3 Then
                        ccN.a3 = CoefPoli(3)
                    Else
                        ccN.a3 = 0
                    End If

                    If CoefPoli.Length > 4 Then
                        ccN.a4 = CoefPoli(4)
                    Else
                        ccN.a4 = 0
                    End If

                    If CoefPoli.Length > 5 Then
                        ccN.a5 = CoefPoli(5)
                    Else
                        ccN.a5 = 0
                    End If


            End Select

            '' CURVA POSITIVA

            Select Case Me.Cbx_PCurveType.SelectedIndex
                ' The positive side mirrors the negative one; its constant is the upper gain.
                Case en_Frm_var_NoGainType.CONSTANT
                    ccP.a0 = Gain_PMin
                    ccP.a1 = 0
                    ccP.a2 = 0
                    ccP.a3 = 0
                    ccP.a4 = 0
                    ccP.a5 = 0


                    ReDim RefPointP_X(-1)
                    ReDim RefPointP_Y(-1)

                Case en_Frm_var_NoGainType.LINEAR
                    ' Line through (Ref_Max, Gain_Max) and (Ref_PMin, Gain_PMin). Example:
                    ' intermediate 0/10000 and upper 5000/3000 give a1 = -1.4 and a0 = 10000.
                    ccP.a0 = Gain_Max - (Ref_Max * ((Gain_PMin - Gain_Max) / Error_SpanP))
                    ccP.a1 = (Gain_PMin - Gain_Max) / Error_SpanP
                    ccP.a2 = 0
                    ccP.a3 = 0
                    ccP.a4 = 0
                    ccP.a5 = 0


                    ReDim RefPointP_X(-1)
                    ReDim RefPointP_Y(-1)

                Case en_Frm_var_NoGainType.EXPP

                Case en_Frm_var_NoGainType.EXPN

                ' The x fractions now run outward to the right. Point 1 at +SpanP carries
                ' Gain_PMin and point 5 at the centre carries Gain_Max. With Vpp 0.5, point 2 sits
                ' at 0.8 and point 4 at 0.2 of SpanP.
                Case en_Frm_var_NoGainType.S
                    Dim PolyOrder As Integer = 2
                    Dim CoefPoli(PolyOrder) As Double
                    Dim Vpp As Single = VPpoint / 100
                    ReDim RefPointP_Y(6)
                    ReDim RefPointP_X(6)

                    RefPointP_Y(0) = Gain_PMin + (Gain_Max - Gain_PMin) * (-0.02)
                    RefPointP_X(0) = Error_Center + (Error_SpanP * (1.2))

                    RefPointP_Y(1) = Gain_PMin + (Gain_Max - Gain_PMin) * (0)
                    RefPointP_X(1) = Error_Center + (Error_SpanP * (1))


                    RefPointP_Y(2) = Gain_PMin + (Gain_Max - Gain_PMin) * (0.07)
                    RefPointP_X(2) = Error_Center + (Error_SpanP * (((1 - Vpp) * 0.6) + Vpp))

                    RefPointP_Y(3) = Gain_PMin + (Gain_Max - Gain_PMin) * (0.5)
                    RefPointP_X(3) = Error_Center + (Error_SpanP * (Vpp))

                    RefPointP_Y(4) = Gain_PMin + (Gain_Max - Gain_PMin) * (0.93)
                    RefPointP_X(4) = Error_Center + (Error_SpanP * (Vpp * 0.4))

                    RefPointP_Y(5) = Gain_PMin + (Gain_Max - Gain_PMin) * (1)
                    RefPointP_X(5) = Error_Center + (Error_SpanP * (0))


                    RefPointP_Y(6) = Gain_PMin + (Gain_Max - Gain_PMin) * (1.02)
                    RefPointP_X(6) = Error_Center + (Error_SpanP * (-0.2))

                    MLmath.Poli_LLS_coef(RefPointP_Y, RefPointP_X, CoefPoli)

                    If CoefPoli.Length > 0 Then
                        ccP.a0 = CoefPoli(0)
                    Else
                        ccP.a0 = 0
                    End If


                    If CoefPoli.Length > 1 Then
                        ccP.a1 = CoefPoli(1)
                    Else
                        ccP.a1 = 0
                    End If

                    If CoefPoli.Length > 2 Then
                        ccP.a2 = CoefPoli(2)
                    Else
                        ccP.a2 = 0
                    End If

                    If CoefPoli.Length > 3 Then
                        ccP.a3 = CoefPoli(3)
                    Else
                        ccP.a3 = 0
                    End If

                    If CoefPoli.Length > 4 Then
                        ccP.a4 = CoefPoli(4)
                    Else
                        ccP.a4 = 0
                    End If


                    If CoefPoli.Length > 5 Then
                        ccP.a5 = CoefPoli(5)
                    Else
                        ccP.a5 = 0
                    End If


                ' Fourth-order version of the positive S fit, with the same point layout.
                Case en_Frm_var_NoGainType.SS

                    Dim PolyOrder As Integer = 4
                    Dim CoefPoli(PolyOrder) As Double
                    Dim Vpp As Single = VPpoint / 100

                    ReDim RefPointP_Y(6)
                    ReDim RefPointP_X(6)

                    RefPointP_Y(0) = Gain_PMin + (Gain_Max - Gain_PMin) * (-0.01)
                    RefPointP_X(0) = Error_Center + (Error_SpanP * (1.2))

                    RefPointP_Y(1) = Gain_PMin + (Gain_Max - Gain_PMin) * (0)
                    RefPointP_X(1) = Error_Center + (Error_SpanP * (1))


                    RefPointP_Y(2) = Gain_PMin + (Gain_Max - Gain_PMin) * (0.05)
                    RefPointP_X(2) = Error_Center + (Error_SpanP * (((1 - Vpp) * 0.6) + Vpp))

                    RefPointP_Y(3) = Gain_PMin + (Gain_Max - Gain_PMin) * (0.5)
                    RefPointP_X(3) = Error_Center + (Error_SpanP * (Vpp))

                    RefPointP_Y(4) = Gain_PMin + (Gain_Max - Gain_PMin) * (0.95)
                    RefPointP_X(4) = Error_Center + (Error_SpanP * (Vpp * 0.4))

                    RefPointP_Y(5) = Gain_PMin + (Gain_Max - Gain_PMin) * (1)
                    RefPointP_X(5) = Error_Center + (Error_SpanP * (0))

                    RefPointP_Y(6) = Gain_PMin + (Gain_Max - Gain_PMin) * (1.01)
                    RefPointP_X(6) = Error_Center + (Error_SpanP * (-0.2))


                    MLmath.Poli_LLS_coef(RefPointP_Y, RefPointP_X, CoefPoli)

                    ccP.a0 = CoefPoli(0)
                    ccP.a1 = CoefPoli(1)
                    ccP.a2 = CoefPoli(2)
                    ccP.a3 = CoefPoli(3)
                    ccP.a4 = CoefPoli(4)
                    ccP.a5 = 0

                    If CoefPoli.Length > 0 Then
                        ccP.a0 = CoefPoli(0)
                    Else
                        ccP.a0 = 0
                    End If


                    If CoefPoli.Length > 1 Then
                        ccP.a1 = CoefPoli(1)
                    Else
                        ccP.a1 = 0
                    End If

                    If CoefPoli.Length > 2 Then
                        ccP.a2 = CoefPoli(2)
                    Else
                        ccP.a2 = 0
                    End If

                    If CoefPoli.Length > 3 Then
                        ccP.a3 = CoefPoli(3)
                    Else
                        ccP.a3 = 0
                    End If

                    If CoefPoli.Length > 4 Then
                        ccP.a4 = CoefPoli(4)
                    Else
                        ccP.a4 = 0
                    End If


                    If CoefPoli.Length > 5 Then
                        ccP.a5 = CoefPoli(5)
                    Else
                        ccP.a5 = 0
                    End If


            End Select

            'Calcolo coefficienti normalizzati

            poliCoefNorm(ccP, _Val.PSide.Scoef, Error_SpanP)
            ' Both sides are stored into _Val here, so any edit that refits also changes what
            ' ValChange carries.
            poliCoefNorm(ccN, _Val.NSide.Scoef, Error_SpanN)
        End With
    End Sub

    ''' <summary>
    ''' Converts each coefficient into a Short mantissa and a shift. a0 keeps shift 0, a1 and a5 are
    ''' multiplied by 2^7, and a2 to a4 by 2^6. Every call passes a span of 1.
    ''' </summary>
    Private Function poliCoefNorm(SinglePoli As stc_poli, ByRef NormPoli As stc_Frm_Var_poli, Span As Single) As Single

        poliCoefNormS(SinglePoli.a0, NormPoli.Array(0).Coef, NormPoli.Array(0).Shf, 0, 1)
        poliCoefNormS(SinglePoli.a1, NormPoli.Array(1).Coef, NormPoli.Array(1).Shf, -7, 1)
        poliCoefNormS(SinglePoli.a2, NormPoli.Array(2).Coef, NormPoli.Array(2).Shf, -6, 1)
        poliCoefNormS(SinglePoli.a3, NormPoli.Array(3).Coef, NormPoli.Array(3).Shf, -6, 1)
        poliCoefNormS(SinglePoli.a4, NormPoli.Array(4).Coef, NormPoli.Array(4).Shf, -6, 1)
        poliCoefNormS(SinglePoli.a5, NormPoli.a5.Coef, NormPoli.a5.Shf, -7, 1)
    End Function

    ''' <summary>
    ''' Stores round(fval * Span * 2^-nsh) as Cf and nsh as sh; for example, fval 1.5 with nsh -7
    ''' gives Cf 192 and sh -7. If the product does not fit a Short, the conversion throws, Cf and
    ''' sh keep their previous values and Lbl_Overflow is shown.
    ''' </summary>
    Private Sub poliCoefNormS(ByVal fval As Single, ByRef Cf As Short, ByRef sh As Short, ByVal nsh As Integer, ByVal Span As Single)
        Try
            If nsh > 0 Then
                Cf = (fval * Span) * 2 ^ (-nsh)
            Else
                Cf = (fval * Span) * 2 ^ (-nsh)
            End If

            sh = nsh
        Catch ex As Exception
            Lbl_Overflow.Visible = True
        End Try
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

#Region "Curve Form"

    ''' <summary>
    ''' Stores the chosen type in _Val and runs the recompute chain in dependency order. It then
    ''' copies _Val into _par and raises ValChange. It also fires when PValVarGain changes the
    ''' selection.
    ''' </summary>
    Private Sub Cbx_NCurveType_SelectedIndexChanged(sender As Object,
                                                    e As EventArgs) _
        Handles Cbx_NCurveType.SelectedIndexChanged

        _Val.NSide.CurvType = Cbx_NCurveType.SelectedIndex
        calc_WorkPar()
        Calc_poli()
        SetScaleLimits()
        drawcurve()
        'Invio Parametro
        _par.Val_Var_VarGainN = _Val
        ' _par is the base class's row; the event hands it over with the new block.
        Dim arg As New SendEventArgsParm(_par)
        RaiseEvent ValChange(sender, arg)
    End Sub

    ''' <summary>
    ''' Positive-side counterpart of the handler above, writing PSide.CurvType.
    ''' </summary>
    Private Sub Cbx_PCurveType_SelectedIndexChanged(sender As Object,
                                                    e As EventArgs) _
        Handles Cbx_PCurveType.SelectedIndexChanged
        _Val.PSide.CurvType = Cbx_PCurveType.SelectedIndex
        calc_WorkPar()
        Calc_poli()
        SetScaleLimits()
        drawcurve()
        'Invio Parametro
        _par.Val_Var_VarGainN = _Val
        Dim arg As New SendEventArgsParm(_par)
        RaiseEvent ValChange(sender, arg)
    End Sub

    ''' <summary>
    ''' Toggling a plotted curve needs no refit; only the scale and the series are rebuilt.
    ''' </summary>
    Private Sub Ckb_Gph_Ref_CheckedChanged(sender As Object,
                                           e As EventArgs) _
        Handles Ckb_Gph_Ref.CheckedChanged
        SetScaleLimits()
        drawcurve()
    End Sub

    Private Sub Ckb_Gph_Calc_CheckedChanged(sender As Object,
                                            e As EventArgs) _
        Handles Ckb_Gph_Calc.CheckedChanged

        SetScaleLimits()
        drawcurve()
    End Sub

#End Region

#Region "Textbox generic"
    ''' <summary>
    ''' Steps the value on numpad +/-, Up/Down, or the main keyboard +/- keys, clamping
    ''' only at the bound in the step direction. SuppressKeyPress keeps the sign character out of
    ''' the box. The stepped text is applied only on Enter or when focus leaves. Non-numeric text
    ''' lets the key through and returns False.
    ''' </summary>
    Private Function Txb_KeyChangeValue(sender As Object, e As KeyEventArgs, max As Integer, min As Integer,
                                        step_val As Integer) As Boolean

        ' Example: 32700 plus one step of 100 is 32800, which is clamped to 32766.
        If e.KeyValue = Keys.Add Or e.KeyValue = Keys.Up Or e.KeyValue = Keys.Oemplus Then
            If IsNumeric(CType(sender, TextBox).Text) Then
                Dim val_ok As Single = Convert.ToSingle(CType(sender, TextBox).Text)
                val_ok = val_ok + step_val
                If val_ok > max Then
                    val_ok = max
                End If
                ' Setting Text raises TextChanged, which moves the caret to the end.
                CType(sender, TextBox).Text = val_ok
                e.Handled = True
                e.SuppressKeyPress = True
                Return True
            Else 'not numeric
            End If
        ElseIf e.KeyValue = Keys.Subtract Or e.KeyValue = Keys.Down Or e.KeyValue = Keys.OemMinus Then
            If IsNumeric(CType(sender, TextBox).Text) Then
                Dim val_ok As Single = Convert.ToSingle(CType(sender, TextBox).Text)
                val_ok = val_ok - step_val
                If val_ok < min Then
                    val_ok = min
                End If
                CType(sender, TextBox).Text = val_ok
                e.Handled = True
                e.SuppressKeyPress = True
                Return True
            Else 'not numeric
            End If
        End If
    End Function

    ''' <summary>
    ''' True selects the whole text; False starts the selection at the end, so nothing follows the
    ''' caret to select.
    ''' </summary>
    Private Sub Txb_SelectText(ByVal sender As Object, ByVal select_all As Boolean)
        If select_all Then
            CType(sender, TextBox).SelectionStart = 0
        Else
            CType(sender, TextBox).SelectionStart = CType(sender, TextBox).TextLength
        End If
        CType(sender, TextBox).SelectionLength = CType(sender, TextBox).TextLength

    End Sub

    ''' <summary>
    ''' Validates one box. When checkValue is set, it rounds the value to an integer and stores it
    ''' in both the working field and the _Val field. It then reruns calc_WorkPar, Calc_poli,
    ''' SetScaleLimits and drawcurve, and raises ValChange if SendToBoard is True. An out-of-range
    ''' value leaves both fields unchanged and the box shows the previous value again.
    ''' </summary>
    Private Sub Txb_ModifyValue(SendToBoard As Boolean, ByRef sender As Object, ByRef checkValue As Boolean,
                                ByRef parameter As Single, ByRef val_variable As Single,
                                max As Integer, min As Integer)
        Dim tbox As TextBox
        tbox = CType(sender, TextBox)
        If Not IsNumeric(tbox.Text) Then
            ' An empty box counts as 0 and goes on to be applied. Other non-numeric text restores
            ' the last value and leaves checkValue raised.
            If tbox.Text = "" Then
                parameter = 0
                tbox.Text = "0"
            Else
                tbox.Text = parameter
                Exit Sub
            End If
        End If

        If checkValue Then

            Try
                ' Rounds half to even: 2.5 becomes 2 and 3.5 becomes 4.
                Dim val_ok As Double = (Math.Round(Convert.ToDouble(tbox.Text), 0, MidpointRounding.ToEven))
                ' A value outside min..max is dropped without any message.
                If val_ok <= max And
                   val_ok >= min Then
                    parameter = val_ok
                    val_variable = val_ok
                    calc_WorkPar()
                    Calc_poli()
                    SetScaleLimits()
                    drawcurve()
                    If SendToBoard Then
                        _par.Val_Var_VarGainN = _Val
                        Debug.WriteLine("Send to bard")
                        Dim arg As New SendEventArgsParm(_par)
                        RaiseEvent ValChange(sender, arg)
                    End If
                End If
            Catch ex As Exception

            End Try
            ' Rewrites the box with no decimals, using regional digit grouping, whether the value
            ' was taken or rejected.
            tbox.Text = FormatNumber(parameter, 0)
            ' Lowers the caller's flag through ByRef, so another Leave or Enter must raise it
            ' again.
            checkValue = False
        End If
    End Sub

    ''' <summary>
    ''' Reference/gain of the lower, intermediate and upper points and the curve type of each side;
    ''' the complete form adds each side's x;y points.
    ''' </summary>
    Public Shared Sub GetSimplifiedValue(d As Stc_ParRow, ByRef result As String)
        Dim v As stc_Frm_Var_VarGainN = d.Val_Var_VarGainN
        result = "Ref/Gain Lower = " & v.GLowerRef & "/" & v.GLowerGain & " - Interm = " & v.GIntermRef & "/" & v.GIntermGain & " - Upper = " & v.GUpperRef & "/" & v.GUpperGain
        result &= vbCr & "Type N = " & v.NSide.CurvType.ToString & " - Type P = " & v.PSide.CurvType.ToString
    End Sub
    Public Shared Sub GetCompleteValue(d As Stc_ParRow, ByRef result As String)
        GetSimplifiedValue(d, result)
        Dim v As stc_Frm_Var_VarGainN = d.Val_Var_VarGainN
        ' Pairs each x with the y at the same index, so y must hold at least as many entries as x.
        result &= vbCr & "N side x;y = " & String.Join(" ", v.NSide.x.Select(Function(x, i) x & ";" & v.NSide.y(i)))
        result &= vbCr & "P side x;y = " & String.Join(" ", v.PSide.x.Select(Function(x, i) x & ";" & v.PSide.y(i)))
    End Sub
#End Region

    ''' <summary>
    ''' Looks for a plotted point within 5 X units and 5% of the Y range of the click, scanning
    ''' series and points in order. A hit on a gain or point series fills objectToMove, switches the
    ''' chart cursors to the drag direction and returns True; False means no such point was near.
    ''' </summary>
    Private Function FindObject(xPos As Double, yPos As Double) As Object
        Dim tollerance As Integer = 5
        For Each s As Series In Cht_Gain.Series
            For index As Integer = 0 To s.Points.Count - 1
                ' With Y running from 1000 to 12000, this is 5 * 11000 / 100 = 550.
                Dim tolleranceY As Integer = tollerance * Abs(Cht_Gain.ChartAreas(0).AxisY.Maximum -
                                                               Cht_Gain.ChartAreas(0).AxisY.Minimum) /
                                                 100
                With s.Points(index)
                    If .XValue < (xPos + tollerance) And _
                       .XValue > (xPos - tollerance) And _
                        (.YValues(0) < (yPos + tolleranceY) And _
                          .YValues(0) > (yPos - tolleranceY)) Then
                        ' Series are matched by name, not by their index in Cht_Gain.Series.
                        Select Case s.Name
                            Case "Series2"
                                objectToMove.foundedOnject = variablesToControl.gain_max
                                objectToMove.Direction = direction.vetical
                                objectToMove.minimum = MIN_GAIN_VAL
                                objectToMove.maximum = MAX_GAIN_VAL
                                objectToMove.singleStep = STEP_GAIN_VAL
                                Me.Cht_Gain.ChartAreas(0).CursorY.IsUserEnabled = True
                                Me.Cht_Gain.ChartAreas(0).CursorX.IsUserEnabled = False
                                Return True
                            Case "Series3"
                                objectToMove.foundedOnject = variablesToControl.gain_nmin
                                objectToMove.Direction = direction.vetical
                                objectToMove.minimum = MIN_GAIN_VAL
                                objectToMove.maximum = MAX_GAIN_VAL
                                objectToMove.singleStep = STEP_GAIN_VAL
                                Me.Cht_Gain.ChartAreas(0).CursorY.IsUserEnabled = True
                                Me.Cht_Gain.ChartAreas(0).CursorX.IsUserEnabled = False
                                Return True
                            Case "Series4"
                                objectToMove.foundedOnject = variablesToControl.gain_pmin
                                objectToMove.Direction = direction.vetical
                                objectToMove.minimum = MIN_GAIN_VAL
                                objectToMove.maximum = MAX_GAIN_VAL
                                objectToMove.singleStep = STEP_GAIN_VAL
                                Me.Cht_Gain.ChartAreas(0).CursorY.IsUserEnabled = True
                                Me.Cht_Gain.ChartAreas(0).CursorX.IsUserEnabled = False
                                Return True

                            Case "Series6"
                                ' When the negative side has seven points, its V-point is index 3
                                ' and the positive V-point is index 10, after the seven negative
                                ' points. Otherwise the positive points start at index 0 and its
                                ' V-point is index 3.
                                If RefPointN_X.Length > 6 Then
                                    If index = 3 Then
                                        objectToMove.foundedOnject = variablesToControl.vnpoint
                                        ' The limits are error-axis values: the negative V-point
                                        ' can move between Ref_NMin and the centre.
                                        objectToMove.minimum = fnc_x(-NstepN)
                                        objectToMove.maximum = fnc_x(0)
                                    ElseIf index = 10 Then
                                        objectToMove.foundedOnject = variablesToControl.vppoint
                                        objectToMove.minimum = fnc_x(0)
                                        objectToMove.maximum = fnc_x(NstepP)
                                    End If
                                ElseIf index = 3 Then

                                    objectToMove.foundedOnject = variablesToControl.vppoint
                                    objectToMove.minimum = fnc_x(0)
                                    objectToMove.maximum = fnc_x(NstepP)

                                End If

                                ' Every point of this series, V-point or not, ends the search here
                                ' as a horizontal drag.
                                objectToMove.Direction = direction.horizontal
                                objectToMove.singleStep = 1
                                Me.Cht_Gain.ChartAreas(0).CursorY.IsUserEnabled = False
                                Me.Cht_Gain.ChartAreas(0).CursorX.IsUserEnabled = True
                                Return True

                            Case Else
                                ' Points of other series do not end the search; scanning goes on.
                                objectToMove.foundedOnject = variablesToControl.none
                        End Select
                    End If
                End With
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Writes a value into the target's box and applies it at once. forceSend is passed as
    ''' checkValue, so the box's own flag is untouched. send decides whether ValChange is raised.
    ''' </summary>
    Private Sub SetVariableToControl(ByVal value As Double, ByVal send As Boolean)

        Dim forceSend As Boolean = True

        With objectToMove
            Select Case .foundedOnject
                Case variablesToControl.vppoint
                    Txb_PVpoint.Text = value
                    Txb_ModifyValue(send, Txb_PVpoint, forceSend, VPpoint, _Val.PSide.y(1), MAX_VPOINT_VAL, MIN_VPOINT_VAL)
                Case variablesToControl.vnpoint
                    Txb_NVpoint.Text = value
                    Txb_ModifyValue(send, Txb_NVpoint, forceSend, VNpoint, _Val.NSide.y(1), MAX_VPOINT_VAL, MIN_VPOINT_VAL)

                Case variablesToControl.gain_max
                    Txb_GainMax.Text = value
                    Txb_ModifyValue(send, Txb_GainMax, forceSend, Gain_Max, _Val.GIntermGain, MAX_GAIN_VAL, MIN_GAIN_VAL)
                Case variablesToControl.gain_nmin
                    Txb_GainNmin.Text = value
                    Txb_ModifyValue(send, Txb_GainNmin, forceSend, Gain_NMin, _Val.GLowerGain, MAX_GAIN_VAL, MIN_GAIN_VAL)
                Case variablesToControl.gain_pmin
                    Txb_GainPmin.Text = value
                    Txb_ModifyValue(send, Txb_GainPmin, forceSend, Gain_PMin, _Val.GUpperGain, MAX_GAIN_VAL, MIN_GAIN_VAL)

                Case variablesToControl.ref_max
                    Txb_RefMax.Text = value
                    Txb_ModifyValue(send, Txb_RefMax, forceSend, Ref_Max, _Val.GIntermRef, MAX_REF_VAL, MIN_REF_VAL)
                Case variablesToControl.ref_nmin
                    Txb_RefNmin.Text = value
                    Txb_ModifyValue(send, Txb_RefNmin, forceSend, Ref_NMin, _Val.GLowerRef, MAX_REF_VAL, MIN_REF_VAL)
                Case variablesToControl.ref_pmin
                    Txb_RefPmin.Text = value
                    Txb_ModifyValue(send, Txb_RefPmin, forceSend, Ref_PMin, _Val.GUpperRef, MAX_REF_VAL, MIN_REF_VAL)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Returns the working value of the target. For none, Nothing converts to 0, and
    ''' SetVariableToControl then matches no case.
    ''' </summary>
    Private Function GetVariableToControl() As Double
        Select Case objectToMove.foundedOnject
            Case variablesToControl.vppoint
                Return VPpoint
            Case variablesToControl.vnpoint
                Return VNpoint
            Case variablesToControl.gain_max
                Return Gain_Max
            Case variablesToControl.gain_pmin
                Return Gain_PMin
            Case variablesToControl.gain_nmin
                Return Gain_NMin
            Case variablesToControl.ref_max
                Return Ref_Max
            Case variablesToControl.ref_pmin
                Return Ref_PMin
            Case variablesToControl.ref_nmin
                Return Ref_NMin
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Converts an error-axis position to the V-point percentage of the side being dragged.
    ''' </summary>
    Private Function XToVpoint(ByVal x As Double) As Double
        ' Example: with centre 0 and SpanN 4000, x -2000 gives 50; on the positive side with SpanP
        ' 5000, x 2500 gives 50.
        If objectToMove.foundedOnject = variablesToControl.vnpoint Then
            Return (Error_Center - x) * 100 / Error_SpanN
        End If
        Return (x - Error_Center) * 100 / Error_SpanP
    End Function

    ''' <summary>
    ''' During a drag every move applies the clamped cursor value without raising ValChange.
    ''' Horizontal positions are turned into V-point percentages.
    ''' </summary>
    Private Sub Cht_Gain_MouseMove(sender As Object, e As MouseEventArgs) Handles Cht_Gain.MouseMove
        If Not mPreview Then
            If mClicked And objectToMove.foundedOnject <> variablesToControl.none Then
                Dim pos As New Point(e.X, e.Y)
                Me.Cht_Gain.ChartAreas(0).CursorY.SetCursorPixelPosition(pos, False)
                Me.Cht_Gain.ChartAreas(0).CursorX.SetCursorPixelPosition(pos, False)

                Dim xPos As Double = Me.Cht_Gain.ChartAreas(0).CursorX.Position
                Dim yPos As Double = Me.Cht_Gain.ChartAreas(0).CursorY.Position
                With objectToMove
                    If .Direction = direction.horizontal Then
                        ' Horizontal limits come from FindObject in error units, so the clamp
                        ' happens before the conversion to percent.
                        If xPos > .maximum Then
                            SetVariableToControl(XToVpoint(.maximum), False)
                        ElseIf xPos < .minimum Then
                            SetVariableToControl(XToVpoint(.minimum), False)
                        Else
                            SetVariableToControl(XToVpoint(xPos), False)
                        End If
                    ElseIf .Direction = direction.vetical Then
                        ' Vertical limits are ±32766. Clamped values pass through CInt, while
                        ' others go in unrounded and Txb_ModifyValue rounds them.
                        If yPos > .maximum Then
                            SetVariableToControl(CInt(.maximum), False)
                        ElseIf yPos < .minimum Then
                            SetVariableToControl(CInt(.minimum), False)
                        Else
                            SetVariableToControl(yPos, False)
                        End If

                    End If
                End With


            End If
        End If

    End Sub

    ''' <summary>
    ''' Starts a drag. It shows the cursor lines, moves both cursors to the pointer and clears the
    ''' previous target. FindObject then picks a new target from the cursor position in axis units.
    ''' </summary>
    Private Sub Cht_Gain_MouseDown(sender As Object, e As MouseEventArgs) Handles Cht_Gain.MouseDown
        If Not mPreview Then
            mClicked = True
            Me.Cht_Gain.ChartAreas(0).CursorX.LineWidth = 1
            Me.Cht_Gain.ChartAreas(0).CursorY.LineWidth = 1


            Dim pos As New Point(e.X, e.Y)
            Me.Cht_Gain.ChartAreas(0).CursorY.SetCursorPixelPosition(pos, False)
            Me.Cht_Gain.ChartAreas(0).CursorX.SetCursorPixelPosition(pos, False)

            Dim xPos As Double = Me.Cht_Gain.ChartAreas(0).CursorX.Position
            Dim yPos As Double = Me.Cht_Gain.ChartAreas(0).CursorY.Position

            objectToMove.foundedOnject = variablesToControl.none
            FindObject(xPos, yPos)


        End If
    End Sub

    ''' <summary>
    ''' Ends a drag by applying the target's current working value once more with send True, which
    ''' raises one ValChange for the whole drag. With no target, nothing is applied.
    ''' </summary>
    Private Sub Cht_Gain_MouseUp(sender As Object, e As MouseEventArgs) Handles Cht_Gain.MouseUp
        If Not mPreview Then
            mClicked = False
            Me.Cht_Gain.ChartAreas(0).CursorX.LineWidth = 0
            Me.Cht_Gain.ChartAreas(0).CursorY.LineWidth = 0

            SetVariableToControl(GetVariableToControl(), True)

        End If
    End Sub


    ''' <summary>
    ''' Drag target with its cursor direction and the limits MouseMove clamps to: error units for
    ''' V-points and gain units otherwise.
    ''' </summary>
    Public Structure moveobject
        Public foundedOnject As variablesToControl
        Public Direction As direction
        Public minimum As Double
        Public maximum As Double
        Public singleStep As Double
    End Structure


End Class
