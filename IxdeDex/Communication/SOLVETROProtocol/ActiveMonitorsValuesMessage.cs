/*
 * Decodes a reply carrying the current values of the monitored parameters, giving one ParamValue
 * per parameter.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class ActiveMonitorsValuesMessage : SOLVETROMessage
    {
        public ParamValue[] MonitorsValues { get; }

        public ActiveMonitorsValuesMessage(byte[] rawMessage) : base(rawMessage)
        {
            int os = 0;
            // The payload starts with a count byte, and each ParamValue.ReadBytes call moves os
            // past its ParamID and its value.
            int count = Data.ReadByte(ref os);
            MonitorsValues = new ParamValue[count];

            for (int i = 0; i < count; ++i)
            {
                MonitorsValues[i] = ParamValue.ReadBytes(Data, ref os);
            }
        }
    }
}
