/*
 * Builds a request for one parameter's value. The two payload bytes are the table ID then the
 * parameter index, each cast to a byte, so an index above 255 keeps only its low eight bits.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class GetParamValueMessage : SOLVETROMessage
    {
        public en_CfgTabID TableId { get; private set; }

        public int ParamIndex { get; private set; }

        public GetParamValueMessage(en_CfgTabID tableId, int paramIndex)
        {
            MessageType = en_CFG_MsgType.MSG_GET_PARAM_VAL;
            TableId = tableId;
            ParamIndex = paramIndex;
            Data = new byte[] { (byte)TableId, (byte)paramIndex };
        }
    }
}
