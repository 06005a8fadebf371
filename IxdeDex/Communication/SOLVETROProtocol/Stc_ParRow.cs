/*
 * Holds one row of a parameter table: its name, limits, format, units and current value, plus two
 * derived strings. Setting ID or TabType rebuilds ID_str. Setting Format, Dec or VariableValue
 * reruns Set_Val_Converted, which formats the value by VarType into ConvertedValue. Typed
 * accessors view and replace VariableValue, and Units is rebuilt from the type, format, decimals
 * and limits.
 */
using Newtonsoft.Json;
using System.Runtime.Serialization;

namespace IxdeDex.Communication.SOLVETROProtocol
{
    /// <summary>
    /// A plain value type, so Clone copies it by assignment.
    /// </summary>
    [System.Serializable]
    public struct Stc_ParRow_AddInfo
    {
        public string AliasName;

        public string AliasDescription;
    }

    /// <summary>
    /// Row information for a parameter in a table
    /// </summary>
    [System.Serializable]
    public class Stc_ParRow
    {
        public string Name = "";

        public string Descr = "";

        /// <summary>
        /// Set to the part of Format before the first ';' each time the value is converted.
        /// </summary>
        private string Symbol { get; set; }

        public int Idx { get; set; }

        private int _ID;
       
        /// <summary>
        /// The setter refreshes ID_str, so ID_str stays in step with ID.
        /// </summary>
        public int ID
        {
            get
            {
                return this._ID;
            }
            set
            {
                this._ID = value;
                this.SetIDString();
            }
        }

        private en_CfgTabID _TabType;
        
        /// <summary>
        /// Also refreshes ID_str, so whichever of ID and TabType is set last, ID_str matches both.
        /// </summary>
        public en_CfgTabID TabType
        {
            get
            {
                return this._TabType;
            }
            set
            {
                this._TabType = value;
                this.SetIDString();
            }
        }

        /// <summary>
        /// For example, ID 7 in the configuration table reads "P007".
        /// </summary>
        public string ID_str { get; private set; }

        /// <summary>
        /// A plain field, so changing it does not reconvert. Set it before Format, Dec or
        /// VariableValue, or set ConvertedValue to null to force a fresh conversion.
        /// </summary>
        public en_CfgVarType VarType;

        /// <summary>
        /// Null means not yet computed; the ConvertedValue getter then runs the conversion.
        /// </summary>
        private string _ConvertedValue;

        private ushort _Dec;
        
        private string _Format;

        /// <summary>
        /// Its first ';'-separated part becomes Symbol. For FRM_VAR_TP_SEL_UCHAR the whole string
        /// is split on ',' into option labels.
        /// </summary>
        public string Format
        {
            get
            {
                return this._Format;
            }
            set
            {
                this._Format = value;
                this.Set_Val_Converted();
            }
        }

        /// <summary>
        /// Decimals
        /// </summary>
        public ushort Dec
        {
            // Power-of-ten scale for numeric types: raw 1234 with Dec 2 is passed to
            // Extensions.ToString as 12.34 with two decimals.
            get
            {
                return this._Dec;
            }
            set
            {
                this._Dec = value;
                this.Set_Val_Converted();
            }
        }

        private IConfigVariable _VariableValue;

        public IConfigVariable VariableValue
        {
            get
            {
                return this._VariableValue;
            }
            set
            {
                this._VariableValue = value;
                this.Set_Val_Converted();
            }
        }

        /// <summary>
        /// Min and Max feed ClsHwCom_Unit in Clone and after deserialization.
        /// </summary>
        public long Min;

        public long Max;

        public int Atrib;

        public ClsHwCom_Unit Units;

        public long ExConfig;

        public Stc_ParRow_AddInfo AddInfo;

        public bool print;

        public Stc_ParRow()
        {
            // Starts with a default ClsHwCom_Unit; Clone and deserialization replace it with one
            // built from the row's fields.
            Units = new ClsHwCom_Unit();
        }

        /// <summary>
        /// Prefix C for the calibration table, P for the configuration table and x for any other,
        /// then at least three digits: ID 5 gives "C005" and ID 1234 gives "C1234".
        /// </summary>
        private void SetIDString()
        {
            switch (this.TabType)
            {
                case en_CfgTabID.FRM_TAB_TP_CALIB:
                    this.ID_str = string.Format("C{0:000}", this.ID);
                    break;

                case en_CfgTabID.FRM_TAB_TP_CFG:
                    ID_str = string.Format("P{0:000}", this.ID);
                    break;

                default:
                    ID_str = string.Format("x{0:000}", this.ID);
                    break;
            }
        }

        private void Set_Val_Converted()
        {
            // With no value nothing changes, so an earlier ConvertedValue is kept.
            if (this.VariableValue == null)
                return;

            this.Symbol = (string.IsNullOrEmpty(Format) == true) ? "" : this.Format.Split(';')[0];

            switch (this.VarType)
            {
                case en_CfgVarType.FRM_VAR_TP_NULL: break;

                // Structured types get placeholder text instead of a formatted value.
                case en_CfgVarType.FRM_VAR_TP_SCALE: this.ConvertedValue = "---"; break;
                case en_CfgVarType.FRM_VAR_TP_LIN_FNCT: this.ConvertedValue = "---"; break;
                case en_CfgVarType.FRM_VAR_TP_LINT_FNCT: this.ConvertedValue = "---"; break;
                case en_CfgVarType.FRM_VAR_TP_VAR_GAIN: this.ConvertedValue = "---"; break;
                case en_CfgVarType.FRM_VAR_TP_VAR_NLGAIN: this.ConvertedValue = "---"; break;
                case en_CfgVarType.FRM_VAR_TP_VAR_PID_001: this.ConvertedValue = "???"; break;
                case en_CfgVarType.FRM_VAR_TP_STRING: this.ConvertedValue = this.Val_Var_String; break;

                case en_CfgVarType.FRM_VAR_TP_FLOAT:
                    ConvertedValue = this.Val.ToString();
                    break;

                case en_CfgVarType.FRM_VAR_TP_INT:
                    // The cast to short keeps the low 16 bits as signed, so Val 65535 with Dec 1
                    // becomes -1 / 10 = -0.1.
                    ConvertedValue = Extensions.ToString((short)this.Val / System.Math.Pow(10, this.Dec), (int)this.Dec);
                    break;

                case en_CfgVarType.FRM_VAR_TP_LONG:
                    // Same as above, but the cast to int keeps the low 32 bits.
                    ConvertedValue = Extensions.ToString((int)this.Val / System.Math.Pow(10, this.Dec), (int)this.Dec);
                    break;

                case en_CfgVarType.FRM_VAR_TP_UCHAR:
                case en_CfgVarType.FRM_VAR_TP_UINT:
                case en_CfgVarType.FRM_VAR_TP_ULONG:
                    ConvertedValue = Extensions.ToString(this.Val / System.Math.Pow(10, this.Dec), (int)this.Dec);
                    break;

                case en_CfgVarType.FRM_VAR_TP_SEL_UCHAR:
                    if (string.IsNullOrEmpty(this.Format) == false)
                    {
                        string[] formatSplit = this.Format.Split(',');

                        // An index past the last label resets Val to 0. That setter replaces
                        // VariableValue and reruns this method, which picks the first label, so
                        // Format "Off,On,Auto" with Val 5 ends as "Off".
                        if (this.Val >= formatSplit.Length)
                        {
                            this.Val = 0;
                        }

                        ConvertedValue = this.Format.Split(',')[this.Val];
                    }
                    break;

                default:
                    break;
            }
        }

        /// <summary>
        /// Typed views of VariableValue: each getter yields null when the value is another type,
        /// and each setter ignores null. [JsonIgnore] keeps Json.NET from writing the same value
        /// again under these names.
        /// </summary>
        [JsonIgnore]
        public stc_Frm_Var_Scal Val_Var_Scal
        {
            get { return this.VariableValue as stc_Frm_Var_Scal; }
            set
            {
                if (value != null)
                {
                    this.VariableValue = value;
                }
            }
        }

        /// <summary>
        /// Unlike the other views, the setter wraps the string in a new Val_Var_String.
        /// </summary>
        [JsonIgnore]
        public string Val_Var_String
        {
            get { return (this.VariableValue as Val_Var_String)?.Value; }
            set
            {
                if (value != null)
                {
                    this.VariableValue = new Val_Var_String(value);
                }
            }
        }

        [JsonIgnore]
        public stc_Frm_Var_VarGain Val_Var_VarGain
        {
            get { return this.VariableValue as stc_Frm_Var_VarGain; }
            set
            {
                if (value != null)
                {
                    this.VariableValue = value;
                }
            }
        }

        [JsonIgnore]
        public stc_Frm_Var_VarGainN Val_Var_VarGainN
        {
            get { return this.VariableValue as stc_Frm_Var_VarGainN; }
            set
            {
                if (value != null)
                {
                    this.VariableValue = value;
                }
            }
        }

        [JsonIgnore]
        public stc_Frm_Var_LinFnc Val_Var_LinFnc
        {
            get { return this.VariableValue as stc_Frm_Var_LinFnc; }
            set
            {
                if (value != null)
                {
                    this.VariableValue = value;
                }
            }
        }

        [JsonIgnore]
        public stc_Frm_Var_LinTFnc Val_Var_LinTFnc
        {
            get { return this.VariableValue as stc_Frm_Var_LinTFnc; }
            set
            {
                if (value != null)
                {
                    this.VariableValue = value;
                }
            }
        }

        /// <summary>
        /// Yields 0 unless the value is a NumericVariable; setting it always stores a new
        /// NumericVariable and reconverts.
        /// </summary>
        [JsonIgnore]
        public long Val
        {
            get
            {
                if (this.VariableValue is NumericVariable)
                {
                    return ((NumericVariable)this.VariableValue).Value;
                }
                return 0;
            }

            set { this.VariableValue = new NumericVariable(value); }
        }

        /// <summary>
        /// When the conversion leaves the value unset, as for FRM_VAR_TP_NULL, the getter reruns it
        /// on every read.
        /// </summary>
        public string ConvertedValue
        {
            get
            {
                if (this._ConvertedValue == null)
                {
                    this.Set_Val_Converted();
                }

                return this._ConvertedValue;
            }
            set
            {
                this._ConvertedValue = value;
            }
        }

        /// <summary>
        /// Needs a non-null VariableValue. VarType is assigned after VariableValue, so the clone's
        /// value is converted lazily on its first ConvertedValue read, and Units is built fresh.
        /// </summary>
        public Stc_ParRow Clone()
        {
            return new Stc_ParRow()
            {
                TabType = TabType,
                AddInfo = AddInfo,
                Atrib = Atrib,
                Dec = Dec,
                Descr = Descr,
                ExConfig = ExConfig,
                Format = Format,
                ID = ID,
                Idx = Idx,
                Max = Max,
                Min = Min,
                Name = Name,
                Symbol = Symbol,
                VariableValue = VariableValue.Clone(),
                ID_str = this.ID_str,
                VarType = VarType,
                print = print,
                Units = new ClsHwCom_Unit(VarType, Format, Dec, Min, Max)
            };
        }

        /// <summary>
        /// Called after deserialization by serializers that honour [OnDeserialized], so Units
        /// matches the restored VarType, Format, Dec, Min and Max.
        /// </summary>
        [OnDeserialized]
        internal void OnDeserializedMethod(StreamingContext context)
        {
            this.Units = new ClsHwCom_Unit(VarType, Format, Dec, Min, Max);
        }
    }

}
