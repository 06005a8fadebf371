/*
 * Builds the firmware version request, whose payload is empty, so its encoded form is just the
 * three header bytes.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class GetFwVersionMessage : SOLVETROMessage
    {
        public GetFwVersionMessage()
        {
            MessageType = en_CFG_MsgType.MSG_VERS_FW_REQ;
            Data = new byte[0];
        }
    }
}
