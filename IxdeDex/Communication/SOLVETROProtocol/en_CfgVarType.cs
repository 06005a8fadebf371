/*
 * Variable type codes, sent in 16 bits in ParamID; they decide how values are decoded and
 * displayed.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public enum en_CfgVarType
    {
        FRM_VAR_TP_NULL = 0,
        
        FRM_VAR_TP_UCHAR,
        
        FRM_VAR_TP_SEL_UCHAR,
        
        FRM_VAR_TP_INT,
        
        FRM_VAR_TP_UINT,
        
        FRM_VAR_TP_LONG,
        
        FRM_VAR_TP_ULONG,
        
        FRM_VAR_TP_FLOAT,
        
        FRM_VAR_TP_STRUCT = 0x10,
        
        FRM_VAR_TP_SCALE,
        
        FRM_VAR_TP_LIN_FNCT,
        
        FRM_VAR_TP_VAR_GAIN,
        
        FRM_VAR_TP_VAR_PID_001,
        
        FRM_VAR_TP_STRING,
        
        FRM_VAR_TP_LINT_FNCT,
        
        FRM_VAR_TP_VAR_NLGAIN,
        
        /// <summary>
        /// Same value as FRM_VAR_TP_VAR_NLGAIN (0x17), so a switch case for either one also matches
        /// the other.
        /// </summary>
        FRM_VAR_TP_VAR_GAINN = 0x17
    };
}
