/*
 * Decodes a trace data reply: a trace index byte, the traced ParamID, a 16-bit sample count, then
 * that many samples.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class TraceSamplesMessage : SOLVETROMessage
    {
        public TraceSamples Samples { get; }

        public int TraceIndex { get; }

        public TraceSamplesMessage(byte[] rawMessage) : base(rawMessage)
        {
            int os = 0;
            TraceIndex = Data.ReadByte(ref os);
            ParamID paramId = ParamID.ReadBytes(Data, ref os);

            NumericVariable[] items = new NumericVariable[Data.ReadUInt16(ref os, false)];

            for (int i = 0; i < items.Length; ++i)
            {
                items[i] = new NumericVariable(Data, os, paramId.VarType);
                // Every sample takes four bytes whatever its VarType, so three samples take 12
                // bytes.
                os += 4;
            }

            Samples = new TraceSamples(paramId, items);
        }
    }
}
