Imports System.Windows.Forms

''' <summary>
''' Valve enable/disable and force value, as the "Valve Commands" group sends them.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class ValveCommandTests

    <Fact>
    Public Sub DriverCommand_CarriesTheMaskOfTheCtrlBoxes_NoneMeansBoth()
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            ' OwnThread takes a function, so the lambda ends with a dummy True.
            EdmMPageTests.OwnThread(Function()
                                        Dim com As ClsHwCom = board.Connect()
                                        com.Cmd_DrvEnable(True, True, False)
                                        com.Cmd_DrvEnable(False, False, False)
                                        com.ComManager.Disconnect()
                                        Return True
                                    End Function)
            ' Both frames are only checked for presence in the log, not for order.
            Assert.Contains("0x0049 [01 00 00 00 01 00 00 00 01 00 00 00 00 00 00 00 FF FF FF FF]", board.Log)
            Assert.Contains("0x0049 [01 00 00 00 00 00 00 00 03 00 00 00 00 00 00 00 FF FF FF FF]", board.Log)
        End Using
    End Sub

    <Fact>
    Public Sub ForceValue_ClampsToTheSignalRange_RefusesText_NoForceEndsIt()
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            ' The lambda returns the log, which is asserted after the form and control have been
            ' disposed.
            Dim log As String = EdmMPageTests.OwnThread(
                Function()
                    Dim com As ClsHwCom = board.Connect()
                    Using form As New Form, force As New Ctr_ForceValue
                        form.Controls.Add(force)
                        ' PerformClick raises Click only on a button that can be selected. The
                        ' form is therefore shown and the control enabled before any click.
                        form.Show()
                        ' The communicator is set before Enable, so the clicks have a channel to
                        ' send on.
                        force.SetCommunicator(com)
                        force.Enable = True
                        Dim value As TextBox = CType(force.Controls.Find("Txb_CmdForce", True).Single(), TextBox)
                        Dim forceRef As Button = CType(force.Controls.Find("Button_Cmd_ForceRef", True).Single(), Button)
                        ' Each selection once, though the enum names some values twice.
                        Dim sels As ComboBox = CType(force.Controls.Find("Cbx_ForceReftype", True).Single(), ComboBox)
                        ' Distinct shrinks the count only when an item repeats, so equal counts
                        ' mean no duplicates.
                        Assert.Equal(sels.Items.Count, sels.Items.Cast(Of Object).Distinct().Count())
                        ' Cmd0 (the reference) is clamped to 100 % = 24000, held 0.100 s.
                        value.Text = "150"
                        forceRef.PerformClick()
                        ' The log is kept after the valid force so the later click with "abc" can
                        ' be shown to have added nothing.
                        Dim afterForce As String = board.Log
                        value.Text = "abc"
                        forceRef.PerformClick()
                        Assert.Equal(afterForce, board.Log)
                        ' The release needs no value, so text that is not a number does not stop it.
                        CType(force.Controls.Find("Button_Cmd_ForceNo", True).Single(), Button).PerformClick()
                    End Using
                    com.ComManager.Disconnect()
                    Return board.Log
                End Function)
            ' The first frame comes from the clamped 150, the second from the release.
            Assert.Contains("0x0049 [02 00 00 00 01 00 00 00 00 00 00 00 C0 5D 00 00 64 00 00 00]", log)
            Assert.Contains("0x0049 [02 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 FF FF FF FF]", log)
        End Using
    End Sub

End Class
