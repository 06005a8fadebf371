/*
 * Builds a parameter table request whose message type is the base table-request value plus
 * msgIdExtender, so an extender of 1 selects the next type value. The payload is the table ID
 * byte.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class GetParamsTableMessage : SOLVETROMessage
    {
        public en_CfgTabID TableId { get; }

        public GetParamsTableMessage(int msgIdExtender, en_CfgTabID tableId)
        {
            MessageType = (en_CFG_MsgType)(ushort)((int)en_CFG_MsgType.MSG_CFG_PAR_TAB_REQ + msgIdExtender);
            TableId = tableId;
            Data = new byte[] { (byte)tableId };
        }
    }
}
