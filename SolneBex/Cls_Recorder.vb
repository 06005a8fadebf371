Imports System.IO

''' <summary>
''' One log file per recording, Logs\&lt;category&gt;\&lt;name&gt;_&lt;yyyyMMdd_HHmmss&gt;.log beside the program: a
''' "Time ;" column before the header, then one time-stamped line per call, columns separated by
''' ";". Lines are flushed as they are written, so a recorder that is never closed loses nothing.
''' </summary>
Public Class Cls_Recorder
    Private Writer As StreamWriter

    Public Sub New(category As String, name As String, header As String)
        Dim Folder As String = Path.Combine(My.Application.Info.DirectoryPath, "Logs", category)
        Directory.CreateDirectory(Folder)
        Writer = New StreamWriter(Path.Combine(Folder, name & "_" & Now.ToString("yyyyMMdd_HHmmss") & ".log"), True)
        Writer.AutoFlush = True
        Writer.WriteLine("Time ;" & header)
    End Sub

    ''' <summary>
    ''' Data line: a monitor or trace sample, or a changed parameter.
    ''' </summary>
    Public Sub RegDataOnStorage(data As String)
        Writer.WriteLine(Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " ;" & data)
    End Sub

    ''' <summary>
    ''' Operation line (store to EEPROM, reload), marked with "&gt;&gt;" to stand out from the data.
    ''' </summary>
    Public Sub RegDataOpStorage(operation As String)
        Writer.WriteLine(Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " ;>> " & operation)
    End Sub

    Public Sub Close()
        Writer.Close()
    End Sub
End Class
