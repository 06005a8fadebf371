/*
 * Identifies a parameter by variable type, index and table, and encodes it in the 4-byte layout
 * that the messages here use for parameter IDs.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    /// <summary>Identification of an SOLVETRO parameter.</summary>
    public class ParamID
    {
        public byte ParamIndex { get; set; }

        public en_CfgVarType VarType { get; set; }

        public en_CfgTabID TableId { get; set; }

        public ParamID() { }

        /// <summary>
        /// The index is cut to its low byte, so 300 becomes 44.
        /// </summary>
        public ParamID(en_CfgVarType varType, int iD, en_CfgTabID tabType)
        {
            VarType = varType;
            ParamIndex = (byte)iD;
            this.TableId = tabType;
        }

        /// <summary>
        /// Writes four bytes: the type in 16 bits, then the index, then the table id. ReadBytes
        /// reads them back in the same order.
        /// </summary>
        public void WriteBytes(byte[] buff, ref int os)
        {
            Extensions.WriteInt16(buff, (short)VarType, ref os);
            Extensions.WriteByte(buff, ParamIndex, ref os);
            Extensions.WriteByte(buff, (byte)TableId, ref os);
        }

        public static ParamID ReadBytes(byte[] buff, ref int os)
        {
            return new ParamID()
            {
                VarType = (en_CfgVarType)buff.ReadInt16(ref os, false),
                ParamIndex = buff.ReadByte(ref os),
                TableId = (en_CfgTabID)buff.ReadByte(ref os)
            };
        }

        /// <summary>
        /// Calls the object overload, so both overloads compare all three fields.
        /// </summary>
        public bool Equals(ParamID obj)
        {
            return this.Equals((object)obj);
        }

        public override bool Equals(object obj)
        {
            ParamID cmp = obj as ParamID;

            if (cmp == null)
            {
                return false;
            }

            return (
                cmp.ParamIndex == this.ParamIndex &&
                cmp.TableId == this.TableId &&
                cmp.VarType == this.VarType
            );
        }

        /// <summary>
        /// XOR of the three field hashes, so IDs that are equal always hash alike, as Dictionary
        /// and HashSet require.
        /// </summary>
        public override int GetHashCode()
        {
            return this.ParamIndex.GetHashCode() ^
                this.TableId.GetHashCode() ^
                this.VarType.GetHashCode();
        }
    }
}
