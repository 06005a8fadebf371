/*
 * Reload selectors: the low values match EnumEEPromStore, 0x40 and 0x80 are ROM bits, and
 * enRELOAD_FORMAT sets all eight bits.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public enum en_ReLoad
    {
        enRELOAD_USER       = 0x1,

        enRELOAD_FACTORY    = 0x2,

        enRELOAD_CALIB      = 0x10,

        enRELOAD_ALL        = 0x1F,

        enRELOAD_ROM_CFG    = 0x40,

        enRELOAD_ROM_CAL    = 0x80, 

        enRELOAD_ROM_ALL    = 0xE0,

        enRELOAD_FORMAT     = 0xFF  
    };
}
