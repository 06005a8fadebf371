Partial Class Ctl_Fnc_EDM_M
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents PicBox_Prod As System.Windows.Forms.PictureBox
    Friend WithEvents PicBox_Sch As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox_help As System.Windows.Forms.PictureBox
    Friend WithEvents CtrlParam_Elm_SignalOffset1 As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_SignalGain1 As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_SignalGain2 As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_SignalOffset2 As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMax1A As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMin1A As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjTrig1 As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMax1B As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMin1B As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMax2B As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMin2B As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjTrig2 As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMin2A As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_AdjMax2A As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_RampDwn2B As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_RampUpp2B As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_RampDwn2A As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_RampUpp2A As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_RampDwn1B As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_RampUpp1B As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_RampDwn1A As SolneBex.CtrlParam_Elm
    Friend WithEvents CtrlParam_Elm_RampUpp1A As SolneBex.CtrlParam_Elm

End Class
