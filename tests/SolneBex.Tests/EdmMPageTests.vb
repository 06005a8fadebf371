Imports System.Windows.Forms

''' <summary>
''' EDM-M: the "EDM Func" page on an EDMM board, joined as FrmMain joins it (parameter list from
''' the board, its ParmSend sent with Cmd_SetPar).
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class EdmMPageTests

    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function ValueText(page As Control, element As String) As String
        Return Find(Of TextBox)(Find(Of Control)(page, element), "Txb_PValue").Text
    End Function

    Friend Shared Function OwnThread(Of T)(f As Func(Of T)) As T
        Return Threading.Tasks.Task.Factory.StartNew(f, Threading.Tasks.TaskCreationOptions.LongRunning).Result
    End Function

    <Fact>
    Public Sub EdmMPage_ShowsBoardValues_ModeComboWritesTheMode_ChannelBoxesLockChannel2()
        Using board As New BoardStandIn("EDMM_FW_v40.04.00"), form As New Form
            Dim com As ClsHwCom = board.Connect()
            ' The program calls the board from its own UI thread; from xunit's pool thread the
            ' blocking calls stall, so they run on a thread of their own here.
            Dim rows As Stc_ParRow() = OwnThread(Function() com.Cmd_QueryPar(False))
            Dim comm As New CrlComm With {.vCom = com}
            Dim level As New Ctlr_Userlevel
            level.setlevel(Ctlr_Userlevel.enUI_Level.SERVICE)
            Dim param As New CrlParam
            param.SetUserLevel(level)
            param.ListAddPar(com, rows)
            ' As FrmMain's CrlParam_All_ParmSend: the row the event carries (a Friend field) is sent.
            AddHandler param.ParmSend, Sub(s, e) OwnThread(Function() com.Cmd_SetPar(CType(e.GetType().GetField("par", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(e), Stc_ParRow)))

            Dim page As New Ctl_Fnc_EDM_M
            page.Set_Ctrls(comm, param, Nothing, Nothing)
            form.Controls.Add(page)
            form.Show()
            page.SetUserLevel(level)

            ' EDMM_Mode 2 on the board: M3, two signals with their own limits.
            Assert.Equal("M3", Find(Of ComboBox)(page, "Cbx_MxType").Text)
            Assert.NotNull(Find(Of PictureBox)(page, "PicBox_Sch").Image)
            Assert.Equal(FormatNumber(10000, 0), ValueText(page, "CtrlParam_Elm_AdjMax1A"))
            Assert.Equal(FormatNumber(9000 * 0.8, 0), ValueText(page, "CtrlParam_Elm_AdjMax2A"))

            ' A channel not in use cannot be changed.
            Find(Of CheckBox)(page, "Chb_Ch2InUse").Checked = False
            Assert.False(Find(Of Control)(page, "CtrlParam_Elm_AdjMax2A").Enabled)
            Assert.True(Find(Of Control)(page, "CtrlParam_Elm_AdjMax1A").Enabled)

            ' M2: the mode reaches the board and side B of signal 1 takes the place of signal 2.
            Find(Of ComboBox)(page, "Cbx_MxType").SelectedIndex = 1
            Dim mode As Stc_ParRow = param.SearchParam("EDMM_Mode")
            Assert.Contains(String.Format("0x006D [02 00 {0:X2} 02 01 00 00 00]", mode.ID), board.Log)
            Assert.True(Find(Of Control)(page, "CtrlParam_Elm_AdjMax1B").Visible)
            Assert.False(Find(Of Control)(page, "CtrlParam_Elm_AdjMax2A").Visible)
            Assert.False(Find(Of Control)(page, "Chb_Ch2InUse").Visible)
            comm.vCom.ComManager.Disconnect()
        End Using
    End Sub

End Class
