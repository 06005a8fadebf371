''' <summary>
''' Connection panel: port choice, open and close of the board link, firmware string. It owns the
''' ClsHwCom that every other panel uses.
''' </summary>
Public Class CrlComm

    Public Event Connection As EventHandler
    Public Event ConnectionFail As EventHandler
    Public Event ConnectionClose As EventHandler

    ''' <summary>
    ''' Created with the panel, so FrmMain_Load and LoadConfig find it before the panel is shown.
    ''' </summary>
    Public vCom As New ClsHwCom

    Private _Connected As Boolean = False
    Private _MemCommChk As Boolean = True
    Private _FrmMsg As FrmComMsg

    ''' <summary>
    ''' Port list entry. For "COMn" names code is n, as the update sequence matches "COM" &amp; code;
    ''' other names (Mono lists /dev/tty*) keep the whole name as code.
    ''' </summary>
    Private Class clsComItem
        Public code As String
        Public Port As String
        Sub New(ByVal portName As String)
            Port = portName
            code = If(portName.StartsWith("COM"), portName.Substring(3), portName)
        End Sub
        Public Overrides Function ToString() As String
            Return Port
        End Function
    End Class

#Region "Port list"
    Private Function PortSelected() As String
        If cboCOM.SelectedItem Is Nothing Then Return ""
        Return CType(cboCOM.SelectedItem, clsComItem).Port
    End Function

    ''' <summary>
    ''' A port the system does not list (a stored one, or COM=n on Linux, which opens a file of
    ''' that name) is added to the list. "" selects the first port.
    ''' </summary>
    Private Sub ComSelect(ByVal port As String)
        For Each itm As clsComItem In cboCOM.Items
            If itm.Port = port Then
                cboCOM.SelectedItem = itm
                Exit Sub
            End If
        Next
        If port <> "" Then
            cboCOM.SelectedIndex = cboCOM.Items.Add(New clsComItem(port))
        ElseIf cboCOM.Items.Count > 0 Then
            cboCOM.SelectedIndex = 0
        End If
    End Sub

    Private Sub ComListUpdate()
        Dim sel As String = PortSelected()
        cboCOM.Items.Clear()
        For Each port As String In vCom.ComManager.PortsAvailable
            cboCOM.Items.Add(New clsComItem(port))
        Next
        ComSelect(sel)
    End Sub

    Private Sub cboCOM_DropDown(sender As Object, e As EventArgs) Handles cboCOM.DropDown
        ComListUpdate()
    End Sub

    ''' <summary>
    ''' The firmware windows open the board through vCom before any Connect: it takes each chosen port.
    ''' </summary>
    Private Sub cboCOM_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCOM.SelectedIndexChanged
        If PortSelected() <> "" Then vCom.SerialPortName = PortSelected()
    End Sub

    Public Sub CommFixComm(ByVal port As String)
        ComSelect(port)
    End Sub
#End Region

    ''' <summary>
    ''' Readies the panel when it may never be shown (remote runs, connect at start-up).
    ''' </summary>
    Public Sub AutoStart()
        ComListUpdate()
    End Sub

    Private Sub CrlComm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not DesignMode Then ComListUpdate()
    End Sub

    ''' <summary>
    ''' Open always closes the link first, so the board is identified again. Connection follows
    ''' a version reply; a closed port, demo mode or no reply close the link and raise
    ''' ConnectionFail, with the reason in Label_fw.
    ''' </summary>
    Public Sub CommOpCl(ByVal open As Boolean)
        Dim ok As Boolean = False
        If My.Application.Run_mode = My.MyApplication.En_AppRunMode.USE_REMOTE Then
            RemoteOpCl(open)
            Return
        End If
        ' A close that fails (a lost board) still closes the port: the open goes on.
        Try
            If vCom.ComManager.Connected Then vCom.Disconnect()
        Catch ex As Exception
            Label_fw.Text = ex.Message
        End Try
        Try
            If open Then
                Label_fw.Text = ""
                vCom.SetDeviceAddress(CInt("&H" & Txb_BoadAddr.Text))
                vCom.OpenCom(Cbk_Demo.Checked, PortSelected(), 19200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
                If vCom.CommIsConnect() Then
                    ok = vCom.Cmd_QueryVers(True)
                    Label_fw.Text = vCom.VersFw
                    Chb_TxEcho.Checked = vCom.ComManager.Channel.TxEcho
                Else
                    Label_fw.Text = IIf(Cbk_Demo.Checked, "Demo", "?? " & PortSelected() & " not open")
                End If
                If Not ok And vCom.ComManager.Connected Then vCom.Disconnect()
            End If
        Catch ex As Exception
            Label_fw.Text = ex.Message
        End Try

        _Connected = ok
        Btn_Connect.Text = IIf(ok, "Disconnect", "Connect")
        cboCOM.Enabled = Not ok
        If ok Then
            RaiseEvent Connection(Me, EventArgs.Empty)
        ElseIf open Then
            RaiseEvent ConnectionFail(Me, EventArgs.Empty)
        Else
            RaiseEvent ConnectionClose(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub Btn_Connect_Click(sender As Object, e As EventArgs) Handles Btn_Connect.Click
        CommOpCl(Not _Connected)
    End Sub

#Region "Remote copy"
    ''' <summary>
    ''' Link to the REMOTE_USED copy that a USE_REMOTE start runs: its TCP service on IP= (or this
    ''' machine), port 11100 + instance.
    ''' </summary>
    Private SrvConn As ClsServerConnection

    ''' <summary>
    ''' With MODE=USE_REMOTE the copy holds the board: Connect asks it to connect (the first time
    ''' with the handshake) and shows its firmware string; Disconnect asks it to disconnect.
    ''' </summary>
    Private Sub RemoteOpCl(ByVal open As Boolean)
        Label_fw.Text = ""
        Try
            If open And SrvConn Is Nothing Then
                SrvConn = New ClsServerConnection(My.Application.Run_IP)
                If Not SrvConn.connect().StartsWith("OK") Then SrvConn = Nothing
            ElseIf SrvConn IsNot Nothing Then
                SrvConn.Direct_Cmd(IIf(open, "VALVE_CONNECT", "VALVE_DISCONNECT"))
            End If
            ' The reply is GET_FW_REV = "<version>"; no copy or no reply leaves the label empty.
            If open Then Label_fw.Text = SrvConn.Direct_Cmd("GET_FW_REV").Split(Chr(34))(1)
        Catch ex As Exception
        End Try
        _Connected = Label_fw.Text <> ""
        Btn_Connect.Text = IIf(_Connected, "Disconnect", "Connect")
    End Sub
#End Region

#Region "Link check"
    ''' <summary>
    ''' A link closed under the panel (adapter removed, port reopened by another job) ends the
    ''' connection. A link through the remote copy has no port here.
    ''' </summary>
    Private Sub Tmr_CommChk_Tick(sender As Object, e As EventArgs) Handles Tmr_CommChk.Tick
        If _Connected AndAlso SrvConn Is Nothing AndAlso Not vCom.ComManager.Connected Then CommOpCl(False)
    End Sub

    ''' <summary>
    ''' Only one level is saved, as in CrlMonitor.Monitor_push.
    ''' </summary>
    Public Sub CommChk_push(ByVal state As Boolean)
        _MemCommChk = Tmr_CommChk.Enabled
        Tmr_CommChk.Enabled = state
    End Sub

    Public Sub CommChk_pop()
        Tmr_CommChk.Enabled = _MemCommChk
    End Sub
#End Region

    ''' <summary>
    ''' One try, once the main form has finished loading (and taken COM=n).
    ''' </summary>
    Private Sub Tmr_AutoConnect_Tick(sender As Object, e As EventArgs) Handles Tmr_AutoConnect.Tick
        Tmr_AutoConnect.Enabled = False
        If Chk_Autoconnect.Checked And Not _Connected Then CommOpCl(True)
    End Sub

    Private Sub Btn_MsgWin_Click(sender As Object, e As EventArgs) Handles Btn_MsgWin.Click
        If IsNothing(_FrmMsg) OrElse _FrmMsg.IsDisposed Then
            _FrmMsg = New FrmComMsg
            vCom.OpenMsgForm(_FrmMsg)
        Else
            _FrmMsg.Activate()
        End If
    End Sub

    Private Sub cboMicroSel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMicroSel.SelectedIndexChanged
        ' The index is the EE size value: AutoDetect, 16k, 24k, 24k22.
        vCom.BoardTBootType = CType(cboMicroSel.SelectedIndex, ClsHwCom.En_EE_SizeHole)
    End Sub

    ''' <summary>
    ''' Demo (work without a board) is offered from SERVICE up.
    ''' </summary>
    Public Sub SetUserLevel(ByVal Clt_UIlevel As Ctlr_Userlevel)
        Cbk_Demo.Visible = Clt_UIlevel.ChkUserLevel(Ctlr_Userlevel.enUI_Level.SERVICE)
        If Not Cbk_Demo.Visible Then Cbk_Demo.Checked = False
    End Sub

    Public Sub AppSetting(ByVal AppSet As ClsStoreApp_Com)
        Txb_BoadAddr.Text = AppSet.BoardAddr
        Cbk_Demo.Checked = AppSet.Demo
        Chk_Autoconnect.Checked = AppSet.AutoConnect
        If AppSet.MicroSel >= 0 And AppSet.MicroSel < cboMicroSel.Items.Count Then cboMicroSel.SelectedIndex = AppSet.MicroSel
        ComSelect(AppSet.Port)
        Tmr_AutoConnect.Enabled = AppSet.AutoConnect
    End Sub

    Public Sub AppSettingUpdate(ByVal AppSet As ClsStoreApp_Com)
        AppSet.Port = PortSelected()
        AppSet.BoardAddr = Txb_BoadAddr.Text
        AppSet.MicroSel = cboMicroSel.SelectedIndex
        AppSet.Demo = Cbk_Demo.Checked
        AppSet.AutoConnect = Chk_Autoconnect.Checked
    End Sub

End Class
