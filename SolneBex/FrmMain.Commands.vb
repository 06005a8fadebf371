' Connects the main form to the board link and drives the work that follows a connection. On
' Connection, the form can load parameters, then monitors, then traces, and then build the tab
' pages from user level, board type and firmware mode. On ConnectionFail or ConnectionClose, it
' disables the commands and leaves only the empty page. FlagMainFlagAbort is shared by these
' handlers: the three loaders return at once while it is set, and any failed query sets it.
' RecParAR, MonAR and TraceAR hold the last loaded lists, and saving, printing, file loading and
' parameter edits all read or write them.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Threading

Imports IxdeDex.Communication
Imports IxdeDex.Communication.hw_Error
Imports IxdeDex.Communication.hw_OBE
Imports IxdeDex.Communication.hw_EDM
Imports IxdeDex.Support_Lib

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Form Communication Management "

    ''' <summary>
    ''' Runs when the link raises Connection. When Ckb_CmdCompleteSequence is checked, it runs the
    ''' three loaders in order, each in its own range of the status bar. It then sets the
    ''' force-value and valve controls from the user's read/write right and gives the function pages
    ''' the shared controls. Last, it rebuilds the tabs and the title.
    ''' </summary>
    Private Sub CrlComm1_Connection(sender As Object, e As System.EventArgs) Handles CrlComm.Connection
        ' When this is unchecked, none of the three loads runs, so the grids keep whatever they
        ' held before this connection.
        Dim CfgBoard As Boolean = Ckb_CmdCompleteSequence.Checked 'True
        Dim value As Boolean

        ' Cleared before the load sequence so that a failure on an earlier connection does not
        ' make every loader below exit at once.
        FlagMainFlagAbort = False
        Txt_CmdReportErr.Enabled = True
        ' Extended mode is set to match the board's support before the loads, because each of the
        ' three query calls reads ExtendedConfig_Mode.
        CrlParam_All.ExtendedConfig_Supported = CrlComm.vCom.Extra_ExtededConf_Supported
        CrlParam_All.ExtendedConfig_Mode = CrlComm.vCom.Extra_ExtededConf_Supported

        If (CfgBoard) Then
            ' Each loader call gets a range pair beforehand: 10–40, then 40–70, then 70–100. A
            ' successful loader resets the pair to (0,0) itself, so the next pair must be set
            ' again here.
            CtrlStatusBar1.SetRelatives(10, 40)
            Btn_Cmd_LdParm_Click(sender, e)
            CtrlStatusBar1.SetRelatives(40, 70)
            ' Monitors must be loaded before traces, because the trace list is built from MonAR.
            ' Once a load fails, the later loaders see FlagMainFlagAbort and return without
            ' querying.
            Btn_Cmd_LdMonitor_Click(sender, e)
            CtrlStatusBar1.SetRelatives(70, 100)
            Btn_Cmd_LdTrace_Click(sender, e)
            CtrlStatusBar1.SetRelatives(0, 0)
        End If

        ' This is reached even when the sequence is skipped. After closing the link, the handler
        ' exits without building the tabs and title.
        If FlagMainFlagAbort Then
            MsgBox("Loss Comunication : Board Disconnect ? " & vbCr &
                       "Disconnect and Reconnect")
            ' The Exit below skips the user settings, tab rebuild and title update, so the form
            ' keeps its previous pages until a new connection.
            CrlComm.CommOpCl(False)
            Exit Sub
        End If

        CtrlStatusBar1.SetProgress("Apply User Setting", 100)
        ' Alias view is switched on after every connection, whatever the user had chosen before.
        CrlParam_All.Ckb_AliasView.Checked = True

        CtrlStatusBar1.SetProgress("Connected", 100)

        Ctr_ForceValue1.SetCommunicator(CrlComm.vCom)
        ' One flag controls both the force-value control and every child of the two valve command
        ' group boxes. Without the special read/write right, they stay disabled even on a live
        ' link.
        value = (Ctlr_Userlevel_Main.SpecialRigth_PARM_RD_WR = True)
        Ctr_ForceValue1.Enable = value

        For Each ctrl As Control In GroupBox_ValvCmd_Internal.Controls
            ctrl.Enabled = value
        Next
        For Each ctrl As Control In GroupBox_ValvCmd.Controls
            ctrl.Enabled = value
        Next
        ' All four function pages receive the same communicator, parameter grid, monitor and
        ' diagnostic bar, so each of them works on the lists loaded above.
        Ctl_Fnc_HC1.Set_Ctrls(CrlComm, CrlParam_All, CrlMonitor, CrlDiagnostic_Bar)
        Ctl_Fnc_EDM_M1.Set_Ctrls(CrlComm, CrlParam_All, CrlMonitor, CrlDiagnostic_Bar)
        Ctl_Fnc_EDM_J1.Set_Ctrls(CrlComm, CrlParam_All, CrlMonitor, CrlDiagnostic_Bar)
        Ctl_Fnc_DSx1.Set_Ctrls(CrlComm, CrlParam_All, CrlMonitor, CrlDiagnostic_Bar)

        Try
            ' Any error while clearing is ignored. The set is rebuilt from nothing, so pages from
            ' a previously connected board type do not remain.
            TabCtrl_Pages.TabPages.Clear()
        Catch ex As Exception
        End Try

        ' Not below DEVELOPER means at or above it. Those users get the empty page first, in
        ' addition to the pages added below.
        If Not Ctlr_Userlevel_Main.UserLevel < Ctlr_Userlevel.enUI_Level.DEVELOPER Then 'Tester Exclusive
            TabCtrl_Pages.TabPages.Add(TabPg_Empty)
        End If

        ' At PROD level, the board type is not examined: only the parameter page is shown, and
        ' both control checkboxes are visible and enabled.
        If Ctlr_Userlevel_Main.UserLevel = Ctlr_Userlevel.enUI_Level.PROD Then
            TabCtrl_Pages.TabPages.Add(TabPg_Param)
            TabCtrl_Pages.SelectTab(TabPg_Param.Name)
            Chb_Ctrl1.Visible = True
            Chb_Ctrl1.Enabled = True
            Chb_Ctrl2.Visible = True
            Chb_Ctrl2.Enabled = True
        Else

            ' In every board-type branch, TabPg_Param is added first, so the parameter page is
            ' always available as the fallback selection.
            Select Case CrlComm.vCom.BoardType

                Case ClsHwCom.enBoardType.Edm
                    TabCtrl_Pages.TabPages.Add(TabPg_Param)
                    ' For EDM boards, the J type gets its own page when the board supports PPages.
                    ' Otherwise the parameter page is selected.
                    Select Case CrlComm.vCom.FWmode_EDM_Type
                        Case ClsHwCom.enBoardType_Edm_Type.J
                            If CrlComm.vCom.BoardSupportPPages = True Then
                                TabCtrl_Pages.TabPages.Add(TabPg_EDMJ)
                                Ctl_Fnc_EDM_J1.SetUserLevel(Ctlr_Userlevel_Main)
                                TabCtrl_Pages.SelectTab("TabPg_EDMJ")
                            Else
                                TabCtrl_Pages.SelectTab(TabPg_Param.Name)
                            End If

                        ' The G type has an empty case. It keeps only the parameter page, no tab
                        ' is selected explicitly, and the checkbox state is left as it was.
                        Case ClsHwCom.enBoardType_Edm_Type.G
                        Case Else
                            ' Other EDM types get the EDM page when PPages is supported. The
                            ' firmware mode below then sets how many monitor channels are preset.
                            If CrlComm.vCom.BoardSupportPPages = True Then
                                TabCtrl_Pages.TabPages.Add(TabPg_EDM)
                                Ctl_Fnc_EDM_M1.SetUserLevel(Ctlr_Userlevel_Main)
                                TabCtrl_Pages.SelectTab("TabPg_EDM")
                            Else
                                TabCtrl_Pages.SelectTab(TabPg_Param.Name)
                            End If
                            ' M1 presets one R/C pair, M2 and RL add a second C channel, and M3
                            ' presets two R/C pairs; each also includes "_24VCtrlmean". Firmware
                            ' with EDM_40 parameter names gets no preset.
                            Select Case CrlComm.vCom.FWmode_EDM_Mode
                                Case ClsHwCom.enBoardType_Edm_Mode.M1
                                    ' The control checkboxes are hidden but left enabled, so their
                                    ' Checked state is still passed to Cmd_DrvEnable by the driver
                                    ' buttons.
                                    Chb_Ctrl1.Visible = False
                                    Chb_Ctrl1.Enabled = True
                                    Chb_Ctrl2.Visible = False
                                    Chb_Ctrl2.Enabled = True
                                    If CrlComm.vCom.VersFwHwParameterNames = ClsHwCom.en_FWHWParameterNames.EDM_40 Then
                                    Else
                                        ' The monitor preset is applied only to levels below PROD.
                                        If Ctlr_Userlevel_Main.UserLevel < Ctlr_Userlevel.enUI_Level.PROD Then
                                            CrlMonitor.AppSettingElements("R1_Final", "C1_LF_Scaled", "", "", "_24VCtrlmean")
                                        End If
                                    End If

                                Case ClsHwCom.enBoardType_Edm_Mode.M2, ClsHwCom.enBoardType_Edm_Mode.RL
                                    Chb_Ctrl1.Visible = False
                                    Chb_Ctrl1.Enabled = True
                                    Chb_Ctrl2.Visible = False
                                    Chb_Ctrl2.Enabled = True
                                    If CrlComm.vCom.VersFwHwParameterNames = ClsHwCom.en_FWHWParameterNames.EDM_40 Then
                                    Else
                                        If Ctlr_Userlevel_Main.UserLevel < Ctlr_Userlevel.enUI_Level.PROD Then
                                            CrlMonitor.AppSettingElements("R1_Final", "C1_LF_Scaled", "C2_LF_Scaled", "", "_24VCtrlmean")
                                        End If
                                    End If

                                Case ClsHwCom.enBoardType_Edm_Mode.M3
                                    Chb_Ctrl1.Visible = False
                                    Chb_Ctrl1.Enabled = True
                                    Chb_Ctrl2.Visible = False
                                    Chb_Ctrl2.Enabled = True
                                    If CrlComm.vCom.VersFwHwParameterNames = ClsHwCom.en_FWHWParameterNames.EDM_40 Then
                                    Else
                                        If Ctlr_Userlevel_Main.UserLevel < Ctlr_Userlevel.enUI_Level.PROD Then
                                            CrlMonitor.AppSettingElements("R1_Final", "C1_LF_Scaled", "R2_Final", "C2_LF_Scaled", "_24VCtrlmean")
                                        End If
                                    End If

                            End Select
                    End Select

                ' For OBE4 and OBE5, a function page is added only when the board supports both
                ' PPages and alias. With PPages but no alias support, no extra page is added and
                ' no tab is selected.
                Case ClsHwCom.enBoardType.Obe5, ClsHwCom.enBoardType.Obe4
                    TabCtrl_Pages.TabPages.Add(TabPg_Param)
                    ' valutare se è capace patternhart
                    If CrlComm.vCom.BoardSupportPPages = True Then
                        ' tabpages and disposition
                        If CrlComm.vCom.BoardSupportAlias = True Then
                            ' HC firmware mode gets the HC page without a monitor preset. Any
                            ' other OBE mode gets the Obes page and a four-channel preset for
                            ' levels below PROD.
                            If CrlComm.vCom.FWmode_OBE_Mode = ClsHwCom.enBoardType_Obe_Mode._HC Then
                                If Ctlr_Userlevel_Main.UserLevel < Ctlr_Userlevel.enUI_Level.PROD Then
                                End If
                                TabCtrl_Pages.TabPages.Add(TabPg_HC)
                                Ctl_Fnc_HC1.SetUserLevel(Ctlr_Userlevel_Main)
                                TabCtrl_Pages.SelectTab(TabPg_HC.Name)
                            Else
                                If Ctlr_Userlevel_Main.UserLevel < Ctlr_Userlevel.enUI_Level.PROD Then
                                    CrlMonitor.AppSettingElements("R1_Final", "F1_Final", "CA_Final", "CB_Final", "_24VCtrlmean")
                                End If
                                TabCtrl_Pages.TabPages.Add(TabPg_Obes)
                                Ctl_Fnc_DSx1.SetUserLevel(Ctlr_Userlevel_Main)
                                TabCtrl_Pages.SelectTab(TabPg_Obes.Name)
                            End If
                        End If
                    Else
                        TabCtrl_Pages.SelectTab(TabPg_Param.Name)
                    End If
                    Chb_Ctrl1.Visible = False
                    Chb_Ctrl1.Enabled = True
                    Chb_Ctrl2.Visible = False
                    Chb_Ctrl2.Enabled = True

                ' Obe10 follows the same choices as OBE4/5. The difference is that in HC mode it
                ' also presets the HC calibration and reference channels for levels below PROD.
                Case ClsHwCom.enBoardType.Obe10

                    TabCtrl_Pages.TabPages.Add(TabPg_Param)
                    If CrlComm.vCom.BoardSupportPPages = True Then
                        If CrlComm.vCom.BoardSupportAlias = True Then
                            If CrlComm.vCom.FWmode_OBE_Mode = ClsHwCom.enBoardType_Obe_Mode._HC Then
                                If Ctlr_Userlevel_Main.UserLevel < Ctlr_Userlevel.enUI_Level.PROD Then
                                    CrlMonitor.AppSettingElements("R1_Final", "F1_HWCalib", "HC_Reference", "CA_Final", "CB_Final")
                                End If
                                TabCtrl_Pages.TabPages.Add(TabPg_HC)
                                Ctl_Fnc_HC1.SetUserLevel(Ctlr_Userlevel_Main)
                                TabCtrl_Pages.SelectTab(TabPg_HC.Name)
                            Else
                                If Ctlr_Userlevel_Main.UserLevel < Ctlr_Userlevel.enUI_Level.PROD Then
                                    CrlMonitor.AppSettingElements("R1_Final", "F1_Final", "CA_Final", "CB_Final", "_24VCtrlmean")
                                End If
                                TabCtrl_Pages.TabPages.Add(TabPg_Obes)
                                Ctl_Fnc_DSx1.SetUserLevel(Ctlr_Userlevel_Main)
                                TabCtrl_Pages.SelectTab(TabPg_Obes)
                            End If
                        End If
                    Else
                        TabCtrl_Pages.SelectTab(TabPg_Param.Name)
                    End If
                    Chb_Ctrl1.Visible = False
                    Chb_Ctrl1.Enabled = True
                    Chb_Ctrl2.Visible = False
                    Chb_Ctrl2.Enabled = True

                ' Obe50 always shows only the parameter page. The alias and PPages checks below
                ' have empty bodies, so they change nothing.
                Case ClsHwCom.enBoardType.Obe50

                    TabCtrl_Pages.TabPages.Add(TabPg_Param)
                    TabCtrl_Pages.SelectTab(TabPg_Param.Name)


                    If CrlComm.vCom.BoardSupportAlias = True Then
                    End If
                    If CrlComm.vCom.BoardSupportPPages = True Then
                    End If
                    Chb_Ctrl1.Visible = False
                    Chb_Ctrl1.Enabled = True
                    Chb_Ctrl2.Visible = False
                    Chb_Ctrl2.Enabled = True

                ' Board types not listed above fall back to the parameter page, with both control
                ' checkboxes visible, as at PROD level.
                Case Else

                    TabCtrl_Pages.TabPages.Add(TabPg_Param)
                    TabCtrl_Pages.SelectTab(TabPg_Param.Name)
                    Chb_Ctrl1.Visible = True
                    Chb_Ctrl1.Enabled = True
                    Chb_Ctrl2.Visible = True
                    Chb_Ctrl2.Enabled = True

            End Select
        End If

        ' The title is FormMainText followed by "[ type = serial ]". PrintToolStripButton_Click
        ' splits this title on ':' to get its first header.
        Me.Text = FormMainText + " [ " + CrlComm.vCom.Valve_Type + " = " + CrlComm.vCom.Valve_SN + " ]"

        CtrlStatusBar1.EndProcess()

    End Sub

    ''' <summary>
    ''' Shared by ConnectionFail and ConnectionClose. It disables every valve command control, keeps
    ''' the firmware update buttons usable, stops cyclic monitoring and tracing, and leaves only the
    ''' empty page selected.
    ''' </summary>
    Private Sub CrlComm1_ConnectionFail(sender As Object, e As System.EventArgs) Handles CrlComm.ConnectionFail, CrlComm.ConnectionClose

        For Each ctrl As Control In GroupBox_ValvCmd_Internal.Controls
            ctrl.Enabled = False
        Next
        For Each ctrl As Control In GroupBox_ValvCmd.Controls
            ctrl.Enabled = False
        Next

        ' Firmware update stays available with no live link.
        Btn_Cmd_FwUpdate.Enabled = True
        Btn_Cmd_FwUpdateST.Visible = True
        Btn_Cmd_FwUpdateST.Enabled = True

        Txt_CmdReportErr.Enabled = False

        CrlMonitor.Ckb_Cyclic.Checked = False

        ' PerformClick runs the trace control's own stop handler, so tracing stops through its
        ' usual path.
        CltTrace.Btn_Stop.PerformClick()

        ' delete tab pages
        Try
            TabCtrl_Pages.TabPages.Clear()
        Catch ex As Exception
        End Try
        ' The empty page replaces the board pages whatever the user level, unlike on Connection,
        ' where only DEVELOPER and above get it.
        TabCtrl_Pages.TabPages.Add(TabPg_Empty)
        TabCtrl_Pages.SelectTab(TabPg_Empty.Name)

        Me.Text = FormMainText + " [ " + CrlComm.vCom.Valve_Type + " = " + CrlComm.vCom.Valve_SN + " ]"
        ' Clearing the abort flag here lets manual load clicks work again after a failed sequence.
        FlagMainFlagAbort = False

    End Sub
#End Region

#Region " Form Handling "
    ''' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Form Handling Variable
    ''' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    'board link whose error events reach Cmd_ErroEvent
    Private WithEvents vComEvents As ClsHwCom

    ''' <summary>
    ''' Shows the error code first in hexadecimal and then as a number, followed by a short text for
    ''' each known code. The text box is overwritten on every event, so it shows only the latest
    ''' error.
    ''' </summary>
    Private Sub Cmd_ErroEvent(ByVal sender As Object, ByVal e As ClsHwComErr_EventArgs) Handles vComEvents.ErrorEvent

        Txt_CmdReportErr.Text = e.err.ToString("X") + " - " & e.err

        Select Case e.err
            Case ClsHwComErr_EventArgs.enCmdErr.enError_address_not_found
                Txt_CmdReportErr.Text += " - address not found"
            Case ClsHwComErr_EventArgs.enCmdErr.enError_expired_page
                Txt_CmdReportErr.Text += " - expired page"
            Case ClsHwComErr_EventArgs.enCmdErr.enError_pack_before_full
                Txt_CmdReportErr.Text += " - pack before page full"
            Case ClsHwComErr_EventArgs.enCmdErr.enError_pack_before_init
                Txt_CmdReportErr.Text += " - pack before init"
            Case ClsHwComErr_EventArgs.enCmdErr.enError_pack_skipped
                Txt_CmdReportErr.Text += " - pack skipped"

            Case ClsHwComErr_EventArgs.enCmdErr.enError_illegal_address
                Txt_CmdReportErr.Text += " - illegal address"
            Case ClsHwComErr_EventArgs.enCmdErr.enError_page_corrupt
                Txt_CmdReportErr.Text += " - page corrupt"
            Case ClsHwComErr_EventArgs.enCmdErr.enError_write_error
                Txt_CmdReportErr.Text += " - write error"

            Case ClsHwComErr_EventArgs.enCmdErr.enError_Communication
                Txt_CmdReportErr.Text += " - Comunication Error"

            ' Any code not listed above, including codes added later, is reported with the
            ' "Unkonwn" text.
            Case Else
                Txt_CmdReportErr.Text += " - Unkonwn"
        End Select

    End Sub

#End Region

#Region " Command Driver Enable/Disable "

    ''' <summary>
    ''' Write Driver Enable
    ''' </summary>
    ''' 
    Private Sub Button_Cmd_DrvEn_Click(sender As Object, e As EventArgs) Handles Button_Cmd_DrvEn.Click
        ' True asks the board to enable the driver. The two control checkboxes are passed as they
        ' are, even when connection hid them.
        CrlComm.vCom.Cmd_DrvEnable(True, Chb_Ctrl1.Checked, Chb_Ctrl2.Checked)
    End Sub

    Private Sub Button_Cmd_DrvDis_Click(sender As Object, e As EventArgs) Handles Button_Cmd_DrvDis.Click
        ' Same call with False. The checkbox states are still sent.
        CrlComm.vCom.Cmd_DrvEnable(False, Chb_Ctrl1.Checked, Chb_Ctrl2.Checked)
    End Sub

#End Region

#Region " Command Board Config "

    ''' <summary>
    ''' Casella di bottone legge parametri dalla board
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Btn_Cmd_LdParm_Click(sender As Object, e As System.EventArgs) Handles Btn_Cmd_LdParm.Click

        ' On a failed connect sequence, this stops the load from running. A manual click also does
        ' nothing until Connection or ConnectionFail/Close clears the flag.
        If FlagMainFlagAbort Then Exit Sub

        ' The firmware version and this application's version are stored on the record, so later
        ' saves and prints carry them.
        RecParAR.VersionFW = CrlComm.vCom.VersFw
        RecParAR.VersionSOLVETRO = My.Application.Info.Version.ToString

        ' Emptied before the query, so a failure leaves RecParAR without parameters rather than
        ' holding stale ones from another board.
        RecParAR.Param.ParmList = (New IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow() {})                  'Svuoto la struttura

        CtrlStatusBar1.SetProgress("Loading parameters")
        ' A Nothing reply means the query failed. It sets the abort flag and clears the grid to
        ' match the emptied list.
        Dim queriedParams As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow() = CrlComm.vCom.Cmd_QueryPar(CrlParam_All.ExtendedConfig_Mode)

        If Not IsNothing(queriedParams) Then
            RecParAR.Param.ParmList = queriedParams
            CtrlStatusBar1.SetProgress("Loading parameters", 33)

            CrlParam_All.ListClear()                                                                    ' Clear Windows Control 
            CtrlStatusBar1.SetProgress("Loading parameters", 66)
            CrlParam_All.ListAddPar(CrlComm.vCom, RecParAR.Param.ParmList)                              ' Set Windows Control
            CtrlStatusBar1.SetProgress("Loading parameters", 100)

            ' Only the success path resets the relative range here. The failure path only clears
            ' the grid and sets the abort flag.
            CtrlStatusBar1.SetRelatives(0, 0)
        Else
            CrlParam_All.ListClear()                                                                    ' Clear Windows Control 
            FlagMainFlagAbort = True
        End If
        CtrlStatusBar1.EndProcess()

    End Sub

    ''' <summary>
    ''' Casella di bottone legge Monitor dalla board
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Btn_Cmd_LdMonitor_Click(sender As Object, e As System.EventArgs) Handles Btn_Cmd_LdMonitor.Click

        ' Same guard as the parameter loader, so a failed parameter load also stops this one.
        If FlagMainFlagAbort Then Exit Sub

        ' Emptied before the query. On failure MonAR stays empty, but the monitor grid is not
        ' cleared, unlike the parameter grid.
        MonAR = (New ClsHwCom.MonitorSubscription() {})                                                   'Svuoto la struttura
        CtrlStatusBar1.SetProgress("Loading monitors")
        Dim queriedMonitors As ClsHwCom.MonitorSubscription() = CrlComm.vCom.Cmd_QueryMon(CrlParam_All.ExtendedConfig_Mode)

        If Not IsNothing(queriedMonitors) Then
            MonAR = queriedMonitors
            CtrlStatusBar1.SetProgress("Loading monitors", 20)

            CtrlStatusBar1.SetProgress("Loading monitors", 40)
            CrlMonitor.ListClear()                                                                      ' Clear Windows Control 

            CtrlStatusBar1.SetProgress("Loading monitors", 60)
            CrlMonitor.ListAddMon(CrlComm.vCom, MonAR)                                                  ' Set Windows Control

            CtrlStatusBar1.SetProgress("Loading monitors", 80)
            ' The user's stored monitor settings are applied only after the list has been rebuilt
            ' from MonAR.
            CrlMonitor.AppSetting(FileMan.LocalStoreApp.Mon)

            CtrlStatusBar1.SetProgress("Loading monitors", 100)

            CtrlStatusBar1.SetRelatives(0, 0)
        Else
            FlagMainFlagAbort = True
        End If

        CtrlStatusBar1.EndProcess()

    End Sub

    ''' <summary>
    ''' Casella di bottone legge trace dalla board
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Btn_Cmd_LdTrace_Click(sender As Object, e As System.EventArgs) Handles Btn_Cmd_LdTrace.Click

        ' Same guard: after any earlier failure in the sequence, traces are not queried.
        If FlagMainFlagAbort Then Exit Sub

        ' Emptied before the query. On failure the trace grid keeps its previous rows.
        TraceAR = (New ClsHwCom.Stc_TraceRow() {})                                                  'Svuoto la struttura

        CtrlStatusBar1.SetProgress("Loading traces")
        Dim queriedTraces As ClsHwCom.Stc_TraceRow() = CrlComm.vCom.Cmd_QueryTrace(CrlParam_All.ExtendedConfig_Mode)

        If Not IsNothing(queriedTraces) Then
            TraceAR = queriedTraces
            CtrlStatusBar1.SetProgress("Loading traces", 20)

            CtrlStatusBar1.SetProgress("Loading traces", 40)
            CltTrace.ListClear()                                                                    ' Clear Windows Control 
            CtrlStatusBar1.SetProgress("Loading traces", 60)
            ' Traces are listed together with MonAR. If the monitor query failed, MonAR is the
            ' empty array set by the monitor loader.
            CltTrace.ListAddTrace(CrlComm.vCom, MonAR, TraceAR)                                     ' Set Windows Control

            CtrlStatusBar1.SetProgress("Loading traces", 80)
            ' The user's stored trace settings are applied after the list is rebuilt.
            CltTrace.AppSetting(FileMan.LocalStoreApp.Trc)

            CtrlStatusBar1.SetProgress("Loading traces", 100)
            CtrlStatusBar1.SetRelatives(0, 0)
        Else
            FlagMainFlagAbort = True
        End If

        CtrlStatusBar1.EndProcess()

    End Sub

#End Region

#Region " Menu Bar "

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Menu Bar handling 
    ''' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private Sub HelpToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles HelpToolStripButton.Click
        About.ShowDialog()
    End Sub

    Private Sub SaveCfgToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles SaveCfgToolStripButton.Click
        ' Writes the application configuration and the current parameter and monitor lists. If the
        ' loads failed, those lists are written empty.
        FileMan.StoreConfig()
        FileMan.StoreParMon(RecParAR.Param.ParmList, MonAR)       ' Salvataggio OutPutFile
        MsgBox("SOLVETRO configuration saved !", MsgBoxStyle.Information, "SOLVETRO Config Store")
    End Sub

    Private Sub SaveToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles SaveToolStripButton.Click
        'Su file selezionato su strumento
        FileMan.Store(SaveFileDialog1, RecParAR)                          ' Salvataggio OutPutFile
    End Sub

    Private Sub OpenToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles OpenToolStripButton.Click

        ' The file's content goes into RecParAR, and the demo state is passed along. The grid is
        ' rebuilt only when the dialog returns OK.
        If (FileMan.Load(OpenFileDialog1, RecParAR, CrlComm.Cbk_Demo.Checked) = DialogResult.OK) Then
            CrlParam_All.ListClear()                                                                    ' Clear Windows Control 
            CrlParam_All.ListAddPar(CrlComm.vCom, RecParAR.Param.ParmList)                              ' Set Windows Control
            CrlParam_All.DGW_Param.Refresh()

            ' On a real board with the complete sequence checked, the file's values are downloaded
            ' and then read back, so the grid shows what the board now holds. The read-back is
            ' skipped if FlagMainFlagAbort is set.
            If Not CrlComm.Cbk_Demo.Checked And Ckb_CmdCompleteSequence.Checked Then
                Thread.Sleep(100)
                Btn_Cmd_DownLoadPar_Click(sender, e)                                                        ' Load Parameter
                Thread.Sleep(100)
                Btn_Cmd_LdParm_Click(sender, e)                                                             ' Set Windows Control
            End If
        End If

        ' The current user level is reapplied after every open, whatever the dialog result.
        Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel_Main.UserLevel)

    End Sub

    Private Sub UserLevToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles UserLevToolStripButton.Click
        frm_Login.ShowDialog()
    End Sub

    Private Sub PrintToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles PrintToolStripButton.Click

        Dim PdfPrint As New PdfPrint(Me)
        ' The form title must contain a colon: the first header is the text between the first and
        ' second colon. Without one, titleParts(1) is out of range.
        Dim titleParts = Text.Split(":")
        ' Two header strings, indexes 0 and 1.
        Dim Headers(1) As String
        Dim Simple As Boolean = False

        Headers(0) = titleParts(1)
        ' The second header carries the firmware version. The hardware and parameter-version
        ' fields print as "-".
        Headers(1) = "Firmware : " + CrlComm.vCom.VersFw + "; Hardware : -Parameters Ver : -"

        ' Only users who pass the DEVELOPER check may choose the full print. Every other user
        ' always gets the simplified one.
        If (Ctlr_Userlevel_Main.ChkUserLevel(Ctlr_Userlevel.enUI_Level.DEVELOPER)) Then
            If (MsgBox("Print simplified data?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Print type selection") = MsgBoxResult.Yes) Then
                Simple = True
            Else
                Simple = False
            End If
        Else
            Simple = True
        End If

        PdfPrint.PrintPdf(Headers, RecParAR, Simple)

    End Sub

    Private Sub ConvBtnToolStrip_Click(sender As System.Object, e As System.EventArgs) Handles ConvBtnToolStrip.Click
        ' The merge/compare window receives the current board parameter record before it is shown,
        ' owned by this form.
        CrlParMergeComparevb.RecParBoard = RecParAR
        CrlParMergeComparevb.Show(Me)
    End Sub
#End Region

#Region " Command All Parameter Setting "

    ''' <summary>
    ''' Raised by the parameter grid when a value is edited. The row is stored in RecParAR and
    ''' written to the board, optionally followed by an update of all parameters, and then logged.
    ''' </summary>
    Private Sub CrlParam_All_ParmSend(sender As Object, e As System.EventArgs) Handles CrlParam_All.ParmSend

        Dim vpar As SendEventArgsParm = e
        Dim ret As Boolean = True
        Dim logstr As String

        ' par.Idx must be a valid index into ParmList. The board is sent the same row that was
        ' stored, so the record and the board stay in step.
        RecParAR.Param.ParmList(vpar.par.Idx) = vpar.par

        ' ret starts True and is ANDed with each result, so one failed write is enough to show the
        ' error box.
        ret = ret And CrlComm.vCom.Cmd_SetPar(RecParAR.Param.ParmList(vpar.par.Idx))                ' Write parameter

        If (vpar.UpdateAll) Then
            ' A 100 ms pause separates the single write from the update-all command.
            Thread.Sleep(100)
            ret = ret And CrlComm.vCom.Cmd_UpdateParAll()
        End If

        If Not ret Then
            MsgBox("Paramater not correct send")
        End If
        ' Produces a line such as "ID : Name - Descr value". It is logged whether or not the write
        ' succeeded.
        logstr = vpar.par.ID_str.ToString + " : " + vpar.par.Name.ToString + " - " + vpar.par.Descr.ToString + " " + vpar.par.ConvertedValue
        Logs_ParametersChanges.RegDataOnStorage(logstr)

    End Sub

    Private Sub CrlParam_All_AliasChange(sender As Object, e As System.EventArgs) Handles CrlParam_All.AliasChange
        ' The parameter grid's alias choice is copied to both the monitor and trace controls, so
        ' all three name entries the same way.
        CrlMonitor.AliasMod = CrlParam_All.AliasMod
        CltTrace.AliasMod = CrlParam_All.AliasMod
    End Sub


    Private Sub Btn_Cmd_UpAllParm_Click(sender As Object, e As System.EventArgs) Handles Btn_Cmd_UpAllParm.Click
        ' The result of the update is ignored here. No message is shown on failure.
        CrlComm.vCom.Cmd_UpdateParAll()
    End Sub

#End Region

#Region " Command Store Parameter "

    'Salva Param con Advice
    Private Sub Btn_Cmd_EEStoreUsr_Click(
            sender As System.Object, e As System.EventArgs) _
            Handles Btn_Cmd_EEStoreUsr.Click, Btn_Cmd_Save.Click
        ' Only the user store asks for confirmation. The factory and calibration stores below
        ' write straight away. The Save button shares this handler.
        If MsgBox("You Are sure Want Save Data PERMANENT on Board ?",
                  MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Save Data on Board ") =
                                           MsgBoxResult.Yes Then
            ' Cleared so that the error box shows only errors raised during this store.
            Txt_CmdReportErr.Text = ""
            If CrlComm.vCom.Cmd_EEStore(IxdeDex.Communication.SOLVETROProtocol.EnumEEPromStore.enSTORE_USER) Then
                MsgBox("Parameters correct Saved !")
                Logs_ParametersChanges.RegDataOpStorage("Saved USR OK")
            Else
                MsgBox("Parameters NOTcorrect Saved !")
                Logs_ParametersChanges.RegDataOpStorage("Saved USR with error")
            End If
        End If
    End Sub

    Private Sub Btn_Cmd_EEStoreFact_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Cmd_EEStoreFact.Click
        Txt_CmdReportErr.Text = ""
        ' Stores to the factory area with no confirmation. The outcome is shown and logged the
        ' same way as the user store.
        If CrlComm.vCom.Cmd_EEStore(IxdeDex.Communication.SOLVETROProtocol.EnumEEPromStore.enSTORE_FACTORY) Then
            MsgBox("Parameters correct Saved !")
            Logs_ParametersChanges.RegDataOpStorage("Saved Factory OK")
        Else
            MsgBox("Parameters NOT correct Saved !")
            Logs_ParametersChanges.RegDataOpStorage("Saved Factory with error")
        End If

    End Sub

    Private Sub Btn_Cmd_EEStoreCal_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Cmd_EEStoreCal.Click
        Txt_CmdReportErr.Text = ""
        ' Stores to the calibration area with no confirmation. The outcome is shown and logged.
        If CrlComm.vCom.Cmd_EEStore(IxdeDex.Communication.SOLVETROProtocol.EnumEEPromStore.enSTORE_CALIB) Then
            MsgBox("Parameters correct Saved !")
            Logs_ParametersChanges.RegDataOpStorage("Saved Calibration OK")
        Else
            MsgBox("Parameters NOT correct Saved !")
            Logs_ParametersChanges.RegDataOpStorage("Saved Calibration with error")
        End If
    End Sub

    Private Sub Btn_Cmd_EEReloadUsr_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Cmd_EEReloadUsr.Click
        Txt_CmdReportErr.Text = ""
        ' Reloads the user values on the board. A failed reload shows nothing and skips the rest.
        If CrlComm.vCom.Cmd_EELoadBase(ClsHwCom.en_ReLoad.enRELOAD_USER) Then
            MsgBox("Parameters User correct Reloaded !")
            Logs_ParametersChanges.RegDataOpStorage("Reload User")
            ' After a successful reload, there is a one-second wait before any follow-up command.
            Thread.Sleep(1000)

            ' With the complete sequence checked, all parameters are updated, read back into the
            ' grid, and then updated once more, with 100 ms between steps.
            If Ckb_CmdCompleteSequence.Checked Then
                Thread.Sleep(100)
                CrlComm.vCom.Cmd_UpdateParAll()

                Thread.Sleep(100)
                Btn_Cmd_LdParm_Click(sender, e)                                  ' Set Windows Control

                Thread.Sleep(100)
                CrlComm.vCom.Cmd_UpdateParAll()
            End If
        End If
    End Sub

#End Region

End Class
