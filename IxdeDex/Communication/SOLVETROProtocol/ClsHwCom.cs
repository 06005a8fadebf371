/*
 * Wraps configuration values decoded from a receive buffer. NumericVariable reads an integer whose
 * width is picked by its variable type, and Val_Var_String reads a fixed-length ASCII field. Both
 * turn back into bytes through GetBytes and copy themselves through Clone for the shared
 * config-variable interface.
 */
using System;
using System.Text;
using Newtonsoft.Json;

namespace IxdeDex.Communication.SOLVETROProtocol
{
    [Serializable]
    public class NumericVariable : IConfigVariable
    {
        public en_CfgVarType VariableType { get; private set; }

        public long Value { get; private set; }

        /// <summary>
        /// The offset is passed by value, so the caller's position does not move and callers must
        /// step past the field themselves. UINT and INT read 16 bits, ULONG and LONG read 32 bits,
        /// and any other type reads a single byte at offset.
        /// </summary>
        public NumericVariable(byte[] RxBuf, int offset, en_CfgVarType type)
        {
            VariableType = type;
            switch (type)
            {
                case en_CfgVarType.FRM_VAR_TP_UINT:
                    Value = Extensions.ReadUInt16(RxBuf, ref offset, false);
                    return;
                case en_CfgVarType.FRM_VAR_TP_INT:
                    Value = Extensions.ReadInt16(RxBuf, ref offset, false);
                    return;
                case en_CfgVarType.FRM_VAR_TP_ULONG:
                    Value = Extensions.ReadUInt32(RxBuf, ref offset);
                    return;
                case en_CfgVarType.FRM_VAR_TP_LONG:
                    Value = Extensions.ReadInt32(RxBuf, ref offset);
                    return;
                default:
                    Value = RxBuf[offset];
                    return;
            }
        }

        public NumericVariable(long value)
        {
            Value = value;
        }

        [JsonConstructor]
        private NumericVariable()
        {
        }

        public byte[] GetBytes()
        {
            // Value is narrowed to int, so the result is always four bytes in BitConverter's
            // platform byte order, whatever VariableType says.
            return BitConverter.GetBytes((int)Value);
        }

        public IConfigVariable Clone()
        {
            return (IConfigVariable)MemberwiseClone();
        }
    }

    [Serializable]
    public class Val_Var_String : IConfigVariable
    {
        public string Value { get; }

        public Val_Var_String(byte[] RxBuf, int offset, int strLen)
        {
            // A zero length gives an empty string without touching the buffer.
            if (strLen != 0)
            {
                Value = Extensions.RemoveNull(Encoding.ASCII.GetString(RxBuf, offset, strLen));
                return;
            }
            Value = "";
        }

        public Val_Var_String(string value)
        {
            Value = value;
        }

        [JsonConstructor]
        private Val_Var_String()
        {
        }

        public byte[] GetBytes()
        {
            // The buffer is one byte longer than the text, and that last byte stays zero.
            byte[] buffer = new byte[Value.Length + 1];
            Encoding.ASCII.GetBytes(Value, 0, Value.Length, buffer, 0);
            return buffer;
        }

        public IConfigVariable Clone()
        {
            return (IConfigVariable)MemberwiseClone();
        }
    }
}
