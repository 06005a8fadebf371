/*
 * Builds a request for a configuration table's signature, with the table ID as the single payload
 * byte. Also parses the reply, whose first payload byte is the table ID and whose remaining bytes
 * are the ASCII signature.
 */
using System.Diagnostics.CodeAnalysis;
using System.Text;
using Newtonsoft.Json;

namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class GetConfigTableSignatureMessage : SOLVETROMessage
    {
        public en_CfgTabID TableId { get; private set; }

        public GetConfigTableSignatureMessage(en_CfgTabID tableId)
        {
            MessageType = en_CFG_MsgType.MSG_GET_TABLE_SIGNATURE;
            TableId = tableId;
            Data = new byte[] { (byte)tableId };
        }
    }

    public class ConfigTableSignatureMessage : SOLVETROMessage
    {
        public en_CfgTabID TableId { get; private set; }

        public string Signature { get; private set; }

        public ConfigTableSignatureMessage(byte[] rawMessage)
            : base(rawMessage)
        {
            TableId = (en_CfgTabID)Data[0];
            // The reply payload must hold at least one byte for the table ID; any further bytes,
            // possibly none, form the signature.
            Signature = Encoding.ASCII.GetString(Data, 1, Data.Length - 1);
        }
    }
}
