namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class ParamsTableStartMessage : SOLVETROMessage
    {
        public int RowsCount { get; }

        public ParamsTableStartMessage(byte[] rawMsg)
            : base(rawMsg)
        {
            // The row count is a single byte, so it ranges from 0 to 255.
            RowsCount = Data[0];
        }
    }
}
