''' <summary>
''' Connects clients of a TCP service to this form's monitor GUI. Each public entry point checks
''' InvokeRequired and, off the UI thread, calls itself again through a matching delegate with
''' Me.Invoke. ClientAdd logs each client and, on its first call only, builds the monitor elements
''' and registers them with the main form's monitor control. ClientSelMonitor, ClientValMonitor and
''' ClientValMonitorScaled all work on element 0 of that list, so ClientAdd must have run before any
''' of them. msg_trace writes traffic to the log box, and the form refuses to close.
''' </summary>
Public Class FrmServerCon
    Dim _info As String
    Dim FirstCallDone As Boolean = False


    ''' <summary>
    ''' Attiva una nuova connessione 
    ''' </summary>
    ''' <param name="TCPservice"></param>
    ''' <remarks></remarks>
    Public Sub ClientAdd(ByRef TCPservice As clsTCPservice, ByVal info As String)
        If Me.InvokeRequired Then
            Dim d As New ClientAdd_CallBack(AddressOf ClientAdd)
            Me.Invoke(d, New Object() {TCPservice, info})
        Else
            ' Each new client overwrites this, so the title button shows only the latest client's
            ' info.
            _info = info
            Me.LbxClient.Items.Add(info)

            ' MonitorToBeInit starts True and is cleared after the first call, so later clients
            ' share the monitors built here.
            If MonitorToBeInit Then
                ' Create the monitor gui
                Dim startX As Integer = SPACER
                Dim startY As Integer = SPACER
                For index As Integer = 0 To MAX_MONITOR_COUNT - 1
                    Dim Monitor As New CrlMonitorElm
                    FrmMain.Instance.CrlMonitor.AddControl(Monitor)
                    Monitor.Location = New Point(startX, startY)
                    ' Elements go left to right with a 5-pixel gap: element i sits at x = 5 +
                    ' i*(Width + 5). With MAX_MONITOR_COUNT = 1, one element is placed at (5, 5).
                    startX += Monitor.Width + SPACER
                    Me.Controls.Add(Monitor)
                    _MonClt.Add(Monitor)
                Next
            End If
            MonitorToBeInit = False
        End If
    End Sub

    Public Sub ClientSelMonitor(ByRef TCPservice As clsTCPservice, ByVal MonName As String)
        If Me.InvokeRequired Then
            Dim d As New ClientSelMonitor_CallBack(AddressOf ClientSelMonitor)
            Me.Invoke(d, New Object() {TCPservice, MonName})
        Else
            ' Inviare un comando per scegliere il parametro da incapsulare 
            ' Alias view lists only rows with an alias; a client names any row (DigitIn for READ_INPUT).
            If _MonClt(0).AliasMod Then _MonClt(0).AliasMod = False
            ' The name is passed on unchanged; the TCPservice argument is only forwarded when the
            ' call is marshalled.
            _MonClt(0).SelMonitorByName(MonName)
        End If
    End Sub
    Public Function ClientValMonitor(ByRef TCPservice As clsTCPservice, ByVal MonName As String) As Single
        Dim Val As Single = 0
        If Me.InvokeRequired Then
            Dim d As New ClientValMonitor_CallBack(AddressOf ClientValMonitor)
            ' Invoke returns Object, and the Single from the UI-thread call is converted back on
            ' assignment.
            Val = Me.Invoke(d, New Object() {TCPservice, MonName})
        Else
            ' MonName is not used here; the value comes from element 0 in whatever state it is in.
            Val = _MonClt(0).GetSample()
            ' return the valued extracted from the Item 
        End If
        Return Val
    End Function
    Public Function ClientValMonitorScaled(ByRef TCPservice As clsTCPservice, ByVal MonName As String) As Single
        Dim Val As Single = 0
        If Me.InvokeRequired Then
            Dim d As New ClientValMonitorScaled_CallBack(AddressOf ClientValMonitorScaled)
            Val = Me.Invoke(d, New Object() {TCPservice, MonName})
        Else
            ' This is the scaled counterpart of ClientValMonitor; it also ignores MonName.
            Val = _MonClt(0).GetSampleScaled()
            ' return the valued extracted from the Item 
        End If
        Return Val
    End Function
    Public Sub ClientRemove(ByRef TCPservece As clsTCPservice)

    End Sub

    Public Sub Serverinfo(ByVal Info As String)
        Me.Text = "FrmServerCon : " & Info
    End Sub

    Public Delegate Sub msg_trace_CallBack(ByVal msg As String, ByVal RxTx As Boolean)
    Public Sub msg_trace(ByVal msg As String, ByVal RxTx As Boolean)
        If Me.InvokeRequired Then
            Dim d As New msg_trace_CallBack(AddressOf msg_trace)
            Me.Invoke(d, New Object() {msg, RxTx})
        Else
            ' While the checkbox is off, messages are dropped, not buffered.
            If (Me.Ckb_enb.Checked) Then
                ' When RxTx is True the text is black with no line break; when False it is red and
                ' ends with CRLF.
                Me.RichTextBox1.SelectionColor = IIf(RxTx, Color.Black, Color.Red)
                Me.RichTextBox1.AppendText(msg & IIf(RxTx, "", vbCrLf))
                Me.RichTextBox1.ScrollToCaret()
            End If
        End If
    End Sub

    Private Sub FrmServerCon_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Text = "FrmServerCon : " & _info
    End Sub

    ''' <summary>
    ''' Returns True on the first call for this form instance and False on every later one.
    ''' </summary>
    Public Function IsFirstCall() As Boolean
        Dim isFirst As Boolean = Not (FirstCallDone)
        FirstCallDone = True
        Return isFirst
    End Function

    Private Sub FrmServerCon_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Every close is cancelled, so the instance and its monitor list stay alive.
        e.Cancel = True
    End Sub

    Private Sub Btn_clear_Click(sender As Object, e As EventArgs) Handles Btn_clear.Click
        Me.RichTextBox1.Clear()

    End Sub

#Region "Data Field"
    Delegate Sub ClientAdd_CallBack(ByRef TCPservice As clsTCPservice, ByVal info As String)
    Delegate Sub ClientSelMonitor_CallBack(ByRef TCPservice As clsTCPservice, ByVal MonName As String)
    Delegate Function ClientValMonitor_CallBack(ByRef TCPservice As clsTCPservice, ByVal MonName As String) As Single
    Delegate Function ClientValMonitorScaled_CallBack(ByRef TCPservice As clsTCPservice, ByVal MonName As String) As Single
    ''' <summary>
    ''' Sets how many monitor elements ClientAdd builds; the client calls only use index 0.
    ''' </summary>
    Const MAX_MONITOR_COUNT As Integer = 1
    Const SPACER As Integer = 5
    Private _MonClt As New List(Of CrlMonitorElm)
    Private MonitorToBeInit As Boolean = True

#End Region
End Class
