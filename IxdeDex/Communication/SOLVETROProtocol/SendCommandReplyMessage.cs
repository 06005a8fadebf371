/*
 * Parses a device-command ack whose payload starts with a 32-bit response code.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class SendCommandReplyMessage : SOLVETROMessage
    {
        public int ResponseConde { get; }

        public SendCommandReplyMessage(byte[] rawMessage) : base(rawMessage)
        {
            int os = 0;
            ResponseConde = Data.ReadInt32(ref os);
        }
    }
}
