''' <summary>
''' The connection panel opens the board's port, reads its version, and then the tables load
''' through the connection it owns; a board that does not answer leaves the panel usable.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class ConnectSequenceTests

    <Fact>
    Public Sub Connect_LoadsTheBoard_NamesTheValveAndShowsItsTabs_DisconnectResetsThem()
        Using board As New BoardStandIn("OBE50_FW_v40.03.02")
            ' On a thread of its own, which takes the main form's page timers with it when it ends.
            Assert.True(EdmMPageTests.OwnThread(
                Function()
                    Dim main As FrmMain = MonitorTests.NewMain()
                    Dim comm As CrlComm = MonitorTests.Child(Of CrlComm)(main, "CrlComm")
                    Dim tabs As Windows.Forms.TabControl = MonitorTests.Child(Of Windows.Forms.TabControl)(main, "TabCtrl_Pages")
                    Dim names = Function() tabs.TabPages.Cast(Of Windows.Forms.TabPage).Select(Function(p) p.Name).ToArray()
                    comm.CommFixComm(board.Port)

                    comm.CommOpCl(True)
                    Assert.Equal("OBE50_FW_v40.03.02", comm.Controls("Label_fw").Text)
                    Assert.EndsWith("[ DS3-50 = SN-4711 ]", main.Text)
                    Assert.Equal({"TabPg_Param"}, names())
                    ' Parameters (tables 2 and 1), then monitors and traces (table 3, the second time by its values).
                    Assert.Contains("LIN 40 0x0191 [02]" & vbLf & "LIN 40 0x0FF2 [01]" & vbLf & "LIN 40 0x0191 [01]" & vbLf & "LIN 40 0x0FF2 [03]" & vbLf & "LIN 40 0x0191 [03]", board.Log)
                    Assert.Contains("LIN 40 0x0FF1 [03]", board.Log)
                    Assert.NotNull(MonitorTests.Child(Of CrlParam)(main, "CrlParam_All").SearchParam("HW_type"))

                    comm.CommOpCl(False)
                    Assert.False(comm.vCom.ComManager.Connected)
                    Assert.Equal({"TabPg_Empty"}, names())
                    Assert.Equal("Connect", comm.Controls("Btn_Connect").Text)
                    Return True
                End Function))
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

    <Fact>
    Public Sub Connect_AfterLogin_GivesTheAddedFunctionPageTheUserLevel()
        Using board As New BoardStandIn("EDMJI_FW_v40.04.00")
            Assert.True(EdmMPageTests.OwnThread(
                Function()
                    Dim main As FrmMain = MonitorTests.NewMain()
                    Dim comm As CrlComm = MonitorTests.Child(Of CrlComm)(main, "CrlComm")
                    Dim level As Ctlr_Userlevel = MonitorTests.Child(Of Ctlr_Userlevel)(main, "Ctlr_Userlevel_Main")
                    ' As after the program's start, only the empty page is there at the login.
                    comm.CommOpCl(False)
                    level.setlevel(Ctlr_Userlevel.enUI_Level.DEVELOPER)
                    comm.CommFixComm(board.Port)

                    comm.CommOpCl(True)
                    Dim page As Ctl_Fnc_EDM_J = MonitorTests.Child(Of Ctl_Fnc_EDM_J)(main, "Ctl_Fnc_EDM_J1")
                    ' As the tab's selection does on the shown form.
                    page.Ctl_ReLoad()
                    Assert.True(MonitorTests.Child(Of Windows.Forms.Control)(page, "CtrlParam_Elm_SignalType1").Enabled)
                    comm.CommOpCl(False)
                    ' The level is shared by every panel.
                    level.setlevel(Ctlr_Userlevel.enUI_Level.USER)
                    Return True
                End Function))
        End Using
    End Sub

    <Fact>
    Public Sub LostBoard_FailedCloseLeavesThePortFreeForTheNextConnect()
        Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = False
        Dim comm As New CrlComm
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            comm.CommFixComm(board.Port)
            comm.CommOpCl(True)
        End Using
        ' The pty is hung up: setting its lines fails as on a pulled adapter.
        Threading.Thread.Sleep(300)
        comm.CommOpCl(False)
        Assert.False(comm.vCom.ComManager.Connected)
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            comm.CommFixComm(board.Port)
            comm.CommOpCl(True)
            Assert.Equal("OBE4_FW_v40.04.00", comm.Controls("Label_fw").Text)
            comm.CommOpCl(False)
        End Using
    End Sub

End Class
