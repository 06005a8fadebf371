/*
 * Marks the end of a parameter table transfer; only the base type, length and payload are parsed.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class ParamsTableEndMessage : SOLVETROMessage
    {
        public ParamsTableEndMessage(byte[] rawMsg)
            : base(rawMsg)
        {
        }
    }
}
