/*
 * Defines message code ranges as UInt16 constants, each a single bit twice the previous, from
 * 0x100 to 0x4000.
 */
using System;

namespace IxdeDex.Communication
{
    class Constants
    {
    public	const UInt16 MSG_PASS_RANGE = 0x100;
    public	const UInt16 MSG_VERS_RANGE = 0x200;
    public	const UInt16 MSG_SAVE_RANGE = 0x400;
    public	const UInt16 MSG_CFG_RANGE = 0x800;
    public	const UInt16 MSG_MON_RANGE = 0x1000;
    public	const UInt16 MSG_TRACE_RANGE = 0x2000;
    public	const UInt16 MSG_BOOT_RANGE = 0x4000;

}
}
