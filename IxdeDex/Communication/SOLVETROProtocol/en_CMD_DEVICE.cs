/*
 * Command codes for SendCommandMessage, with values 1, 2 and 3.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public enum en_CMD_DEVICE
    {
        DRIVER = 1,

        FORCE,

        HANDJOG
    };
}
