Imports IxdeDex.Communication.SOLVETROProtocol
Imports IxdeDex.FirmwareConfig

''' <summary>
''' Parameter set as saved in the new format (.amty) and held in memory. Param.ParmList stays
''' Nothing until a set is read: ClsFileMng.ImportParameters adopts a loaded file as it is then.
''' </summary>
<Serializable()>
Public Class ClsStoreSet
    Public Name As String
    Public VersionSOLVETRO As String
    Public VersionFW As String
    Public SaveDate As DateTime
    Public Param As ClsStoreSetParameter

    Public Sub New()
        Param = New ClsStoreSetParameter()
    End Sub

    ''' <summary>
    ''' Deep copy: every row is cloned, a Nothing ParmList stays Nothing.
    ''' </summary>
    Public Function Clone() As ClsStoreSet
        Dim OutSet As New ClsStoreSet
        With OutSet
            .Name = Name
            .VersionSOLVETRO = VersionSOLVETRO
            .VersionFW = VersionFW
            .SaveDate = SaveDate
            If Param.ParmList IsNot Nothing Then
                .Param.ParmList = Param.ParmList.Select(Function(row) row.Clone()).ToArray()
            End If
        End With
        Return OutSet
    End Function

    ''' <summary>
    ''' The set for the firmware conversion classes. Parameters holds the same row objects as
    ''' ParmList, so CopyValuesFrom on the result writes into this set.
    ''' </summary>
    Public Function ToParameterSet() As ParametersSet
        Return New ParametersSet With {
            .VersionSOLVETRO = VersionSOLVETRO,
            .VersionFW = FirmwareVersion.Parse(VersionFW),
            .SaveDate = SaveDate,
            .Parameters = Param.ParmList.ToList()
        }
    End Function
End Class

<Serializable()>
Public Class ClsStoreSetParameter
    Public ParmList() As Stc_ParRow
End Class

''' <summary>
''' ClsFileMng keeps one in LocalStoreSetXml; nothing reads or writes it.
''' </summary>
Public Class ClsStoreSetXml
End Class
