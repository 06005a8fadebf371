''' <summary>
''' MODE=USE_REMOTE starts a REMOTE_USED copy, which connects to the board, loads the file and
''' downloads it; the pair's client (ClsServerConnection) then talks to the copy over TCP.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class RemotePairTests

    <Fact>
    Public Sub UseRemote_StartsTheCopyThatDownloadsTheFileAndAnswersTheClient()
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".amt")
            Dim valveSet As New ClsStoreSet
            valveSet.Param.ParmList = {New Stc_ParRow With {.Name = "Gain", .TabType = en_CfgTabID.FRM_TAB_TP_CFG, .VarType = en_CfgVarType.FRM_VAR_TP_INT, .VariableValue = New NumericVariable(777)}}
            Assert.True(New ClsFileMng().StoreByFileName(file, valveSet))

            Using master As New ProgramRun(board.Port, "MODE=USE_REMOTE", "FCFG=" & file)
                ' The client shows its link in the main form's title, as in the master.
                MonitorTests.NewMain()
                Dim copy As New ClsServerConnection("127.0.0.1")
                ProgramRun.Client().Close()
                ' Each reply is read alone: the second, shorter than the first, holds none of it.
                Assert.Equal("OK; VALVE_CONNECT;" & vbCrLf, copy.connect())
                Assert.StartsWith("GET_FW_REV = ""OBE4_FW_v40.04.00""", copy.Direct_Cmd("GET_FW_REV"))
                ' A monitor the copy doesn't know reads "????", which gives 0.
                Dim unknown As New CrlMonitorElm With {.MonRowReq = New ClsHwCom.MonitorSubscription(New Stc_ParRow With {.Name = "NoSuchMonitor"}, Nothing)}
                Assert.Equal(0.0F, copy.Direct_RD_monitor(unknown))
            End Using
            ' The copy's download: Gain (table 2, row 8) = 777, then the update of all parameters.
            Assert.Contains("0x006D [03 00 08 02 09 03 00 00]", board.Log)
            Assert.Contains("0x006A []", board.Log)
        End Using
    End Sub

End Class
