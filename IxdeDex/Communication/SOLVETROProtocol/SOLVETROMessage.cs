/*
 * Base for all protocol messages: a 16-bit message type, a one-byte length and a payload. Received
 * frames are split by the byte-array constructor. Outgoing messages are built by subclasses
 * setting MessageType and Data, then encoded with GetBytes.
 */
using System;
using System.IO.Ports;
using System.Linq;

namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class SOLVETROMessage
    {
        private byte[] _data;

        public en_CFG_MsgType MessageType { get; protected set; }

        public byte[] Data
        {
            get { return _data; }
            protected set
            {
                // Lenght is recomputed on every Data assignment and keeps only the low eight bits
                // of the array length.
                _data = value;
                Lenght = (byte)_data.Length;
            }
        }

        public byte Lenght { get; private set; }

        public SOLVETROMessage(en_CFG_MsgType msgType)
        {
            MessageType = msgType;
            Data = new byte[0];
        }

        public SOLVETROMessage(byte[] rawMessage)
        {
            // Frame layout: type in bytes 0–1, length in byte 2, payload from byte 3. Take stops
            // at the end if the frame is shorter than the length byte says.
            MessageType = (en_CFG_MsgType)BitConverter.ToUInt16(rawMessage, 0);
            byte length = rawMessage[2];
            Data = rawMessage.Skip(3).Take(length).ToArray();
        }

        /// <summary>
        /// Data stays null until the subclass assigns it.
        /// </summary>
        protected SOLVETROMessage()
        {
        }

        public virtual byte[] GetBytes()
        {
            // For example, a 2-byte payload gives a 5-byte frame: type low byte, type high byte,
            // 2, then the payload.
            byte[] buffer = new byte[Lenght + 3];
            buffer[0] = (byte)((ushort)MessageType & 0xFF);
            buffer[1] = (byte)(((ushort)MessageType >> 8) & 0xFF);
            buffer[2] = Lenght;
            Data.CopyTo(buffer, 3);
            return buffer;
        }

        public override string ToString()
        {
            return string.Format("{{Type:'{0}' MsgId:'{1}'}}", GetType(), MessageType);
        }
    }
}
