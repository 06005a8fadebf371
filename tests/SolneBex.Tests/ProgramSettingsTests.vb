Imports System.Windows.Forms

''' <summary>
''' "Save setting" (ClsFileMng.StoreConfig) and the next start (LoadConfig) with the program's
''' main form: the connection panel, the monitor pool that pages add elements to, the trace
''' period, and the table cache that lets the next connection read values only.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class ProgramSettingsTests

    Private Shared Function Find(Of T As Control)(owner As Control, name As String) As T
        Return CType(owner.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub Connect(main As FrmMain, port As String)
        Dim com As ClsHwCom = Find(Of CrlComm)(main, "CrlComm").vCom
        com.OpenCom(False, port, 19200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
        Assert.True(com.Cmd_QueryVers(False))
        Assert.NotNull(com.Cmd_QueryPar(False))
        com.ComManager.Disconnect()
    End Sub

    <Fact>
    Public Sub SavedSettings_ComeBackAtTheNextStart_AndTheTableCacheSkipsTheTableRead()
        ' The board calls wait on tasks; a forms context on this thread, which nothing pumps here,
        ' would hold their continuations.
        WindowsFormsSynchronizationContext.AutoInstall = False
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            Dim first As New FrmMain()
            Connect(first, board.Port)
            For i As Integer = 1 To 6
                Find(Of CrlMonitor)(first, "CrlMonitor").AddControl(New CrlMonitorElm)
            Next
            Find(Of TextBox)(first, "Txb_BoadAddr").Text = "41"
            Find(Of TextBox)(Find(Of CltTraceGph)(first, "CltTrace"), "Txb_Time").Text = "450"

            first.FileMan.StoreConfig()

            Dim second As New FrmMain()
            second.FileMan.LoadConfig()
            Assert.Equal("41", Find(Of TextBox)(second, "Txb_BoadAddr").Text)
            Assert.Equal("450", Find(Of TextBox)(Find(Of CltTraceGph)(second, "CltTrace"), "Txb_Time").Text)

            Dim tableReads As Integer = board.Log.Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.Contains("0x0191"))
            Connect(second, board.Port)
            Dim log As String() = board.Log.Split({vbLf}, StringSplitOptions.None)
            Assert.Equal(tableReads, log.Count(Function(l) l.Contains("0x0191")))
            Assert.Contains(log, Function(l) l.Contains("0x0FF1 [02]"))
        End Using
    End Sub

End Class
