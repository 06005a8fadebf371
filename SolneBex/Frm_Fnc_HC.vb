''' <summary>
''' Forwards the four controller references unchanged to the embedded Ctl_Fnc_HC1 control's
''' Set_Ctrls; the form itself keeps no copy of them.
''' </summary>
Public Class Frm_Fnc_HC

    'Steuerelementinitialisierung
    Public Sub Set_Ctrls(ByVal Ref_CtrlComm As CrlComm, ByVal Ref_CtrlParm As CrlParam, ByVal Ref_CtrlMonitor As CrlMonitor, ByVal Ref_CtrlDiagnostic As CrlDiagnostic)
        Me.Ctl_Fnc_HC1.Set_Ctrls(Ref_CtrlComm, Ref_CtrlParm, Ref_CtrlMonitor, Ref_CtrlDiagnostic)
    End Sub

End Class
