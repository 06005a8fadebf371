Imports System.Runtime.Serialization

''' <summary>
''' First binder of ClsFileMng.LoadByFileName: the names of the current program, plus the rows
''' written while Stc_ParRow was nested in ClsHwCom, which IxdeDex.TypeResolver maps to the IxdeDex
''' class. Any other name goes through KnownType, which ignores the assembly version.
''' </summary>
Public Class NewTyesResolver
    Inherits SerializationBinder

    Private ReadOnly Resolver As New IxdeDex.TypeResolver()

    Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
        Return If(Resolver.BindToType(assemblyName, typeName), KnownType(assemblyName, typeName))
    End Function

    ''' <summary>
    ''' A set file holds only the types of this program and of IxdeDex, their arrays, strings,
    ''' numbers and dates. Any other name is refused, so a file received from someone else can
    ''' build no other object.
    ''' </summary>
    Friend Shared Function KnownType(assemblyName As String, typeName As String) As Type
        Dim t As Type = Type.GetType(typeName & ", " & New Reflection.AssemblyName(assemblyName).Name, False)
        Dim element As Type = t
        While element IsNot Nothing AndAlso element.IsArray
            element = element.GetElementType()
        End While
        If element IsNot Nothing AndAlso (element.IsPrimitive OrElse element Is GetType(String) OrElse element Is GetType(Date) OrElse element Is GetType(Decimal) OrElse
            element.Assembly Is GetType(ClsStoreSet).Assembly OrElse element.Assembly Is GetType(IxdeDex.TypeResolver).Assembly) Then Return t
        Throw New SerializationException("Type not allowed in a parameter set: " & typeName)
    End Function
End Class
