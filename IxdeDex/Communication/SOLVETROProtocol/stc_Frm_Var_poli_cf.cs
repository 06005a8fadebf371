/*
 * A serializable pair of signed 16-bit fields, Coef and Shf.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    [System.Serializable]
    public struct stc_Frm_Var_poli_cf
    {
        public short Coef;

        public short Shf;
    };
}
