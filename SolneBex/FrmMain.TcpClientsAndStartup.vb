Imports System.Globalization
Imports System.Threading
Imports IxdeDex
Imports IxdeDex.clsSOLVETRO_Mem_SmartBoard
Imports IxdeDex.Communication
Imports System.Drawing.Printing
Imports IxdeDex.Communication.SOLVETROProtocol
Imports System.Management
Imports System.Management.Instrumentation
Imports System.Timers
Imports System.Reflection 'die stehen echt unterschiedliche klassen in unterschiedlichen spracheversionen
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices.Marshal

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'tcp service
    Private Sub ClientsShowWindow(sender As Object, e As EventArgs) Handles SrvService.StartConnection
        ' The TCP service raises this event off the UI thread, so the call is re-posted to the
        ' form's thread; Invoke blocks until the handler finishes, so the service sees any state
        ' the handler set only once it returns.
        If Me.InvokeRequired Then
            Dim d As New ClientsShowWindow_CallBack(AddressOf ClientsShowWindow)
            Me.Invoke(d, New Object() {sender, e})
        Else
            frmServer.Show()
            ' The automated-test setup runs only on the server window's first call: it starts
            ' communication, loads the monitor list together with the parameter list, and rebuilds
            ' both grids from the communicator.
            If frmServer.IsFirstCall Then
                CrlMonitor.SetForAutomatedTest = True
                CrlComm.AutoStart()
                FileMan.LoadParMon(Me.RecParAR.Param.ParmList, MonAR)
                CrlParam_All.ListClear()
                CrlParam_All.ListAddPar(CrlComm.vCom, Me.RecParAR.Param.ParmList)
                CrlMonitor.ListClear()
                CrlMonitor.ListAddMon(CrlComm.vCom, MonAR)
                CrlMonitor.update_datasource()
            End If
        End If
    End Sub
    Private Sub ClientsShowProgUpd(sender As Object, e As SendEventArgsClsSrvPrm) Handles SrvService.StartProgram
        If Me.InvokeRequired Then
            Dim d As New ClientsShowProgUpd_CallBack(AddressOf ClientsShowProgUpd)
            Me.Invoke(d, New Object() {sender, e})
        Else
            ' The boot form exists only while a program update is in progress, so diagnostics are
            ' stopped and the form is created only on the first request of an update.
            If IsNothing(frmBoot) Then
                'fermo le diagnostiche
                CrlMonitor.Monitor_Suspend(True)
                ' Monitor and comm-check states are pushed here and popped after the download, so
                ' the order push, download, pop must be kept; the one-second sleep lets the
                ' running diagnostics settle before the boot form takes the communicator.
                CrlMonitor.Monitor_push(False)
                CrlComm.CommChk_push(False)
                Threading.Thread.Sleep(1000)
                frmBoot = New FrmBootUpdate
                frmBoot.vCom = CrlComm.vCom
                frmBoot.Show()
            End If
            ' With an empty name the boot form stays open and monitoring stays suspended until a
            ' later request carries a file name.
            If e.NameParm <> "" Then
                'download del sw
                If frmBoot.AutomatedDownload(e.NameParm) Then
                    ' The outcome goes into the service object's _EventResult field, not into
                    ' e.Res as in the other handlers.
                    DirectCast(sender, clsTCPservice)._EventResult = SendEventArgsClsSrv.enResult.OK
                Else
                    DirectCast(sender, clsTCPservice)._EventResult = SendEventArgsClsSrv.enResult.NOTOK
                End If
                ' After the download the form is disposed and cleared, so the next update request
                ' creates a fresh one; the port is reopened before the pushed diagnostic states
                ' are restored.
                frmBoot.Close()
                frmBoot.Dispose()
                frmBoot = Nothing
                CrlComm.CommOpCl(True)
                CrlMonitor.Monitor_pop()
                CrlComm.CommChk_pop()
                CrlMonitor.Monitor_Suspend(False)
            End If

        End If
    End Sub
    Sub ClientsCommOpCl(sender As Object, e As SendEventArgsClsSrvCmd) Handles SrvService.CommOpCl
        If Me.InvokeRequired Then
            Dim d As New ClientsCommOpCl_CallBack(AddressOf ClientsCommOpCl)
            Me.Invoke(d, New Object() {sender, e})
        Else
            If e.Enb Then
                ' A zero board type or EEPROM size means the current setting on the communicator
                ' is kept.
                If e._board_tp <> 0 Then
                    CrlComm.vCom.BoardType = e._board_tp
                End If
                If e._EE_Size <> 0 Then
                    CrlComm.vCom.BoardTBootType = e._EE_Size
                End If
                If e.Comm <> "" Then
                    CrlComm.CommFixComm(e.Comm)
                End If
                If e.Quichly Then
                    ' For a quick open the complete-sequence checkbox is cleared only for the
                    ' duration of the open and then set back to its previous state.
                    Dim bchk As Boolean = Ckb_CmdCompleteSequence.Checked
                    Ckb_CmdCompleteSequence.Checked = False
                    CrlComm.CommOpCl(True)
                    Ckb_CmdCompleteSequence.Checked = bchk
                Else
                    CrlComm.CommOpCl(True)
                End If
            Else
                CrlComm.CommOpCl(False)
            End If
        End If
    End Sub
    Sub ClientsParameterFileLoad(sender As Object, e As SendEventArgsClsSrv) Handles SrvService.ClientsParameterFileLoad
        If Me.InvokeRequired Then
            Dim d As New ClientsParameterFileLoad_CallBack(AddressOf ClientsParameterFileLoad)
            Me.Invoke(d, New Object() {sender, e})
        Else
            ' Any load result other than OK or FILENOTCOMPATIBLE is reported to the client as
            ' FILENOTFOUD.
            Select Case FileMan.LoadByFileName(e.NameFile, Me.RecParAR, CrlComm.Cbk_Demo.Checked, 1, e.Par_LD_Cal, e.Par_LD_Cfg)
                Case ClsFileMng.eFileResult.OK
                    e.Res = SendEventArgsClsSrv.enResult.OK
                    ' On success the parameter grid is rebuilt from the freshly loaded list and
                    ' then downloaded to the board through the same handler as the download
                    ' button.
                    CrlParam_All.ListClear()
                    CrlParam_All.ListAddPar(CrlComm.vCom, Me.RecParAR.Param.ParmList)
                    Btn_Cmd_DownLoadPar_Click(Me, New EventArgs)
                Case ClsFileMng.eFileResult.FILENOTCOMPATIBLE
                    e.Res = SendEventArgsClsSrv.enResult.FILENOTCOMPATIBLE
                Case Else
                    e.Res = SendEventArgsClsSrv.enResult.FILENOTFOUD
            End Select
        End If
    End Sub
    Sub ClientsParameterFileSave(sender As Object, e As SendEventArgsClsSrv) Handles SrvService.ClientsParameterFileSave
        If Me.InvokeRequired Then
            Dim d As New ClientsParameterFileSave_CallBack(AddressOf ClientsParameterFileSave)
            Me.Invoke(d, New Object() {sender, e})
        Else
            ' Any store failure is reported as FILENOTFOUD; the PDF is written only after a
            ' successful store, next to the file, e.g. "cfg.par" gives "cfg.pdf".
            If FileMan.StoreByFileName(e.NameFile, Me.RecParAR) Then
                If e.Create_PDF Then
                    Dim pdf = New PdfPrint(Me)
                    pdf.PrintPdf(Me.RecParAR, True, IO.Path.ChangeExtension(e.NameFile, ".pdf"))
                End If
                e.Res = SendEventArgsClsSrv.enResult.OK
            Else
                e.Res = SendEventArgsClsSrv.enResult.FILENOTFOUD
            End If
        End If
    End Sub

    Sub ClientsParameterPrint(sender As Object, e As SendEventArgsClsSrv) Handles SrvService.ClientsParameterPrint
        If Me.InvokeRequired Then
            Dim d As New ClientsParameterPrint_CallBack(AddressOf ClientsParameterPrint)
            Me.Invoke(d, New Object() {sender, e})
        Else
            ' Remote prints always use the simplified value form and go to the file named by the
            ' client instead of a printer.
            simplified = True
            PrintParameters.PrinterSettings.PrintToFile = True
            PrintParameters.PrinterSettings.PrintFileName = e.NameFile
            PrintParameters.DocumentName = e.NameFile
            ' Print raises PrintParameters_PrintPage once per page; the page and row counters it
            ' keeps are reset on the last page, so each print starts from the first row. The
            ' result is OK whatever the print produced.
            PrintParameters.Print()
            e.Res = SendEventArgsClsSrv.enResult.OK

        End If
    End Sub

    ''' <summary>
    ''' One page of the parameter print: the form title and page number, then per row flagged for
    ''' print "ID - Name", its description and its value lines (simplified or complete). A row's
    ''' lines go on over the page break; after the last row the counters start again at 0.
    ''' </summary>
    Private Sub PrintParameters_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles PrintParameters.PrintPage
        Dim fnt As New Font("Courier New", 8)
        Dim rows() As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow = RecParAR.Param.ParmList
        ' Drawn in points; OriginAtMargins puts (0, 0) at the top-left margin and the margins
        ' (hundredths of an inch) bound the body.
        e.Graphics.PageUnit = GraphicsUnit.Point
        Dim lineHeight As Single = fnt.GetHeight(e.Graphics)
        ' Margin bounds are in hundredths of an inch and are converted to points, e.g. a width of
        ' 650 gives 650 * 72 / 100 = 468 points.
        xMargin = e.MarginBounds.Width * 72 / 100
        yMargin = e.MarginBounds.Height * 72 / 100
        PageNum += 1
        e.Graphics.DrawString(FormMainText, fnt, Brushes.Black, 0, 0)
        ' The page number is right-aligned at the right edge of the body on the second line, under
        ' the title.
        e.Graphics.DrawString("Page " & PageNum, fnt, Brushes.Black, xMargin, lineHeight, New StringFormat With {.Alignment = StringAlignment.Far})
        Dim y As Single = 3 * lineHeight
        ' parCounter is a form field, so after a page break the next PrintPage call resumes at the
        ' same row.
        While parCounter < rows.Length
            Dim d As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow = rows(parCounter)
            If d.print Then
                Dim value As String = If(simplified, ParRowToStringConverter.GetSimplifiedValue(d), ParRowToStringConverter.GetCompleteValue(d))
                ' Line feeds are removed so CRLF pairs become single CRs, and the text splits into
                ' the title line, the description and one entry per value line.
                Dim lines() As String = (d.ID_str & " - " & d.Name & vbCr & d.Descr & vbCr & value.Replace(vbLf, "")).Split(vbCr)
                parCounterCountLines = lines.Length
                ' A remaining count of zero marks the start of a row; a non-zero count means the
                ' row was cut by the previous page and continues where it stopped.
                If parCounterRemainLines = 0 Then parCounterRemainLines = parCounterCountLines
                While parCounterRemainLines > 0
                    ' If the next line would pass the bottom margin the page ends here without
                    ' advancing parCounter, so the rest of this row is printed on the next page.
                    If y + lineHeight > yMargin Then
                        e.HasMorePages = True
                        Return
                    End If
                    Dim line As Integer = parCounterCountLines - parCounterRemainLines
                    ' The first line ("ID - Name") starts at the left edge; the following lines
                    ' are indented by a tenth of the body width.
                    e.Graphics.DrawString(lines(line).Trim, fnt, Brushes.Black, If(line = 0, 0, xMargin / 10), y)
                    y += lineHeight
                    parCounterRemainLines -= 1
                End While
                ' Half a line of space separates one printed row from the next.
                y += lineHeight / 2
            End If
            parCounter += 1
        End While
        e.HasMorePages = False
        PageNum = 0
        parCounter = 0
    End Sub
    Sub ClientsBoardParEEWrite(sender As Object, e As SendEventArgsClsSrv) Handles SrvService.ClientsBoardParEEWrite
        If Me.InvokeRequired Then
            Dim d As New ClientsBoardParEEWrite_CallBack(AddressOf ClientsBoardParEEWrite)
            Me.Invoke(d, New Object() {sender, e})
        Else
            Dim vchk As Boolean = True
            Dim i As Integer = 0
            ' Parameters are sent in list order and the loop stops at the first one the board
            ' rejects.
            While vchk AndAlso (i < Me.RecParAR.Param.ParmList.Length)
                vchk = vchk And CrlComm.vCom.Cmd_SetPar(Me.RecParAR.Param.ParmList(i))
                i = i + 1
            End While
            If vchk = False Then
                ' When the parameter at index k fails, i has already reached k + 1, so i - 1
                ' equals the number sent successfully, e.g. a failure on the fourth shows 3/N.
                MsgBox(String.Format("Unable to send all parameters, {0}/{1} sent", i - 1, Me.RecParAR.Param.ParmList.Length))
                e.Res = SendEventArgsClsSrv.enResult.NOTOK
                Return
            End If
            ' The short pause comes between the last single-parameter write and the command that
            ' applies them all.
            Thread.Sleep(100)
            vchk = vchk And CrlComm.vCom.Cmd_UpdateParAll()
            If vchk = False Then
                MsgBox("Cmd_UpdateParAll failed")
                e.Res = SendEventArgsClsSrv.enResult.NOTOK
                Return
            End If
            Select Case e.StoreType
                ' A single store type is written to EEPROM in one command; IIf returns Object, so
                ' CInt turns the chosen enum value back into the result code.
                Case ClsHwCom.en_Store.enSTORE_USER, ClsHwCom.en_Store.enSTORE_FACTORY, ClsHwCom.en_Store.enSTORE_CALIB
                    Dim ris As Boolean = True
                    ris = CrlComm.vCom.Cmd_EEStore(e.StoreType)
                    e.Res = CInt(IIf(ris, SendEventArgsClsSrv.enResult.OK, SendEventArgsClsSrv.enResult.NOTOK))
                ' And does not short-circuit, so all three stores are attempted even after one
                ' fails, and the result is OK only if every one succeeded; 300 ms separates each
                ' store.
                Case ClsHwCom.en_Store.enSTORE_ALL
                    Dim allStored As Boolean = True
                    allStored = allStored And CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_USER)
                    Thread.Sleep(300)
                    allStored = allStored And CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_FACTORY)
                    Thread.Sleep(300)
                    allStored = allStored And CrlComm.vCom.Cmd_EEStore(ClsHwCom.en_Store.enSTORE_CALIB)
                    Thread.Sleep(300)
                    e.Res = CInt(IIf(allStored, SendEventArgsClsSrv.enResult.OK, SendEventArgsClsSrv.enResult.NOTOK))
                Case Else
                    e.Res = SendEventArgsClsSrv.enResult.NOTOK
            End Select
        End If
    End Sub

    Sub ClientsValueParamSet(sender As Object, e As SendEventArgsClsSrvPrm) Handles SrvService.ValueParamSet
        If Me.InvokeRequired Then
            Dim d As New ClientsValueParamSet_CallBack(AddressOf ClientsValueParamSet)
            Me.Invoke(d, New Object() {sender, e})
        Else
            ' The parameter is looked up by name in the grid control, which also sets the value;
            ' its return value is passed straight back to the client.
            e.Res = CrlParam_All.ValueParamSet(e.NameParm, e.Obj)
        End If
    End Sub

    Sub ClientsValueParamSearch(sender As Object, e As SendEventArgsClsSrvPrm) Handles SrvService.SearchParam
        If Me.InvokeRequired Then
            Dim d As New ClientsValueParamSearch_CallBack(AddressOf ClientsValueParamSearch)
            Me.Invoke(d, New Object() {sender, e})
        Else
            ' Both the parameter descriptor and its current value are looked up by name in the
            ' parameter grid and returned to the client.
            e.cPar = CrlParam_All.SearchParam(e.NameParm)
            e.Obj = CrlParam_All.ValueParam(e.NameParm)
        End If
    End Sub

    Sub ClientsValueParam(sender As Object, e As SendEventArgsClsSrvPrm) Handles SrvService.ValueParam
        If Me.InvokeRequired Then
            Dim d As New ClientsValueParam_CallBack(AddressOf ClientsValueParam)
            Me.Invoke(d, New Object() {sender, e})
        Else
            e.cPar = CrlParam_All.SearchParam(e.NameParm)
            e.Obj = CrlParam_All.ValueParam(e.NameParm)
        End If
    End Sub
    Public Sub ClientsCmd_ForceRef(sender As Object, e As SendEventArgsClsSrvCmd) Handles SrvService.ClientsCmd_ForceRef
        If Me.InvokeRequired Then
            Dim d As New ClientsCmd_ForceRef_CallBack(AddressOf ClientsCmd_ForceRef)
            Me.Invoke(d, New Object() {sender, e})
        Else
            ' The force-reference request is passed straight to the communicator with the client's
            ' enable flag, selector, value and time.
            CrlComm.vCom.Cmd_ForceRef(e.Enb, e.sel, e.val, e.time)
        End If
    End Sub
    Public Sub ClientsCmd_DrvEnable(sender As Object, e As SendEventArgsClsSrvCmd) Handles SrvService.ClientsCmd_DrvEnable
        If Me.InvokeRequired Then
            Dim d As New ClientsCmd_DrvEnable_CallBack(AddressOf ClientsCmd_DrvEnable)
            Me.Invoke(d, New Object() {sender, e})
        Else
            CrlComm.vCom.Cmd_DrvEnable(e.Enb)
        End If
    End Sub

#Region "StartUp"

    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Invariant culture makes number and date formatting independent of the machine's regional
        ' settings.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Thread.CurrentThread.CurrentUICulture = CultureInfo.InvariantCulture
        Me.Text = Me.Text & " Rev. " & My.Application.Info.Version.ToString
        Select Case My.Application.Run_mode
            Case My.MyApplication.En_AppRunMode.REMOTE_USED
                Dim Nfy As New NotifyIcon
                Icon = My.Resources.Remote
                Nfy.Icon = My.Resources.Remote
                Nfy.Visible = True
                Nfy_Remote = Nfy
                Me.Text = Me.Text & " : Remote"
                BackColor = Color.Aquamarine
            Case My.MyApplication.En_AppRunMode.USE_REMOTE
                Me.Text = Me.Text & " : Master"
        End Select
        If My.Application.Run_ACode <> "" Then
            Me.Text = Me.Text & " : Key"
        End If
        If My.Application.Run_COM <> "" Then
            Me.Text = Me.Text & " : " & My.Application.Run_COM
        End If
        If My.Application.Run_IP <> "" Then
            Me.Text = Me.Text & " : " & My.Application.Run_IP
        End If
        If My.Application.Run_ConfFile <> "" Then
            Me.Text = Me.Text & " : " & My.Application.Run_ConfFile
        End If
        ' The instance number is added to the title and picks a background colour for numbers 1 to
        ' 4; other numbers keep the current colour.
        If My.Application.Run_MultiInst <> 0 Then
            Me.Text = Me.Text & " ->" & My.Application.Run_MultiInst.ToString
            Select Case My.Application.Run_MultiInst
                Case 1 : Me.BackColor = Color.Aquamarine
                Case 2 : Me.BackColor = Color.Beige
                Case 3 : Me.BackColor = Color.Coral
                Case 4 : Me.BackColor = Color.Green
            End Select
        Else
            Me.Text = Me.Text & " ->" & My.Application.Run_MultiInst.ToString
            Select Case My.Application.Run_MultiInst
                Case 1 : Me.BackColor = Color.Aquamarine
                Case 2 : Me.BackColor = Color.Beige
                Case 3 : Me.BackColor = Color.Coral
                Case 4 : Me.BackColor = Color.Green
            End Select
        End If

        ' The title is captured only after every suffix has been added, because it is the header
        ' on each printed page.
        FormMainText = Me.Text

        FileMan.ShowErrMessage()
        FileMan.LoadConfig()

        vComEvents = CrlComm.vCom
        Ctr_ForceValue1.SetCommunicator(CrlComm.vCom)
        ' The command-line access code is compared with fixed strings to choose the user level;
        ' the parameter read/write right is granted only together with the USER level.
        If My.Application.Run_ACode = "<DEVELOPER_ACCESS_CODE>" Then
            Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.DEVELOPER)
        ElseIf My.Application.Run_ACode = "<PRODUCTION_ACCESS_CODE>" Then
            Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.PROD)
        Else
            If My.Application.Run_ACode = "<PARAM_RDWR_ACCESS_CODE>" Then Ctlr_Userlevel_Main.setlevel_SpecialRight_Set(Ctlr_Userlevel.enUI_SpecRight.PARM_RDWR)
            Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.USER)
        End If

        ' Automatic connect and download at start-up happens only when a configuration file was
        ' given and the application runs in REMOTE_USED mode.
        If My.Application.Run_ConfFile <> "" And My.Application.Run_mode = My.MyApplication.En_AppRunMode.REMOTE_USED Then
            ConnectAndDownloadAtStartupFile = My.Application.Run_ConfFile
            ConnectAndDownloadAtStartup = True
        End If

        Arg_Comm = My.Application.Run_COM
        Arg_IPaddr = My.Application.Run_IP

        CrlDiagnostic_Bar.Location = New System.Drawing.Point(ToolStrip1.Location.X + ToolStrip1.Width + 100, ToolStrip1.Location.Y)
        ' The TCP service is started later by the start timer, except in USE_REMOTE mode, where
        ' this instance is the master and starts no service.
        If My.Application.Run_mode <> My.MyApplication.En_AppRunMode.USE_REMOTE Then
            _TcpStartReq = True
            ' The start timer may have ticked already while a start-up message box was open.
            Timer_OnTime_Start.Enabled = True
        End If
        Icon = My.Resources.Continental

        Try
            PictureBox_Main.Image = My.Resources.Pict_Continental
            PictureBox_TabPages.Image = My.Resources.Pict_Continental
        Catch
        End Try

        If Arg_Comm <> "" Then
            CrlComm.CommFixComm(Arg_Comm)
        End If

        If ConnectAndDownloadAtStartup Then
            Try
                ' Start-up connect order: automatic port choice, open the port, load the file with
                ' both load flags set, rebuild the grid, then download; the flag is cleared so
                ' this runs only once.
                CrlComm.AutoStart()
                CrlComm.CommOpCl(True)
                Select Case FileMan.LoadByFileName(ConnectAndDownloadAtStartupFile, Me.RecParAR, CrlComm.Cbk_Demo.Checked, 1, True, True)
                    Case ClsFileMng.eFileResult.OK
                        CrlParam_All.ListClear()
                        CrlParam_All.ListAddPar(CrlComm.vCom, Me.RecParAR.Param.ParmList)
                        Btn_Cmd_DownLoadPar_Click(Me, e)
                    Case Else
                        MsgBox("file " & ConnectAndDownloadAtStartupFile, MsgBoxStyle.Information, "Autoconnect Message : Error File Not Found")
                End Select
                ConnectAndDownloadAtStartup = False

            Catch ex As Exception
                ' Any exception during the automatic connect is shown as a warning and start-up
                ' continues.
                MsgBox("Warning! Autoconnect and download failed. " & vbCrLf & "Try to connect manually, save configuration and restart SOLVETRO." & vbCrLf & "Error: " & ex.Message)
            End Try
        End If

        Logs_ParametersChanges = New Cls_Recorder("ParametersChanges", "ParametersChanges", Me.Text)

        ' Every tab page except the one named "TabPg_Empty" is removed at start-up.
        For Each tabx In TabCtrl_Pages.TabPages

            If CType(tabx, System.Windows.Forms.TabPage).Name <> "TabPg_Empty" Then TabCtrl_Pages.TabPages.RemoveByKey(CType(tabx, System.Windows.Forms.TabPage).Name)
        Next

    End Sub

    Private Sub Timer_OnTime_Start_Tick(sender As Object, e As EventArgs) Handles Timer_OnTime_Start.Tick
        ' The service is created on the first tick only; the timer is then turned off, so this
        ' handler does its work once.
        If _TcpStartReq Then
            ' Assigning the WithEvents field connects all the Handles SrvService.* handlers above
            ' to this instance.
            SrvService = New clsTCPservice(Arg_IPaddr)
            SrvService.OnStart(CrlComm.vCom, CrlMonitor, CrlParam_All)
            _TcpStartReq = False
        End If
        Timer_OnTime_Start.Enabled = False
    End Sub

    ''' <summary>
    ''' The TCP service is created by the start timer and stays Nothing in USE_REMOTE mode, so
    ''' closing checks it before stopping.
    ''' </summary>
    Private WithEvents SrvService As clsTCPservice
    Private Nfy_Remote As NotifyIcon

    Private Sub FrmMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Errors while stopping the service are ignored so that closing always goes on.
            If SrvService IsNot Nothing Then
                SrvService.OnStop()
            End If
        Catch ex As Exception
        End Try

        If Nfy_Remote IsNot Nothing Then
            ' The tray icon is hidden before it is disposed so it does not stay in the
            ' notification area after the process ends.
            Nfy_Remote.Visible = False
            Nfy_Remote.Dispose()
            Nfy_Remote = Nothing
        End If

        ' The process is killed right away, so no shutdown code after this handler runs.
        System.Diagnostics.Process.GetCurrentProcess.Kill()
    End Sub
#End Region
#Region "Forms"
#End Region

End Class
