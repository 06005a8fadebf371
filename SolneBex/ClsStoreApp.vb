Imports IxdeDex.Communication.SOLVETROProtocol.ClsHwCom_Unit

''' <summary>
''' Program settings kept in data\App[Rtm][_n].xmt through BinaryFormatter: the field names and
''' types below are the stored layout. All parts are created here, because LoadConfig leaves them
''' as they are when the file cannot be opened or read.
''' </summary>
<Serializable()>
Public Class ClsStoreApp
    Public Com As ClsStoreApp_Com
    Public Prm As ClsStoreApp_Prm
    Public Mon As ClsStoreApp_Mon
    Public Trc As ClsStoreApp_Trc
    Public LinearizationFormConfig As List(Of TpLinTFnct_Config)
    Public LastFullCfgName As String = ""
    Public LastFullHexName As String = ""
    Public LastFullParCalName As String = ""
    Public LastFullParCfgName As String = ""

    Public Sub New()
        Com = New ClsStoreApp_Com
        Prm = New ClsStoreApp_Prm
        Mon = New ClsStoreApp_Mon
        Trc = New ClsStoreApp_Trc
        LinearizationFormConfig = New List(Of TpLinTFnct_Config)
    End Sub
End Class

''' <summary>
''' CrlMonitor settings: the monitor selected in each element of its pool (-1 = none), keyed by the
''' element's position, the DataConversion value and the cyclic reading. The pool holds the five
''' elements and those that diagnostics, traces and pages add, so its size is not fixed.
''' </summary>
<Serializable()>
Public Class ClsStoreApp_Mon
    Public ISet As New Dictionary(Of Integer, Integer)
    Public Cbx_Conversion As Integer = DataConversion.Absolute
    Public Ckb_Cyclic As Boolean
End Class

''' <summary>
''' CltTraceGph settings: the monitor of each of the four traces (-1 = none), samples, period in
''' ms, DataConversion value, switches and the graph limits (NaN = automatic). The defaults are
''' the designer's.
''' </summary>
<Serializable()>
Public Class ClsStoreApp_Trc
    Public ISet() As Integer = {-1, -1, -1, -1}
    Public Txb_Nsamp As Integer = 32
    Public Txb_Time As Integer = 300
    Public Cbx_Conversion As Integer = DataConversion.Absolute
    Public Ckb_Cyclic As Boolean
    Public Ckb_ReadBuffered As Boolean
    Public Ckb_Autoscale As Integer = CInt(True)
    Public Gph_Max As Double = Double.NaN
    Public Gph_Min As Double = Double.NaN
End Class
