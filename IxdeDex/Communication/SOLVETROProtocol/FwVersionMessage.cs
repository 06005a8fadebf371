/*
 * Parses a firmware version reply: the version is the ASCII text in the payload up to the first
 * zero byte, or the whole payload if there is none.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Text;

namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class FwVersionMessage : SOLVETROMessage
    {
        public string Version { get; private set; }

        public FwVersionMessage(byte[] rawData)
            : base(rawData)
        {
            int length = Array.IndexOf(Data, (byte)0);
            if (length < 0)
            {
                length = Data.Length;
            }
            Version = Encoding.ASCII.GetString(Data, 0, length);
        }
    }
}
