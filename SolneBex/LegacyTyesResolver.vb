Imports System.Runtime.Serialization
Imports IxdeDex.Communication.SOLVETROProtocol

''' <summary>
''' Second binder of ClsFileMng.LoadByFileName, for sets saved before the rows moved to IxdeDex:
''' the set, its parameter list and the row structures are read as the LegacyParams types; the other
''' types nested in ClsHwCom then are the IxdeDex ones of the same name.
''' </summary>
Public Class LegacyTyesResolver
    Inherits SerializationBinder

    Private Const OldHwCom As String = "SolneBex.ClsHwCom+"

    Private Shared ReadOnly LegacyTypes As New Dictionary(Of String, Type) From {
        {"SolneBex.ClsStoreSet", GetType(LegacyParams.ClsStoreSet)},
        {"SolneBex.ClsStoreSetParameter", GetType(LegacyParams.ClsStoreSetParameter)},
        {OldHwCom & "Stc_ParRow", GetType(LegacyParams.Stc_ParRow)},
        {OldHwCom & "stc_Frm_Var_Scal", GetType(LegacyParams.stc_Frm_Var_Scal)},
        {OldHwCom & "stc_Frm_Var_LinFnc", GetType(LegacyParams.stc_Frm_Var_LinFnc)},
        {OldHwCom & "stc_Frm_Var_Lpoli", GetType(LegacyParams.stc_Frm_Var_Lpoli)},
        {OldHwCom & "stc_Frm_Var_Lpoli_cf", GetType(LegacyParams.stc_Frm_Var_Lpoli_cf)}}

    Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
        Dim t As Type = Nothing
        If LegacyTypes.TryGetValue(typeName, t) Then Return t
        If typeName.StartsWith(OldHwCom) Then
            Return GetType(Stc_ParRow).Assembly.GetType(GetType(Stc_ParRow).Namespace & "." & typeName.Substring(OldHwCom.Length), False, True)
        End If
        Return NewTyesResolver.KnownType(assemblyName, typeName)
    End Function
End Class
