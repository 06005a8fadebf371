' Carries the parameter row passed with ValChange, plus an UpdateAll flag that the single-argument
' constructor leaves False.
Option Explicit On
Option Strict On

Imports IxdeDex.Communication.SOLVETROProtocol

Public Class SendEventArgsParm
  Inherits EventArgs
  Friend par As New Stc_ParRow
  Friend UpdateAll As Boolean
  Public Sub New(ByVal val As Stc_ParRow, ByVal UpdateAll As Boolean)
    par = val
    Me.UpdateAll = UpdateAll
  End Sub
  Public Sub New(ByVal val As Stc_ParRow)
    par = val
    Me.UpdateAll = False
  End Sub
End Class
