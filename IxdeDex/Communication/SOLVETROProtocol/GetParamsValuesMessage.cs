/*
 * Builds a request for all parameter values of one table, with the table ID as the single payload
 * byte.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class GetParamsValuesMessage : SOLVETROMessage
    {
        public en_CfgTabID TableId { get; private set; }

        public GetParamsValuesMessage(en_CfgTabID tableId)
        {
            MessageType = en_CFG_MsgType.MSG_GET_PARAMS_VALS;
            TableId = tableId;
            Data = new byte[] { (byte)TableId };
        }
    }
}
