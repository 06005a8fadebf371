Imports System.Runtime.Serialization

''' <summary>
''' First binder of ClsFileMng.LoadByFileName: the names of the current program, plus the rows
''' written while Stc_ParRow was nested in ClsHwCom, which IxdeDex.TypeResolver maps to the IxdeDex
''' class. Nothing keeps the default binding, which ignores the assembly version.
''' </summary>
Public Class NewTyesResolver
    Inherits SerializationBinder

    Private ReadOnly Resolver As New IxdeDex.TypeResolver()

    Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
        Return Resolver.BindToType(assemblyName, typeName)
    End Function
End Class
