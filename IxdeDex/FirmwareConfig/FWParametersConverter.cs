/*
 * Declares the fixed conversion recipes between firmware versions as static ConversionDefinition
 * objects. Each recipe pairs one or more source FirmwareVersionRange entries with a single
 * destination range and an ordered Operations list of Remove, SetValue, SetVarType, Rename and
 * ChangeTable steps. ConversionDefinition.CanConvert tests a source and destination version
 * against these ranges. Convert then runs the operations in list order on a copy of the
 * parameters, so the removals and value changes listed first meet the old names before the renames
 * take effect. Conversions gathers all of the recipes in one array.
 */
using IxdeDex.Communication.SOLVETROProtocol;
using System;
using System.Collections.Generic;

namespace IxdeDex.FirmwareConfig
{
    public class FwParametersConverter
    {
        /// <summary>
        /// Accepts only EDMJ 40.01.01 as source and EDMJ 40.03.00 through 40.99.99 as destination,
        /// with every bound inclusive; a source of 40.01.01 with destination 40.05.02 passes
        /// CanConvert, while source 40.01.02 fails because the build range is 1 to 1. SetVarType on
        /// "Address" goes through ConvertValue, so it throws unless that entry holds a
        /// NumericVariable and FRM_VAR_TP_UINT ranks below FRM_VAR_TP_STRUCT. Rename matches whole
        /// trimmed names, so "Type" becomes "V1_AlgoType" without touching longer names that merely
        /// contain it, and the G_ to G1_ renames are listed one by one rather than as a pattern.
        /// </summary>
        public static ConversionDefinition EDMJ1 = new ConversionDefinition
        {
            SourceVersions = new[] {
                    new FirmwareVersionRange { Boards = new[] { "EDMJ" }, MajorNumberRange = new IntRange { Min = 40, Max = 40 }, MinorNumberRange = new IntRange { Min = 1, Max = 1 }, BuildNumberRange = new IntRange { Min = 1, Max = 1 } }
                },
            DestinationVersions = new FirmwareVersionRange { Boards = new[] { "EDMJ" }, MajorNumberRange = new IntRange { Min = 40, Max = 40 }, MinorNumberRange = new IntRange { Min = 3, Max = 99 }, BuildNumberRange = new IntRange { Min = 0, Max = 99 } },
            Operations = new List<ConversionInstruction>
            {
                 new Remove("M_Active") ,
                 new Remove("PWM1_Freq"),
                 new Remove("C1_resAmbT"),
                 new Remove("C2_resAmbT"),
                 new Remove("stopTimeR2"),
                 new Remove("startTimeR2"),
                 new Remove("SolVolt"),
                 new SetVarType("Address", en_CfgVarType.FRM_VAR_TP_UINT),
                 new Rename("Loop", "V1_Loop"),
                 new Rename("Type", "V1_AlgoType"),
                 new Rename("Solenoid", "V1_SolCount"),
                 new Rename("Stage", "V1_Stage"),
                 new Rename("Diagnostics", "V1_Diagnostics"),
                 new Rename("startTimeR1", "V1_startTime"),
                 new Rename("stopTimeR1", "V1_stopTime"),
                 new Rename("Reverse1", "V1_Reverse"),
                 new Rename("CurrentCH1", "V1_Current"),
                 new Rename("EnableCH1", "V1_Enable"),
                 new Rename("offsetCH1", "V1_offset"),
                 new Rename("Ipol_positive", "V1_Ipol_positive"),
                 new Rename("Ipol_negative", "V1_Ipol_negative"),
                 new Rename("Boost_overCurr", "V1_Boost_overCurr" ),
                 new Rename("Boost_T_window", "V1_Boost_T_window" ),
                 new Rename("Boost_refCmdThr", "V1_Boost_refCmdThr" ),
                 new Rename("Dither_Amp","V1_Dither_Amp"),
                 new Rename("Dither_Freq","V1_Dither_Freq"),
                 new Rename("Dither_Wave","V1_Dither_Wave"),
                 new Rename("Dither_Mode","V1_Dither_Mode"),
                 new Rename("Dither_Scale","V1_Dither_Scale"),
                 new Rename("Dither_P_Amp", "V1_Dither_P_Amp" ),
                 new Rename("Dither_P_Freq", "V1_Dither_P_Freq" ),
                 new Rename("Dither_P_Thr", "V1_Dither_P_Thr" ),
                 new Rename("Dither_P_Thr", "V1_Dither_P_Thr" ),
                 new Rename("G_gainFF","G1_gainFF"),
                 new Rename("G_gainP","G1_gainP"),
                 new Rename("G_gainI","G1_gainI"),
                 new Rename("G_limI","G1_limI"),
                 new Rename("G_gainD","G1_gainD"),
                 new Rename("G_intRstThr","G1_intRstThr"),
                 new Rename("G_intNormThr","G1_intNormThr"),
                 new Rename("G_antiWindUp","G1_antiWindUp"),
                 new Rename("G_PressLinear","G1_PressLinear"),
            }
        };


        /// <summary>
        /// Accepts OBE4 or OBE4C sources at 40.03.00 or at 40.02.04 through 40.02.10, and a source
        /// needs to fall in only one of the two ranges; the destination must be OBE4C 40.03.01
        /// through 40.03.99. Tracing it: OBE4 40.02.07 to OBE4C 40.03.01 passes, but the same
        /// source to OBE4 40.03.01 fails because the destination Boards lists only OBE4C. The
        /// removals target V1_-prefixed names, and each ChangeTable step passes a parameter name
        /// with FRM_TAB_TP_CALIB and FRM_TAB_TP_CFG.
        /// </summary>
        public static ConversionDefinition Obe4_4002_to_400301 = new ConversionDefinition
        {
            SourceVersions = new[] {
                    new FirmwareVersionRange {Boards = new[] { "OBE4", "OBE4C" }, MajorNumberRange = new IntRange { Min = 40, Max = 40 }, MinorNumberRange = new IntRange { Min = 3 , Max = 3 }, BuildNumberRange = new IntRange { Min = 0, Max = 0 } },
                    new FirmwareVersionRange {Boards = new[] { "OBE4", "OBE4C" }, MajorNumberRange = new IntRange { Min = 40, Max = 40 }, MinorNumberRange = new IntRange { Min = 2 , Max = 2 }, BuildNumberRange = new IntRange { Min = 4, Max = 10 } }
                },
            DestinationVersions = new FirmwareVersionRange { Boards = new[] { "OBE4C" }, MajorNumberRange = new IntRange { Min = 40, Max = 40 }, MinorNumberRange = new IntRange { Min = 3, Max = 3 }, BuildNumberRange = new IntRange { Min = 1, Max = 99 } },
            Operations = new List<ConversionInstruction>
            {
                new Remove("V1_SolVolt"),
                new Remove("V1_PWM_Freq"),
                new Remove("V1_Boost_T_window"),
                new Remove("V1_Boost_refCmdThr"),
                new Remove("V1_Dither_P_Amp"),
                new Remove("V1_Dither_P_Freq"),
                new Remove("J_FF_sel"),
                new Remove("J_gainDnoLin"),
                new ChangeTable("Logs_savePeriod", en_CfgTabID.FRM_TAB_TP_CALIB, en_CfgTabID.FRM_TAB_TP_CFG),
                new ChangeTable("IOL_DeviceId", en_CfgTabID.FRM_TAB_TP_CALIB, en_CfgTabID.FRM_TAB_TP_CFG),
                new ChangeTable("IOL_ProdId", en_CfgTabID.FRM_TAB_TP_CALIB, en_CfgTabID.FRM_TAB_TP_CFG)
            }
        };

        /// <summary>
        /// Shares the 40.03.00 source range with Obe4_4002_to_400301 and widens the 40.02 builds to
        /// 4 through 30, so a source such as OBE4 40.02.05 fits both definitions. The destination
        /// then decides which one applies, since this one needs minor 4 (OBE4C 40.04.xx) and the
        /// other needs minor 3. Besides the same removals and ChangeTable steps, it renames the M_
        /// parameters to M1_. Each Remove and Rename here targets a different exact name, so their
        /// relative order does not change the result.
        /// </summary>
        public static ConversionDefinition Obe4_4003_to_4004 = new ConversionDefinition
        {
            SourceVersions = new[] {
                    new FirmwareVersionRange {Boards = new[] { "OBE4", "OBE4C" }, MajorNumberRange = new IntRange { Min = 40, Max = 40 }, MinorNumberRange = new IntRange { Min = 3 , Max = 3 }, BuildNumberRange = new IntRange { Min = 0, Max = 0 } },
                    new FirmwareVersionRange {Boards = new[] { "OBE4", "OBE4C" }, MajorNumberRange = new IntRange { Min = 40, Max = 40 }, MinorNumberRange = new IntRange { Min = 2 , Max = 2 }, BuildNumberRange = new IntRange { Min = 4, Max = 30 } }
                },
            DestinationVersions = new FirmwareVersionRange { Boards = new[] { "OBE4C" }, MajorNumberRange = new IntRange { Min = 40, Max = 40 }, MinorNumberRange = new IntRange { Min = 4, Max = 4 }, BuildNumberRange = new IntRange { Min = 0, Max = 99 } },
            Operations = new List<ConversionInstruction>
            {
                new Remove("V1_SolVolt"),
                new Remove("V1_PWM_Freq"),
                new Remove("V1_Boost_T_window"),
                new Remove("V1_Boost_refCmdThr"),
                new Remove("V1_Dither_P_Amp"),
                new Remove("V1_Dither_P_Freq"),
                new Remove("J_FF_sel"),
                new Remove("J_gainDnoLin"),
                new Rename("M_Type", "M1_Type"),
                new Rename("M_Mode", "M1_Mode"),
                new Rename("M_RD_Sel", "M1_RD_Sel"),
                new Rename("M_Generator", "M1_Generator"),
                new Rename("M_Vcoef", "M1_Vcoef"),
                new Rename("M_Voff", "M1_Voff"),
                new Rename("M_Icoef", "M1_Icoef"),
                new Rename("M_Ioff", "M1_Ioff"),
                new ChangeTable("Logs_savePeriod", en_CfgTabID.FRM_TAB_TP_CALIB, en_CfgTabID.FRM_TAB_TP_CFG),
                new ChangeTable("IOL_DeviceId", en_CfgTabID.FRM_TAB_TP_CALIB, en_CfgTabID.FRM_TAB_TP_CFG),
                new ChangeTable("IOL_ProdId", en_CfgTabID.FRM_TAB_TP_CALIB, en_CfgTabID.FRM_TAB_TP_CFG),
            }
        };


        /// <summary>
        /// Covers OBE50 40.00.00 through 40.02.99 as source and OBE50 40.03.00 onward as
        /// destination. The removals come first and match whole trimmed names: "Boost_refCmdThr" is
        /// dropped while "Boost_T_window" is renamed. Removing the M_ Vcoef, Voff, Icoef and Ioff
        /// entries leaves only M_Type, M_Mode and M_RD_Sel to be renamed to M1_. The source names
        /// "Reverse" and "EnableMode" differ from the "Reverse1" and "EnableCH1" used in EDMJ1, so
        /// each recipe matches only its own board's names.
        /// </summary>
        public static ConversionDefinition OBE50_v400003 = new ConversionDefinition
        {
            SourceVersions = new[] {
                    new FirmwareVersionRange {Boards = new[] { "OBE50" }, MajorNumberRange = new IntRange { Min = 40, Max = 40 }, MinorNumberRange = new IntRange { Min = 0 , Max = 2 }, BuildNumberRange = new IntRange { Min = 0, Max = 99 } },
                },
            DestinationVersions = new FirmwareVersionRange { Boards = new[] { "OBE50" }, MajorNumberRange = new IntRange { Min = 40, Max = 40 }, MinorNumberRange = new IntRange { Min = 3, Max = 99 }, BuildNumberRange = new IntRange { Min = 0, Max = 99 } },
            Operations = new List<ConversionInstruction>
            {

                 new Remove("M_Active") ,
                 new Remove("PWM1_Freq"),
                 new Remove("C1_resAmbT"),
                 new Remove("C2_resAmbT"),
                 new Remove("stopTimeR2"),
                 new Remove("startTimeR2"),
                 new Remove("SolVolt"),
                 new Remove("offsetCH2"),
                 new Remove("Boost_refCmdThr"),
                 new Remove("Dither_P_Amp"),
                 new Remove("Dither_P_Freq"),
                 new Remove("J_gainDnoLin"),
                 new Remove("J_FF_sel"),
                 new Remove("M_Vcoef"),
                 new Remove("M_Voff"),
                 new Remove("M_Icoef"),
                 new Remove("M_Ioff"),
                 new SetVarType("Address", en_CfgVarType.FRM_VAR_TP_UINT),
                 new Rename("M_Type", "M1_Type"),
                 new Rename("M_Mode", "M1_Mode"),
                 new Rename("M_RD_Sel", "M1_RD_Sel"),
                 new Rename("Loop", "V1_Loop"),
                 new Rename("Type", "V1_AlgoType"),
                 new Rename("Solenoid", "V1_SolCount"),
                 new Rename("Stage", "V1_Stage"),
                 new Rename("Diagnostics", "V1_Diagnostics"),
                 new Rename("startTimeR1", "V1_startTime"),
                 new Rename("stopTimeR1", "V1_stopTime"),
                 new Rename("Reverse", "V1_Reverse"),
                 new Rename("CurrentCH1", "V1_Current"),
                 new Rename("EnableMode", "V1_Enable"),
                 new Rename("offsetCH1", "V1_offset"),
                 new Rename("Ipol_positive", "V1_Ipol_positive"),
                 new Rename("Ipol_negative", "V1_Ipol_negative"),
                 new Rename("Boost_overCurr", "V1_Boost_overCurr" ),
                 new Rename("Boost_T_window", "V1_Boost_T_window" ),
                 new Rename("Dither_Amp","V1_Dither_Amp"),
                 new Rename("Dither_Freq","V1_Dither_Freq"),
                 new Rename("Dither_Wave","V1_Dither_Wave"),
                 new Rename("Dither_Mode","V1_Dither_Mode"),
                 new Rename("Dither_Scale","V1_Dither_Scale"),
                 new Rename("Dither_P_Thr", "V1_Dither_P_Thr" ),
                 new Rename("Spring_biasPos","V1_SpringBiasPos"),
                 new Rename("Spring_biasNeg","V1_SpringBiasNeg"),
                 new Rename("Spring_posSComp","V1_Spring_posSComp"),
                 new Rename("Spring_negSComp","V1_Spring_negSComp"),
                 new Rename("Spring_SC_maxYp","V1_Spring_SC_maxYp"),
                 new Rename("Spring_SC_maxYn","V1_Spring_SC_maxYn"),
                 new Rename("Spring_largeErr","V1_Spring_largeErr"),
                 new Rename("Spring_smallErr","V1_Spring_smallErr"),
                 new Rename("Spring_refThres","V1_Spring_refThres"),
                 new Rename("G_gainFF","G1_gainFF"),
                 new Rename("G_gainP","G1_gainP"),
                 new Rename("G_gainI","G1_gainI"),
                 new Rename("G_limI","G1_limI"),
                 new Rename("G_gainD","G1_gainD"),
                 new Rename("G_intRstThr","G1_intRstThr"),
                 new Rename("G_intNormThr","G1_intNormThr"),
                 new Rename("G_antiWindUp","G1_antiWindUp"),
                 new Rename("G_PressLinear","G1_PressLinear"),
            }
        };


        /// <summary>
        /// Applies only to OBE50 at exactly 40.03.02, converting to OBE50 40.04.xx. SetValue runs
        /// first and writes 0x40 into Val of every parameter named "Address"; a set without that
        /// name is left as it is. The remaining steps match Obe4_4003_to_4004 one for one. An OBE50
        /// source at 40.03.00 or 40.03.01 fits neither this recipe nor OBE50_v400003, whose source
        /// minor stops at 2.
        /// </summary>
        public static ConversionDefinition Obe50_4003_to_4004 = new ConversionDefinition
        {
            SourceVersions = new[] {
                    new FirmwareVersionRange {Boards = new[] { "OBE50" }, MajorNumberRange = new IntRange { Min = 40, Max = 40 }, MinorNumberRange = new IntRange { Min = 3 , Max = 3 }, BuildNumberRange = new IntRange { Min = 2, Max = 2 } },
                },
            DestinationVersions = new FirmwareVersionRange { Boards = new[] { "OBE50" }, MajorNumberRange = new IntRange { Min = 40, Max = 40 }, MinorNumberRange = new IntRange { Min = 4, Max = 4 }, BuildNumberRange = new IntRange { Min = 0, Max = 99 } },
            Operations = new List<ConversionInstruction>
            {
                new SetValue("Address", 0x40),
                new Remove("V1_SolVolt"),
                new Remove("V1_PWM_Freq"),
                new Remove("V1_Boost_T_window"),
                new Remove("V1_Boost_refCmdThr"),
                new Remove("V1_Dither_P_Amp"),
                new Remove("V1_Dither_P_Freq"),
                new Remove("J_FF_sel"),
                new Remove("J_gainDnoLin"),
                new Rename("M_Type", "M1_Type"),
                new Rename("M_Mode", "M1_Mode"),
                new Rename("M_RD_Sel", "M1_RD_Sel"),
                new Rename("M_Generator", "M1_Generator"),
                new Rename("M_Vcoef", "M1_Vcoef"),
                new Rename("M_Voff", "M1_Voff"),
                new Rename("M_Icoef", "M1_Icoef"),
                new Rename("M_Ioff", "M1_Ioff"),
                new ChangeTable("Logs_savePeriod", en_CfgTabID.FRM_TAB_TP_CALIB, en_CfgTabID.FRM_TAB_TP_CFG),
                new ChangeTable("IOL_DeviceId", en_CfgTabID.FRM_TAB_TP_CALIB, en_CfgTabID.FRM_TAB_TP_CFG),
                new ChangeTable("IOL_ProdId", en_CfgTabID.FRM_TAB_TP_CALIB, en_CfgTabID.FRM_TAB_TP_CFG)

            }
        };


        /// <summary>
        /// Takes major-version-2 sources from board EDM or EDMM, with any minor and build, to EDMM
        /// or EDMJ at 40.04.00 or later, so the board name may change across the conversion; for
        /// example, EDM 02.10.05 to EDMJ 40.04.00 passes CanConvert. The four SetValue steps
        /// overwrite Vpwr_coeff, Vpwr_off, Vctrl_coeff and Vctrl_off with the fixed numbers given,
        /// whatever the source held. The M_ coefficient names are then renamed to M1_.
        /// </summary>
        public static ConversionDefinition EDMM_20xx_to_4004 = new ConversionDefinition
        {
            SourceVersions = new[] {
                    new FirmwareVersionRange {Boards = new[] { "EDM", "EDMM" }, MajorNumberRange = new IntRange { Min = 2, Max = 2 }, MinorNumberRange = new IntRange { Min = 0 , Max = 99 }, BuildNumberRange = new IntRange { Min = 0, Max = 99 } },
                },
            DestinationVersions = new FirmwareVersionRange { Boards = new[] {"EDMM", "EDMJ" }, MajorNumberRange = new IntRange { Min = 40, Max = 40 }, MinorNumberRange = new IntRange { Min = 4, Max = 99 }, BuildNumberRange = new IntRange { Min = 0, Max = 99 } },
            Operations = new List<ConversionInstruction>
            {
                new Remove("F1_Scale"),
                new Remove("C1_resAmbT"),
                new Remove("C2_resAmbT"),
                new Remove("BoardCfg"),
                new Remove("SolVolt"),
                new Remove("R1_maxN"),
                new Remove("R1_minN"),
                new Remove("R1_Trigger"),
                new Remove("R1_minP"),
                new Remove("R1_maxP"),
                new Remove("R2_maxN"),
                new Remove("R2_minN"),
                new Remove("R2_Trigger"),
                new Remove("R2_minP"),
                new Remove("R2_maxP"),
                new SetValue("Vpwr_coeff", 1435),
                new SetValue("Vpwr_off", -240),
                new SetValue("Vctrl_coeff", 1435),
                new SetValue("Vctrl_off", -240),
                new Rename("M_Vcoef", "M1_Vcoef"),
                new Rename("M_Voff", "M1_Voff"),
                new Rename("M_Icoef", "M1_Icoef"),
                new Rename("M_Ioff", "M1_Ioff"),
            }
        };

        /// <summary>
        /// Static fields initialise in textual order, so this array, declared last, picks up the
        /// six definitions already built; moving it above them would fill it with nulls.
        /// Obe4_4002_to_400301 and Obe4_4003_to_4004 share source ranges, but their destination
        /// minors differ, so no source and destination pair matches both.
        /// </summary>
        public static ConversionDefinition[] Conversions = new[]
        {
            EDMJ1,
            Obe4_4002_to_400301,
            Obe4_4003_to_4004,
            OBE50_v400003,
            Obe50_4003_to_4004,
            EDMM_20xx_to_4004
        };
    }
}
