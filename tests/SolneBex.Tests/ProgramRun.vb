Imports System.Diagnostics
Imports System.Net.Sockets
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Runs the program (SolneBex.exe under Mono) for a test from a copy of its folder whose data folder
''' holds empty settings (so no start-up message waits for a user) and COM7, a link to the board
''' stand-in's port. Its TCP service is on 11100 (instance 0).
''' </summary>
Public Class ProgramRun
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "vbprog-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _program As Process

    Public Sub New(boardPort As String, ParamArray args As String())
        Dim exeDir As String = Path.Combine(Root, "bin", "Debug")
        Dim data As String = Path.Combine(Root, "data")
        Directory.CreateDirectory(exeDir)
        Directory.CreateDirectory(data)
        For Each f In Directory.GetFiles(Path.GetDirectoryName(GetType(FrmMain).Assembly.Location))
            File.Copy(f, Path.Combine(exeDir, Path.GetFileName(f)))
        Next
        Dim settings As New ClsStoreApp
        settings.Com.Port = "COM7"
        ' The program's own files and those of a REMOTE_USED copy.
        For Each kind In {"", "Rtm"}
            Save(Path.Combine(data, "App" & kind & ".xmt"), settings)
            Save(Path.Combine(data, "AppXp" & kind & ".xmt"), New Stc_ParRow() {})
            Save(Path.Combine(data, "AppXm" & kind & ".xmt"), New ClsHwCom.MonitorSubscription() {})
        Next
        File.WriteAllText(Path.Combine(data, "ParamsTablesCache.json"), "[]")
        Process.Start("ln", "-s " & boardPort & " " & Path.Combine(exeDir, "COM7")).WaitForExit()
        _program = Process.Start(New ProcessStartInfo("mono", "SolneBex.exe " & String.Join(" ", args)) With {
            .UseShellExecute = False, .WorkingDirectory = exeDir})
    End Sub

    Private Shared Sub Save(file As String, value As Object)
        Using s As Stream = IO.File.Create(file)
            Call New BinaryFormatter().Serialize(s, value)
        End Using
    End Sub

    ''' <summary>
    ''' A client of the TCP service, once the service listens.
    ''' </summary>
    Public Shared Function Client() As TcpClient
        For i As Integer = 1 To 300
            Try
                Return New TcpClient("127.0.0.1", 11100) With {.ReceiveTimeout = 30000}
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New TimeoutException("no TCP service on 127.0.0.1:11100")
    End Function

    ''' <summary>
    ''' Sends one command (no line end, as the service reads it) and returns the reply line.
    ''' </summary>
    Public Shared Function Send(client As TcpClient, command As String) As String
        Dim bytes As Byte() = Text.Encoding.ASCII.GetBytes(command)
        client.GetStream().Write(bytes, 0, bytes.Length)
        Dim reply(4095) As Byte
        Return Text.Encoding.ASCII.GetString(reply, 0, client.GetStream().Read(reply, 0, reply.Length)).TrimEnd()
    End Function

    ''' <summary>
    ''' Ends the program and a copy it started (whose command line names this folder).
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In Process.GetProcesses()
            Try
                If p.Id = _program.Id OrElse File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains(Root) Then p.Kill()
            Catch ex As Exception
            End Try
        Next
        _program.WaitForExit(5000)
    End Sub
End Class
