' Handles the main form's board commands, user-level layout and page navigation. The reload and
' format buttons call Cmd_EELoadBase on the shared CrlComm.vCom link. When Ckb_CmdCompleteSequence
' is ticked, they follow up with Cmd_UpdateParAll and a parameter reload. The download button
' writes RecParAR.Param.ParmList entry by entry and stops at the first failure. The user-level
' handler shows, hides and enables controls for each Ctlr_Userlevel level, then passes the level
' to the child controls whose tab page is present. Other handlers save production files, lay out
' the trace and monitor panels, open function pages and tools as separate forms, and reload a
' function control when its tab is selected.
Imports System.Globalization

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'Component Instance

    '-- Internal Aux Form
    WithEvents FormBenchSetup As Frm_BenchEdmSetup

    'Required by the Windows Form Designer


#Region "INTERNAL TEST"
    ''' <summary>
    ''' Reloads the factory set without a confirmation box, unlike Btn_Cmd_LoadFactory_Click. The
    ''' sleeps block the UI thread: one second after the reload request, then 100 ms before each
    ''' follow-up call. With the complete sequence ticked, it sends Cmd_UpdateParAll, reads
    ''' parameters back through Btn_Cmd_LdParm_Click, then sends Cmd_UpdateParAll a second time.
    ''' </summary>
    Private Sub Btn_Cmd_EEReloadFact_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Cmd_EEReloadFact.Click
        Txt_CmdReportErr.Text = ""
        CrlComm.vCom.Cmd_EELoadBase(ClsHwCom.en_ReLoad.enRELOAD_FACTORY)
        Threading.Thread.Sleep(1000)
        If Ckb_CmdCompleteSequence.Checked = True Then
            Threading.Thread.Sleep(100)
            CrlComm.vCom.Cmd_UpdateParAll()
            Threading.Thread.Sleep(100)
            Btn_Cmd_LdParm_Click(sender, e)
            Threading.Thread.Sleep(100)
            CrlComm.vCom.Cmd_UpdateParAll()
        End If
    End Sub
    ''' <summary>
    ''' Same factory reload as Btn_Cmd_EEReloadFact_Click, but it runs only after a Yes in the
    ''' confirmation box. Its follow-up also differs: after one Cmd_UpdateParAll it reruns
    ''' CrlComm1_Connection instead of calling Btn_Cmd_LdParm_Click.
    ''' </summary>
    Private Sub Btn_Cmd_LoadFactory_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Cmd_LoadFactory.Click
        Dim RrispMsg As MsgBoxResult
        RrispMsg = MsgBox("You Are sure Want Reload Factory Data on Board ?" &
                      vbNewLine & "The Data must be savign after loading before Board Power Off " &
                      vbNewLine & "If Power Off the Board After Restore Parameter without Saving any change are lose",
                  CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle),
                  "Restore Data Factory on Board ")
        If RrispMsg = MsgBoxResult.Yes Then
            Txt_CmdReportErr.Text = ""
            CrlComm.vCom.Cmd_EELoadBase(ClsHwCom.en_ReLoad.enRELOAD_FACTORY)
            Threading.Thread.Sleep(1000)
            If Ckb_CmdCompleteSequence.Checked = True Then
                Threading.Thread.Sleep(100)
                CrlComm.vCom.Cmd_UpdateParAll()
                Threading.Thread.Sleep(100)
                ' Calls the connection handler directly with this form as sender, so whatever it
                ' does on connect runs again.
                CrlComm1_Connection(Me, New EventArgs)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Calibration reload. It has no confirmation box and uses the same follow-up as the factory
    ''' reload, including the second Cmd_UpdateParAll after parameters are read back.
    ''' </summary>
    Private Sub Btn_Cmd_EEReloadCal_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Cmd_EEReloadCal.Click
        Txt_CmdReportErr.Text = ""
        CrlComm.vCom.Cmd_EELoadBase(ClsHwCom.en_ReLoad.enRELOAD_CALIB)
        Threading.Thread.Sleep(1000)
        If Ckb_CmdCompleteSequence.Checked = True Then
            Threading.Thread.Sleep(100)
            CrlComm.vCom.Cmd_UpdateParAll()
            Threading.Thread.Sleep(100)
            Btn_Cmd_LdParm_Click(sender, e)
            Threading.Thread.Sleep(100)
            CrlComm.vCom.Cmd_UpdateParAll()
        End If
    End Sub

    ''' <summary>
    ''' ROM configuration reload. Unlike the factory and calibration reloads, the complete sequence
    ''' ends with Btn_Cmd_LdParm_Click and sends no second Cmd_UpdateParAll.
    ''' </summary>
    Private Sub Btn_Cmd_EEReloadRomCfg_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Cmd_EEReloadRomCfg.Click
        Txt_CmdReportErr.Text = ""
        CrlComm.vCom.Cmd_EELoadBase(ClsHwCom.en_ReLoad.enRELOAD_ROM_CFG)
        Threading.Thread.Sleep(1000)
        If Ckb_CmdCompleteSequence.Checked = True Then
            Threading.Thread.Sleep(100)
            CrlComm.vCom.Cmd_UpdateParAll()
            Threading.Thread.Sleep(100)
            Btn_Cmd_LdParm_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' ROM calibration reload, with the same shorter follow-up as the ROM configuration reload.
    ''' </summary>
    Private Sub Btn_Cmd_EEReloadRomCal_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Cmd_EEReloadRomCal.Click
        Txt_CmdReportErr.Text = ""
        CrlComm.vCom.Cmd_EELoadBase(ClsHwCom.en_ReLoad.enRELOAD_ROM_CAL)
        Threading.Thread.Sleep(1000)
        If Ckb_CmdCompleteSequence.Checked = True Then
            Threading.Thread.Sleep(100)
            CrlComm.vCom.Cmd_UpdateParAll()
            Threading.Thread.Sleep(100)
            Btn_Cmd_LdParm_Click(sender, e)
        End If
    End Sub

    Private Sub Btn_Cmd_EEFormat_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Cmd_EEFormat.Click
        Dim RrispMsg As MsgBoxResult

        ' The report text is cleared before the question, so it is emptied even when the user
        ' answers No.
        Txt_CmdReportErr.Text = ""
        RrispMsg = MsgBox("You Are sure Want CLEAR All Data on Board ?",
                      CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo,
                  MsgBoxStyle), "Format Board Memory")
        If RrispMsg = MsgBoxResult.Yes Then
            ' On Yes, sends enRELOAD_FORMAT and then runs the shorter follow-up that ends with a
            ' parameter reload.
            CrlComm.vCom.Cmd_EELoadBase(ClsHwCom.en_ReLoad.enRELOAD_FORMAT)
            Threading.Thread.Sleep(1000)
            If Ckb_CmdCompleteSequence.Checked = True Then
                Threading.Thread.Sleep(100)
                CrlComm.vCom.Cmd_UpdateParAll()
                Threading.Thread.Sleep(100)
                Btn_Cmd_LdParm_Click(sender, e)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Turns monitoring and connection checking off with push calls around the modal boot-update
    ''' dialog. The pops run in reverse order of the pushes. The dialog receives the same vCom
    ''' object, and CommOpCl(True) is called once it closes.
    ''' </summary>
    Private Sub Btn_Cmd_FwUpdate_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Cmd_FwUpdate.Click
        CrlMonitor.Monitor_push(False)
        CrlComm.CommChk_push(False)
        FrmBootUpdate.vCom = CrlComm.vCom
        ' ShowDialog blocks until the update form closes, so the pops and CommOpCl run only
        ' afterwards.
        FrmBootUpdate.ShowDialog()
        CrlComm.CommChk_pop()
        CrlMonitor.Monitor_pop()
        CrlComm.CommOpCl(True)
    End Sub

    ''' <summary>
    ''' Same push/pop bracket as Btn_Cmd_FwUpdate_Click, but for the FrmBootUpdateST dialog.
    ''' </summary>
    Private Sub Btn_Cmd_FwUpdateST_Click(sender As Object, e As EventArgs) Handles Btn_Cmd_FwUpdateST.Click
        CrlMonitor.Monitor_push(False)
        CrlComm.CommChk_push(False)
        FrmBootUpdateST.vCom = CrlComm.vCom
        FrmBootUpdateST.ShowDialog()
        CrlComm.CommChk_pop()
        CrlMonitor.Monitor_pop()
        CrlComm.CommOpCl(True)
    End Sub


#End Region

    ''' <summary>
    ''' Sends each parameter of RecParAR to the board in list order through Cmd_SetPar and advances
    ''' the status bar after every write.
    ''' </summary>
    Private Sub Btn_Cmd_DownLoadPar_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Cmd_DownLoadPar.Click
        Dim ProcMax As Integer
        Dim ProcCnt As Integer
        Dim ResultAllOp As Boolean

        ProcMax = RecParAR.Param.ParmList.Length - 1
        ' An empty ParmList gives -1. Clamping keeps the relative range at 0 to 0, and the loop
        ' below then runs zero times.
        If ProcMax < 0 Then ProcMax = 0
        CtrlStatusBar1.SetProgress("Writing parameters", 0, False)
        CtrlStatusBar1.SetRelatives(0, ProcMax)

        ResultAllOp = True : ProcCnt = 0
        ' ResultAllOp is tested first, so a Cmd_SetPar that returns False ends the loop right
        ' after its own increment. With 40 parameters that all succeed, ProcCnt ends at 40 and no
        ' message appears.
        While (ResultAllOp = True) AndAlso ProcCnt < RecParAR.Param.ParmList.Length
            ResultAllOp = ResultAllOp And CrlComm.vCom.Cmd_SetPar(RecParAR.Param.ParmList(ProcCnt))
            ProcCnt += 1
            CtrlStatusBar1.SetProgress("Writing parameters", ProcCnt, False)
        End While
        If ResultAllOp = False Then
            ' ProcCnt is incremented before the loop test, so it includes the write that failed and
            ' one is subtracted. If the 3rd of 40 fails, the text reads "2/40".
            MsgBox(String.Format("Unable to send all parameters, {0}/{1} sent", ProcCnt - 1, RecParAR.Param.ParmList.Length))
        End If

        'VEr 4.1.0.7: messa qui il ripristino dei valori 
        If Ckb_CmdCompleteSequence.Checked = True Then
            ' The follow-up runs even when a write failed, after a 100 ms pause.
            Threading.Thread.Sleep(100)
            ResultAllOp = ResultAllOp And CrlComm.vCom.Cmd_UpdateParAll()
        End If

        ' Sets the final progress text and resets the relative range before EndProcess.
        CtrlStatusBar1.SetProgress("Downloading parameters", 100, False)
        CtrlStatusBar1.SetRelatives(0, 0)
        CtrlStatusBar1.EndProcess()
    End Sub

    ''' <summary>
    ''' Lays out the form for the level of the sender, which must be a Ctlr_Userlevel. DEVELOPER
    ''' shows every diagnostic control and leaves both option checkboxes as they are. SERVICE and
    ''' PROD tick those checkboxes and hide them, so the complete sequence and structure loading
    ''' stay on. USER and USER_OEM depend on the special rights. After the Select, the level is
    ''' passed on to the child controls.
    ''' </summary>
    Private Sub Ctlr_Userlevel_Main_LevelChanged(sender As System.Object, e As System.EventArgs) Handles Ctlr_Userlevel_Main.LevelChanged
        Select Case CType(sender, Ctlr_Userlevel).UserLevel
            Case Ctlr_Userlevel.enUI_Level.DEVELOPER
                Chk_HideParamTab.Visible = True
                Chk_LoadStructure.Visible = True
                Ckb_CmdCompleteSequence.Visible = True
                Ctr_ForceValue1.Enable = True
                GroupBox_ValvCmd_Internal.Visible = True
                For Each Dis As Control In GroupBox_ValvCmd_Internal.Controls
                    Dis.Visible = True : Dis.Enabled = True
                Next
                For Each Dis As Control In GroupBox_ValvCmd.Controls
                    Dis.Enabled = True
                Next
                GroupBox_ValvCmd.Visible = True
                PictureBox_Main.Visible = True
                Btn_Cmd_FwUpdate.Visible = True
                Btn_Cmd_FwUpdateST.Visible = True
                ' DEVELOPER, SERVICE and PROD all place the picture at 587,62 with a size of 122
                ' by 50. The USER levels copy the bounds of GroupBox_ValvCmd_Internal instead.
                PictureBox_Main.Top = 62
                PictureBox_Main.Left = 587
                PictureBox_Main.Height = 50
                PictureBox_Main.Width = 122
                Grp_SaveReload.Visible = False

                CrlComm.Btn_MsgWin.Visible = True
                CrlComm.Chb_TxEcho.Visible = True
                CrlComm.Txb_BoadAddr.Visible = True
                CrlComm.cboMicroSel.Visible = True
                ' Size.Width / 4 is a floating division, and assigning it to the Integer Left
                ' rounds to even. A width of 90 gives 22.5, so the selector moves 22 pixels right
                ' of the button.
                CrlComm.cboMicroSel.Left = CrlComm.Btn_MsgWin.Left + CrlComm.Btn_MsgWin.Size.Width / 4


                GroupBox_Prod_Fnt.Visible = True

                CltTrace.Ckb_Logs.Visible = True
                CrlMonitor.Ckb_Logs.Visible = True

                Btn_prodPage.Visible = True
                ConvBtnToolStrip.Visible = True

                OpenToolStripButton.Enabled = True

                GroupBox_PagesButton.Visible = True

            Case Ctlr_Userlevel.enUI_Level.SERVICE
                ' Ticking before hiding leaves both options fixed on, with no way for the user to
                ' change them.
                Chk_LoadStructure.Checked = True
                Chk_LoadStructure.Visible = False
                Ckb_CmdCompleteSequence.Checked = True
                Ckb_CmdCompleteSequence.Visible = False

                Ctr_ForceValue1.Enable = True
                GroupBox_ValvCmd_Internal.Visible = True
                For Each Dis As Control In GroupBox_ValvCmd_Internal.Controls
                    Dis.Visible = True : Dis.Enabled = True
                Next
                For Each Dis As Control In GroupBox_ValvCmd.Controls
                    Dis.Enabled = True
                Next
                GroupBox_ValvCmd.Visible = True


                PictureBox_Main.Visible = True
                PictureBox_Main.Top = 62
                PictureBox_Main.Left = 587
                PictureBox_Main.Height = 50
                PictureBox_Main.Width = 122
                Grp_SaveReload.Visible = False


                CrlComm.Btn_MsgWin.Visible = True
                CrlComm.Chb_TxEcho.Visible = True
                CrlComm.Txb_BoadAddr.Visible = False
                CrlComm.cboMicroSel.Visible = True
                CrlComm.cboMicroSel.Left = CrlComm.Btn_MsgWin.Left


                ' Of the three full levels, SERVICE alone hides the production group and
                ' Btn_prodPage. GroupBox_PagesButton stays visible only for DEVELOPER.
                GroupBox_Prod_Fnt.Visible = False

                CltTrace.Ckb_Logs.Visible = True     ' Vis
                CrlMonitor.Ckb_Logs.Visible = True   ' Vis

                Btn_prodPage.Visible = False
                ConvBtnToolStrip.Visible = True

                OpenToolStripButton.Enabled = True

                GroupBox_PagesButton.Visible = False


            ' PROD matches SERVICE, except that the production group and Btn_prodPage stay
            ' visible.
            Case Ctlr_Userlevel.enUI_Level.PROD
                Chk_LoadStructure.Checked = True
                Chk_LoadStructure.Visible = False
                Ckb_CmdCompleteSequence.Checked = True
                Ckb_CmdCompleteSequence.Visible = False

                Ctr_ForceValue1.Enable = True
                GroupBox_ValvCmd_Internal.Visible = True
                For Each Dis As Control In GroupBox_ValvCmd_Internal.Controls
                    Dis.Visible = True : Dis.Enabled = True
                Next
                For Each Dis As Control In GroupBox_ValvCmd.Controls
                    Dis.Enabled = True
                Next
                GroupBox_ValvCmd.Visible = True

                PictureBox_Main.Visible = True
                PictureBox_Main.Top = 62
                PictureBox_Main.Left = 587
                PictureBox_Main.Height = 50
                PictureBox_Main.Width = 122
                Grp_SaveReload.Visible = False

                CrlComm.Btn_MsgWin.Visible = True
                CrlComm.Chb_TxEcho.Visible = True
                CrlComm.Txb_BoadAddr.Visible = False
                CrlComm.cboMicroSel.Visible = True
                CrlComm.cboMicroSel.Left = CrlComm.Btn_MsgWin.Left

                GroupBox_Prod_Fnt.Visible = True

                CltTrace.Ckb_Logs.Visible = True
                CrlMonitor.Ckb_Logs.Visible = True


                Btn_prodPage.Visible = True
                ConvBtnToolStrip.Visible = True
                OpenToolStripButton.Enabled = True

                GroupBox_PagesButton.Visible = False
            ' These two levels have empty cases, so the controls keep whatever state the previous
            ' level left. The forwarding after the Select still runs for them.
            Case Ctlr_Userlevel.enUI_Level.USER_FIRMUPD
            Case Ctlr_Userlevel.enUI_Level.USER_SPECIAL

            Case Ctlr_Userlevel.enUI_Level.USER, Ctlr_Userlevel.enUI_Level.USER_OEM
                Chk_LoadStructure.Checked = True
                Chk_LoadStructure.Visible = False
                Ckb_CmdCompleteSequence.Checked = True
                Ckb_CmdCompleteSequence.Visible = False
                GroupBox_ValvCmd.Visible = True
                ' The FIRMUPD right takes precedence over PARM_SHOW_EXT. It keeps the internal
                ' group visible but hides every control inside it, and shows the firmware buttons
                ' and the save/reload group. The other two branches hide the internal group and
                ' put the picture in its place.
                If Ctlr_Userlevel_Main.SpecialRigth_FIRMUPD = True Then
                    For Each Dis As Control In GroupBox_ValvCmd_Internal.Controls
                        Dis.Visible = False
                    Next
                    PictureBox_Main.Visible = False
                    Btn_Cmd_FwUpdate.Visible = True
                    Btn_Cmd_FwUpdateST.Visible = True
                    GroupBox_ValvCmd_Internal.Visible = True
                    Grp_SaveReload.Visible = True
                    OpenToolStripButton.Enabled = True
                ElseIf Ctlr_Userlevel_Main.SpecialRigth_PARM_SHOW_EXT = True Then
                    GroupBox_ValvCmd_Internal.Visible = False
                    PictureBox_Main.Visible = True
                    ' A hidden group keeps its bounds, so the picture covers exactly the area the
                    ' group occupies.
                    PictureBox_Main.Top = GroupBox_ValvCmd_Internal.Top
                    PictureBox_Main.Left = GroupBox_ValvCmd_Internal.Left
                    PictureBox_Main.Height = GroupBox_ValvCmd_Internal.Height
                    PictureBox_Main.Width = GroupBox_ValvCmd_Internal.Width
                    Grp_SaveReload.Visible = True
                    OpenToolStripButton.Enabled = True
                Else
                    GroupBox_ValvCmd_Internal.Visible = False
                    PictureBox_Main.Visible = True
                    PictureBox_Main.Top = GroupBox_ValvCmd_Internal.Top
                    PictureBox_Main.Left = GroupBox_ValvCmd_Internal.Left
                    PictureBox_Main.Height = GroupBox_ValvCmd_Internal.Height
                    PictureBox_Main.Width = GroupBox_ValvCmd_Internal.Width
                    ' Both lines just copy SpecialRigth_PARM_RD_WR.
                    Grp_SaveReload.Visible = (Ctlr_Userlevel_Main.SpecialRigth_PARM_RD_WR = True)
                    OpenToolStripButton.Enabled = (Ctlr_Userlevel_Main.SpecialRigth_PARM_RD_WR = True)
                End If
                ' Whichever branch ran, PARM_RD_WR alone decides whether forced values and both
                ' command groups are enabled. In the FIRMUPD branch this also applies to the
                ' controls it has just hidden.
                Dim Enable As Boolean
                Enable = (Ctlr_Userlevel_Main.SpecialRigth_PARM_RD_WR = True)
                Ctr_ForceValue1.Enable = Enable
                For Each Dis As Control In GroupBox_ValvCmd_Internal.Controls
                    Dis.Enabled = Enable
                Next
                For Each Dis As Control In GroupBox_ValvCmd.Controls
                    Dis.Enabled = Enable
                Next
                CrlComm.Btn_MsgWin.Visible = False
                CrlComm.Chb_TxEcho.Visible = False
                CrlComm.Txb_BoadAddr.Visible = False

                ' Visualizzazione pannello comunicazione
                CrlComm.cboMicroSel.Visible = True
                ' Btn_MsgWin is hidden a few lines above, so the selector takes that button's
                ' place.
                CrlComm.cboMicroSel.Left = CrlComm.Btn_MsgWin.Left
                GroupBox_Prod_Fnt.Visible = False

                CltTrace.Ckb_Logs.Visible = True
                CrlMonitor.Ckb_Logs.Visible = True

                Btn_prodPage.Visible = False
                ConvBtnToolStrip.Visible = False
                GroupBox_PagesButton.Visible = False

        End Select
        ' TabPages.Item(name) returns Nothing when no page has that key. Each child control is
        ' updated only when its tab page is in the collection.
        If Not IsNothing(TabCtrl_Pages.TabPages.Item(TabPg_Param.Name)) Then
            CrlParam_All.SetUserLevel(CType(sender, Ctlr_Userlevel))
        End If
        ' Logs
        CltTrace.Ctlr_Userlevel_Main_LevelChanged(sender, e)
        ' The trace control receives the level change before it rebinds its data source.
        CltTrace.update_datasource()

        ' Monitor
        CrlMonitor.update_datasource()
        ' OP Status Bar
        If Not IsNothing(CrlComm) Then CrlComm.SetUserLevel(CType(sender, Ctlr_Userlevel))
        ' Funzioni
        If Not IsNothing(TabCtrl_Pages.TabPages.Item(TabPg_EDM.Name)) Then
            Ctl_Fnc_EDM_M1.SetUserLevel(CType(sender, Ctlr_Userlevel))
        End If
        If Not IsNothing(TabCtrl_Pages.TabPages.Item(TabPg_EDMJ.Name)) Then
            Ctl_Fnc_EDM_J1.SetUserLevel(CType(sender, Ctlr_Userlevel))
        End If
        If Not IsNothing(TabCtrl_Pages.TabPages.Item(TabPg_HC.Name)) Then
            Ctl_Fnc_HC1.SetUserLevel(CType(sender, Ctlr_Userlevel))
        End If

        If Not IsNothing(TabCtrl_Pages.TabPages.Item(TabPg_Obes.Name)) Then
            Ctl_Fnc_DSx1.SetUserLevel(CType(sender, Ctlr_Userlevel))
        End If

    End Sub

    ''' <summary>
    ''' Stores the user, calibration and factory areas on the board, then saves RecParAR as an .amt
    ''' file in the chosen folder with a PDF beside it. Serial 12/34 A, with two-digit year yy and
    ''' week 7, gives M12_34_A_yy07.amt.
    ''' </summary>
    Private Sub Btn_Cmd_ProdSave_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Cmd_ProdSave.Click
        Dim DateWeek As String
        Dim CalData As Globalization.Calendar

        Dim File_Amt As String
        Dim ValvSN As String
        Dim ValvTYP As String

        Dim pdf As PdfPrint

        CalData = CultureInfo.InvariantCulture.Calendar
        ' Weeks start on Monday. Days before the first full week count as the last week of the
        ' previous year. "0#" pads the week to two digits.
        DateWeek = CalData.GetWeekOfYear(Now(), CalendarWeekRule.FirstFullWeek, DayOfWeek.Monday).ToString("0#")

        CrlComm.vCom.Cmd_EEStore(IxdeDex.Communication.SOLVETROProtocol.EnumEEPromStore.enSTORE_USER)
        CrlComm.vCom.Cmd_EEStore(IxdeDex.Communication.SOLVETROProtocol.EnumEEPromStore.enSTORE_CALIB)
        CrlComm.vCom.Cmd_EEStore(IxdeDex.Communication.SOLVETROProtocol.EnumEEPromStore.enSTORE_FACTORY)

        ValvTYP = CrlParam_All.ValueParam("Valve_Type")
        ValvSN = CrlParam_All.ValueParam("Valve_S/N")

        File_Amt = Txb_ProdSave.Text & "\"
        ' Spaces, slashes and backslashes in the serial become underscores, so the serial stays a
        ' single file name and not a subfolder path.
        File_Amt &= "M" & ValvSN.Replace(" ", "_").Replace("/", "_").Replace("\", "_")
        File_Amt &= "_" & Format(Now(), "yy") & DateWeek
        File_Amt &= ".amt"

        ' When the store fails, the handler ends here and writes no PDF. The board stores above
        ' have already been sent.
        If Not FileMan.StoreByFileName(File_Amt, RecParAR) Then
            MsgBox("Unable to save " & File_Amt)
            Exit Sub
        End If
        pdf = New PdfPrint(Me)
        ' The PDF path is the .amt path with .pdf in place of the extension.
        pdf.PrintPdf(RecParAR, True, File_Amt.Replace(".amt", ".pdf"))
        MsgBox("Finish")

    End Sub


    Private Sub Btn_SeletFileProdSave_Click(sender As System.Object, e As System.EventArgs) Handles Btn_SeletFileProdSave.Click

        ' Opens the folder browser at the folder of the last recorded hex file, when there is one.
        If FileMan.LocalStoreApp.LastFullHexName <> "" Then
            FolderBrowserDialog1.SelectedPath = IO.Path.GetDirectoryName(FileMan.LocalStoreApp.LastFullHexName)
        End If

        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Txb_ProdSave.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Runs only while the tab control is shown. The trace panel sits 10 pixels right of the tabs,
    ''' leaves a 25-pixel right margin and stops 6 pixels above the monitor, which copies its Left
    ''' and Width. With tabs at Left 0 and Width 600 on a form 1200 wide, the trace starts at 610
    ''' and is 565 wide.
    ''' </summary>
    Private Sub FrmMain_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        If TabCtrl_Pages.Visible = True Then
            CltTrace.Left = TabCtrl_Pages.Left + TabCtrl_Pages.Width + 10
            CltTrace.Width = Me.Width - (TabCtrl_Pages.Left + TabCtrl_Pages.Width + 10) - 25
            CltTrace.Height = CrlMonitor.Top - CltTrace.Top - 6
            CrlMonitor.Left = CltTrace.Left
            CrlMonitor.Width = CltTrace.Width
        End If
    End Sub

    Private Sub Btn_prodPage_Click(sender As System.Object, e As System.EventArgs) Handles Btn_prodPage.Click
        ' The production form receives the same RecParAR object and is shown modeless, with this
        ' form as owner.
        Frm_Production.RecParBoard = RecParAR
        Frm_Production.Show(Me)
    End Sub

    Private Sub Btn_HCmPage_Click(sender As System.Object, e As System.EventArgs) Handles Btn_HCmPage.Click
        ' Each page button hands the shared controls to a default-instance form and passes it the
        ' main user level before showing it modeless.
        Frm_Fnc_HC.Set_Ctrls(CrlComm, CrlParam_All, CrlMonitor, CrlDiagnostic_Bar)
        Frm_Fnc_HC.Ctl_Fnc_HC1.SetUserLevel(Ctlr_Userlevel_Main)
        Frm_Fnc_HC.Show(Me)
    End Sub

    Private Sub Btn_EDMMPage_Click(sender As System.Object, e As System.EventArgs) Handles Btn_EDMMPage.Click
        ' Same pattern for the EDM M page.
        Frm_Fnc_EDM_M.Set_Ctrls(CrlComm, CrlParam_All, CrlMonitor, CrlDiagnostic_Bar)
        Frm_Fnc_EDM_M.Ctl_Fnc_EDM_M1.SetUserLevel(Ctlr_Userlevel_Main)
        Frm_Fnc_EDM_M.Show(Me)
    End Sub

    Private Sub Btn_EDMJPage_Click(sender As System.Object, e As System.EventArgs) Handles Btn_EDMJPage.Click
        ' Same pattern for the EDM J page.
        Frm_Fnc_EDM_J.Set_Ctrls(CrlComm, CrlParam_All, CrlMonitor, CrlDiagnostic_Bar)
        Frm_Fnc_EDM_J.Ctl_Fnc_EDM_J.SetUserLevel(Ctlr_Userlevel_Main)
        Frm_Fnc_EDM_J.Show(Me)
    End Sub

    Private Sub Btn_OBEsPage_Click(sender As System.Object, e As System.EventArgs) Handles Btn_OBEsPage.Click
        ' Same pattern for the DSx page.
        Frm_Fnc_DSx.Set_Ctrls(CrlComm, CrlParam_All, CrlMonitor, CrlDiagnostic_Bar)
        Frm_Fnc_DSx.Ctl_Fnc_DSx1.SetUserLevel(Ctlr_Userlevel_Main)
        Frm_Fnc_DSx.Show(Me)
    End Sub

    Private Sub TabCtrl_Pages_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabCtrl_Pages.SelectedIndexChanged
        Dim l_TabControl As TabControl

        l_TabControl = CType(sender, TabControl)
        ' Only the newly selected page is reloaded, matched by name. A selection change that
        ' leaves no tab selected does nothing.
        If Not IsNothing(l_TabControl.SelectedTab) Then
            If l_TabControl.SelectedTab.Name = TabPg_EDM.Name Then
                Ctl_Fnc_EDM_M1.Ctl_ReLoad()
            End If
            If l_TabControl.SelectedTab.Name = TabPg_EDMJ.Name Then
                Ctl_Fnc_EDM_J1.Ctl_ReLoad()
            End If
            If l_TabControl.SelectedTab.Name = TabPg_HC.Name Then
                Ctl_Fnc_HC1.Ctl_ReLoad()
            End If
            If l_TabControl.SelectedTab.Name = TabPg_Obes.Name Then
                Ctl_Fnc_DSx1.Ctl_ReLoad()
            End If
            If l_TabControl.SelectedTab.Name = TabPg_Param.Name Then
                CrlParam_All.Ctl_ReLoad()
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves the reconfigure event of all four function controls. It re-enables forced
    ''' values and rebuilds the monitor list from MonAR on the current link.
    ''' </summary>
    Private Sub Ctl_Fnc_EDM_M1_BoardRiconfigure(sender As Object, e As EventArgs) Handles Ctl_Fnc_HC1.BoardRiconfigure, Ctl_Fnc_EDM_J1.BoardRiconfigure, Ctl_Fnc_EDM_M1.BoardRiconfigure, Ctl_Fnc_DSx1.BoardRiconfigure

        Ctr_ForceValue1.Enable = True
        CrlMonitor.ListClear()
        CrlMonitor.ListAddMon(CrlComm.vCom, MonAR)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        FormsMwi.NewForm()
    End Sub

    Private Sub Chk_HideParamTab_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_HideParamTab.CheckedChanged
        ' Ticking the box hides the whole tab control, and FrmMain_Resize then skips its layout.
        TabCtrl_Pages.Visible = Not Chk_HideParamTab.Checked
    End Sub

    Private Sub Chk_LoadStructure_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_LoadStructure.CheckedChanged

    End Sub

    Private Sub Button_IOLSignalGen_Click(sender As Object, e As EventArgs) Handles Button_IOLSignalGen.Click
        ' When no form exists, ?. yields Nothing, which If treats as False, so a new form is
        ' built. A form that exists but is hidden is also replaced by a new one.
        If FormSignalGen?.Visible Then
            ' Nothing to do if it's already open
        Else
            FormSignalGen = New Form_IOLSignalGen(CrlComm.vCom)
        End If
        FormSignalGen.Show()
    End Sub

    Private Sub Button_BenchSetup_Click(sender As Object, e As EventArgs) Handles Button_BenchSetup.Click
        ' The field is set only while the modal dialog runs and is cleared after disposal.
        ' Parameters are read back afterwards only if the link still reports connected.
        If FormBenchSetup Is Nothing Then
            FormBenchSetup = New Frm_BenchEdmSetup(CrlComm.vCom)
            FormBenchSetup.ShowDialog()
            FormBenchSetup.Dispose()
            FormBenchSetup = Nothing

            If CrlComm.vCom.CommIsConnect() Then
                ' Here e is Nothing, and the sender is this form.
                Btn_Cmd_LdParm_Click(Me, Nothing)
            End If
        End If
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Designer components are released only on an explicit dispose. The base Dispose still
            ' runs in Finally if that call throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
