Imports System.Windows.Forms

''' <summary>
''' Jog and HC page with its transducer calculator, on an OBE10 board of type HC, joined as
''' FrmMain joins the page.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class FunctionPageTests

    ''' <summary>
    ''' Single fails the test if the name is missing or used twice anywhere in the page's control
    ''' tree.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

    ' Connects, loads the parameter list and shows the HC page at a level that may change it.
    Private Shared Function HcPage(board As BoardStandIn, form As Form) As Ctl_Fnc_HC
        Dim comm As New CrlComm
        ' Opens the CrlComm's own ClsHwCom directly rather than through CommOpCl.
        comm.vCom.OpenCom(False, board.Port, 19200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
        Assert.True(comm.vCom.Cmd_QueryVers(False))
        Dim level As New Ctlr_Userlevel
        level.setlevel(Ctlr_Userlevel.enUI_Level.SERVICE)
        Dim param As New CrlParam
        param.SetUserLevel(level)
        param.ListAddPar(comm.vCom, comm.vCom.Cmd_QueryPar(False))
        ' Each ParmSend is forwarded to the board by reading the event's non-public par field
        ' through reflection.
        AddHandler param.ParmSend, Sub(s, e) comm.vCom.Cmd_SetPar(CType(e.GetType().GetField("par", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(e), Stc_ParRow))
        Dim page As New Ctl_Fnc_HC
        page.Set_Ctrls(comm, param, Nothing, Nothing)
        form.Controls.Add(page)
        form.Show()
        page.SetUserLevel(level)
        Return page
    End Function

    ''' <summary>
    ''' Keeps the message loop running for ms milliseconds so that timers on this thread can fire; a
    ''' plain Sleep would hold them.
    ''' </summary>
    Private Shared Sub Pump(ms As Integer)
        Dim clock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        While clock.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    <Fact>
    Public Sub VelocityJog_RepeatsWhileOn_LeavingThePageTurnsItOff()
        Using board As New BoardStandIn("OBE10_FW_v40.01.00")
            ' The form and page live on a long-running thread of their own, and the log is read
            ' there before the form is disposed.
            Dim log As String = EdmMPageTests.OwnThread(
                Function()
                    Using form As New Form
                        Dim page As Ctl_Fnc_HC = HcPage(board, form)
                        Find(Of CheckBox)(page, "Chb_Jog_Vel").Checked = True
                        ' 700 ms covers the immediate send plus repeats at 250 and 500 ms, which
                        ' is three sends. A fourth can slip in with timing, hence the range below.
                        Pump(700)
                        ' OnLeave is raised through reflection because the control never gets real
                        ' focus.
                        GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(page, {EventArgs.Empty})
                        ' If the timer were still running, another 300 ms would let one more
                        ' repeat through, so the last jog line must be the off request.
                        Pump(300)
                        Return board.Log
                    End Using
                End Function)
            ' On at once, then every 250 ms; off when the page is left, and no repeat after it.
            Dim jog As String() = log.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.Contains("0x0049 [03")).ToArray()
            Assert.InRange(jog.Count(Function(l) l.Contains("[03 00 00 00 01 00 00 00 00 00 00 00 00 00 00 00 64 00 00 00]")), 3, 4)
            Assert.Equal("LIN 40 0x0049 [03 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00]", jog.Last().Trim())
        End Using
    End Sub

    <Fact>
    Public Sub Jog_WithLettersInItsBoxes_ForcesNothingAndStillReleases()
        Using board As New BoardStandIn("OBE10_FW_v40.01.00")
            Dim log As String = EdmMPageTests.OwnThread(
                Function()
                    Using form As New Form
                        Dim page As Ctl_Fnc_HC = HcPage(board, form)
                        ' Turned on, the jog starts from the cylinder monitor's value.
                        Find(Of TextBox)(Find(Of CrlMonitorElm)(page, "CrlMonitorElmCil"), "Txb_Mon").Text = "40"
                        Dim jog As Ctr_jog = Find(Of Ctr_jog)(page, "Ctr_jog1")
                        Find(Of CheckBox)(jog, "Chb_Jog_Pos").Checked = True
                        ' The force box cannot be parsed as a number, so the force and plus
                        ' handlers must send nothing.
                        Find(Of TextBox)(jog, "Txb_CmdForce").Text = "abc"
                        ' Letters in the box give no position: the force button and plus send nothing.
                        Dim nonPublic = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                        GetType(Button).GetMethod("OnClick", nonPublic).Invoke(Find(Of Button)(jog, "Button_Cmd_ForceRef"), {EventArgs.Empty})
                        ' Raising OnMouseDown with the left button acts like pressing and holding
                        ' plus.
                        GetType(Control).GetMethod("OnMouseDown", nonPublic).Invoke(Find(Of Button)(jog, "Btn_Plus"), {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
                        ' Unchecking still has to send the release that the assertion below looks
                        ' for.
                        Find(Of CheckBox)(jog, "Chb_Jog_Pos").Checked = False
                        ' Nor does the velocity jog with letters in the time box.
                        Find(Of TextBox)(jog, "Txb_CmdFrzTime").Text = "x"
                        Find(Of CheckBox)(jog, "Chb_Jog_Vel").Checked = True
                        ' The time box holds a letter, so checking and unchecking the velocity jog
                        ' must not start a repeat.
                        Find(Of CheckBox)(jog, "Chb_Jog_Vel").Checked = False
                        Return board.Log
                    End Using
                End Function)
            Assert.Contains("0x0049 [02 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 FF FF FF FF]", log)
        End Using
    End Sub

    <Fact>
    Public Sub HcPage_ShowsBoardValues_TransducerCalculatorWritesTheScale()
        Using board As New BoardStandIn("OBE10_FW_v40.01.00")
            Dim log As String = EdmMPageTests.OwnThread(
                Function()
                    Using form As New Form
                        Dim page As Ctl_Fnc_HC = HcPage(board, form)
                        Dim ramp As Control = Find(Of Control)(page, "CtrlParam_Elm_RampUpp1A")
                        Assert.Equal(FormatNumber(100, 0), Find(Of TextBox)(ramp, "Txb_PValue").Text)
                        ' Readings 10 % and 90 % are really 0 % and 100 %: coeff 1.250, offset 10 %.
                        Dim calc As Control = Find(Of Control)(page, "Uclt_TrasduCalc1")
                        ' The readings span 80 points against a real span of 100, so the
                        ' coefficient is 100 / 80 = 1.25.
                        Find(Of TextBox)(calc, "Txb_Mon1").Text = "10"
                        Find(Of TextBox)(calc, "Txb_Mon2").Text = "90"
                        Find(Of TextBox)(calc, "Txb_Real1").Text = "0"
                        Find(Of TextBox)(calc, "Txb_Real2").Text = "100"
                        ' Btn_Calc must run before Btn_Write, which sends what the calculation
                        ' produced.
                        Find(Of Button)(calc, "Btn_Calc").PerformClick()
                        Find(Of Button)(calc, "Btn_Write").PerformClick()
                        Return board.Log
                    End Using
                End Function)
            ' The third byte is left free because the EDM-M test shows the row ID there. 0x0064 is
            ' one of the two codes DownloadAllTests counts as row writes.
            Assert.Matches("0x0064 \[11 00 [0-9A-F]{2} 02 03 00 E2 04 E8 03\]", log)
        End Using
    End Sub

End Class
