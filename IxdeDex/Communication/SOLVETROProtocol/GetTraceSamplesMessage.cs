/*
 * Builds a MSG_TRACE_PAR_GET request: the trace index in one byte, then the sample offset in 16
 * bits.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class GetTraceSamplesMessage : SOLVETROMessage
    {
        public int ActiveTraceIndex { get; }

        public int SampleOffset { get; }

        public GetTraceSamplesMessage(int traceIndex, int sampleOffset)
        {
            MessageType = en_CFG_MsgType.MSG_TRACE_PAR_GET;
            ActiveTraceIndex = traceIndex;
            SampleOffset = sampleOffset;

            int os = 0;
            // Three bytes in all; the casts keep only the low 8 bits of the index and the low 16
            // bits of the offset.
            Data = new byte[3];
            Extensions.WriteByte(Data, (byte)ActiveTraceIndex, ref os);
            Extensions.WriteInt16(Data, (short)SampleOffset, ref os);
        }
    }
}
