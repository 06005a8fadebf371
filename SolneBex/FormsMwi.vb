''' <summary>
''' Multi-window instance: opens one more program window as a further copy of SolneBex. At start-up
''' the copy counts the running copies (My.Application.Run_MultiInst), so it takes its own TCP
''' port, window title and settings files.
''' </summary>
Public Class FormsMwi

    Public Shared Sub NewForm()
        Dim ProcInfo As New ProcessStartInfo(Application.ExecutablePath, "PKEY=" & My.Application.Run_ACode)
        ProcInfo.WorkingDirectory = IO.Directory.GetCurrentDirectory
        ProcInfo.UseShellExecute = False
        Process.Start(ProcInfo)
    End Sub

End Class
