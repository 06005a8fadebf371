/*
 * Builds a MSG_CFG_DEV_COMMAND_REQ request with a device command code and four integer arguments;
 * the ack is parsed as SendCommandReplyMessage.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class SendCommandMessage : SOLVETROMessage
    {
        public en_CMD_DEVICE Command { get; }

        public int[] Params { get; }

        public SendCommandMessage(en_CMD_DEVICE command, int p1, int p2, int p3, int p4)
        {
            MessageType = en_CFG_MsgType.MSG_CFG_DEV_COMMAND_REQ;
            Params = new int[] { p1, p2, p3, p4 };
            Command = command;

            // Five 32-bit fields of four bytes each: the command, then p1 to p4 in order.
            Data = new byte[20];
            int os = 0;

            Extensions.WriteInt32(Data, (int)command, ref os);
            Extensions.WriteInt32(Data, p1, ref os);
            Extensions.WriteInt32(Data, p2, ref os);
            Extensions.WriteInt32(Data, p3, ref os);
            Extensions.WriteInt32(Data, p4, ref os);
        }
    }
}
