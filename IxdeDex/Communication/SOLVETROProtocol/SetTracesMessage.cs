/*
 * Builds a MSG_TRACE_PAR_CFG_REQ request: the sample time in 16 bits, a count byte, then each
 * traced ParamID in four bytes.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class SetTracesMessage : SOLVETROMessage
    {
        /// <summary>Samples taken per trace.</summary>
        public int SamplesCount { get; private set; }

        /// <summary>Send period of the traced variable in ms.</summary>
        public int SampleTime { get; private set; }

        public ParamID[] Traces { get; private set; }

        public SetTracesMessage(ParamID[] traces, short sampleTime)
        {
            Traces = traces;
            SampleTime = sampleTime;

            this.MessageType = en_CFG_MsgType.MSG_TRACE_PAR_CFG_REQ;

            int os = 0;
            // Here the count comes after the time, whereas SetMonitorsMessage puts it first; two
            // traces give 11 bytes.
            Data = new byte[traces.Length * 4 + 3];

            // The short is stored in an int and cast back, so its value is unchanged.
            Extensions.WriteInt16(Data, (short)SampleTime, ref os);
            Extensions.WriteByte(Data, (byte)Traces.Length, ref os);

            foreach (var trace in traces)
                trace.WriteBytes(Data, ref os);
        }
    }
}
