/*
 * Represents a frame laid out as a header byte, an address byte, a length byte, the payload, then
 * a two-byte CRC, where the length counts the payload plus the CRC. One constructor parses such a
 * frame from a buffer at an offset and checks it stays in bounds. The other builds a frame from an
 * address and payload with fixed header and CRC values. GetBytes writes the same layout back out.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace IxdeDex.Communication.LINBus
{
	public class LINFrame
	{
		const byte CRC_LEN = 2;
		public byte Header { get; }
		public byte Address { get; }
		public byte Length { get; }
		public byte[] Data { get; }

		public UInt16 CRC { get; }

		public LINFrame(byte [] rawMessage,int msgStartInd)
		{
			if (rawMessage == null)
				throw new ArgumentNullException(nameof(rawMessage));
			if (msgStartInd < 0 || rawMessage.Length - msgStartInd < 3)
				throw new ArgumentException("LIN frame header is out of the buffer range.", nameof(msgStartInd));
			Header = rawMessage[msgStartInd + 0];
			Address = rawMessage[msgStartInd + 1];
			Length = rawMessage[msgStartInd + 2];
			// Length must cover the CRC and fit in the bytes after the three header bytes; for
			// example, Length 5 needs five more bytes and leaves 3 data bytes.
			if (Length < CRC_LEN || rawMessage.Length - msgStartInd - 3 < Length)
				throw new ArgumentException("LIN frame length does not match the received data.", nameof(rawMessage));
			Data = new byte[Length - CRC_LEN];
			Array.Copy(rawMessage, msgStartInd + 3, Data, 0, Length - CRC_LEN);
			int crcIndex = (msgStartInd + 3 + Length - CRC_LEN);
			// The low byte comes first, so the bytes 0x34, 0x12 give a CRC of 0x1234.
			CRC = (UInt16)((rawMessage[crcIndex] << 0) | (rawMessage[crcIndex + 1] << 8));

		}

		public LINFrame(byte address, byte[] data)
		{
			Data = (byte[])data.Clone();
			Header = 0x24;
			Address = address;
			Length = (Byte)(Data.Length + CRC_LEN);
			CRC = 0x5243;
		}

		public byte[] GetBytes()
		{
			// Three header bytes plus the payload plus the CRC, matching the layout the parsing
			// constructor reads.
			var frameBytes = new byte[1 + 1 + 1 + Data.Length + CRC_LEN];
			frameBytes[0] = Header;
			frameBytes[1] = Address;
			frameBytes[2] = Length;
			Data.CopyTo(frameBytes, 3);
			int crcIndex = 3 + Data.Length;
			frameBytes[crcIndex] = (byte)((CRC) & 0xFF);
			frameBytes[crcIndex + 1] = (byte)((CRC >> 8) & 0xFF);
			return frameBytes;
		}
		public override string ToString()
		{
			var strBuilder = new StringBuilder();
			strBuilder.AppendLine($"LIN Header: {{ Address: 0x{Address:X2}, Len: {Length} }}");
			strBuilder.Append("Body: ");
			foreach (var b in Data)
			{
				strBuilder.Append(b.ToString("X2"));
			}
			return strBuilder.ToString();
		}
	}
}
