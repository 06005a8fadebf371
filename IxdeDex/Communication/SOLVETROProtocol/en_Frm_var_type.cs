namespace IxdeDex.Communication.SOLVETROProtocol
{
    /// <summary>
    /// Selection codes held in 16 bits: 0 to 7 in sequence, SEL_TYPE_UNDEF at 100, and
    /// SEL_TYPE_BITINV at 128, the single bit 0x80.
    /// </summary>
    public enum en_Frm_var_type : short
    {
        SEL_TYPE_0_10V = 0,

        SEL_TYPE_0_5_10V = 1,

        SEL_TYPE_10_10V = 2,

        SEL_TYPE_4_20MA = 3,

        SEL_TYPE_4_12_20MA = 4,

        SEL_TYPE_10_10MA = 5,

        SEL_TYPE_USER_V = 6,

        SEL_TYPE_USER_I = 7,

        SEL_TYPE_UNDEF = 100, 

        SEL_TYPE_BITINV = 128
    };
}
