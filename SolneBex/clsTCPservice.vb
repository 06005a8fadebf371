Option Strict On

Imports System.Net
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text

''' <summary>
''' Tool di accesso alle funzioni SOLVETRO tramite user port di comunicazione TCP
''' - I comandi da effettuare sono inviati tramite stringa dei byte, corrispondenti a PMAC-like parameter <br/> 
'''   es.: IP(PVT)=1000<br/>
'''   ___________OVVERO__________ <br/>
'''       <b>PHASES.COS.ENABLE = true </b>
''' - La risposta sarà in modo analogo, una stringa di byte simile a PMAC
''' </summary>
Partial Public Class clsTCPservice
#Region "Constructor e Data"
	'--------------------------------------------------------------
	'   Variables
	'--------------------------------------------------------------
	Private _stCmd As String
	Private _stRep As String
	Private serverSocket As TcpListener
	Private ipAddr As IPAddress = Net.IPAddress.Parse("127.0.0.1")
	Private ipLocalEndPoint As New IPEndPoint(System.Net.IPAddress.Any, 11100 + My.Application.Run_MultiInst)
	Private First_Conn As Boolean = True
#End Region

#Region "Event"
    ''' <summary>
    ''' Evento di nuova connessione
    ''' </summary>
	Public  Event  StartConnection As EventHandler

    ''' <summary>
    ''' Evento di comunicazione aperta\chiusa
    ''' </summary>
    Public  Event  CommOpCl As EventHandler

    ''' <summary>
    ''' Evento di richieste di avvio programma
    ''' </summary>
    Public  Event  StartProgram As EventHandler

	''' <summary>
	''' Evento di richiesta di impostazione Progr.Comm.Load
	''' </summary>
    Public  Event ClientsParameterFileLoad As EventHandler

    ''' <summary>
    ''' Evento di richiesta di impostazione Progr.Comm.Save
    ''' </summary>
    Public  Event ClientsParameterFileSave As EventHandler

	''' <summary>
	''' Evento di richiesta di stampa
	''' </summary>
	Public  Event ClientsParameterPrint As EventHandler

	''' <summary>
	''' Evento di Write Board EE
	''' </summary>
	Public  Event ClientsBoardParEEWrite As EventHandler

	''' <summary>
	''' Evento di Disattivazione Vincolo Meccanico - Abilitazione Forzatura segnale Ref lam
	''' </summary>
	Public  Event ClientsCmd_ForceRef As EventHandler

	''' <summary>
	''' Evento di Attivazione Disabilitazione Power Stage
	''' </summary>
    Public  Event ClientsCmd_DrvEnable As EventHandler

	''' <summary>
	''' Evento richiesta Search su griglia Param
	''' </summary>
    Public  Event SearchParam As EventHandler

	''' <summary>
	''' Evento richiesta RW valore Param
	''' </summary>
    Public  Event ValueParam As EventHandler

	''' <summary>
	''' Evento richiesta RW valore Param messo in scrittura
	''' </summary>
    Public  Event ValueParamSet As EventHandler

#End Region

#Region "Class Access Control Property"
	'--------------------------------------------------------------
	'   Variables
	'--------------------------------------------------------------
    Private  WithEvents _vCom As ClsHwCom
    Private  _ctlMon As CrlMonitor
	Private  _ctlPar As CrlParam
    Public FrmMsg As FrmServerCon
    Friend _EventResult As SendEventArgsClsSrv.enResult
#End Region

	'--------------------------------------------------------------
	'    Constructor
	'--------------------------------------------------------------		
	Public Sub  New(IP As String)

			If IP <> "" Then
			    ipAddr     = Net.IPAddress.Parse(IP)
			    ipLocalEndPoint = New IPEndPoint(ipAddr, 11100 + My.Application.Run_MultiInst)
			End If
	End Sub

#Region "Gestione Connessioni Client"

	'--------------------------------------------------------------
	'    OnStart() - Public Method
	'    Servono come Aperture\chiusura della connessione telnet
	'    Richiamato dalla specializzazione del clsSOLVETROCom in base
	'    all'input sulle text Box
	'--------------------------------------------------------------		
	''' <summary>
	''' Start di ascolto sulla porta (es. 11100+Run_MultiInst)
	''' </summary>
	Public Function OnStart(ByRef vCom As ClsHwCom, ctlmon As CrlMonitor, ctlpar As CrlParam) As String
        ' Start Server
        Dim listenerThread As New Thread(AddressOf ListenForClients)
        _vCom 		= vCom
		_ctlMon     = ctlmon
		_ctlPar     = ctlpar
        listenerThread.Start()

        'populate msg box
        FrmMsg = FrmMain.Instance.frmServer
        Return ipAddr.ToString
    End Function

	''' <summary>
	''' Stop della sevralizzazione TCP
	''' </summary>
    Public Sub OnStop()
        'close stream and objects bound to it
        serverSocket.Stop()
        serverSocket.Server.Close()
    End Sub

	''' <summary>
	''' Ritorna l'indirizzo IP
	''' </summary>
    Public Function Info() As String
        Return ipAddr.ToString
    End Function
	
    'ListenForClients
    Private Shared clientThreads() As Thread = {}   'Lista dei Thread Client
    Dim client As TcpClient
    Private clientTaken As New AutoResetEvent(False)
    Private ReadOnly cmdLock As New Object
	'--------------------------------------------------------------
	'    ListenForClients() - Method
	'    Ascolto delle connesioni
	'--------------------------------------------------------------		
    Private Sub ListenForClients()

        Try
            ipLocalEndPoint.Port = 11100 + My.Application.Run_MultiInst
            serverSocket = New TcpListener(ipLocalEndPoint)
            serverSocket.Start()

            While True
                Try
                    client = serverSocket.AcceptTcpClient()

                    'store client thread instance in clientThreads array

                    ReDim Preserve clientThreads(clientThreads.Length)
                    Dim clientThread As New Thread(AddressOf HandleClientComm)
                    clientThreads(clientThreads.Length - 1) = clientThread

                    'start client thread with passed array index
                    clientThread.SetApartmentState(ApartmentState.MTA)
                    clientThread.Start()
                    clientTaken.WaitOne()

                Catch ex As Exception

                    FrmMsg.BeginInvoke(New Action(Sub()
                                                      FrmMsg.Txb_TCPstatus.Text       = "TCP Not Run"
                                                      FrmMsg.Txb_TCPstatus.BackColor  = Color.Red
                                                  End Sub))

                    'Abort all client threads, close extant client sockets
                    For Each clientThread As Thread In clientThreads
                        clientThread.Abort()
                    Next

                    Exit While
                End Try
            End While
        Catch ex As Exception
        End Try
    End Sub

	'--------------------------------------------------------------
	'    HandleClientComm() - Method
	'    Processa instanza del Client
	'--------------------------------------------------------------		
    Private Shared taaknum As Integer = 0			
    Private Sub HandleClientComm()
        Dim clientConn As TcpClient = client
        clientTaken.Set()
        ' Commands read and write numbers as the program's window thread does.
        Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Dim clientStream As NetworkStream = clientConn.GetStream()
        Dim message As [Byte]() = New [Byte](4095) {}
        Dim bytesRead As Integer

        RaiseEvent StartConnection(Me, New System.EventArgs)

        Randomize()

        Dim taakId As Integer = Interlocked.Increment(taaknum) - 1
        FrmMsg.ClientAdd(Me, taakId.ToString)

        Try
            While True

                bytesRead = 0

                bytesRead = clientStream.Read(message, 0, 4096)

                If bytesRead = 0 Then
                    'the client has disconnected from the server
                    Exit While
                End If

                'Lettura da TCP ( Buffer di comando da Client )
                Dim buffer As Byte()
                SyncLock cmdLock
                    _stCmd = Encoding.ASCII.GetString(message, 0, bytesRead)

                    'Comprensione comando ( operazione svolta di consepguenza a messaggi su client )
                    _stRep = Cmd_Parser(_stCmd)

                    ' Stringa di Risposta e ritorno al client ( buffer di risposta su client)
                    buffer = ASCIIEncoding.ASCII.GetBytes(_stRep)
                End SyncLock
                clientStream.Write(buffer, 0, buffer.Length)
                clientStream.Flush()
            End While
        Catch ex As Exception
            'a socket error has occured
        End Try

        clientConn.Close()
    End Sub

    ''' <summary>
    ''' Ritorna l'ultima stringa ricevuta
    ''' </summary>
    ''' <returns></returns>
    Public Function rdST() As String
        Return _stCmd
    End Function

#End Region

#Region "Parser del comando"
    Private Sub Cmd_ParserSub(ByRef SubCmd As String, ByRef fields() As String)
        Dim delim() As Char = {":"c}

        fields = SubCmd.Split(delim)

        For x As Integer = 0 To fields.Length - 1
            fields(x) = fields(x).Trim(" "c)
        Next
    End Sub
    Private Sub Cmd_ParserVar(ByRef SubCmd As String, ByRef fields() As String)
        Dim delim() As Char = {"="c}

        fields = SubCmd.Split(delim)

        For x As Integer = 0 To fields.Length - 1
            fields(x) = fields(x).Trim(" "c)
        Next
    End Sub
    Private Sub Cmd_ParserVarSub(ByRef SubCmd As String, ByRef fields() As String)
        Dim delim() As Char = {"."c}

        fields = SubCmd.Split(delim)

        For x As Integer = 0 To fields.Length - 1
            fields(x) = fields(x).Trim(" "c)
        Next
    End Sub
    Private Sub Cmd_ParserVals(ByRef SubCmd As String, ByRef fields() As String)
        Dim delim() As Char = {","c}

        fields = SubCmd.Split(delim)

        For x As Integer = 0 To fields.Length - 1
            fields(x) = fields(x).Trim(" "c)
        Next
    End Sub
    Private Sub Cmd_ParserOpz(ByRef SubCmd As String, ByRef fields() As String)
        Dim delim() As Char = {";"c}

        fields = SubCmd.Split(delim)

        For x As Integer = 0 To fields.Length - 1
            fields(x) = fields(x).Trim(" "c)
        Next

    End Sub
    Private Sub Cmd_ParserAux(ByRef SubCmd As String, ByRef fields() As String)
        Dim delim() As Char = {"!"c}

        fields = SubCmd.Split(delim)

        For x As Integer = 0 To fields.Length - 1
            fields(x) = fields(x).Trim(" "c)
        Next
    End Sub
#End Region

End Class
