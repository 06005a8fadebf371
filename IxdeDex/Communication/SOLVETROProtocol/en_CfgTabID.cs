/*
 * Table identifiers, sent as one byte in ParamID; CALIB and CFG give ID_str its C and P prefixes.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public enum en_CfgTabID
    {
        FRM_TAB_TP_NULL = 0, 

        FRM_TAB_TP_CALIB = 1, 

        FRM_TAB_TP_CFG = 2, 

        FRM_TAB_TP_MON = 3,
        
        FRM_TAB_TP_TRACE = 4,
        
        FRM_TAB_TP_STIM = 5,
        
        FRM_TAB_TP_FORCE = 6, 

        FRM_TAB_TP_SOLVETRO = 7
    };
}
