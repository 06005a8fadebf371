''' <summary>
''' Dialog hosting the DSx panel; the form itself keeps no controller references.
''' </summary>
Public Class Frm_Fnc_DSx

    'Steuerelementinitialisierung
    Public Sub Set_Ctrls(ByVal Ref_CtrlComm As Controls.CrlComm, ByVal Ref_CtrlParm As Controls.CrlParam, ByVal Ref_CtrlMonitor As Controls.CrlMonitor, ByVal Ref_CtrlDiagnostic As Controls.CrlDiagnostic)
        Ctl_Fnc_DSx1.Set_Ctrls(Ref_CtrlComm, Ref_CtrlParm, Ref_CtrlMonitor, Ref_CtrlDiagnostic)
    End Sub

End Class
