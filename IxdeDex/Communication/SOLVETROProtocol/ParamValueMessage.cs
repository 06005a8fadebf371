/*
 * Parses a reply for a single parameter by reading one ParamValue from the start of the payload.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class ParamValueMessage : SOLVETROMessage
    {
        public ParamValue Info { get; private set; }

        public ParamValueMessage(byte[] rawData)
            : base(rawData)
        {
            int position = 0;
            Info = ParamValue.ReadBytes(Data, ref position);
        }
    }
}
