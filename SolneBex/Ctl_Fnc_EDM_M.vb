' Designer-generated half of a partial UserControl that declares two check boxes, a
' BoardRiconfigure event and four private controller references, and releases the designer
' component container on disposal.
Imports System.Windows.Forms
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Ctl_Fnc_EDM_M
    Inherits UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose (disposing True), and only when
            ' the container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these check boxes' events.
    ''' </summary>
    Friend WithEvents Chb_Ch2InUse As System.Windows.Forms.CheckBox
    Friend WithEvents Chb_Ch1InUse As System.Windows.Forms.CheckBox


    Public Event BoardRiconfigure As EventHandler

#Region " PRIVATE Variables"

    ''' <summary>
    ''' These references stay Nothing until assigned.
    ''' </summary>
    Dim _CtrlComm As CrlComm
    Dim _CtrlParm As CrlParam
    Dim _CtrlMonitor As CrlMonitor
    Dim _CtrlDiagnostic As CrlDiagnostic

#Region " Page Elements Visibility "

#End Region

#Region " Elements Visibility "

#End Region

#Region " Element Logics Implemented (only to better show on screen) "

#End Region

#End Region

#Region " PRIVATE Parameters "


#End Region

#Region " MONITOR Mapping "

#End Region

End Class
