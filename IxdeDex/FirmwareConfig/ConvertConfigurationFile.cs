/*
 * Adjusts and compares sets of configuration parameter rows. Conversion instructions change rows
 * in place: one rescales the value of rows with a matching trimmed name, and the other moves
 * matching rows from one table to another. CheckCompatibility sorts the rows of the selected
 * tables into rows found in only one set, rows found in both with differing variable types, and
 * matched rows. CopyValuesFrom copies values into matching rows of the same type. Rows match
 * either by name and table or by ID string.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IxdeDex.Communication.SOLVETROProtocol;
using NLog;
using NLog.LayoutRenderers;
using Newtonsoft.Json;

namespace IxdeDex.FirmwareConfig
{
	public class IntValueConvert: ConversionInstruction
	{
		public string SourceName { get; set; }
		public int Addendum { get; set; }
		public int Factor { get; set; }
		public override void Apply(ParametersSet paramsSet)
		{
			foreach (var par in paramsSet.Parameters)
			{
				if (par.Name.Trim() == SourceName.Trim() )
				{
					// The addendum is added before the factor multiplies, so Val 10, Addendum 2
					// and Factor 3 give 36.
					par.Val = (par.Val + Addendum) * Factor;
				}
			}
		}
	}


	public class ChangeTable: ConversionInstruction
	{
		string ParameterName;
		en_CfgTabID ParameterTable;
		en_CfgTabID NewTable;
		public ChangeTable(string paramName,en_CfgTabID paramTable, en_CfgTabID newTable)
		{
			ParameterName = paramName;
			ParameterTable = paramTable;
			NewTable = newTable;
		}

		public override void Apply(ParametersSet paramsSet)
		{
			foreach (var par in paramsSet.Parameters)
			{
				// Only rows in the given source table move, and a same-named row in another table
				// is left alone.
				if (par.Name.Trim() == ParameterName.Trim() && par.TabType == ParameterTable)
				{
					par.TabType = NewTable;
				}
			}
		}
	}

	public class ParametersSet
	{
		public string VersionSOLVETRO { get; set; } = "";
		public FirmwareVersion VersionFW { get; set; } = FirmwareVersion.Parse("");
		public DateTime SaveDate { get; set; } 
		public List<Stc_ParRow> Parameters { get; set; } = new List<Stc_ParRow>(0);

		/// <summary>
		/// Names are compared exactly here, unlike the trimmed comparison used by the conversion
		/// instructions.
		/// </summary>
		bool ParamsEqualsByName(Stc_ParRow par1,Stc_ParRow par2)
        {
			return par1.Name == par2.Name && par1.TabType == par2.TabType;
        }
		bool ParamsEqualsByIndex(Stc_ParRow par1, Stc_ParRow par2)
		{
			return par1.ID_str == par2.ID_str;
		}
		public CompatibilityResult CheckCompatibility(ParametersSet setB, en_CfgTabID[] tabs,bool byIndex=false)
		{
			Func<Stc_ParRow, Stc_ParRow, bool> ParamsEqual;

			// Both sets are narrowed to the selected tabs before any comparison, so rows in other
			// tables are never reported.
			var paramsA = Parameters.Where(par_row => tabs.Any(tabSelected => tabSelected == par_row.TabType));
			var paramsB = setB.Parameters.Where(par_row => tabs.Any(tabSelected => tabSelected == par_row.TabType));

			if (byIndex)
				ParamsEqual = ParamsEqualsByIndex;
			else
				ParamsEqual = ParamsEqualsByName;

			var notFoundInA = paramsB.Where((param) => !paramsA.Any((p2) => ParamsEqual(param, p2)));
			var notFoundInB = paramsA.Where((param) => !paramsB.Any((p2) => ParamsEqual(param, p2)));
			// Pairs each row of set B with its first match in A; unmatched rows drop out here and
			// are reported only in NotFoundInSetA.
			var incompatibleTypes = paramsB
				.Select(pInNewSet => new { pInNewSet, pCorresponding = paramsA.FirstOrDefault(p => ParamsEqual(pInNewSet, p)) })
				.Where(b => b.pCorresponding != null && b.pInNewSet.VarType != b.pCorresponding.VarType)
				.Select(b => b.pInNewSet);


			// Matched rows count as compatible even when their types differ, so a row can appear
			// both here and in TyeIncompatible.
			var compatibleParams = paramsB.Where(param => paramsA.Any((p2) => ParamsEqual(param, p2)));

			return new CompatibilityResult
			{
				ComparedByIndex = byIndex,
				NotFoundInSetA = notFoundInA.ToArray(),
				NotFoundInSetB = notFoundInB.ToArray(),
				TyeIncompatible = incompatibleTypes.ToArray(),
				Compatible = compatibleParams.ToArray()
			};


		}

		public void CopyValuesFrom(ParametersSet source, en_CfgTabID[] tabs, bool byIndex = false)
		{
			Func<Stc_ParRow, Stc_ParRow, bool> ParamsEqual;

			var destTabRows = Parameters.Where(par_row => tabs.Any(tabSelected => tabSelected == par_row.TabType));
			if (byIndex)
				ParamsEqual = ParamsEqualsByIndex;
			else
				ParamsEqual = ParamsEqualsByName;

			foreach (var dest_row in destTabRows)
			{
				// The source is searched across all its tables, not only the selected ones, and on
				// duplicates the first match wins. A row of another variable type is skipped,
				// which leaves the destination value unchanged.
				var sourceRow = source.Parameters.FirstOrDefault(srow => ParamsEqual(dest_row,srow) && srow.VarType ==  dest_row.VarType);
				if (sourceRow != null)
				{
					dest_row.VariableValue = sourceRow.VariableValue;
				}
			}
		}

	}


	public class CompatibilityResult
	{
		public bool ComparedByIndex { get; internal set; }
		public ParametersSet ParametersSetA { get; internal set; }
		public ParametersSet ParametersSetB { get; internal set; }

		public Stc_ParRow[] NotFoundInSetA { get; internal set; }
		public Stc_ParRow[] NotFoundInSetB { get; internal set; }
		public Stc_ParRow[] TyeIncompatible { get; internal set; }
		public Stc_ParRow[] Compatible { get; internal set; }

		public bool ErrorsFound
		{
			get
			{
				// True when any row lacks a counterpart or differs in type; the Compatible list
				// plays no part.
				return NotFoundInSetA.Length != 0 ||
				NotFoundInSetB.Length != 0 ||
				TyeIncompatible.Length != 0;
			}
		}

	}


}
