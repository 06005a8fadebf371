namespace IxdeDex.Communication.SOLVETROProtocol
{
    /// <summary>
    /// Codes held in a 16-bit enum, numbered 0 to 5 in order.
    /// </summary>
    public enum en_Frm_var_NoGainType : short
    {
        CONSTANT,

        LINEAR,

        EXPP,

        EXPN,

        S,

        SS
    };
}
