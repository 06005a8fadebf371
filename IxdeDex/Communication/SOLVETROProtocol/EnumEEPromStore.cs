/*
 * Store-area codes; enSTORE_ALL (0x1f) sets all five low bits.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public enum EnumEEPromStore
    {
        enSTORE_USER = 0x1,

        enSTORE_FACTORY = 0x2,

        enSTORE_CALIB = 0x10, 

        enSTORE_ALL = 0x1f
    };
}
