/*
 * Unit tests for parsing firmware version strings and for moving parameter sets between firmware
 * versions. The second test converts an OBE4 40.03.00 set to OBE4C 40.04.00, checks the result
 * against a board's set and then copies its values into that set.
 */
using System.Linq;
using IxdeDex.Communication.SOLVETROProtocol;
using IxdeDex.FirmwareConfig;
using Xunit;

namespace LibraryTests
{
    public class FirmwareConversionTests
    {
        /// <summary>
        /// Builds a numeric row, of type FRM_VAR_TP_INT unless another type is given.
        /// </summary>
        static Stc_ParRow Row(string name, en_CfgTabID tab, int id, long val, en_CfgVarType type = en_CfgVarType.FRM_VAR_TP_INT)
            => new Stc_ParRow { Name = name, TabType = tab, ID = id, VarType = type, VariableValue = new NumericVariable(val) };

        [Fact]
        public void Parse_ReadsBoardOptionsAndNumbers()
        {
            // The expected split of this string is board OBE4, options X8J and numbers 40, 3, 1
            // with extension "b"; a string that does not parse still gives a version, with board
            // "Unknown".
            var v = FirmwareVersion.Parse("OBE4_FW_X8J_v40.03.01b");
            Assert.Equal("OBE4", v.Board);
            Assert.Equal(new[] { "X8J" }, v.Options);
            Assert.Equal((40, 3, 1, "b"), (v.MajorNumber, v.MinorNumber, v.BuildNumber, v.BuildNumberExtension));
            Assert.Equal("Unknown", FirmwareVersion.Parse("no version").Board);
        }

        [Fact]
        public void Conversion_RenamesRemovesMovesAndThenCopiesMatchingValues()
        {
            var source = new ParametersSet
            {
                VersionFW = FirmwareVersion.Parse("OBE4_FW_v40.03.00"),
                Parameters = {
                    Row("V1_SolVolt", en_CfgTabID.FRM_TAB_TP_CFG, 0, 24),
                    Row("M_Type", en_CfgTabID.FRM_TAB_TP_CFG, 1, 3),
                    Row("Logs_savePeriod", en_CfgTabID.FRM_TAB_TP_CALIB, 0, 60),
                    Row("Loop", en_CfgTabID.FRM_TAB_TP_CFG, 2, 7),
                }
            };
            var dest = FirmwareVersion.Parse("OBE4C_FW_v40.04.00");
            // Single requires exactly one registered conversion to accept this pair of versions;
            // with none, or more than one, it throws.
            var conversion = FwParametersConverter.Conversions.Single(c => c.CanConvert(source.VersionFW, dest));

            var converted = conversion.Convert(source, dest);

            // The expected result drops V1_SolVolt, renames M_Type to M1_Type, moves
            // Logs_savePeriod from the calibration table to the configuration table, and keeps
            // Loop, all in the original order.
            Assert.Equal(new[] { "M1_Type", "Logs_savePeriod", "Loop" }, converted.Parameters.Select(p => p.Name));
            Assert.Equal(en_CfgTabID.FRM_TAB_TP_CFG, converted.Parameters[1].TabType);
            // The source row still carries its old name, so Convert does not rename the rows of
            // the set it is given.
            Assert.Equal("M_Type", source.Parameters[1].Name);

            var board = new ParametersSet
            {
                VersionFW = dest,
                Parameters = {
                    Row("M1_Type", en_CfgTabID.FRM_TAB_TP_CFG, 0, 0),
                    Row("Logs_savePeriod", en_CfgTabID.FRM_TAB_TP_CFG, 1, 0),
                    Row("Loop", en_CfgTabID.FRM_TAB_TP_CFG, 2, 0, en_CfgVarType.FRM_VAR_TP_LONG),
                    Row("NewRow", en_CfgTabID.FRM_TAB_TP_CFG, 3, 9),
                }
            };
            var tabs = new[] { en_CfgTabID.FRM_TAB_TP_CFG, en_CfgTabID.FRM_TAB_TP_CALIB };
            var compat = board.CheckCompatibility(converted, tabs);

            // NewRow exists only on the board, and Loop is INT in the converted set but LONG on
            // the board; each of these counts as an error.
            Assert.True(compat.ErrorsFound);
            Assert.Equal(new[] { "NewRow" }, compat.NotFoundInSetB.Select(p => p.Name));
            Assert.Empty(compat.NotFoundInSetA);
            Assert.Equal(new[] { "Loop" }, compat.TyeIncompatible.Select(p => p.Name));

            board.CopyValuesFrom(converted, tabs);
            // M1_Type takes 3 and Logs_savePeriod takes 60 even though their IDs differ between
            // the two sets, so matching does not go by ID. Loop keeps 0 because its types differ,
            // and NewRow keeps its own 9 because the converted set has no such row.
            Assert.Equal(new long[] { 3, 60, 0, 9 }, board.Parameters.Select(p => p.Val));
        }
    }
}
