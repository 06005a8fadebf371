Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Writes a parameter set to the file named by its Name (taken relative to folder) in the old
''' format, as LegacyParams.ClsStoreSet with the stored row layout, and beside it with extension
''' .amty in the new format, as ClsStoreSet. ClsFileMng.LoadByFileName reads either one back.
''' </summary>
Public Module Serializer

    Public Sub SerializeParams_OldFormat(folder As String, storeSet As ClsStoreSet)
        Dim OldSet As New LegacyParams.ClsStoreSet
        With OldSet
            .Name = storeSet.Name
            .VersionSOLVETRO = storeSet.VersionSOLVETRO
            .VersionFW = storeSet.VersionFW
            .SaveDate = storeSet.SaveDate
            .Param.ParmList = storeSet.Param.ParmList.Select(Function(row) New LegacyParams.Stc_ParRow(row)).ToArray()
        End With
        Serialize(Path.Combine(folder, storeSet.Name), OldSet)
    End Sub

    Public Sub Serialize_NewFormat(folder As String, storeSet As ClsStoreSet)
        Serialize(Path.Combine(folder, Path.ChangeExtension(storeSet.Name, ".amty")), storeSet)
    End Sub

    Private Sub Serialize(fileName As String, graph As Object)
        Dim BF As New BinaryFormatter()
        Using FS As Stream = File.Open(fileName, FileMode.Create)
            BF.Serialize(FS, graph)
        End Using
    End Sub
End Module
