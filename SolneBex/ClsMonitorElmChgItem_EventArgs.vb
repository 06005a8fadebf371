''' <summary>
''' Carries an integer index, plus optionally a ClsHwCom.MonitorSubscription reference and a name,
''' as event data. The index-only constructor sets the name to an empty string and the reference to
''' Nothing, so handlers should check for both.
''' </summary>
Public Class ClsMonitorElmChgItem_EventArgs
    Inherits EventArgs

    '=== Public Instance Properties ==========================================
    Public Idx As Integer
    Public MonName As String
    Public MonRef As ClsHwCom.MonitorSubscription

    '=== Public Instance Constructor/s =======================================
    Public Sub New(ByVal _Idx As Integer, ByRef _MonRef As ClsHwCom.MonitorSubscription, ByVal _MonName As String)
        Idx = _Idx
        MonName = _MonName
        MonRef = _MonRef
    End Sub
    Public Sub New(ByVal _Idx As Integer)
        Idx = _Idx
        MonName = ""
        MonRef = Nothing
    End Sub
End Class
