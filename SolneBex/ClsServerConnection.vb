Imports System.Net.Sockets
Imports System.IO


''' <summary>
''' One TcpClient carries every request and reply in turn, so calls must not overlap.
''' </summary>
Public Class ClsServerConnection

    'The socket which captures and handlesrequests from the server
    'to create a bridge between normal sockets and async sockets
    'An example of async sockets are the sockets used for communication to the device   
    Private ClientSocket As New TcpClient

    ' The stream of data between the server and the client

    Private ServerStream As NetworkStream

    Private ServerAddress As String = "127.0.0.1"
    ''' <summary>
    ''' connect adds the multi-instance offset to this base, so offset 2 gives port 11102.
    ''' </summary>
    Private PortNumber As Integer = 11100

    Private OutStream As Byte() = System.Text.Encoding.ASCII.GetBytes( _
        "Message sent to the server")

    ' The received data
    Private ReceivedData As String

    ' Enabling communication with the msg center
    Private FrmMsg As FrmServerCon


    Public Sub New(ByVal IP As String)

        ' An empty or Nothing IP keeps the loopback default.
        If (IP <> "") Then
            ServerAddress = IP
        End If

    End Sub

    Function connect() As String
        Dim OutStream As Byte()
        Dim bytesFrom(100000) As Byte
        Dim temp As String
        Try
            '**********************************************************************
            'MultiInstances
            PortNumber = 11100 + My.Application.Run_MultiInst
            '**********************************************************************
            ClientSocket.Connect(ServerAddress, PortNumber)
            ServerStream = ClientSocket.GetStream()
            ' Address and port are appended with no separator, for example "127.0.0.111100", and
            ' again on every call.
            FrmMain.Instance.Text &= ServerAddress & PortNumber.ToString()
            ' The handshake waits for the reply to this announcement before sending VALVE_CONNECT.
            ' Reads and commands use this same socket, so connect must run first.
            temp = "CONNECT_TO_OBE_CONFIG : " & ServerAddress & " " & PortNumber.ToString()
            OutStream = System.Text.Encoding.ASCII.GetBytes(temp)
            ServerStream.Write(OutStream, 0, OutStream.Length)
            ServerStream.Flush()

            Dim received As Integer = ServerStream.Read(bytesFrom, 0, bytesFrom.Length)


            ReceivedData = System.Text.Encoding.ASCII.GetString(bytesFrom, 0, received)

            HandleReceivedDate(ReceivedData)
            temp = "VALVE_CONNECT"
            OutStream = System.Text.Encoding.ASCII.GetBytes(temp)
            ServerStream.Write(OutStream, 0, OutStream.Length)
            ServerStream.Flush()

            received = ServerStream.Read(bytesFrom, 0, bytesFrom.Length)


            ReceivedData = System.Text.Encoding.ASCII.GetString(bytesFrom, 0, received)

            HandleReceivedDate(ReceivedData)
            temp = ReceivedData
        Catch e As Exception
            ' Any failure makes connect return "0" instead of the server reply.
            temp = 0

        End Try
       
        Return temp
    End Function

    Function Direct_RD_monitor(ByRef ct_Mon As CrlMonitorElm) As Single

        Dim Valve_con As NetworkStream
        Dim OutStream As Byte()
        Dim temp As String
        Dim replyFields() As String
        Dim valueParts() As String
        Try

            Valve_con = ClientSocket.GetStream()

            temp = "READ_MONITOR : " & ct_Mon.MonRowReq.Mon.Name & " ; RAW"

            OutStream = System.Text.Encoding.ASCII.GetBytes(temp)
            Valve_con.Write(OutStream, 0, OutStream.Length)
            Valve_con.Flush()

            Dim bytesFrom1(100000) As Byte
            Valve_con.Read(bytesFrom1, 0, bytesFrom1.Length)


            ReceivedData = System.Text.Encoding.ASCII.GetString(bytesFrom1, 0, bytesFrom1.Length)
            replyFields = ReceivedData.Split(";")
            ' A reply such as "X ; V=12.5" is split on ";" then "=", and the text after the first
            ' "=" in the second field becomes the Single. A reply with no ";" or no "=", or with
            ' text there that is no number, throws, which the Catch turns into 0.
            valueParts = replyFields(1).Split("=")
            Return valueParts(1)

        Catch e As Exception
            ' Any failed write, read or parse returns 0, so a zero reading looks the same as a
            ' failure.
            ReDim valueParts(1)
            valueParts(1) = 0

        End Try

        Return valueParts(1)
    End Function

    Function Direct_RD_monitor(ByVal monitorName As String) As Single

        Dim Valve_con As NetworkStream
        Dim OutStream As Byte()
        Dim temp As String
        Dim replyFields() As String
        Dim valueParts() As String
        Try

            Valve_con = ClientSocket.GetStream()

            temp = "READ_MONITOR : " & monitorName & " ; RAW"

            OutStream = System.Text.Encoding.ASCII.GetBytes(temp)
            Valve_con.Write(OutStream, 0, OutStream.Length)
            Valve_con.Flush()

            Dim bytesFrom1(100000) As Byte
            Valve_con.Read(bytesFrom1, 0, bytesFrom1.Length)


            ReceivedData = System.Text.Encoding.ASCII.GetString(bytesFrom1, 0, bytesFrom1.Length)
            replyFields = ReceivedData.Split(";")
            valueParts = replyFields(1).Split("=")

            Return valueParts(1)

        Catch e As Exception

            Return 0

        End Try


    End Function

    Function Direct_Cmd(ByVal cmd As String) As String

        Dim Valve_con As NetworkStream
        Dim OutStream As Byte()
        Try

            Valve_con = ClientSocket.GetStream()

            OutStream = System.Text.Encoding.ASCII.GetBytes(cmd)
            Valve_con.Write(OutStream, 0, OutStream.Length)
            Valve_con.Flush()

            Dim bytesFrom1(100000) As Byte
            Dim received As Integer = Valve_con.Read(bytesFrom1, 0, bytesFrom1.Length)


            ReceivedData = System.Text.Encoding.ASCII.GetString(bytesFrom1, 0, received)


        Catch e As Exception
            ReceivedData = Nothing
        End Try

        ' After a failure this returns Nothing, not the reply kept from an earlier call.
        Return ReceivedData
    End Function

    Private Sub HandleReceivedDate(ByVal msg As String)

    End Sub
End Class
