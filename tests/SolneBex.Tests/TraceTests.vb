Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The trace graph of the main form, buffered on the board and polled from the monitors.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class TraceTests

    ''' <summary>
    ''' Queries the board's monitors once and hands that same array to the monitor panel and to the
    ''' trace graph, so both list the same subscriptions. It then applies fresh trace settings and
    ''' selects the named monitor in the graph's first monitor element, which becomes the series
    ''' that Points reads back.
    ''' </summary>
    Friend Shared Function TraceOn(main As FrmMain, com As ClsHwCom, name As String) As CltTraceGph
        Dim mons As ClsHwCom.MonitorSubscription() = com.Cmd_QueryMon(False)
        MonitorTests.Child(Of CrlMonitor)(main, "CrlMonitor").ListAddMon(com, mons)
        Dim graph As CltTraceGph = MonitorTests.Child(Of CltTraceGph)(main, "CltTrace")
        graph.update_datasource()
        graph.ListAddTrace(com, mons, com.Cmd_QueryTrace(False))
        graph.AppSetting(New ClsStoreApp_Trc)
        ' First throws if the graph holds no monitor element, so a missing element fails the setup
        ' here rather than in an assertion.
        graph.Controls.OfType(Of CrlMonitorElm)().First().SelMonitorByName(name)
        Return graph
    End Function

    ''' <summary>
    ''' Returns the Y values of the series whose legend is F1_Final, or Nothing when no series has
    ''' that legend, so a comparison against an expected array fails instead of throwing.
    ''' </summary>
    Private Shared Function Points(graph As CltTraceGph) As Double()
        ' Find searches nested controls as well; indexing the result throws if the chart is
        ' absent. The chart is reached late-bound through Object.
        Dim chart As Object = graph.Controls.Find("Cht_Sample", True)(0)
        For Each serie In chart.Series
            ' Only the first Y value of each point is kept.
            If serie.LegendText = "F1_Final" Then Return DirectCast(serie.Points, IEnumerable).Cast(Of Object).Select(Function(p) CDbl(p.YValues(0))).ToArray()
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub BufferedRead_SetsTheTraceAndDrawsTheBoardsSamples()
        Using board As New BoardStandIn("OBE50_FW_v40.03.02")
            Dim main As FrmMain = MonitorTests.NewMain()
            Dim com As ClsHwCom = board.Connect()
            Dim graph As CltTraceGph = TraceOn(main, com, "F1_Final")

            ' A period under 100 ms reads the board's buffer (below developer level the period
            ' chooses); the progress timer then reads it.
            MonitorTests.Child(Of TextBox)(graph, "Txb_Time").Text = "10"
            MonitorTests.Child(Of CheckBox)(graph, "Ckb_ReadBuffered").Checked = True
            ' Start runs before Read, so the read finds the buffered trace already set up.
            MonitorTests.Handler(graph, "Btn_Start_Click")
            MonitorTests.Handler(graph, "Btn_Read_Click")

            ' Contains searches the whole board log, so these frames may sit anywhere among other
            ' traffic and in any order.
            Assert.Contains("0x2000 [0A 00 01 03 00 03 03]", board.Log)
            Assert.Contains("0x2002 [00 10 00]", board.Log)
            ' The stand-in's F1_Final: a 240-count sine of t/500 ms, sampled every 10 ms.
            Assert.Equal(Enumerable.Range(0, 32).Select(Function(i) Fix(240 * Math.Sin(i / 50.0))), Points(graph))
            com.ComManager.Disconnect()
        End Using
    End Sub

    <Fact>
    Public Sub PolledTrace_PlotsAndLogsTheMonitorSample()
        Using board As New BoardStandIn("OBE50_FW_v40.03.02")
            Dim main As FrmMain = MonitorTests.NewMain()
            Dim com As ClsHwCom = board.Connect()
            Dim graph As CltTraceGph = TraceOn(main, com, "F1_Final")
            Dim elm As CrlMonitorElm = graph.Controls.OfType(Of CrlMonitorElm)().First()

            ' The Logs box is ticked before Start, so the run records to a file.
            MonitorTests.Child(Of CheckBox)(graph, "Ckb_Logs").Checked = True
            MonitorTests.Handler(graph, "Btn_Start_Click")
            ' Asks for a monitor sample before the tick handler is called by hand, which stands in
            ' for one timer cycle.
            com.Cmd_ReqMon()
            MonitorTests.Handler(graph, "Tmr_Monitor_Tick")
            ' Logs is a private field, so it is read through reflection. Its file is taken before
            ' Stop.
            Dim file As String = RecorderTests.FileOf(GetType(CltTraceGph).GetField("Logs", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(graph))
            MonitorTests.Handler(graph, "Btn_Stop_Click")

            ' One tick gives exactly one plotted point, equal to the element's sample.
            Assert.Equal({CDbl(elm.GetSample())}, Points(graph))
            Dim text As String() = RecorderTests.Lines(file)
            Assert.Equal("Time ;F1_Final ;", text(0))
            ' The time column varies between runs, so only the end of the line is checked.
            Assert.EndsWith(" ;" & elm.GetSample() & " ;", text(1))
            IO.File.Delete(file)
            com.ComManager.Disconnect()
        End Using
    End Sub

    <Fact>
    Public Sub ManualLimits_SetTheAxisOnceBothAreGiven()
        Dim graph As CltTraceGph = MonitorTests.Child(Of CltTraceGph)(MonitorTests.NewMain(), "CltTrace")
        graph.update_datasource()
        Dim chart As Object = graph.Controls.Find("Cht_Sample", True)(0)
        Dim axis As Object = chart.ChartAreas(0).AxisY

        ' Setting Text raises no TextLeave, so each leave handler is invoked directly after its
        ' value is set.
        MonitorTests.Child(Of TextBox)(graph, "Txb_Max").Text = "300"
        MonitorTests.Handler(graph, "Txb_Max_TextLeave")
        MonitorTests.Child(Of TextBox)(graph, "Txb_Min").Text = "-300"
        MonitorTests.Handler(graph, "Txb_Min_TextLeave")

        Assert.False(MonitorTests.Child(Of CheckBox)(graph, "Ckb_Autoscale").Checked)
        ' The axis properties come back as Object, so each one is converted to Double before
        ' comparing.
        Assert.Equal({300.0, -300.0, 100.0}, {CDbl(axis.Maximum), CDbl(axis.Minimum), CDbl(axis.Interval)})
    End Sub

End Class
