/*
 * Pairs a ParamID with its value and converts the pair to and from wire bytes.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class ParamValue
    {
        public IConfigVariable Value { get; set; }

        public ParamID Id { get; set; }

        public ParamValue() { }

        /// <summary>
        /// The ID is read first because its VarType decides how VariableValue.Read decodes the
        /// bytes that follow; bi ends just after the value.
        /// </summary>
        public static ParamValue ReadBytes(byte[] data, ref int bi)
        {
            ParamID id = ParamID.ReadBytes(data, ref bi);

            return new ParamValue() 
            {
                Id = id,
                Value = VariableValue.Read(id.VarType, data, ref bi)
            };
        }

        public byte[] GetBytes()
        {
            byte[] value = Value.GetBytes();
            // Four header bytes in ParamID.WriteBytes order, then the value, so a 4-byte value
            // gives an 8-byte blob. Value and Id must both be set.
            byte[] blob = new byte[value.Length + 4];

            int os = 0;
            Extensions.WriteInt16(blob, (short)this.Id.VarType, ref os);
            Extensions.WriteByte(blob, this.Id.ParamIndex, ref os);
            Extensions.WriteByte(blob, (byte)this.Id.TableId, ref os);

            System.Buffer.BlockCopy(value, 0, blob, os, value.Length);

            return blob;
        }
    }
}
