/*
 * Decodes one parameter table row reply into a Stc_ParRow. The row holds fixed-width type, ID,
 * attribute, current value, name and limit fields, then length-prefixed format and description
 * texts. It may also hold a length-prefixed struct value and, for the two extended reply types, a
 * 16-bit ExConfig. The row's unit info is then built from its type, format, decimals and limits.
 */
using System;
using System.Linq;
using Newtonsoft.Json;

namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class ParamsTableRowMessage : SOLVETROMessage
    {
        public Stc_ParRow TableRow { get; }

        public virtual int HeaderNameLen { get; set; } = 20;

        public virtual bool ParamQueryAutoIdx { get; set; } = true;

        public ParamsTableRowMessage(byte[] rawMsg, int headerNameLen = 20, bool paramQueryAutoIdx = true)
            : base(rawMsg)
        {
            HeaderNameLen = headerNameLen;
            ParamQueryAutoIdx = paramQueryAutoIdx;
            TableRow = new Stc_ParRow();
            int position = 0;
            TableRow.VarType = (en_CfgVarType)Extensions.ReadUInt16(Data, ref position, false);
            byte paramId = Extensions.ReadByte(Data, ref position);
            TableRow.Atrib = Extensions.ReadByte(Data, ref position);
            // NumericVariable reads without moving position, so each 4-byte slot is stepped over
            // by hand. With the default 20-byte name, the type sits at 0–1, ID at 2, attribute at
            // 3, value at 4–7, name at 8–27, Min at 28–31, Max at 32–35, Dec at 36 and the format
            // length at 37.
            NumericVariable currentValue = new NumericVariable(Data, position, TableRow.VarType);
            position += 4;
            TableRow.Name = Extensions.RemoveNull(Extensions.ReadString(Data, HeaderNameLen, ref position));
            TableRow.Min = new NumericVariable(Data, position, TableRow.VarType).Value;
            position += 4;
            TableRow.Max = new NumericVariable(Data, position, TableRow.VarType).Value;
            position += 4;
            TableRow.Dec = Extensions.ReadByte(Data, ref position);

            byte formatLength = Extensions.ReadByte(Data, ref position);
            if (formatLength != 0)
            {
                TableRow.Format = Extensions.ReadString(Data, formatLength, ref position);
                // One byte after the text is skipped on top of its stated length; the description
                // below is handled the same way.
                position++;
            }
            else
            {
                TableRow.Format = "";
            }

            byte descriptionLength = Extensions.ReadByte(Data, ref position);
            if (descriptionLength != 0)
            {
                TableRow.Descr = Extensions.ReadString(Data, descriptionLength, ref position);
                position++;
            }
            else
            {
                // With no description sent, the name is used as the description.
                TableRow.Descr = TableRow.Name;
            }

            // Idx is always left at -1 here. With ParamQueryAutoIdx set, ID is also -1 and the
            // received ID byte is discarded.
            TableRow.Idx = -1;
            if (!ParamQueryAutoIdx)
            {
                TableRow.ID = paramId;
            }
            else
            {
                TableRow.ID = -1;
            }

            // Struct types read a length-prefixed value placed after the description; simpler
            // types keep the value from the fixed 4-byte slot.
            if ((int)TableRow.VarType > (int)en_CfgVarType.FRM_VAR_TP_STRUCT)
            {
                TableRow.VariableValue = VariableValue.Read(TableRow.VarType, Data, ref position);
            }
            else
            {
                TableRow.VariableValue = currentValue;
            }

            if (MessageType == en_CFG_MsgType.MSG_CFG_PARx1_REPLY || MessageType == en_CFG_MsgType.MSG_CFG_PARx2_REPLY)
            {
                TableRow.ExConfig = Extensions.ReadInt16(Data, ref position, false);
            }
            else
            {
                // Reply types without an ExConfig field get 0xFFFF.
                TableRow.ExConfig = 0xFFFF;
            }

            // The unit info is built from the limits already read from the row.
            TableRow.Units = new ClsHwCom_Unit(TableRow.VarType, TableRow.Format, (int)TableRow.Dec, TableRow.Min, TableRow.Max);
        }
    }
}
