''' <summary>
''' The program's TCP service, driven by a local client; the commands that reach the board go
''' to the board stand-in.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class TcpRemoteControlTests

    <Fact>
    Public Sub Commands_AnswerAsTheirCodeSaysAndReachTheBoard()
        Using board As New BoardStandIn("OBE4_FW_v40.04.00"), program As New ProgramRun(board.Port, "IP=127.0.0.1", "PKEY=TEST")
            Using client = ProgramRun.Client()
                Assert.StartsWith("CONNECTED_TO_OBE_CONFIG = ""V 1.0.0"";", ProgramRun.Send(client, "CONNECT_TO_OBE_CONFIG : 127.0.0.1 11100"))
                Assert.Equal("OK; VALVE_CONNECT;", ProgramRun.Send(client, "VALVE_CONNECT : OBE4 : FW_BOOT : COM7"))
                Assert.Equal("GET_FW_REV = ""OBE4_FW_v40.04.00""", ProgramRun.Send(client, "GET_FW_REV"))
                Assert.Equal("OK; Gain = 1234; t1", ProgramRun.Send(client, "READ_PARAMETER : Gain ; t1"))
                Assert.Equal("OK; Gain = 1500;", ProgramRun.Send(client, "WRITE_PARAMETER: Gain = 1500"))
                Assert.StartsWith("OK; F1_Final = ", ProgramRun.Send(client, "READ_MONITOR : F1_Final ; RAW"))
                Assert.Equal("OK; Cmd Reference.Cmd0 = 50;100", ProgramRun.Send(client, "CMD : Reference.Cmd0 = 50;100"))
                Assert.Equal("OK; PARAM_WRITE : USER", ProgramRun.Send(client, "PARAM_WRITE : USER"))
                Assert.Equal("NO; WRONG COMMAND OR FORMAT", ProgramRun.Send(client, "GET_ALL"))
                Assert.Equal("NO; COMMAND DECODE FAILED !", ProgramRun.Send(client, "READ_PARAMETER"))
            End Using
            ' Gain (table 2, row 8) = 1500; force of selector 0 (Cmd0) to 50 % of 24000 for 100 ms; save user set.
            Assert.Contains("0x006D [03 00 08 02 DC 05 00 00]", board.Log)
            Assert.Contains("0x0049 [02 00 00 00 01 00 00 00 00 00 00 00 E0 2E 00 00 64 00 00 00]", board.Log)
            Assert.Contains("0x0400 []", board.Log)
        End Using
    End Sub

    <Fact>
    Public Sub ClientMonitor_IsChosenByNameWhenAliasesAreShown_RowsWithoutAliasToo()
        Using board As New BoardStandIn("OBE10_FW_v40.01.00")
            Dim main As FrmMain = MonitorTests.NewMain()
            Dim com As ClsHwCom = board.Connect()
            Dim panel As CrlMonitor = MonitorTests.Child(Of CrlMonitor)(main, "CrlMonitor")
            panel.ListAddMon(com, com.Cmd_QueryMon(False))
            Dim server As New FrmServerCon
            server.ClientAdd(Nothing, "client")
            ' Alias View on, which lists only rows with an alias (CA_Final as CURRENT); READ_INPUT reads DigitIn, which has none.
            panel.AliasMod = True
            server.ClientSelMonitor(Nothing, "DigitIn")
            Assert.Equal("DigitIn", server.Controls.OfType(Of CrlMonitorElm).Single().MonRowReq?.Mon.Name)
            com.ComManager.Disconnect()
        End Using
    End Sub

End Class
