''' <summary>
''' J04: the connection panel opens the board's port, reads its version, and then the tables load
''' through the connection it owns; a board that does not answer leaves the panel usable.
''' </summary>
Public Class ConnectSequenceTests

    <Fact>
    Public Sub Connect_IdentifiesTheBoardAndLoadsItsTables()
        ' The program's calls block on tasks whose continuations a Windows Forms context on this
        ' unpumped thread would hold, so controls made here install none.
        Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = False
        Using board As New BoardStandIn("OBE10_FW_v40.01.00")
            Dim comm As New CrlComm
            Dim events As New List(Of String)
            AddHandler comm.Connection, Sub() events.Add("Connection")
            AddHandler comm.ConnectionClose, Sub() events.Add("Close")
            comm.CommFixComm(board.Port)

            comm.CommOpCl(True)
            Assert.Equal({"Connection"}, events)
            Assert.Equal("OBE10_FW_v40.01.00", comm.Controls("Label_fw").Text)
            Assert.Equal(ClsHwCom.enBoardType.Obe10, comm.vCom.BoardType)
            Dim pars As Stc_ParRow() = comm.vCom.Cmd_QueryPar(comm.vCom.Extra_ExtededConf_Supported)
            Assert.Equal("DS3-50", comm.vCom.Valve_Type)
            Assert.Equal("SN-4711", comm.vCom.Valve_SN)
            Assert.Contains(pars, Function(r) r.Name = "HW_type")
            Assert.NotEmpty(comm.vCom.Cmd_QueryMon(comm.vCom.Extra_ExtededConf_Supported))
            ' The extended table request of a version 40 board.
            Assert.Contains("LIN 40 0x0191 [02]", board.Log)

            comm.CommOpCl(False)
            Assert.Equal({"Connection", "Close"}, events)
            Assert.False(comm.vCom.ComManager.Connected)
            Assert.Equal("Connect", comm.Controls("Btn_Connect").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Connect_BoardThatDoesNotAnswer_EndsInTheProgramsMessage()
        ' The program's calls block on tasks whose continuations a Windows Forms context on this
        ' unpumped thread would hold, so controls made here install none.
        Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = False
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            ' Only the board stops; its end of the link stays open.
            Process.GetProcessById(CInt(File.ReadAllText(Path.Combine(board.Dir, "pids")).Split(" "c)(1))).Kill()
            Dim comm As New CrlComm
            Dim failed As Boolean = False
            AddHandler comm.ConnectionFail, Sub() failed = True
            comm.CommFixComm(board.Port)

            comm.CommOpCl(True)
            Assert.True(failed)
            Assert.Equal("?? No Respose", comm.Controls("Label_fw").Text)
            Assert.False(comm.vCom.ComManager.Connected)
            Assert.True(comm.Controls("cboCOM").Enabled)
            Assert.Equal("Connect", comm.Controls("Btn_Connect").Text)
        End Using
    End Sub

End Class
