/*
 * Provides the edit steps that a conversion runs, one after another, on a ParametersSet. Each
 * ConversionInstruction subclass walks paramsSet.Parameters in place and acts on every entry whose
 * trimmed Name equals its target name, or, for Rename with UseRegex, whose Name matches a pattern.
 * ConversionDefinition.Convert applies them in list order to a cloned set, so each step sees the
 * names and values left by the steps before it. Comparison is case-sensitive, and a target name
 * that is absent leaves the set unchanged.
 */
using IxdeDex.Communication.SOLVETROProtocol;
using IxdeDex.FirmwareConfig;
using System;
using System.Linq;
using System.Text.RegularExpressions;

namespace IxdeDex.FirmwareConfig
{
    public abstract class ConversionInstruction
    {
        public abstract void Apply(ParametersSet paramsSet);
    }

    public class Rename : ConversionInstruction
    {
        public string SourceName { get; set; }
        public string DestionationName { get; set; }

        public bool UseRegex { get; set; }

        public Rename(string sourceName, string destionationName, bool useRegex = false)
        {
            UseRegex = useRegex;
            SourceName = sourceName;
            DestionationName = destionationName;
        }

        public override void Apply(ParametersSet paramsSet)
        {
            if (UseRegex)
            {
                var regex = new Regex(SourceName);
                foreach (var p in paramsSet.Parameters)
                {

                    // Replace rewrites every match inside the name, so a pattern "^G_" with
                    // replacement "G1_" turns "G_gainP" into "G1_gainP"; DestionationName may use
                    // $1-style group references.
                    if (regex.IsMatch(p.Name))
                    {
                        p.Name = regex.Replace(p.Name, DestionationName);
                    }
                }
            }
            else
            {
                foreach (var p in paramsSet.Parameters)
                {

                    // Both sides are trimmed only for the comparison; the stored name becomes
                    // DestionationName exactly as given.
                    if (p.Name.Trim() == SourceName.Trim())
                    {
                        p.Name = DestionationName;
                    }
                }
            }
        }
    }

    public class SetValue : ConversionInstruction
    {
        private long ValueToSet;

        public string SourceName { get; set; }

        public SetValue(string sourceName, long value)
        {
            ValueToSet = value;
            SourceName = sourceName;
        }

        public override void Apply(ParametersSet paramsSet)
        {
            foreach (var p in paramsSet.Parameters)
            {

                if (p.Name.Trim() == SourceName.Trim())
                {
                    p.Val = ValueToSet;
                }
            }
        }
    }


    public class SetVarType : ConversionInstruction
    {
        public SetVarType(string paramName, en_CfgVarType varType)
        {
            ParamName = paramName;
            VarType = varType;
        }

        public string ParamName { get; set; }
        public en_CfgVarType VarType { get; set; }


        public override void Apply(ParametersSet paramsSet)
        {
            foreach (var p in paramsSet.Parameters)
            {

                if (p.Name.Trim() == ParamName.Trim())
                {
                    // The value is converted before VarType changes, so if ConvertValue throws,
                    // the parameter keeps both its old value and its old type.
                    p.VariableValue = ConvertValue(p.VariableValue, VarType);
                    p.VarType = VarType;

                }
            }
        }


        private IConfigVariable ConvertValue(IConfigVariable varValue, en_CfgVarType destType)
        {
            // Only a NumericVariable aimed at a type ranked below FRM_VAR_TP_STRUCT in the enum
            // passes, and its value is cloned unchanged; any other case throws, which stops the
            // remaining instructions of the conversion.
            if (varValue is NumericVariable && (int)destType < (int)en_CfgVarType.FRM_VAR_TP_STRUCT)
            {

                return varValue.Clone();
            }
            else
            {
                throw new Exception($"It's not possible to convert from {varValue.GetType()} to {destType}");
            }
        }
    }

    public class Remove : ConversionInstruction
    {
        public string ParamName { get; set; }

        public Remove(string paramName)
        {
            ParamName = paramName;
        }

        public override void Apply(ParametersSet paramsSet)
        {
            for (int i = 0; i < paramsSet.Parameters.Count; i++)
            {
                if (paramsSet.Parameters[i].Name.Trim() == ParamName.Trim())
                {
                    // Stepping i back makes the loop test the element that shifted into slot i;
                    // without it, the second of two adjacent matching entries would be skipped.
                    paramsSet.Parameters.RemoveAt(i--);
                }
            }
        }
    }
}
