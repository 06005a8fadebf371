Public Class ConnectTests

    <Theory>
    <InlineData("OBE50_FW_v40.03.02", ClsHwCom.enBoardType.Obe50)>
    <InlineData("OBE4_FW_v40.04.00", ClsHwCom.enBoardType.Obe4)>
    Public Sub VersionQuery_RecognisesTheBoardFamily(version As String, family As ClsHwCom.enBoardType)
        Using board As New BoardStandIn(version)
            Dim com As New ClsHwCom
            com.OpenCom(False, board.Port, 19200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)

            ' The query must succeed before BoardType is compared with the expected family.
            Assert.True(com.Cmd_QueryVers(False))
            Assert.Equal(family, com.BoardType)
            com.ComManager.Disconnect()
        End Using
    End Sub

End Class
