Partial Class Ctl_Fnc_EDM_M
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents CtrlParam_Elm_Pwm1 As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_Pwm2 As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_SignalType1 As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_SignalType2 As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_Curr1 As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_Curr2 As CtrlParam_Elm
    Friend WithEvents Lbl_MxType As System.Windows.Forms.Label
    Friend WithEvents Cbx_MxType As System.Windows.Forms.ComboBox
    Friend WithEvents Pan_Info As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CtrlParam_Elm_DthFrq1 As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_DthAmp1 As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_DthAmp2 As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_DthFrq2 As CtrlParam_Elm
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents CtrlParam_Elm_SolR1 As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_SolR2 As CtrlParam_Elm
    Friend WithEvents Lbl_Descr_val As Label
    Friend WithEvents Lbl_Descr As Label
    Friend WithEvents GrpMinMax As GroupBox
    Friend WithEvents Txt_Max As Label
    Friend WithEvents Txt_Min As Label
    Friend WithEvents Lbl_Max As Label
    Friend WithEvents Lbl_Min As Label
    Friend WithEvents Lbl_UnitMax As Label
    Friend WithEvents Lbl_UnitMin As Label
    Friend WithEvents CtrlParam_Elm_EOMinfo As CtrlParam_Elm
    Friend WithEvents GrpText As GroupBox
    Friend WithEvents Lbl_HelpText As Label
    Friend WithEvents CtrlParam_Elm_Enable As CtrlParam_Elm
    Friend WithEvents Chk_AbsoluteInt As System.Windows.Forms.CheckBox
    Friend WithEvents CtrlParam_Elm_Curr1_Lim As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_Curr2_Lim As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_Diag As CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_Enable2 As CtrlParam_Elm
End Class
