' Updates a board's firmware through its bootloader and, optionally, runs a full timed sequence
' that also backs up and restores the board's parameters. The button handlers call into vCom for
' each bootloader command. Btn_ReadId_Click sets BootloaderReady and the EE address fields, and
' Btn_UpdateFw_Click requires both before it sends anything. AutomatedDownload and the
' Timer_Sequence state machine reuse those same handlers, and read the UpdateFwFailed flag that
' Btn_UpdateFw_Click leaves behind. The sequence keeps its position in the Seq_ fields and
' advances by at most one state per timer tick, with WAIT_T inserting the delays between steps.
Imports System.Threading
Imports System.Xml.Serialization
Imports System.IO

Public Class FrmBootUpdate

    ''' <summary>
    ''' Must be assigned before the form loads, because Load calls Btl_Init on it and may open the
    ''' port through it; every bootloader command in this form goes through this instance.
    ''' </summary>
    Public vCom As ClsHwCom

    Private Flg_abort As Boolean

    ''' <summary>
    ''' Signature that lets AutomatedDownload marshal a call to itself onto the UI thread through
    ''' Control.Invoke.
    ''' </summary>
    Private Delegate Function AutomatedDownload_CallBack(ByVal FileName As String) As Boolean

    Private Sub FrmBootUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        Flg_abort = False
        ' The log box is cleared and then handed to Btl_Init. The sequence later searches this box
        ' for the bootloader's reply text.
        Rich_MsgList.Clear()
        vCom.Btl_Init(Rich_MsgList)
        ' A board without a working application is updated without a Connect: the chosen port opens here.
        If Not vCom.ComManager.Connected Then vCom.CommSetPicBoot()

       
        ' The text boxes only display the paths remembered in LocalStoreApp. The update and
        ' parameter steps read the stored paths, not these boxes.
        Tbx_HexFile.Text = FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName
        Tbx_ParCalFile.Text = FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCalName
        Tbx_ParCfgFile.Text = FrmMain.Instance.FileMan.LocalStoreApp.LastFullCfgName

        ' Below the service level the loader and EE controls are hidden, and the update button
        ' stays disabled until Btn_SeletFileHex finds a hex file that fits the board.
        If FrmMain.Instance.Ctlr_Userlevel_Main.ChkUserLevel(Ctlr_Userlevel.enUI_Level.SERVICE) = False Then
            GrpBox_LoaderArea.Visible = False
            GrpBox_EEdata.Visible = False
            Btn_BootModeStart.Visible = False
            Btn_BootModeExit.Visible = False
            Btn_EE_Erase.Visible = False
            Btn_UpdateFw.Enabled = False

        Else
            GrpBox_LoaderArea.Visible = True
            GrpBox_EEdata.Visible = True
            Btn_BootModeStart.Visible = True
            Btn_BootModeExit.Visible = True
            Btn_EE_Erase.Visible = True
            Btn_UpdateFw.Enabled = True
        End If


        ' The insertion order of the keys gives the combo indexes 0 to 4. Because the
        ' BindingSource wraps a Dictionary, each combo item is a KeyValuePair, which is how
        ' Btn_ReadId_Click reads it back.
        Dim SouceItem As New Dictionary(Of String, ItemsEEhole)
        SouceItem.Add("0", New ItemsEEhole() With {.Text = "AutoDetect", .EE_Type = ClsHwCom.En_EE_SizeHole.EE_UNKWON})
        SouceItem.Add("1", New ItemsEEhole() With {.Text = "Boot_2nd_Fw", .EE_Type = ClsHwCom.En_EE_SizeHole.FW_BOOT})
        SouceItem.Add("2", New ItemsEEhole() With {.Text = "Boot_16k", .EE_Type = ClsHwCom.En_EE_SizeHole.EE_16K})
        SouceItem.Add("3", New ItemsEEhole() With {.Text = "Boot_24k", .EE_Type = ClsHwCom.En_EE_SizeHole.EE_24K})
        SouceItem.Add("4", New ItemsEEhole() With {.Text = "Boot_2422k", .EE_Type = ClsHwCom.En_EE_SizeHole.EE_24K22})

        Cbx_EEBootType.DataSource = New BindingSource(SouceItem, Nothing)
        Cbx_EEBootType.DisplayMember = "Value"
        Cbx_EEBootType.ValueMember = "Key"
        Cbx_EEBootType.SelectedIndex = 0

        ' A hole of EE_24K or EE_24K22 selects its own entry and FW_BOOT selects index 2. Any
        ' other value leaves the combo on AutoDetect, which passes EE_UNKWON to Btl_ReadID.
        If vCom.Boot_File_EE_SizeHole = ClsHwCom.En_EE_SizeHole.FW_BOOT Then Cbx_EEBootType.SelectedIndex = 2
        If vCom.Boot_File_EE_SizeHole = ClsHwCom.En_EE_SizeHole.EE_24K Then Cbx_EEBootType.SelectedIndex = 3
        If vCom.Boot_File_EE_SizeHole = ClsHwCom.En_EE_SizeHole.EE_24K22 Then Cbx_EEBootType.SelectedIndex = 4


        ' Non-service users get boot mode and an id read straight away, so BootloaderReady is
        ' already settled before they can press update.
        If FrmMain.Instance.Ctlr_Userlevel_Main.ChkUserLevel(Ctlr_Userlevel.enUI_Level.SERVICE) = False Then
            Btn_BootModeStart_Click(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' BootloaderReady is set only by Btn_ReadId_Click, and only when the id read succeeds and the
    ''' EE size is recognised. UpdateFwFailed reports the outcome of the last Btn_UpdateFw_Click to
    ''' AutomatedDownload and the DOWNLOAD_FW step.
    ''' </summary>
    Private BootloaderReady As Boolean = False
    Private UpdateFwFailed As Boolean = False

    ''' <summary>
    ''' Sends the remembered hex file with the EE window and preserve options, then resets the board
    ''' out of the bootloader. Every error is caught, logged to Rich_MsgList and turned into
    ''' UpdateFwFailed = True instead of being thrown.
    ''' </summary>
    Private Sub Btn_UpdateFw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_UpdateFw.Click
        Dim fileReader As System.IO.StreamReader = Nothing
        Dim Result As Boolean = False
        UpdateFwFailed = False
        If BootloaderReady Then
            Flg_abort = False

            ' With no hex path stored, nothing is sent, nothing is logged and UpdateFwFailed stays
            ' False.
            If FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName <> "" Then

                Try
                    fileReader = New System.IO.StreamReader(FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName)
                    Result = vCom.Btl_EEsizeFile(fileReader)
                    ' The reader used for the size check is closed, so the send below opens a new
                    ' reader at the start of the file.
                    fileReader.Close()


                    ' At the service level the size check is bypassed: the file is sent even when
                    ' Btl_EEsizeFile returned False. VB's Or evaluates both operands.
                    If FrmMain.Instance.Ctlr_Userlevel_Main.ChkUserLevel(Ctlr_Userlevel.enUI_Level.SERVICE) = True Or Result = True Then
                        fileReader = New System.IO.StreamReader(FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName)
                        Dim CfgItem As New ClsHwCom.PicFirmwareUpdateConfig
                        ' Remove(0, 2) drops a two-character prefix, "0x" or "&h", before "&h" is
                        ' added. For example "0x4000" becomes &h4000 = 16384. The text "Unknown"
                        ' throws here, and the Catch reports it, so nothing is sent.
                        CfgItem.EE_StartAdd = CULng("&h" & Txt_EE_StartAdd.Text.Remove(0, 2))
                        ' The length is parsed the same way, so "&h6000" becomes 24576.
                        CfgItem.EE_Len = CULng("&h" & Txt_EE_len.Text.Remove(0, 2))
                        CfgItem.PreserveBootArea = Cbx_PresBootArea.Checked
                        CfgItem.PreserveDataArea = Cbx_PresEEData.Checked
                        CfgItem.PreserveRegistersArea = Cbx_PresRegister.Checked

                        ' Btl_RstAndExit follows the send at once, so the board leaves the
                        ' bootloader after every successful send and needs a new boot start before
                        ' the next one.
                        vCom.Btl_SendHexFile(fileReader, CfgItem)
                        vCom.Btl_RstAndExit()

                        fileReader.Close()
                        fileReader.Dispose()
                    Else
                        UpdateFwFailed = True
                        Rich_MsgList.AppendText(vbNewLine & "ERROR: the file does not fit the board EE size.")
                    End If
                Catch ex As Exception
                    UpdateFwFailed = True
                    Rich_MsgList.AppendText(vbNewLine & "ERROR: " & ex.Message)
                Finally
                    ' Runs on every path, so a reader left open by an exception is still released.
                    If fileReader IsNot Nothing Then fileReader.Dispose()
                End Try

            End If
        Else
            ' BootloaderReady stays False until a Read Id recognises the EE size, so an update
            ' attempted before that only logs this message.
            Rich_MsgList.AppendText(vbNewLine & "ERROR: Unknown bootloader! Read Id before trying to upload a firmware.")
        End If
    End Sub

    Private Sub Btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Close.Click
        ' FormClosing also resets the board out of the bootloader, so closing always sends
        ' Btl_RstAndExit.
        Flg_abort = True
        Me.Close()
    End Sub


    ''' <summary>
    ''' Requests boot mode, then blocks the UI thread for 500 ms before reading the id. The form
    ''' does not respond during that pause.
    ''' </summary>
    Private Sub Btn_BootModeStart_Click(sender As Object, e As EventArgs) Handles Btn_BootModeStart.Click
        Flg_abort = False
        vCom.Cmd_BootLoaderStart()
        Thread.Sleep(500)
        Btn_ReadId_Click(sender, e)
    End Sub

    Private Sub Btn_BootModeExit_Click(sender As Object, e As EventArgs) Handles Btn_BootModeExit.Click
        Flg_abort = False
        vCom.Btl_RstAndExit()
    End Sub

    Private Sub Btn_BootModeExitInBoot_Click(sender As Object, e As EventArgs) Handles Btn_BootModeExitInBoot.Click
        Flg_abort = False
        ' Resets the board but leaves it in the bootloader, so further bootloader commands can
        ' follow without another boot start.
        vCom.Btl_RstAndStayInBoot()
    End Sub

    ''' <summary>
    ''' The chosen path is stored before the size check runs. Below the service level it then gates
    ''' Btn_UpdateFw.
    ''' </summary>
    Private Sub Btn_SeletFileHex_Click(sender As Object, e As EventArgs) Handles Btn_SeletFileHex.Click
        Dim fileReader As System.IO.StreamReader
        Dim Result As Boolean = False
        ofd_load.AddExtension = True


        If FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName <> "" Then ofd_load.InitialDirectory = Path.GetDirectoryName(FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName)
        ofd_load.FileName = FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName
        ofd_load.Multiselect = False
        ofd_load.Filter = "File OBE FW Dratemex (*.Hex)|*.Hex"
        If ofd_load.ShowDialog() = DialogResult.OK Then
            FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName = ofd_load.FileName
            Tbx_HexFile.Text = FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName
            Try
                fileReader = New System.IO.StreamReader(FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName)
                ' An unreadable or missing file makes the empty Catch skip the rest, so Result
                ' stays False and a non-service user cannot start the update.
                Result = vCom.Btl_EEsizeFile(fileReader)
                fileReader.Close()
                fileReader.Dispose()
            Catch

            End Try
            If FrmMain.Instance.Ctlr_Userlevel_Main.ChkUserLevel(Ctlr_Userlevel.enUI_Level.SERVICE) = False Then
                If Result = True Then
                    Btn_UpdateFw.Enabled = True
                Else
                    Btn_UpdateFw.Enabled = False
                End If
            Else
                ' Service users always get the update button, matching the size-check bypass in
                ' Btn_UpdateFw_Click.
                Btn_UpdateFw.Enabled = True
            End If


        End If

    End Sub

    ''' <summary>
    ''' Only stores the chosen configuration path. DOWNLOAD_PAR loads it when Cbx_ParCfgFile is
    ''' checked.
    ''' </summary>
    Private Sub Btn_SeletFileCfg_Click(sender As Object, e As EventArgs) Handles Btn_SelecFileCfg.Click
        ofd_load.AddExtension = True

        If FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCfgName <> "" Then ofd_load.InitialDirectory = Path.GetDirectoryName(FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCfgName)
        ofd_load.FileName = FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCfgName

        ofd_load.Multiselect = False
        ofd_load.Filter = "File OBE FW Dratemex (*.amt)|*.amt"
        If ofd_load.ShowDialog() = DialogResult.OK Then
            FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCfgName = ofd_load.FileName
            Tbx_ParCfgFile.Text = FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCfgName

        End If
    End Sub


    ''' <summary>
    ''' Only stores the chosen calibration path. DOWNLOAD_PAR loads it when Cbx_ParCalFile is
    ''' checked.
    ''' </summary>
    Private Sub Btn_SeletFileCal_Click(sender As Object, e As EventArgs) Handles Btn_SelecFileCal.Click
        ofd_load.AddExtension = True

        If FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCalName <> "" Then ofd_load.InitialDirectory = Path.GetDirectoryName(FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCalName)
        ofd_load.FileName = FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCalName

        ofd_load.Multiselect = False
        ofd_load.Filter = "File OBE FW Dratemex (*.amt)|*.amt"
        If ofd_load.ShowDialog() = DialogResult.OK Then
            FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCalName = ofd_load.FileName
            Tbx_ParCalFile.Text = FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCalName
        End If
    End Sub

    Private Sub Btn_ReadId_Click(sender As Object, e As EventArgs) Handles Btn_ReadId.Click

        ' The selected item is a KeyValuePair produced by the Dictionary binding. Its EE_Type
        ' Integer is cast back to En_EE_SizeHole and passed to Btl_ReadID as a hint, with
        ' EE_UNKWON for AutoDetect.
        Dim EETypeVal As Integer = CType(Cbx_EEBootType.SelectedItem, KeyValuePair(Of String, ItemsEEhole)).Value.EE_Type

        If vCom.Btl_ReadID(CType(EETypeVal, ClsHwCom.En_EE_SizeHole)) Then

            BootloaderReady = True
            ' Maps the EE size reported by the bootloader to the window sent with the firmware.
            ' EE.16K gives start &h8000 = 32768 and length &h4000 = 16384. EE.24K gives start
            ' 32768 and length &h6000 = 24576. EE.24K22 gives start &h22000 = 139264 and length
            ' 24576.
            Select Case vCom._BootEESize
                Case "EE.16K"
                    Txt_EE_StartAdd.Text = "&h00008000"
                    Txt_EE_len.Text = "&h4000"
                    Exit Select


                Case "EE.24K"
                    Txt_EE_StartAdd.Text = "&h00008000"
                    Txt_EE_len.Text = "&h6000"
                    Exit Select

                Case "EE.24K22"
                    Txt_EE_StartAdd.Text = "&h00022000"
                    Txt_EE_len.Text = "&h6000"
                    Exit Select
                ' An unrecognised size writes "Unknown" into both fields and clears
                ' BootloaderReady, so Btn_UpdateFw_Click refuses to send.
                Case Else
                    Txt_EE_StartAdd.Text = "Unknown"
                    Txt_EE_len.Text = "Unknown"
                    BootloaderReady = False
            End Select

        Else
            BootloaderReady = False
        End If

    End Sub


    Private Sub Btn_ClearMonitor_Click(sender As Object, e As EventArgs) Handles Btn_ClearMonitor.Click
        Rich_MsgList.Clear()
    End Sub


    ''' <summary>
    ''' Runs a full boot, id read and update for a given hex file and returns True only when the
    ''' update ran without a logged error. It can be called from any thread.
    ''' </summary>
    Public Function AutomatedDownload(ByVal Filename As String) As Boolean
        Dim retval As Boolean
        If Me.InvokeRequired Then
            Dim d As New AutomatedDownload_CallBack(AddressOf AutomatedDownload)
            ' Invoke blocks the calling thread until the UI thread has run this same method, then
            ' returns its Boolean result.
            retval = CBool(Me.Invoke(d, New Object() {Filename}))
        Else
            Flg_abort = False

            Tbx_HexFile.Text = Filename
            FrmMain.Instance.FileMan.LocalStoreApp.LastFullHexName = Filename
            Dim e As New EventArgs
            ' Below the service level Load has entered boot mode and read the id already; a second
            ' boot request would reach the bootloader as commands. BootModeStart also reads the id.
            ' The second read below runs only if that one left BootloaderReady False.
            If Not BootloaderReady Then Btn_BootModeStart_Click(Me, e)
            ' This 500 ms pause runs on every call, including when the form is already ready, and
            ' it blocks the UI thread.
            Thread.Sleep(500)
            If Not BootloaderReady Then Btn_ReadId_Click(Me, e)
            ' A device id of 0 counts as no board, even when BootloaderReady is True.
            If ((vCom._DeviceId <> 0) And BootloaderReady) Then
                Btn_UpdateFw_Click(Me, e)
                ' True means the update was started and raised no error. Errors inside
                ' Btn_UpdateFw_Click are caught and returned as False.
                retval = Not UpdateFwFailed
            Else
                retval = False
            End If
        End If
        Return retval
    End Function

    Private Sub Btn_Stop_Click(sender As Object, e As EventArgs) Handles Btn_Stop.Click
        Flg_abort = True
    End Sub


    Private Sub Btn_EE_Erase_Click(sender As Object, e As EventArgs) Handles Btn_EE_Erase.Click
        vCom.Btl_EraseEEData()
    End Sub

    Private Sub FrmBootUpdate_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The reset is sent on every close, including right after an update that has already reset
        ' the board.
        vCom.Btl_RstAndExit()
    End Sub

    ''' <summary>
    ''' State of the timed update sequence. Seq_status_Next is the state that WAIT_T moves to once
    ''' Seq_WaitTime, in milliseconds, has run down. Seq_Running guards against re-entry. PAR_SAVE
    ''' replaces both file names with per-board names.
    ''' </summary>
    Private Seq_status As SeqCase = SeqCase.IDLEE
    Private Seq_status_Next As SeqCase = SeqCase.IDLEE
    Private Seq_WaitTime As Integer = 0
    Private Seq_Running As Boolean = False
    Private Seq_File As String = ".\temp.amt"
    Private Seq_File_Old As String = ".\tempOld.amt"

    ''' <summary>
    ''' IDLEE does nothing. WAIT_T is the shared delay state, and every other state sets
    ''' Seq_status_Next and Seq_WaitTime before entering it.
    ''' </summary>
    Public Enum SeqCase
        IDLEE
        WAIT_T
        WAITCON
        START
        START_
        PAR_LOAD
        PAR_SAVE
        START_BOOT
        RDIID
        ERASE_EEDATA
        DOWNLOAD_FW
        DOWNLOAD_PAR
        SAVE_UPD_IN_EE
        SAVE_UPD_IN_FILE
        END_PROC
        END_WAIT_UNCO
    End Enum

    Private Sub Btn_UpdateFwSeq_Click(sender As Object, e As EventArgs) Handles Btn_UpdateFwSeq.Click
        ' Only arms the sequence; the work starts on the next Timer_Sequence tick.
        Seq_status = SeqCase.WAITCON
    End Sub

    ''' <summary>
    ''' Runs one state per tick. Most states chain to the next through WAIT_T, so a step's delay is
    ''' its Seq_WaitTime plus about one extra tick.
    ''' </summary>
    Private Sub Timer_Sequence_Tick(sender As Object, e As EventArgs) Handles Timer_Sequence.Tick
        ' The timer stays stopped while a step blocks on board I/O, so ticks do not pile up. It
        ' restarts only at the end of the handler.
        Timer_Sequence.Stop()
        If Seq_Running Then Exit Sub
        Seq_Running = True
        Select Case Seq_status
            Case SeqCase.IDLEE

            Case SeqCase.WAIT_T
                ' With an Interval of 100 ms and a wait of 200, the first tick leaves 100 and the
                ' second reaches 0 and switches. The next state runs on the third tick. A wait of
                ' 0 switches on the first tick.
                Seq_WaitTime -= Timer_Sequence.Interval
                If Seq_WaitTime > 0 Then Exit Select

                Seq_status = Seq_status_Next

            Case SeqCase.WAITCON
                ' When the form is hidden, the sequence drops back to idle instead of trying to
                ' connect.
                If Not Me.Visible Then
                    Seq_status = SeqCase.IDLEE
                Else
                    Rich_MsgList.Clear()
                    Rich_MsgList.BackColor = Color.White
                    Rich_MsgList.AppendText("---- Waiting for board Connection -----" & vbNewLine)
                    Rich_MsgList.ScrollToCaret()
                    ' Asks the main form to connect quickly on any port, with the board type and
                    ' EE size both unknown.
                    Dim argsconn As SendEventArgsClsSrvCmd = New SendEventArgsClsSrvCmd(True)
                    argsconn.Quichly = True
                    argsconn.Comm = ""
                    argsconn._board_tp = ClsHwCom.enBoardType.Unknow
                    argsconn._EE_Size = ClsHwCom.En_EE_SizeHole.EE_UNKWON
                    FrmMain.Instance.ClientsCommOpCl(Me, argsconn)
                    Rich_MsgList.AppendText(FrmMain.Instance.CrlComm.Label_fw.Text & vbNewLine)
                    Rich_MsgList.ScrollToCaret()
                    If FrmMain.Instance.CrlComm.vCom.CheckFirmwareConnection = True Then
                        ' The combo entry whose "COM" & code matches the connected port is
                        ' selected, so the main comm control shows the port that was found.
                        For Each a In FrmMain.Instance.CrlComm.cboCOM.Items
                            Dim g = "COM" & a.code
                            If g = FrmMain.Instance.CrlComm.vCom.SerialPortName Then FrmMain.Instance.CrlComm.cboCOM.SelectedItem = a
                        Next
                        ' Goes to START_ rather than START, because the log was already cleared
                        ' above.
                        Seq_status_Next = SeqCase.START_
                        Seq_status = SeqCase.WAIT_T
                        Seq_WaitTime = 200
                    Else
                        Rich_MsgList.AppendText("---- Waiting for board Connection - Retry -----" & vbNewLine)
                        ' Autoconnect is switched on, and the connection is retried every 5000 ms
                        ' until a board answers.
                        FrmMain.Instance.CrlComm.Chk_Autoconnect.Checked = True
                        Rich_MsgList.ScrollToCaret()
                        Seq_status_Next = SeqCase.WAITCON
                        Seq_status = SeqCase.WAIT_T
                        Seq_WaitTime = 5000
                    End If

                End If
            Case SeqCase.START
                Rich_MsgList.Clear()
                Rich_MsgList.BackColor = Color.White
                Seq_status = SeqCase.START_
            Case SeqCase.START_
                Rich_MsgList.AppendText("---- Board Update FW & paramaters ---> Start" & vbNewLine)
                Rich_MsgList.ScrollToCaret()
                ' The monitor is suspended for the whole sequence so that its traffic does not mix
                ' with the bootloader commands.
                FrmMain.Instance.CrlMonitor.Monitor_Suspend(True)
                FrmMain.Instance.CrlMonitor.Monitor_push(False)
                Seq_status = SeqCase.PAR_LOAD

            Case SeqCase.PAR_LOAD
                Rich_MsgList.AppendText("Board connect and parameters synch: start" & vbNewLine)
                Rich_MsgList.ScrollToCaret()
                ' Called with default arguments; this connect also synchronises the board
                ' parameters, as the log lines around it state.
                FrmMain.Instance.ClientsCommOpCl(Me, New SendEventArgsClsSrvCmd(True))

                Rich_MsgList.AppendText("Board connect and parameters synch : finish" & vbNewLine)
                Rich_MsgList.ScrollToCaret()
                Seq_status = SeqCase.PAR_SAVE

            Case SeqCase.PAR_SAVE
                If Not Directory.Exists(".\Data\AutoUpdater\") Then Directory.CreateDirectory(".\Data\AutoUpdater\")
                ' Names are per board and relative to the working directory. With prefix "A",
                ' serial 123 and suffix "_x", the files are .\Data\AutoUpdater\A123_x.amt and
                ' A123_x_OLD.amt.
                Seq_File = String.Format(".\Data\AutoUpdater\{0}{1}{2}.amt", TextBoxParamsFilePrefix.Text, vCom.HW_SN, TextBoxParamsFileSuffix.Text)
                Seq_File_Old = String.Format(".\Data\AutoUpdater\{0}{1}{2}_OLD.amt", TextBoxParamsFilePrefix.Text, vCom.HW_SN, TextBoxParamsFileSuffix.Text)
                Rich_MsgList.AppendText("save Paramaters in " & Seq_File_Old & ": start " & vbNewLine)
                Rich_MsgList.ScrollToCaret()
                ' The parameters read before the update go to the _OLD file. DOWNLOAD_PAR falls
                ' back to it, and Seq_File later receives the parameters after the update.
                Dim argsave As SendEventArgsClsSrv = New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_ALL, Seq_File_Old, True, True)
                argsave.Create_PDF = Cbk_PrintPdf.Checked

                FrmMain.Instance.ClientsParameterFileSave(Me, argsave)
                Rich_MsgList.AppendText("save Paramaters : finish" & vbNewLine)
                Rich_MsgList.ScrollToCaret()
                Seq_status = SeqCase.START_BOOT
            Case SeqCase.START_BOOT
                Flg_abort = False
                Rich_MsgList.AppendText("bootloader : start " & vbNewLine)
                Rich_MsgList.ScrollToCaret()

                vCom.Cmd_BootLoaderStart()


                Seq_status_Next = SeqCase.RDIID
                Seq_status = SeqCase.WAIT_T
                Seq_WaitTime = 500
            Case SeqCase.RDIID
                Rich_MsgList.AppendText("Requesting booatloader version..." & vbNewLine)
                Rich_MsgList.ScrollToCaret()
                ' The reply is not checked here. ERASE_EEDATA checks for it 500 ms later in the
                ' log text.
                Btn_ReadId_Click(sender, e)
                Seq_status_Next = SeqCase.ERASE_EEDATA
                Seq_status = SeqCase.WAIT_T
                Seq_WaitTime = 500

            Case SeqCase.ERASE_EEDATA
                ' Looks for the bootloader's reply only in the last 50 characters of the log.
                ' Substring needs at least 50 characters, which the lines logged since the last
                ' clear provide.
                Dim Lastfewmline As String = Rich_MsgList.Text.Substring(Rich_MsgList.Text.Length - 50)
                If Not Lastfewmline.Contains("Boot mode Active") Then
                    Rich_MsgList.AppendText("Bootloader didin't reply. Try to select the right boot type." & vbNewLine)
                    Rich_MsgList.ScrollToCaret()

                    ' Without the reply, the id read is repeated every 2000 ms with no retry
                    ' limit, so a wrong boot type keeps the sequence in this loop until the user
                    ' changes it.
                    Seq_status_Next = SeqCase.RDIID
                    Seq_status = SeqCase.WAIT_T
                    Seq_WaitTime = 2000
                Else
                    Rich_MsgList.AppendText("erase  EE : start " & vbNewLine)
                    Rich_MsgList.ScrollToCaret()
                    ' Unchecking this makes the firmware send below run with PreserveDataArea =
                    ' False, consistent with the erase that follows.
                    Cbx_PresEEData.Checked = False
                    vCom.Btl_EraseEEData()

                    Seq_status_Next = SeqCase.DOWNLOAD_FW
                    Seq_status = SeqCase.WAIT_T
                    Seq_WaitTime = 2000
                End If

            Case SeqCase.DOWNLOAD_FW

                Rich_MsgList.AppendText("download FW : start " & vbNewLine)
                Rich_MsgList.ScrollToCaret()
                ' The firmware send ends with a reset out of the bootloader. The ClientsCommOpCl
                ' call that follows reconnects to the new firmware, and it runs even when the send
                ' failed.
                Btn_UpdateFw_Click(Me, New EventArgs)
                FrmMain.Instance.ClientsCommOpCl(Me, New SendEventArgsClsSrvCmd(True))
                ' A failed send stops the sequence at idle, with no retry.
                If UpdateFwFailed Then
                    Rich_MsgList.AppendText("download FW : failed " & vbNewLine)
                    Rich_MsgList.ScrollToCaret()
                    Seq_status = SeqCase.IDLEE
                    Exit Select
                End If
                Rich_MsgList.AppendText("download FW : finish " & vbNewLine)
                Rich_MsgList.ScrollToCaret()
                Seq_status_Next = SeqCase.DOWNLOAD_PAR
                Seq_status = SeqCase.WAIT_T

                Seq_WaitTime = 4000

            Case SeqCase.DOWNLOAD_PAR


                ' Calibration is loaded from the chosen file when Cbx_ParCalFile is checked,
                ' otherwise from the _OLD backup made in PAR_SAVE.
                If Cbx_ParCalFile.Checked Then

                    Rich_MsgList.AppendText("Upload CAL Paramaters from " & FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCalName & ": start " & vbNewLine)
                    Rich_MsgList.ScrollToCaret()

                    FrmMain.Instance.ClientsParameterFileLoad(Me, New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_CALIB, FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCalName, True, False))
                Else
                    Rich_MsgList.AppendText("Upload CAL Paramaters from " & Seq_File_Old & vbNewLine)
                    Rich_MsgList.ScrollToCaret()

                    FrmMain.Instance.ClientsParameterFileLoad(Me, New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_CALIB, Seq_File_Old, True, False))
                End If

                ' The user and factory stores are loaded in separate calls. Without
                ' Cbx_ParCfgFile, the user store comes from the backup while the factory store is
                ' still loaded from LastFullParCfgName.
                If Cbx_ParCfgFile.Checked Then

                    Rich_MsgList.AppendText("Uploading Appl Paramaters from " & FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCfgName & ": start " & vbNewLine)
                    Rich_MsgList.ScrollToCaret()
                    FrmMain.Instance.ClientsParameterFileLoad(Me, New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_USER, FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCfgName, False, True))
                    FrmMain.Instance.ClientsParameterFileLoad(Me, New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_FACTORY, FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCfgName, False, True))
                Else
                    Rich_MsgList.AppendText("Uploading Appl Paramaters from " & Seq_File_Old & vbNewLine)
                    Rich_MsgList.ScrollToCaret()

                    FrmMain.Instance.ClientsParameterFileLoad(Me, New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_USER, Seq_File_Old, False, True))
                    FrmMain.Instance.ClientsParameterFileLoad(Me, New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_FACTORY, FrmMain.Instance.FileMan.LocalStoreApp.LastFullParCfgName, False, True))


                End If

                Rich_MsgList.AppendText("Uploading Paramaters: completed" & vbNewLine)
                Rich_MsgList.ScrollToCaret()
                Seq_status_Next = SeqCase.SAVE_UPD_IN_EE
                Seq_status = SeqCase.WAIT_T
                ' The longest wait in the sequence, 10000 ms, separates the parameter upload from
                ' the EEPROM write.
                Seq_WaitTime = 10000

            Case SeqCase.SAVE_UPD_IN_EE
                Rich_MsgList.AppendText("Save Paramaters in EEprom : start " & vbNewLine)
                Rich_MsgList.ScrollToCaret()
                ' Writes every store to the board's EEPROM, so the uploaded parameters are kept
                ' once the board restarts.
                FrmMain.Instance.ClientsBoardParEEWrite(Me, New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_ALL))
                Rich_MsgList.AppendText("Save Paramaters in EEprom : finish" & vbNewLine)
                Rich_MsgList.ScrollToCaret()
                Seq_status_Next = SeqCase.SAVE_UPD_IN_FILE
                Seq_status = SeqCase.WAIT_T
                Seq_WaitTime = 2000
            Case SeqCase.SAVE_UPD_IN_FILE
                Rich_MsgList.AppendText("Save UPDATA Paramaters in File " & Seq_File & " : start " & vbNewLine)

                Rich_MsgList.ScrollToCaret()
                ' Saves the parameters as they are after the update to Seq_File, next to the _OLD
                ' backup, with an optional PDF.
                Dim Args As SendEventArgsClsSrv = New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_ALL, Seq_File, True, True)
                Args.Create_PDF = Cbk_PrintPdf.Checked

                FrmMain.Instance.ClientsParameterFileSave(Me, Args)
                Rich_MsgList.AppendText("Save Paramaters in EEprom : finish" & vbNewLine)
                Rich_MsgList.ScrollToCaret()

                Seq_status_Next = SeqCase.END_PROC
                Seq_status = SeqCase.WAIT_T
                Seq_WaitTime = 2000
            Case SeqCase.END_PROC
                Rich_MsgList.AppendText("------- Procedure Complete ------------" & vbNewLine)
                Rich_MsgList.ScrollToCaret()
                Rich_MsgList.BackColor = Color.Green
                ' With auto reprogram enabled, the sequence waits for this board to be unplugged
                ' and then starts over for the next board.
                If Cbx_AutoReprogram.Checked = True Then
                    Rich_MsgList.AppendText("------- wait disconnect ------------" & vbNewLine)
                    Rich_MsgList.ScrollToCaret()

                    Seq_status_Next = SeqCase.END_WAIT_UNCO
                    Seq_status = SeqCase.WAIT_T
                    Seq_WaitTime = 0
                Else

                    Seq_status_Next = SeqCase.IDLEE
                    Seq_status = SeqCase.WAIT_T
                    Seq_WaitTime = 0
                End If

            Case SeqCase.END_WAIT_UNCO
                ' Polled on each tick. Once the firmware connection is lost, the sequence returns
                ' to WAITCON to pick up the next board.
                If vCom.CheckFirmwareConnection = False Then
                    Seq_status_Next = SeqCase.WAITCON
                    Seq_status = SeqCase.WAIT_T
                    Seq_WaitTime = 0
                End If
                ' Checked after the disconnect test, so unticking auto reprogram overrides it and
                ' sends the sequence to idle.
                If Cbx_AutoReprogram.Checked = False Then
                    Rich_MsgList.BackColor = Color.White
                    Rich_MsgList.AppendText("------- Auto Repeat disable ------------" & vbNewLine)
                    Rich_MsgList.ScrollToCaret()
                    Seq_status_Next = SeqCase.IDLEE
                    Seq_status = SeqCase.WAIT_T
                    Seq_WaitTime = 0
                End If

        End Select
        Seq_Running = False
        Timer_Sequence.Start()
    End Sub

    ''' <summary>
    ''' Combo entry for a boot type. Because DisplayMember "Value" yields this object, the combo
    ''' shows the text returned by ToString.
    ''' </summary>
    Friend Class ItemsEEhole
        Public Property Text As String
        ''' <summary>
        ''' Stored as an Integer holding an En_EE_SizeHole value; Btn_ReadId_Click casts it back.
        ''' </summary>
        Public Property EE_Type As Integer

        Public Overrides Function ToString() As String
            Return Text.ToString()
        End Function
    End Class

End Class
