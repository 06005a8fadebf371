namespace IxdeDex.Communication.SOLVETROProtocol
{
    /// <summary>
    /// Codes held in a 16-bit enum, with values 0, 1 and 2.
    /// </summary>
    public enum en_Frm_Var_LinType : short
    {
        DIS = 0, 
        
        LININT, 
        
        SPLINE
    };
}
