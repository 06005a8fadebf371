/************************************************************************************//*!
\file         ValveConfigLibCs\Utils\Extensions.cs
\brief        Utlities common used utilities and expanders
\date          (26.9.2022)

*//*************************************************************************************/
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace IxdeDex
{
    /// <summary>
    /// Byte array expanders for read/write byte array values
    /// </summary>
    public static class Extensions
    {
        /// <summary>
        /// Convert hex string to byte array, see <see cref="Varia.StringToByteArray(string)"/>
        /// </summary>
        public static byte[] StringToByteArray(this string hex) => Varia.StringToByteArray(hex);

        /// <summary>
        /// Read byte from buffer and update index value
        /// </summary>
        /// <param name="buffer">Target buffer</param>
        /// <param name="index">Index of the focsed byte, used by ref</param>
        /// <returns></returns>
        public static byte ReadByte(this byte[] buffer, ref int index)
        {
            byte val = buffer[index];
            index++;
            return val;
        }

        /// <summary>
        /// Write byte to byte array and update index. Used to prevent indexing failures.
        /// </summary>
        /// <param name="buffer">Target buffer</param>
        /// <param name="val">Value to be added</param>
        /// <param name="index">Index by which it is wrote</param>
        public static void WriteByte(this byte[] buffer, byte val, ref int index)
        {
            // The index is advanced after the store, so the next write lands right after this
            // byte.
            buffer[index++] = val;
        }

        /// <summary>
        /// Read short value from byte array and point index past to the next
        /// </summary>
        /// <param name="buffer">Buffer to read the value</param>
        /// <param name="index">Index to the first value</param>
        /// <param name="bigEndian">In network order (by default false)</param>
        /// <returns>Value as short</returns>
        public static short ReadInt16(this byte[] buffer, ref int index, bool bigEndian = false)
        {
            short val = 0;
            if (bigEndian)
            {
                // Big endian puts the high byte first, so bytes 0x12 0x34 at index give 0x1234.
                val = (short)((buffer[index + 1]) | (buffer[index] << 8));
            }
            else
            {
                // Little endian puts the low byte first, so bytes 0x34 0x12 give 0x1234; the cast
                // to short keeps the sign, so 0xFF 0xFF reads as -1.
                val = (short)((buffer[index]) | (buffer[index + 1] << 8));
            }
            // The index advances by 2 in both byte orders so sequential reads stay aligned with
            // the buffer layout.
            index += 2;
            return val;
        }

        /// <summary>
        /// Update byte array with short value (in  little endian) and update index.
        /// </summary>
        /// <param name="buffer">Target buffer</param>
        /// <param name="val">Data value</param>
        /// <param name="index">Index of the start position, used by ref</param>
        public static void WriteInt16(this byte[] buffer, short val, ref int index)
        {
            // Low byte is written first (little endian), so -2 becomes 0xFE 0xFF and ReadInt16
            // with bigEndian false restores it.
            buffer[index++] = (byte)(val & 0xFF);
            buffer[index++] = (byte)((val >> 8) & 0xFF);
        }

        /// <summary>
        /// Update byte array with short value (in  little endian) and update index.
        /// </summary>
        /// <param name="buffer">Target buffer</param>
        /// <param name="val">Data value</param>
        /// <param name="index">Index of the start position, used by ref</param>
        public static void WriteUInt16(this byte[] buffer, ushort val, ref int index)
        {
            buffer[index++] = (byte)(val & 0xFF);
            buffer[index++] = (byte)((val >> 8) & 0xFF);
        }

        /// <summary>
        /// Update byte array with int value (in little endian) and update index.
        /// </summary>
        /// <param name="buffer"></param>
        /// <param name="val"></param>
        /// <param name="index"></param>
        public static void WriteInt32(this byte[] buffer, int val, ref int index)
        {
            // Bytes go out lowest first, so 0x12345678 is stored as 0x78 0x56 0x34 0x12.
            buffer[index++] = (byte)(val & 0xFF);
            buffer[index++] = (byte)((val >> 8) & 0xFF);
            buffer[index++] = (byte)((val >> 16) & 0xFF);
            buffer[index++] = (byte)((val >> 24) & 0xFF);
        }

        /// <summary>
        /// Read unsigned 16 bit value
        /// Advances index by 2
        /// </summary>
        /// <param name="buffer"></param>
        /// <param name="index">reference to index value</param>
        /// <param name="bigEndian"></param>
        /// <returns></returns>
        public static ushort ReadUInt16(this byte[] buffer, ref int index, bool bigEndian = false)
        {
            ushort val = 0;
            if (bigEndian)
            {
                // The result is masked by the ushort cast, so 0xFF 0xFF reads as 65535 rather than
                // -1.
                val = (ushort)((buffer[index + 1]) | (buffer[index] << 8));
            }
            else
            {
                val = (ushort)((buffer[index]) | (buffer[index + 1] << 8));
            }
            index += 2;
            return val;
        }

        /// <summary>
        /// Get int value from byte array
        /// </summary>
        /// <param name="buffer">Source</param>
        /// <param name="index">Value input and output. As class can't pass output value as reference.</param>
        /// <returns>32-bit signed integer</returns>
        public static Int32 ReadInt32(this byte[] buffer, ref int index)
        {
            // BitConverter follows the machine byte order, unlike the 16-bit readers, which build
            // the value explicitly; on a little-endian host this matches WriteInt32.
            Int32 val = BitConverter.ToInt32(buffer, index);
            index += 4;
            return val;
        }

        /// <summary>
        /// Get uint value from byte array
        /// </summary>
        /// <param name="buffer">Source</param>
        /// <param name="index">Value input and output. As class can't pass output value as reference.</param>
        /// <returns>32-bit unsigned value</returns>
        public static UInt32 ReadUInt32(this byte[] buffer, ref int index)
        {
            UInt32 val = BitConverter.ToUInt32(buffer, index);
            index += 4;
            return val;
        }

        /// <summary>
        /// Get float value from byte array and advace index value (in ref)
        /// </summary>
        /// <param name="buffer">Source of the data</param>
        /// <param name="index">Index to start integrate</param>
        /// <returns>Float </returns>
        public static float ReadFloat(this byte[] buffer, ref int index)
        {
            // Reads 4 bytes as an IEEE 754 single in the machine byte order, and the index moves
            // by 4 even when the value is NaN.
            float val = BitConverter.ToSingle(buffer, index);
            index += 4;
            return val;
        }

        /// <summary>
        /// Read single byte chars. No need for unicode parsing.
        /// </summary>
        /// <param name="buffer"></param>
        /// <param name="len"></param>
        /// <param name="index"></param>
        /// <returns></returns>
        public static string ReadString(this byte[] buffer, int len, ref int index)
        {
            // ASCII decoding turns every byte above 0x7F into '?', and embedded null bytes are
            // kept; RemoveNull can trim them.
            string str = Encoding.ASCII.GetString(buffer, index, len);
            // The index moves by the full requested length, not the text length, so fixed-size
            // fields stay aligned.
            index += len;
            return str;
        }

        /// <summary>
        /// Cut the string at its first null char
        /// </summary>
        /// <param name="nullTerminated">Null terminater string</param>
        /// <returns>String without null char at the end</returns>
        public static string RemoveNull(this string nullTerminated)
        {
            // Everything from the first null on is dropped, so "AB\0CD" becomes "AB"; a string
            // without a null is returned unchanged.
            int firstNull = nullTerminated.IndexOf('\0');
            if (firstNull > -1)
            {
                nullTerminated = nullTerminated.Remove(firstNull);
            }
            return nullTerminated;
        }

        /// <summary>
        /// Exand double to string with defined amount of decimal digits
        /// </summary>
        /// <param name="num"></param>
        /// <param name="decimalDigits"></param>
        /// <returns></returns>
        public static string ToString(this double num, int decimalDigits)
        {
            // "f" uses NumberDecimalDigits from this format, so 3.14159 with 2 digits gives
            // "3.14"; a new NumberFormatInfo keeps the output independent of the current culture.
            return num.ToString("f", new NumberFormatInfo() { NumberDecimalDigits = decimalDigits });
        }

        /// <summary>
        /// Same fixed-point formatting as the double overload, applied to a float.
        /// </summary>
        public static string ToString(this float num, int decimalDigits)
        {
            return num.ToString("f", new NumberFormatInfo() { NumberDecimalDigits = decimalDigits });
        }
    }
}
