/*
 * Builds a parameter set request from a table row. Struct types use the struct set request type
 * and all others use the plain one. The payload is the encoded ParamValue of the row's index,
 * type, table and value.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class SetParamValueMessage : SOLVETROMessage
    {
        public ParamValue RowVal { get; set; }

        public SetParamValueMessage(Stc_ParRow parRow)
        {
            if ((int)parRow.VarType > (int)en_CfgVarType.FRM_VAR_TP_STRUCT)
            {
                MessageType = en_CFG_MsgType.MSG_CFG_PAR_STC_SET_REQ;
            }
            else
            {
                MessageType = en_CFG_MsgType.MSG_CFG_PAR_SET_REQ;
            }

            RowVal = new ParamValue
            {
                Id = new ParamID
                {
                    ParamIndex = (byte)parRow.ID,
                    VarType = parRow.VarType,
                    TableId = parRow.TabType
                },
                Value = parRow.VariableValue
            };
            // Data is encoded once here, so changing RowVal afterwards does not change the bytes
            // sent.
            Data = RowVal.GetBytes();
        }
    }
}
