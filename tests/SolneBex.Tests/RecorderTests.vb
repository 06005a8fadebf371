Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The log files of the monitor panel and of the parameter changes.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class RecorderTests

    ''' <summary>
    ''' Reads the recorder's private Writer field by reflection and returns the path of the
    ''' FileStream under it. This is how the test finds the file the recorder chose without knowing
    ''' its name.
    ''' </summary>
    Friend Shared Function FileOf(recorder As Cls_Recorder) As String
        Dim writer As StreamWriter = GetType(Cls_Recorder).GetField("Writer", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(recorder)
        Return DirectCast(writer.BaseStream, FileStream).Name
    End Function

    Friend Shared Function Lines(file As String) As String()
        ' FileShare.ReadWrite lets the file be read while the recorder still holds it open for
        ' writing. Empty entries are dropped, so each CRLF gives one line.
        Using reader As New StreamReader(New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return reader.ReadToEnd().Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    <Fact>
    Public Sub MonitorLog_HasTheActiveNamesThenOneLinePerRead_UntilUnticked()
        Using board As New BoardStandIn("OBE50_FW_v40.03.02")
            Dim main As FrmMain = MonitorTests.NewMain()
            Dim com As ClsHwCom = board.Connect()
            Dim panel As CrlMonitor = MonitorTests.Child(Of CrlMonitor)(main, "CrlMonitor")
            panel.update_datasource()
            panel.ListAddMon(com, com.Cmd_QueryMon(False))
            panel.AppSetting(New ClsStoreApp_Mon)
            Dim f1 As CrlMonitorElm = MonitorTests.Child(Of CrlMonitorElm)(panel, "CrlMonitorElm_0")
            Dim ca As CrlMonitorElm = MonitorTests.Child(Of CrlMonitorElm)(panel, "CrlMonitorElm_2")
            f1.SelMonitorByName("F1_Final")
            ca.SelMonitorByName("CA_Final")
            Dim logs As CheckBox = MonitorTests.Child(Of CheckBox)(panel, "Ckb_Logs")

            logs.Checked = True
            MonitorTests.Handler(panel, "Tmr_Monitor_Tick")
            MonitorTests.Handler(panel, "Tmr_Monitor_Tick")
            ' The Logs recorder is read while the box is still ticked, because its file is open
            ' only between checking and unchecking.
            Dim file As String = FileOf(GetType(CrlMonitor).GetField("Logs", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(panel))
            logs.Checked = False
            MonitorTests.Handler(panel, "Tmr_Monitor_Tick")

            Dim text As String() = Lines(file)
            ' Two ticks while checked give the header and two reads. The tick after unchecking
            ' adds nothing, so there are 3 lines.
            Assert.Equal(3, text.Length)
            Assert.Equal("Time ;F1_Final ;CA_Final ;", text(0))
            ' A read line is a date and a time, then each active monitor's value with two
            ' decimals, each value followed by " ;".
            Assert.Matches("^\S+ \S+ ;-?\d+\.\d\d ;-?\d+\.\d\d ;$", text(2))
            IO.File.Delete(file)
            com.ComManager.Disconnect()
        End Using
    End Sub

    <Fact>
    Public Sub ParameterChange_IsSentAndLoggedWithItsValue()
        Using board As New BoardStandIn("OBE50_FW_v40.03.02")
            Dim main As FrmMain = MonitorTests.NewMain()
            Dim com As ClsHwCom = MonitorTests.Child(Of CrlComm)(main, "CrlComm").vCom
            com.OpenCom(False, board.Port, 19200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
            Assert.True(com.Cmd_QueryVers(False))
            MonitorTests.Handler(main, "Btn_Cmd_LdParm_Click")
            ' A new recorder is put on the form so the change lands in a file this test can find,
            ' close and delete.
            main.Logs_ParametersChanges = New Cls_Recorder("ParametersChanges", "ParametersChanges", main.Text)

            Assert.True(MonitorTests.Child(Of CrlParam)(main, "CrlParam_All").ValueParamSet("Gain", 1250))

            ' 1250 is 0x04E2, sent as the little-endian bytes E2 04 00 00 after the row and table
            ' bytes.
            Assert.Contains("0x006D [03 00 08 02 E2 04 00 00]", board.Log)
            ' The logged line ends with the row's ID string, name and description, and the value
            ' 1250 shown with two decimals as 12.50.
            Assert.EndsWith(" ;P008 : Gain - Loop gain 12.50", Lines(FileOf(main.Logs_ParametersChanges)).Last())
            Dim file As String = FileOf(main.Logs_ParametersChanges)
            main.Logs_ParametersChanges.Close()
            IO.File.Delete(file)
            com.ComManager.Disconnect()
        End Using
    End Sub

End Class
