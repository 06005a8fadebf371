Imports IxdeDex.Communication.SOLVETROProtocol

''' <summary>
''' Transducer scale calculator. The monitor is read at two positions and the real value of each
''' is typed in, both in percent of full scale. The line through the two points gives the scale
''' parameter, taken as the units do it, real = (reading - off) * coeff, with coeff stored x1000
''' and off x100 (percent), and is written through the parameter list.
''' </summary>
Public Class Uclt_TrasduCalc
    Private _CrlPm As CrlParam
    Private _ScaleName As String = ""
    Private _Mon As CrlMonitorElm
    Private _Coeff As Short
    Private _Off As Short

    Public Sub Set_Ctrls(ByVal p As CrlParam, ByVal scaleParamName As String, ByVal mon As CrlMonitorElm)
        _CrlPm = p
        _ScaleName = scaleParamName
        _Mon = mon
        Lbl_Title.Text = "Transducer scale : " & scaleParamName
        Btn_Write.Enabled = False
    End Sub

    Private Sub Btn_Read_Click(sender As Object, e As EventArgs) Handles Btn_Read1.Click, Btn_Read2.Click
        Dim txb As TextBox = IIf(sender Is Btn_Read1, Txb_Mon1, Txb_Mon2)
        Try
            txb.Text = FormatNumber(_Mon.MonRowReq.Mon.Units.ValNormalized(_Mon.GetSample()), 2)
        Catch ex As Exception
            txb.Text = ""
        End Try
        Btn_Write.Enabled = False
    End Sub

    Private Sub Btn_Calc_Click(sender As Object, e As EventArgs) Handles Btn_Calc.Click
        Btn_Write.Enabled = False
        Try
            Dim m1 As Double = CDbl(Txb_Mon1.Text)
            Dim m2 As Double = CDbl(Txb_Mon2.Text)
            Dim r1 As Double = CDbl(Txb_Real1.Text)
            Dim r2 As Double = CDbl(Txb_Real2.Text)
            Dim k As Double = (r2 - r1) / (m2 - m1)
            _Coeff = CShort(k * 1000)
            _Off = CShort((m1 - r1 / k) * 100)
            Lbl_Result.Text = "Coeff = " & FormatNumber(_Coeff / 1000, 3) & "   Offset = " & FormatNumber(_Off / 100, 2) & " %"
            Btn_Write.Enabled = Not IsNothing(_CrlPm)
        Catch ex As Exception
            Lbl_Result.Text = "Two different readings and real values are needed"
        End Try
    End Sub

    Private Sub Btn_Write_Click(sender As Object, e As EventArgs) Handles Btn_Write.Click
        Dim par As Stc_ParRow = _CrlPm.SearchParam(_ScaleName)
        If IsNothing(par) OrElse IsNothing(par.Val_Var_Scal) Then
            Lbl_Result.Text = _ScaleName & " not found"
            Exit Sub
        End If
        Dim scl As stc_Frm_Var_Scal = CType(par.Val_Var_Scal.Clone(), stc_Frm_Var_Scal)
        scl.coeff = _Coeff
        scl.off = _Off
        Lbl_Result.Text = IIf(_CrlPm.ValueParamSet(_ScaleName, scl), "Written : ", "Write failed : ") & Lbl_Result.Text
        Btn_Write.Enabled = False
    End Sub
End Class
