Imports IxdeDex.Communication.SOLVETROProtocol

''' <summary>
''' Base of the parameter editors (number, selection, curves) that CrlParam and the function pages
''' host. It keeps the edited row; each editor shows it and raises its own ValChange with a
''' SendEventArgsParm when the user changes the value.
''' </summary>
Public Class CtrlParam_Tp
    Inherits System.Windows.Forms.UserControl

    Public Event ValChange As EventHandler

    Protected _par As Stc_ParRow

    Public Property Pname As String
    Public Property Pdescr As String

    Public Overridable Property Ppar() As Stc_ParRow
        Get
            Return _par
        End Get
        Set(value As Stc_ParRow)
            _par = value
        End Set
    End Property

    ''' <summary>
    ''' Text forms of a row's value for reports; each editor shadows these for its own type, and
    ''' ParRowToStringConverter picks the editor by VarType. Both leave result unchanged here.
    ''' </summary>
    Public Shared Sub GetSimplifiedValue(ByVal d As Stc_ParRow, ByRef result As String)
    End Sub

    Public Shared Sub GetCompleteValue(ByVal d As Stc_ParRow, ByRef result As String)
    End Sub

End Class
