''' <summary>
''' The start options the program reads.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class StartOptionsTests

    <Fact>
    Public Sub ComAndIp_ChooseTheBoardPortAndTheServiceAddress()
        Using board As New BoardStandIn("OBE50_FW_v40.03.02"), program As New ProgramRun(board.Port, "COM=7", "IP=127.0.0.1")
            Using client = ProgramRun.Client()
                ' The reply holds the version, then the address and the port the client named.
                Assert.StartsWith("CONNECTED_TO_OBE_CONFIG = ""V 1.0.0"";""127.0.0.1"";""11100"";", ProgramRun.Send(client, "CONNECT_TO_OBE_CONFIG : 127.0.0.1 11100"))
                ProgramRun.Send(client, "VALVE_CONNECT")
                Assert.Equal("GET_FW_REV = ""OBE50_FW_v40.03.02""", ProgramRun.Send(client, "GET_FW_REV"))
            End Using
        End Using
    End Sub

End Class
