/*
 * Wraps the reply to a set request; only the base type, length and payload are parsed.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class SetParamValueReplyMessage : SOLVETROMessage
    {
        public SetParamValueReplyMessage(byte[] rawMessage)
            : base(rawMessage)
        {
        }
    }
}
