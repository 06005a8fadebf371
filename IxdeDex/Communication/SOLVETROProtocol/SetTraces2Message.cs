/*
 * Builds requests for the second trace scheme. SetTraces2Message sends MSG_TRACE2_SET_REQ with a
 * header (count, period, sample limit) and one 4-byte entry per TraceDef. A TraceDef names either
 * a raw memory location (custom) or a table parameter. GetTraces2Message holds a trace index and a
 * sample offset for MSG_TRACE2_GET_DATA_REQ.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class SetTraces2Message : SOLVETROMessage
    {
        /// <summary>Trace definition objects.</summary>
        public class TraceDef
        {
            /// <summary>True if variable is custom.</summary>
            public bool IsCustom { get; set; }

            /// <summary>
            /// Read only for non-custom entries, together with ParamIndex.
            /// </summary>
            public byte TableId { get; set; }

            public ushort ParamIndex { get; set; }

            /// <summary>
            /// Read only for custom entries, together with VariableAddress.
            /// </summary>
            public byte VariableSize { get; set; }

            public int VariableAddress { get; set; }

            /// <summary>
            /// The only constructor makes a custom entry; a table entry needs IsCustom set to false
            /// afterwards.
            /// </summary>
            public TraceDef(int variableMemoryAddress, byte varLen_bytes)
            {
                IsCustom = true;
                VariableAddress = variableMemoryAddress;
                VariableSize = varLen_bytes;
            }

            /// <summary>
            /// Always 4 bytes. For a custom entry: byte 0 is the size, then the low
            /// three address bytes in little-endian order; bits above 24 are dropped.
            /// </summary>
            public byte[] ToBytes()
            {
                byte[] bytes = new byte[4];

                if (IsCustom)
                {
                    int os = 0;
                    // Example: size 4 at address 0x20001234 gives the bytes 04 34 12 00.
                    bytes[os++] = VariableSize;
                    bytes[os++] = (byte)(VariableAddress & 0xff);
                    bytes[os++] = (byte)((VariableAddress >> 0x8) & 0xff);
                    bytes[os++] = (byte)((VariableAddress >> 0x10) & 0xff);
                }
                else
                {
                    // Table entry: a zero byte, the table id, then ParamIndex in 16 bits.
                    int os = 0;
                    bytes.WriteByte(0, ref os);
                    bytes.WriteByte(TableId, ref os);
                    bytes.WriteUInt16(ParamIndex, ref os);
                }

                return bytes;
            }
        }

       
        /// <summary>Send period of the traced variable in ms.</summary>
        public ushort Period_ms { get; private set; }

        /// <summary>Maximum number of capture samples.</summary>
        public ushort MaxSamplesCount { get; private set; }


        /// <summary>
        /// Length of the traced array, kept in one byte for the header.
        /// </summary>
        public byte TrancesCount { get; private set; }

        public SetTraces2Message.TraceDef[] Tracedvariables    { get; private set; }



        public SetTraces2Message(SetTraces2Message.TraceDef[] tracedvariables, ushort sampleTime)
        {
            MessageType = en_CFG_MsgType.MSG_TRACE2_SET_REQ;

            this.Period_ms = sampleTime;
            // Fixed sample limit written into every request.
            this.MaxSamplesCount = 1000;

            this.Tracedvariables = tracedvariables;
            this.TrancesCount =(byte)( tracedvariables.Length);


            int os = 0;
            // Five header bytes (count, period, sample limit) plus four per trace, so two traces
            // give 13 bytes.
            Data = new byte[5 + 4 * TrancesCount];

            Extensions.WriteByte(Data,TrancesCount, ref os);
            Extensions.WriteUInt16(Data, Period_ms, ref os);
            Extensions.WriteUInt16(Data, MaxSamplesCount, ref os);


            for (int i = 0; i < tracedvariables.Length;i++ )
            {
                // Each ToBytes returns exactly four bytes, which matches the size allocated above.
                byte[] blob = tracedvariables[i].ToBytes();
                blob.CopyTo(Data, os);
                os = os + blob.Length;
            }
        }
    }

    /// <summary>Messsage used to retrive sample blocks for the traces.</summary>
    public class GetTraces2Message : SOLVETROMessage
    {
        public byte TraceIndex { get; set; }

        public byte SampleOffset { get; set; }

        /// <summary>
        /// Stores both values and sets MSG_TRACE2_GET_DATA_REQ; each value fits in one byte.
        /// </summary>
        public GetTraces2Message(byte traceIndex, byte sampleOffset)
        {
            this.TraceIndex = traceIndex;
            this.SampleOffset = sampleOffset;
            this.MessageType = en_CFG_MsgType.MSG_TRACE2_GET_DATA_REQ;
        }
    }
}
