Imports System.Diagnostics

''' <summary>
''' Starts the board stand-in (stubs/board-start.sh) with a version string for the tests that reach
''' the board; the test process needs stubs/ptyshim in LD_PRELOAD (tests/run sets it).
''' </summary>
Public Class BoardStandIn
    Implements IDisposable

    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "vbboard-" & Guid.NewGuid().ToString("N"))

    Public ReadOnly Property Port As String
        Get
            Return Path.Combine(Dir, "port")
        End Get
    End Property

    Public ReadOnly Property Log As String
        Get
            Return File.ReadAllText(Path.Combine(Dir, "board.log"))
        End Get
    End Property

    Public Sub New(version As String)
        Dim repo As String = Path.GetDirectoryName(GetType(BoardStandIn).Assembly.Location)
        While Not File.Exists(Path.Combine(repo, "SolneBex.slnx"))
            repo = Path.GetDirectoryName(repo)
        End While
        Directory.CreateDirectory(Dir)
        Dim start As New ProcessStartInfo("bash", Path.Combine(repo, "stubs", "board-start.sh") & " " & version & " none") With {
            .UseShellExecute = False, .WorkingDirectory = Dir, .RedirectStandardOutput = True}
        start.EnvironmentVariables("BOARD_DIR") = Dir
        Using p As Process = Process.Start(start)
            p.StandardOutput.ReadToEnd()
        End Using
        For i As Integer = 1 To 50
            If Log.Contains("rows") Then Exit For
            Threading.Thread.Sleep(100)
        Next
    End Sub

    ''' <summary>
    ''' A ClsHwCom connected to the stand-in as the connection panel opens it, with its version read.
    ''' </summary>
    Public Function Connect() As ClsHwCom
        Dim com As New ClsHwCom
        com.OpenCom(False, Port, 19200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
        Assert.True(com.Cmd_QueryVers(False))
        Return com
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each pid In File.ReadAllText(Path.Combine(Dir, "pids")).Split(" "c)
            Try
                Process.GetProcessById(CInt(pid)).Kill()
            Catch ex As ArgumentException
            End Try
        Next
    End Sub
End Class
