' Hosts a parameter control in this form for a while and then hands it back. Link saves the
' control's size and position, adds it here and stretches it to fill the form. On closing, preview
' is switched back on, and releaseCtrl restores the saved layout, hides the chart, monitor and
' read widgets, calls ForceOff and detaches the control. Shared helpers turn a row's
' linear-function value into text.
Imports IxdeDex.Common

Public Class CtrlParam_TpLinTFnct_Frm
    Private Const SPACER As Integer = 10
    Private _Height As Integer
    Private _Width As Integer
    Private _Top As Integer
    Private _Left As Integer
    Private _Ct As CtrlParam_TpLinTFnct


    ''' <summary>
    ''' Must run before the form closes, since FormClosing uses _Ct.
    ''' </summary>
    Public Sub Link(ByRef Ct As CtrlParam_Tp)

        _Ct = Ct

        _Height = _Ct.Height
        _Width = _Ct.Width
        _Left = _Ct.Left
        _Top = _Ct.Top

        Me.Controls.Add(_Ct)
        ' With SPACER 10, a form 400 high gives 400 - 20 - 67 = 313.
        _Ct.Height = Me.Height - (2 * SPACER) - 67
        _Ct.Width = Me.Width - (2 * SPACER) - 5
        _Ct.Anchor = AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Top
        _Ct.Top = 0
        _Ct.Left = 0
    End Sub

    Private Sub CtrlParam_TpLinTFnct_Frm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs before releaseCtrl, which sets _Ct to Nothing.
        _Ct.SetPreview(True)

        releaseCtrl()
        MyBase.Dispose()

    End Sub


    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()

    End Sub


    ''' <summary>
    ''' Puts back the geometry that Link saved, so the control regains its former layout.
    ''' </summary>
    Private Sub releaseCtrl()
        _Ct.Height = _Height
        _Ct.Width = _Width
        _Ct.Top = _Top
        _Ct.Left = _Left


        _Ct.Cht_Curve.Visible = False

        _Ct.CrlMonitorElm_X.Visible = False
        _Ct.CrlMonitorElm_Y.Visible = False
        _Ct.Lbl_Xvalue.Visible = False
        _Ct.Lbl_YValue.Visible = False
        _Ct.Btn_AutomaticRead.Visible = False
        _Ct.Btn_ReadSingle.Visible = False
        _Ct.Cbx_Conversion.Visible = False
        _Ct.Lbl_Conversion.Visible = False


        _Ct.ForceOff()

        ' Detaching it before Dispose keeps the form from disposing it with its own child
        ' controls.
        Me.Controls.Remove(_Ct)
        _Ct = Nothing
    End Sub


    ''' <summary>
    ''' Curve type and point counts; the complete form adds the x;y points of both sides.
    ''' </summary>
    Public Shared Sub GetSimplifiedValue(d As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow, ByRef result As String)
        Dim v As IxdeDex.Communication.SOLVETROProtocol.stc_Frm_Var_LinTFnc = d.Val_Var_LinTFnc
        v.InitializeInfo(d.Format)
        result = "Type = " & v.Type.ToString & " - Positive points = " & v.Npts_p & " - Negative points = " & v.Npts_n
    End Sub
    Public Shared Sub GetCompleteValue(d As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow, ByRef result As String)
        GetSimplifiedValue(d, result)
        Dim v As IxdeDex.Communication.SOLVETROProtocol.stc_Frm_Var_LinTFnc = d.Val_Var_LinTFnc
        ' Pairs each xp with the yp at the same index, so xp {1,2} and yp {3,4} give "1;3 2;4".
        result &= vbCr & "Positive x;y = " & String.Join(" ", v.xp.Select(Function(x, i) x & ";" & v.yp(i)))
        result &= vbCr & "Negative x;y = " & String.Join(" ", v.xn.Select(Function(x, i) x & ";" & v.yn(i)))
    End Sub
End Class
