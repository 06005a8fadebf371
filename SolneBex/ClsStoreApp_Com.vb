''' <summary>
''' Settings of the connection panel (CrlComm), kept in App.xmt with the other panels' settings.
''' </summary>
<Serializable()>
Public Class ClsStoreApp_Com
    Public Port As String = ""
    ''' <summary>
    ''' LIN address of the board, as hex text ("40" is &amp;H40).
    ''' </summary>
    Public BoardAddr As String = "40"
    Public MicroSel As Integer = 0
    Public Demo As Boolean = False
    Public AutoConnect As Boolean = False
End Class
