''' <summary>
''' A curve editor opens on the row the parameter list gives it, and a value edited for that
''' row reaches the board.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class ParameterEditorTests

    <Fact>
    Public Sub GainCurveEditor_OpensOnItsRowAndAnEditReachesTheBoard()
        ' The program's calls block on tasks whose continuations a Windows Forms context on this
        ' unpumped thread would hold, so controls made here install none.
        Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = False
        Using board As New BoardStandIn("OBE4_FW_v40.04.00"), frm As New Windows.Forms.Form
            Dim com As ClsHwCom = board.Connect()
            Dim pars As Stc_ParRow() = com.Cmd_QueryPar(com.Extra_ExtededConf_Supported)

            ' As CrlParam.ShowEditor does: the row first, since the editor's Load works out its
            ' curve from it.
            Dim failure As Exception = Nothing
            Dim onError As Threading.ThreadExceptionEventHandler = Sub(s, e) failure = e.Exception
            AddHandler Windows.Forms.Application.ThreadException, onError
            Dim editor As New CtrlParam_TpVarGainN
            editor.Ppar = pars.First(Function(r) r.Name = "Gain_NL")
            frm.Controls.Add(editor)
            frm.Show()
            RemoveHandler Windows.Forms.Application.ThreadException, onError
            Assert.Null(failure)

            Dim list As New CrlParam
            Dim level As New Ctlr_Userlevel
            level.setlevel(Ctlr_Userlevel.enUI_Level.DEVELOPER)
            list.SetUserLevel(level)
            list.ListAddPar(com, pars)
            AddHandler list.ParmSend, Sub() com.Cmd_SetPar(list.SearchParam("Gain_NL"))
            Dim gain = CType(CType(list.ValueParam("Gain_NL"), stc_Frm_Var_VarGainN).Clone(), stc_Frm_Var_VarGainN)
            gain.GUpperGain = 150
            Assert.True(list.ValueParamSet("Gain_NL", gain))
            Assert.Contains("LIN 40 0x0064 [17 00 10 02 F0 D8 64 00 00 00 64 00 10 27 96 00", board.Log)
            com.ComManager.Disconnect()
        End Using
    End Sub

    <Fact>
    Public Sub GainCurveEditor_SendsTheCoefficientsOfItsCurve()
        Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = False
        Using board As New BoardStandIn("OBE4_FW_v40.04.00"), frm As New Windows.Forms.Form
            Dim com As ClsHwCom = board.Connect()
            Dim editor As New CtrlParam_TpVarGainN
            editor.Ppar = com.Cmd_QueryPar(com.Extra_ExtededConf_Supported).First(Function(r) r.Name = "Gain_NL")
            AddHandler editor.ValChange, Sub() com.Cmd_SetPar(editor.Ppar)
            frm.Controls.Add(editor)
            frm.Show()

            ' GainUpper 150 and Enter, both sides Costant: a0 is GainLower 100 on the N side and
            ' 150 on the P side, with shifts 0, -7, -6, -6, -6 on each side.
            Dim upper = MonitorTests.Child(Of Windows.Forms.TextBox)(editor, "Txb_GainPmin")
            upper.Text = "150"
            GetType(Windows.Forms.Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(upper, {New Windows.Forms.KeyEventArgs(Windows.Forms.Keys.Enter)})
            Dim shifts As String = "00 00 F9 FF FA FF FA FF FA FF"
            Assert.Contains("64 00 00 00 00 00 00 00 00 00 " & shifts & " 00 00 00 00 00 00 00 00 32 00 00 00 96 00 00 00 00 00 00 00 00 00 " & shifts & "]", board.Log)
            com.ComManager.Disconnect()
        End Using
    End Sub

    <Fact>
    Public Sub LinearEditor_SendsTheCoefficientsOfItsCurve()
        ' The editor's Load adds its monitors to the main form's panel, filled as on connecting.
        Dim main As FrmMain = MonitorTests.NewMain()
        Using board As New BoardStandIn("OBE4_FW_v40.04.00"), frm As New Windows.Forms.Form
            Dim com As ClsHwCom = board.Connect()
            MonitorTests.Child(Of CrlMonitor)(main, "CrlMonitor").ListAddMon(com, com.Cmd_QueryMon(False))
            Dim editor As New CtrlParam_TpLinFnct
            editor.Ppar = com.Cmd_QueryPar(com.Extra_ExtededConf_Supported).First(Function(r) r.Name = "F1_Lin")
            AddHandler editor.ValChange, Sub() com.Cmd_SetPar(editor.Ppar)
            frm.Controls.Add(editor)
            frm.Show()

            ' "Active" on the untouched identity curve: the fit's a0 (7, -7) and a1 = 32767 (FF 7F) on
            ' both sides, after Active and Type.
            MonitorTests.Child(Of Windows.Forms.ComboBox)(editor, "Cbx_plynomial").SelectedIndex = 1
            Assert.Contains("0x0064 [12 00 0E 02 01 00 07 00 FF 7F 00 00 00 00 00 00 00 00 00 00 01 00 01 00 01 00 F9 FF FF 7F", board.Log)

            ' A new maximum limit refits the curve through the new reference points, so the fitted
            ' positive side (series 6) ends at the limit.
            Dim chart = MonitorTests.Child(Of Windows.Forms.DataVisualization.Charting.Chart)(editor, "Cht_Curve")
            Dim limitMax = MonitorTests.Child(Of Windows.Forms.TextBox)(editor, "Txb_limitMax")
            limitMax.Text = "16000"
            GetType(Windows.Forms.Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(limitMax, {New Windows.Forms.KeyEventArgs(Windows.Forms.Keys.Enter)})
            Assert.InRange(chart.Series(6).Points.Last().YValues(0), 15900, 16100)

            ' A single read at a chosen point forces its reference, which closing the editor
            ' (ForceOff, as CrlParam's dialog does) releases.
            Dim area = chart.ChartAreas(0), point = chart.Series(4).Points(5)
            Dim click As New Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, CInt(area.AxisX.ValueToPixelPosition(point.XValue)), CInt(area.AxisY.ValueToPixelPosition(point.YValues(0))), 0)
            GetType(CtrlParam_TpLinFnct).GetMethod("Cht_curve_MouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(editor, {chart, click})
            MonitorTests.Child(Of Windows.Forms.TextBox)(MonitorTests.Child(Of CrlMonitorElm)(editor, "CrlMonitorElm_Y"), "Txb_Mon").Text = "0"
            MonitorTests.Handler(editor, "Btn_ReadSingle_Click")
            editor.ForceOff()
            Assert.Contains("0x0049 [02 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 FF FF FF FF]", board.Log)
            com.ComManager.Disconnect()
        End Using
    End Sub

End Class
