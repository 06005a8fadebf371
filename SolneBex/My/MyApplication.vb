' Reads command-line switches into the application's run settings at startup, then counts running
' processes with the same name to decide whether to start a helper copy or stop. Parsing fills
' Run_mode, Run_ACode, Run_COM, Run_ECHO, Run_IP and Run_ConfFile, and the instance check reads
' them, so parsing must run first. In USE_REMOTE mode, a lone instance starts a second copy of its
' own executable with MODE=REMOTE_USED and passes on its key and config file. The later instance
' check runs after that launch, so the new child is included in its count.
Imports System.Environment
Namespace My
    
    Partial Friend Class MyApplication
        ''' <summary>
        ''' Startup role: NORMAL runs alone, while USE_REMOTE starts a copy of itself in REMOTE_USED
        ''' mode.
        ''' </summary>
        Public Enum En_AppRunMode
            NORMAL
            USE_REMOTE
            REMOTE_USED
        End Enum

        Public Enum En_AppRunComEcho
            YES
            NO
            AUTO
        End Enum
        '-------------------------
        Public Run_mode As En_AppRunMode
        Public Run_ACode As String
        Public Run_COM As String
        Public Run_ECHO As En_AppRunComEcho
        Public Run_IP As String
        Public Run_ConfFile As String
        Public Run_MultiInst As Integer
        '-------------------------
        Public Shared _Run_MultiInst As Integer

        Private Sub MyApplication_Startup(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim c_proc As Process = Process.GetCurrentProcess()
            ' Defaults are set before parsing, so a missing switch leaves NORMAL mode and AUTO
            ' echo.
            Run_mode = En_AppRunMode.NORMAL
            Run_ECHO = En_AppRunComEcho.AUTO
            '------------------------------------------------- ПАРАМЕТРЫ ЗАПУСКА -
            For i As Integer = 0 To GetCommandLineArgs.Length - 1
                ' A switch with no value after "=" throws on part(1), and the empty Catch skips
                ' only that argument.
                Try
                    ' Each argument is split at "=", so "COM=3" gives key "COM" and value "3".
                    ' Argument 0 is the executable path and matches no case.
                    Dim part() As String = GetCommandLineArgs(i).Split("="c)
                    '--------------------------------------------------------------
                    Dim p_key As String = part(0).ToUpper
                    Select Case p_key
                        Case "A55A49", "AA4955", "DOL2015", "DOL", "DOL125", "DOL1256"
                            Run_ACode = part(0)
                        Case "USE_REMOTE"
                            Run_mode = En_AppRunMode.USE_REMOTE
                            If GetCommandLineArgs.Length > i + 1 Then
                                ' When any argument follows USE_REMOTE, the last command-line
                                ' argument is taken as the config file, not necessarily the next
                                ' one.
                                Run_ConfFile = GetCommandLineArgs(GetCommandLineArgs.Length - 1)
                            End If
                        Case "REMOTE_USED"
                            Run_mode = En_AppRunMode.REMOTE_USED
                        Case "PKEY"
                            Run_ACode = part(1)
                        Case "MODE"
                            Select Case part(1).ToUpper
                                Case "USE_REMOTE"
                                    Run_mode = En_AppRunMode.USE_REMOTE
                                Case "REMOTE_USED"
                                    Run_mode = En_AppRunMode.REMOTE_USED
                            End Select
                        Case "COM"
                            ' Example: COM=3 stores "COM3".
                            Run_COM = "COM" & part(1)
                        Case "MULTI"
                            _Run_MultiInst = 1
                        Case "ECHO"
                            Select Case part(1).ToUpper
                                Case "YES"
                                    Run_ECHO = En_AppRunComEcho.YES
                                Case "NO"
                                    Run_ECHO = En_AppRunComEcho.NO
                                Case "AUTO"
                                    Run_ECHO = En_AppRunComEcho.AUTO
                            End Select
                            Run_ECHO = CType(CInt(part(1)), En_AppRunComEcho)
                        Case "IP"
                            Run_IP = part(1)
                        Case "FCFG"
                            Run_ConfFile = part(1)
                    End Select
                Catch ex As Exception
                End Try
            Next
            '------------------------------------------------- ПОИСК ДРУГИХ ЭКЗЕМПЛЯРОВ ПРОГРАММЫ -----
            Dim procSame As Process() = Process.GetProcessesByName(c_proc.ProcessName)
            ' Example: two same-named processes give 1, meaning one other instance.
            _Run_MultiInst = procSame.Length - 1
            Run_MultiInst = _Run_MultiInst
            If procSame.Length = 1 And Run_mode = En_AppRunMode.USE_REMOTE And _Run_MultiInst = 0 Then
                Dim cmd_LN As String = "MODE=REMOTE_USED PKEY=" & Run_ACode
                If Run_ConfFile IsNot Nothing Then
                    ' Chr(34) wraps the path in quotes, so a path with spaces reaches the child as
                    ' a single argument.
                    cmd_LN &= " FCFG=" & Chr(34) & Run_ConfFile & Chr(34)
                End If
                Dim ProcInfo As New ProcessStartInfo(System.Windows.Forms.Application.ExecutablePath, cmd_LN)
                ProcInfo.WorkingDirectory = IO.Directory.GetCurrentDirectory
                Process.Start(ProcInfo)
                Try
                    AppActivate(procSame(0).Id)
                Catch ex As Exception
                End Try
            End If
            ' The count is taken again after the possible launch. Example: a lone USE_REMOTE start
            ' sees 2 here and keeps running. A NORMAL start that found no others earlier but now
            ' sees 2 activates the first process and kills itself.
            procSame = Process.GetProcessesByName(c_proc.ProcessName)
            If (procSame.Length > 2 Or (procSame.Length > 1 And Run_mode = En_AppRunMode.NORMAL)) And _Run_MultiInst = 0 Then
                Try
                    AppActivate(procSame(0).Id)
                Catch ex As Exception
                End Try
                Process.GetCurrentProcess.Kill()
            End If
        End Sub

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance

        End Sub
    End Class
End Namespace
