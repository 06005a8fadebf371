' Drives a serial bootloader from a dialog to update board firmware and erase a memory range. On
' load it builds one Bootloader over the port that vCom holds, sends its messages to the rich text
' list, restores the last hex path and sets the buttons by user level. Users below SERVICE level
' are put into boot mode at once. Entering boot mode moves the port from LIN at address 65 to the
' ST boot protocol, and every close starts the application and returns the port to LIN.
Imports System.IO
Imports System.IO.Ports

Imports IxdeDex
Public Class FrmBootUpdateST

    ''' <summary>
    ''' Must be assigned before the form loads, because Load reads its ComManager and SerialPortName
    ''' to build the bootloader.
    ''' </summary>
    Public vCom As ClsHwCom
    ''' <summary>
    ''' Created in Load and shared by every handler; a handler that ran before Load would find it
    ''' Nothing.
    ''' </summary>
    Public Bootloader As OBE50_STM_Bootloader

    Private Sub FrmBootUpdateST_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Rich_MsgList.Clear()

        Bootloader = New OBE50_STM_Bootloader(vCom.ComManager, vCom.SerialPortName)

        ' BeginInvoke queues the append and returns, so the thread raising OnNewMessage does not
        ' wait for the UI to draw.
        AddHandler Bootloader.OnNewMessage, Sub(msg As String) Rich_MsgList.BeginInvoke(Sub()
                                                                                            Rich_MsgList.AppendText(msg + vbNewLine)
                                                                                        End Sub) ' Route events to UI thread
        Tbx_HexFile.Text = FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName
        ' Runs before the automatic boot start so that visibility and the update button state are
        ' set first.
        EnableButtons()

        ' The Async Sub runs until its first Await and then returns, so Load finishes while the
        ' boot sequence goes on.
        If FrmMain.Instance.Ctlr_Userlevel_Main.ChkUserLevel(Ctlr_Userlevel.enUI_Level.SERVICE) = False Then
            Btn_BootModeStart_ClickAsync(sender, e)
        End If
    End Sub

    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_Close.Click
        Me.Close()
    End Sub

    Private Sub Btn_BootModeExit_Click(sender As Object, e As EventArgs) Handles Btn_BootModeExit.Click

        ' The async call runs inside TaskEx.Run, so its awaits do not resume on the UI thread that
        ' is blocked on Wait here.
        TaskEx.Run(Function() Bootloader.StartApplicationAsync().Result).Wait()

        ' Runs only after the application start has completed. Unlike closing, it leaves the
        ' address that boot start set.
        vCom.CommSetLinbus()
    End Sub
    Private Sub Btn_BootModeExitInBoot_Click(sender As Object, e As EventArgs) Handles Btn_BootModeExitInBoot.Click

        ' Only the bootloader is told to reset; the port mode stays as it is.
        Bootloader.Reset()

    End Sub

    Private Sub Btn_SeletFile_Click(sender As Object, e As EventArgs) Handles Btn_SeletFile.Click

        Dim fileIsValid As Boolean = False

        ofd_load.AddExtension = True

        ' With no stored path, InitialDirectory is left as it was.
        If FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName <> "" Then

            ofd_load.InitialDirectory = Path.GetDirectoryName(FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName)
        End If

        ofd_load.FileName = FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName
        ofd_load.Multiselect = False
        ofd_load.Filter = "File OBE FW Dratemex (*.Hex)|*.Hex"

        If ofd_load.ShowDialog() = Windows.Forms.DialogResult.OK Then
            FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName = ofd_load.FileName


            Tbx_HexFile.Text = FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName

            ' An exception here is swallowed and leaves fileIsValid False, so a non-service user
            ' cannot update with that file.
            Try
                fileIsValid = Bootloader.IsFileValid(FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName)
            Catch
            End Try

            ' Service users may upload any chosen file; other users only one that passes
            ' validation.
            If FrmMain.Instance.Ctlr_Userlevel_Main.ChkUserLevel(Ctlr_Userlevel.enUI_Level.SERVICE) = False Then
                If fileIsValid Then
                    Btn_UpdateFw.Enabled = True
                Else
                    Btn_UpdateFw.Enabled = False
                End If


            Else

                Btn_UpdateFw.Enabled = True
            End If

        End If
    End Sub

    Private Sub Btn_ClearMonitor_Click(sender As Object, e As EventArgs) Handles Btn_ClearMonitor.Click
        Rich_MsgList.Clear()

    End Sub

    Private Sub Btn_Stop_Click(sender As Object, e As EventArgs) Handles Btn_Stop.Click
        Bootloader.StopCurrentOperation()
    End Sub

    ''' <summary>
    ''' Me.Controls holds only the form's direct children, so buttons inside containers such as
    ''' GrpBox_EEdata are not changed by the loop.
    ''' </summary>
    Private Sub EnableButtons()
        For Each ctrl In Me.Controls
            If TypeOf ctrl Is Button Then
                CType(ctrl, Button).Enabled = True
            End If
        Next

        ' For non-service users, update stays disabled until Btn_SeletFile_Click validates a file.
        If FrmMain.Instance.Ctlr_Userlevel_Main.ChkUserLevel(Ctlr_Userlevel.enUI_Level.SERVICE) = False Then

            GrpBox_EEdata.Visible = False
            Btn_BootModeStart.Visible = False
            Btn_BootModeExit.Visible = False
            Btn_EE_Erase.Visible = False
            Btn_UpdateFw.Enabled = False

        Else

            GrpBox_EEdata.Visible = True
            Btn_BootModeStart.Visible = True
            Btn_BootModeExit.Visible = True
            Btn_EE_Erase.Visible = True
            Btn_UpdateFw.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Used around the erase so that no other command can be started while it runs.
    ''' </summary>
    Private Sub DisableButtons()
        For Each ctrl In Me.Controls
            If TypeOf ctrl Is Button Then
                CType(ctrl, Button).Enabled = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Every close returns the board to its application and the port to LIN at the application's
    ''' address 64 (boot start used 65), whatever mode the board was left in.
    ''' </summary>
    Private Sub FrmBootUpdateST_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim result As Boolean
        ' Blocking here holds the form open until the board has been told to start its
        ' application.
        result = TaskEx.Run(Function() Bootloader.StartApplicationAsync().Result).Result
        vCom.CommSetLinbus()
        vCom.SetDeviceAddress(64)
    End Sub

    Private Async Sub Btn_UpdateFw_ClickAsync(sender As Object, e As EventArgs) Handles Btn_UpdateFw.Click

        Dim updateError As Exception = Nothing

        ' With no file chosen, nothing is sent.
        If FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName = "" Then
            Return
        End If

        Try

            Dim hexIsValid As Boolean
            hexIsValid = Bootloader.IsFileValid(FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName)

            ' Below SERVICE level an invalid file is skipped without a message. An exception from
            ' validation goes to the Catch and is shown.
            If (FrmMain.Instance.Ctlr_Userlevel_Main.ChkUserLevel(Ctlr_Userlevel.enUI_Level.SERVICE) Or hexIsValid) Then


                Await Bootloader.UploadHexFileAsync(FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName)

                Await TaskEx.Delay(200)
            End If

        Catch ex As Exception
            ' Errors from validation and upload alike end up in the message list as a single line.
            updateError = ex
        End Try
        If updateError IsNot Nothing Then Rich_MsgList.AppendText(updateError.Message + vbNewLine)

    End Sub

    Private Sub Btn_UpdateFwSeq_Click(sender As Object, e As EventArgs) Handles Btn_UpdateFwSeq.Click

    End Sub
    Private Sub Cbx_EEBootType_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub Cbx_PresBootArea_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub Txt_EE_StartAdd_TextChanged(sender As Object, e As EventArgs) Handles Txt_EE_StartAdd.TextChanged

    End Sub

    Private Sub Cbx_PresEEData_CheckedChanged(sender As Object, e As EventArgs) Handles Cbx_PresEEData.CheckedChanged

    End Sub

    Private Sub Rich_MsgList_TextChanged(sender As Object, e As EventArgs) Handles Rich_MsgList.TextChanged

    End Sub


    ''' <summary>
    ''' The order matters: the start command is sent on LIN at address 65, then a 400 ms wait comes
    ''' before the port switches to the ST boot protocol that the id read uses.
    ''' </summary>
    Private Async Sub Btn_BootModeStart_ClickAsync(sender As Object, e As EventArgs) Handles Btn_BootModeStart.Click

        vCom.CommSetLinbus()
        vCom.SetDeviceAddress(65)
        Await TaskEx.Delay(100)

        Await vCom.Cmd_BootLoaderStartAsync()
        Await TaskEx.Delay(400)
        vCom.CommSetStBoot()

        Await Bootloader.ReadVersionAndDeviceId()

    End Sub
    Private Async Sub Btn_ReadId_ClickAsync(sender As Object, e As EventArgs) Handles Btn_ReadId.Click


        Await Bootloader.ReadVersionAndDeviceId()


    End Sub

    ''' <summary>
    ''' The Catch absorbs every exception, so the buttons are always re-enabled afterwards.
    ''' </summary>
    Private Async Sub Btn_EE_Erase_ClickAsync(sender As Object, e As EventArgs) Handles Btn_EE_Erase.Click

        DisableButtons()
        ' With the defaults, this erases 16384 bytes starting at 32768. Text that does not parse
        ' is reported in the message list before any erase is sent.
        Try
            Await Bootloader.EraseRange(ParseNumber(Txt_EE_StartAdd.Text), ParseNumber(Txt_EE_len.Text))
        Catch ex As Exception
            Rich_MsgList.AppendText(ex.Message + vbNewLine)
        End Try
        EnableButtons()


    End Sub

    ' Accepts hexadecimal values written with a 0x prefix as well as plain numbers
    Private Function ParseNumber(text As String) As Integer
        ' For example, " 0x4000 " trims to "0x4000" and parses as hex to 16384, while "16384" goes
        ' through CInt. Text that parses in neither form throws.
        Dim value As String = text.Trim()
        If value.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then
            Return Convert.ToInt32(value.Substring(2), 16)
        End If
        Return CInt(value)
    End Function


    ''' <summary>
    ''' ToString returns Text, which is what list controls show for an item.
    ''' </summary>
    Friend Class ItemsEEhole
        Property Text As String
        Property EE_Type As Integer

        Public Overrides Function ToString() As String
            Return Text.ToString
        End Function
    End Class

End Class
