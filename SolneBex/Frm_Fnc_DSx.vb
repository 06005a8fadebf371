''' <summary>
''' Hands the CrlComm, CrlParam, CrlMonitor and CrlDiagnostic references straight to the embedded
''' Ctl_Fnc_DSx1 control's Set_Ctrls, adding no logic of its own.
''' </summary>
Public Class Frm_Fnc_DSx

    'Steuerelementinitialisierung
    Public Sub Set_Ctrls(ByVal Ref_CtrlComm As CrlComm, ByVal Ref_CtrlParm As CrlParam, ByVal Ref_CtrlMonitor As CrlMonitor, ByVal Ref_CtrlDiagnostic As CrlDiagnostic)
        Ctl_Fnc_DSx1.Set_Ctrls(Ref_CtrlComm, Ref_CtrlParm, Ref_CtrlMonitor, Ref_CtrlDiagnostic)
    End Sub

End Class
