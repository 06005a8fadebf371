''' <summary>
''' Settings of the CtrlParam_TpLinTFnct editor of one parameter, kept in the app config
''' (ClsStoreApp.LinearizationFormConfig): X/Y monitor names, monitor conversion and the
''' automatic read interval.
''' </summary>
<Serializable()>
Public Class TpLinTFnct_Config
    Public ParName As String = ""
    Public MonX As String = ""
    Public MonY As String = ""
    Public Conversion As Integer = -1
    Public TimeInterval As Integer = 1000

    ''' <summary>
    ''' Handled by the live editor; not stored, since it refers to the editor.
    ''' </summary>
    <NonSerialized()>
    Public Event UpdateRequest As EventHandler

    ''' <summary>
    ''' Asks the live editor, if any, to write its current settings here before they are saved.
    ''' </summary>
    Public Sub RequestUpdate()
        RaiseEvent UpdateRequest(Me, EventArgs.Empty)
    End Sub
End Class
