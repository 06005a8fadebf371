''' <summary>
''' The traffic window shows the frames of the link while it is open, and nothing after.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class LinkTrafficWindowTests

    Private Shared Function Pump(ByVal frm As FrmComMsg) As String
        For i As Integer = 1 To 20
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
        Return frm.Controls("Rtb_Msg").Text
    End Function

    <Fact>
    Public Sub MessageWindow_ShowsFramesUntilClosed()
        ' The program's calls block on tasks whose continuations a Windows Forms context on this
        ' unpumped thread would hold, so controls made here install none.
        Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = False
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            ' On a thread of its own, so pumping its window runs no other test's timers.
            Assert.True(EdmMPageTests.OwnThread(
                Function()
                    Dim com As New ClsHwCom
                    com.OpenCom(False, board.Port, 19200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
                    Dim frm As New FrmComMsg
                    com.OpenMsgForm(frm)

                    Assert.True(com.Cmd_QueryVers(False))
                    Dim shown As String = Pump(frm)
                    Assert.Contains("TX", shown)
                    Assert.Contains("RX", shown)

                    ' Closed, the window is disposed: a frame still posted to it would fail the query.
                    frm.Close()
                    Assert.True(frm.IsDisposed)
                    Assert.True(com.Cmd_QueryVers(False))
                    com.ComManager.Disconnect()
                    Return True
                End Function))
        End Using
    End Sub

End Class
