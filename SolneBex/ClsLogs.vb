''' <summary>
''' Log settings of the main form: file name, level and maximum size in bytes ("", -1 and -1 mean
''' none). FrmMain creates it; nothing is logged through it.
''' </summary>
Public Class ClsLogs
    Private FileName As String
    Private Level As Integer
    Private MaxSize As Long

    Public Sub New(fileName As String, level As Integer, maxSize As Long)
        Me.FileName = fileName
        Me.Level = level
        Me.MaxSize = maxSize
    End Sub
End Class
