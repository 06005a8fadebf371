/*
 * Picks the decoder for one configuration value by its type and moves the caller's offset past it.
 * Struct types, whose values lie above FRM_VAR_TP_STRUCT, start with a one-byte length. Other
 * types take a fixed 4-byte slot, even those whose decoder reads fewer bytes.
 */
using System;

namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class VariableValue
    {
        public static IConfigVariable Read(en_CfgVarType varType, byte[] Data, ref int offset)
        {
            IConfigVariable variable;
            int length;
            if ((int)varType > (int)en_CfgVarType.FRM_VAR_TP_STRUCT)
            {
                length = Data[offset++];
            }
            else
            {
                length = 4;
            }

            // The constructors receive offset by value, so only the final step moves the caller's
            // position.
            switch (varType)
            {
                case en_CfgVarType.FRM_VAR_TP_SCALE:
                    variable = new stc_Frm_Var_Scal(Data, offset);
                    break;
                case en_CfgVarType.FRM_VAR_TP_LIN_FNCT:
                    variable = new stc_Frm_Var_LinFnc(Data, offset);
                    break;
                case en_CfgVarType.FRM_VAR_TP_LINT_FNCT:
                    variable = new stc_Frm_Var_LinTFnc(Data, offset);
                    break;
                case en_CfgVarType.FRM_VAR_TP_VAR_GAIN:
                    variable = new stc_Frm_Var_VarGain(Data, offset);
                    break;
                case en_CfgVarType.FRM_VAR_TP_VAR_NLGAIN:
                    variable = new stc_Frm_Var_VarGainN(Data, offset);
                    break;
                case en_CfgVarType.FRM_VAR_TP_VAR_PID_001:
                    // No decoder exists for this type, so null is returned while the offset still
                    // moves past its length.
                    variable = null;
                    break;
                case en_CfgVarType.FRM_VAR_TP_STRING:
                    // A string whose stated length runs past the buffer end becomes an empty
                    // string.
                    if (offset + length > Data.Length)
                    {
                        variable = new Val_Var_String("");
                    }
                    else
                    {
                        variable = new Val_Var_String(Data, offset, length);
                    }
                    break;
                case en_CfgVarType.FRM_VAR_TP_UCHAR:
                case en_CfgVarType.FRM_VAR_TP_SEL_UCHAR:
                case en_CfgVarType.FRM_VAR_TP_INT:
                case en_CfgVarType.FRM_VAR_TP_UINT:
                case en_CfgVarType.FRM_VAR_TP_LONG:
                case en_CfgVarType.FRM_VAR_TP_ULONG:
                case en_CfgVarType.FRM_VAR_TP_FLOAT:
                    variable = new NumericVariable(Data, offset, varType);
                    break;
                default:
                    // Any type not listed throws NotSupportedException.
                    throw new NotSupportedException(string.Format("Unknown VariableType {0}.", varType));
            }

            // For example, a string with length byte 5 at offset 10 reads bytes 11–15 and leaves
            // offset at 16, while a numeric value at 10 leaves offset at 14.
            offset = offset + length;
            return variable;
        }
    }
}
