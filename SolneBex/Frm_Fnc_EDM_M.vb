''' <summary>
''' Passes the caller's CrlComm, CrlParam, CrlMonitor and CrlDiagnostic references, in the same
''' order, to the embedded Ctl_Fnc_EDM_M1 control's Set_Ctrls.
''' </summary>
Public Class Frm_Fnc_EDM_M

    'Steuerelementinitialisierung
    Public Sub Set_Ctrls(ByVal Ref_CtrlComm As CrlComm, ByVal Ref_CtrlParm As CrlParam, ByVal Ref_CtrlMonitor As CrlMonitor, ByVal Ref_CtrlDiagnostic As CrlDiagnostic)
        Me.Ctl_Fnc_EDM_M1.Set_Ctrls(Ref_CtrlComm, Ref_CtrlParm, Ref_CtrlMonitor, Ref_CtrlDiagnostic)
    End Sub

End Class
