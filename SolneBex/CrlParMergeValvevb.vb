' Transfers controller parameters from a reference (source) set into a destination set, each shown
' in its own parameter grid, and writes the result to a file or to the connected board. The
' destination comes either from a parameter file (RecParDest) or, with Ckb_Board checked, from
' RecParBoard. In board mode the connected board's firmware text picks the boot type and the
' firmware row in the destination combo. A reference file fills the source grid only when its
' firmware version equals the destination's, which enables a copy by name driven by
' _EDM_ValvePar_List. Btn_Convert maps names and scales values between firmware generations
' through the _Obe10 tables. Table cells are padded with spaces and tabs, so every lookup turns
' tabs into spaces and trims trailing spaces before comparing.
Imports System.Globalization
Imports System.IO
Imports SolneBex.CrlParam
Imports IxdeDex.Utils
Imports IxdeDex.Communication.SOLVETROProtocol

Public Class CrlParMergeValvevb


    ''' <summary>
    ''' Parameter set filled from the destination file. Load replaces its list with an empty array
    ''' before any file is read.
    ''' </summary>
    Private RecParDest As ClsStoreSet
    ''' <summary>
    ''' Parameter set filled from the reference file. Its VersionFW is compared with the
    ''' destination's before the source grid is filled.
    ''' </summary>
    Private RecParSource As ClsStoreSet

    ''' <summary>
    ''' Read only in the Load handler, so UserSimpleMode must be set before the form loads to have
    ''' any effect. Changing it later neither enables nor disables any control.
    ''' </summary>
    Private _UseSimpleMode As Boolean = True
    Property UserSimpleMode As Boolean
        Set(value As Boolean)
            _UseSimpleMode = value
        End Set

        Get
            Return _UseSimpleMode
        End Get
    End Property

    ''' <summary>
    ''' Public and never assigned in this class. It is read whenever Ckb_Board is checked: its list
    ''' fills the destination grid, its VersionFW is what reference files are checked against, and
    ''' Btn_Save_Dest stores it.
    ''' </summary>
    Public RecParBoard As ClsStoreSet

    ''' <summary>
    ''' Row 0 is a header. Column 1 of each later row is searched for inside the board's version
    ''' text, and the index of a matching row becomes the destination combo selection. This lines up
    ''' for Edm boards because fill_fwList then lists this table with its header row included.
    ''' </summary>
    Private _EDM_Vers_List As String()() = New String()() {
        New String() {"Board         ", "Firmware           "},
        New String() {"EDM-J-DX      ", "EDM_FW v01.00.02g  "}}

    ''' <summary>
    ''' Parameter names copied one to one by Btn_ValveCopy_Click. Only column 1 is read, and it
    ''' serves as both the source and the destination name. The header row goes through the same
    ''' lookup as every other row.
    ''' </summary>
    Private _EDM_ValvePar_List As String()() = New String()() {
        New String() {"PAR_TAB ", "Name - v01.xx.xx       "},
        New String() {"P009    ", "P.Loop                 "},
        New String() {"P010    ", "P.Stage                "},
        New String() {"P017    ", "P.CurrentCH1           "},
        New String() {"P019    ", "P.offsetCH1            "},
        New String() {"P020    ", "P.Ipol_positive        "},
        New String() {"P021    ", "P.Ipol_negative        "},
        New String() {"P022    ", "P.I2TPwrCH1            "},
        New String() {"P023    ", "P.Boost                "},
        New String() {"P024    ", "P.Boost_overCurr       "},
        New String() {"P025    ", "P.Boost_T_window       "},
        New String() {"P026    ", "P.Boost_refCmdThr      "},
        New String() {"P027    ", "P.Dither1_Amp          "},
        New String() {"P028    ", "P.Dither1_Freq         "},
        New String() {"P029    ", "P.Dither1_Wave         "},
        New String() {"P030    ", "P.Dither1_Mode         "},
        New String() {"P031    ", "P.Dither1_Scale        "},
        New String() {"P042    ", "P.G1_gainFF            "},
        New String() {"P043    ", "P.G1_gainP             "},
        New String() {"P044    ", "P.G1_gainI             "},
        New String() {"P045    ", "P.G1_limI              "},
        New String() {"P046    ", "P.G1_gainD             "},
        New String() {"P047    ", "P.F1_Scale             "},
        New String() {"P048    ", "P.JP_minCurr           "},
        New String() {"P049    ", "P.JP_DitherAmp         "},
        New String() {"P050    ", "P.JP_DitherCnt         "},
        New String() {"P051    ", "P.JP_DitherThr         "},
        New String() {"P052    ", "P.JP_gainV             "},
        New String() {"P053    ", "P.JP_limVterm          "},
        New String() {"P054    ", "P.JP_gainA             "},
        New String() {"P055    ", "P.JP_FFHighLim         "},
        New String() {"P056    ", "P.JP_FFLowLim          "},
        New String() {"P057    ", "P.JP_gainFF            "},
        New String() {"P058    ", "P.JP_gainFF_N          "},
        New String() {"P059    ", "P.JP_gainDerFF         "},
        New String() {"P060    ", "P.JP_derFF_P           "},
        New String() {"P061    ", "P.JP_gainRefAcc1       "},
        New String() {"P062    ", "P.JP_refAccSat1        "},
        New String() {"P063    ", "P.JP_refAccHighLim1    "},
        New String() {"P064    ", "P.JP_refAccLowLim1     "},
        New String() {"P065    ", "P.JP_gainRefAcc2       "},
        New String() {"P066    ", "P.JP_refAccSat2        "},
        New String() {"P067    ", "P.JP_refAccHighLim2    "},
        New String() {"P068    ", "P.JP_refAccLowLim2     "},
        New String() {"P069    ", "P.JP_gainRefAcc3       "},
        New String() {"P070    ", "P.JP_refAccSat3        "},
        New String() {"P071    ", "P.JP_refAccHighLim3    "},
        New String() {"P072    ", "P.JP_refAccLowLim3     "},
        New String() {"P073    ", "P.JP_AccGainModifier   "},
        New String() {"P074    ", "P.JP_refAccGainDelay   "},
        New String() {"P075    ", "P.JP_accelFFlimit      "},
        New String() {"P076    ", "P.JP_accFFgain         "},
        New String() {"P077    ", "P.JP_phaseCompLimit    "},
        New String() {"P078    ", "P.JP_errorThreshold    "},
        New String() {"P079    ", "P.JP_gainP             "},
        New String() {"P080    ", "P.JP_gainPref          "},
        New String() {"P081    ", "P.JP_pGainScaleOff     "},
        New String() {"P082    ", "P.JP_accScalingFct     "},
        New String() {"P083    ", "P.JP_eLimP2            "},
        New String() {"P084    ", "P.JP_scalErrP          "},
        New String() {"P085    ", "P.JP_accErrGain        "},
        New String() {"P086    ", "P.JP_propGain1Mod      "},
        New String() {"P087    ", "P.JP_eLimPsmallErr     "},
        New String() {"P088    ", "P.JP_gainPsmallErr     "},
        New String() {"P089    ", "P.JP_eLimI             "},
        New String() {"P090    ", "P.JP_scalErrI          "},
        New String() {"P091    ", "P.JP_smallErrWindow    "},
        New String() {"P092    ", "P.JP_smallErrGain      "},
        New String() {"P093    ", "P.JP_largeErrGain      "},
        New String() {"P094    ", "P.JP_limErrScal        "},
        New String() {"P095    ", "P.JP_gainI             "},
        New String() {"P096    ", "P.JP_gainILowLim       "},
        New String() {"P097    ", "P.JP_limI              "},
        New String() {"P098    ", "P.JP_antiWUpAct        "},
        New String() {"P099    ", "P.JP_antiWUpLim        "},
        New String() {"P100    ", "P.JP_refThr            "},
        New String() {"P101    ", "P.JP_eLimD             "},
        New String() {"P102    ", "P.JP_gainD             "},
        New String() {"P103    ", "P.JP_FF_sel            "},
        New String() {"P104    ", "P.JP_FF_KPos           "},
        New String() {"P105    ", "P.JP_FF_KNeg           "},
        New String() {"C004    ", "C.Valve_Type           "},
        New String() {"C005    ", "C.Valve_S/N            "},
        New String() {"C007    ", "C.Pressure             "},
        New String() {"C008    ", "C.Flow                 "},
        New String() {"C047    ", "C.F1_Scale             "}}

    ''' <summary>
    ''' Valve rows with two boot variants: column 1 holds the 16 kb boot firmware and column 2 the
    ''' 24 kb one. Btn_Convert_Click turns the selected row into a column-2 firmware name, which
    ''' must equal a header in _Obe10_Par_ListHead to pick a destination column. Several rows share
    ''' one column-2 value; for example, both DXPE7J rows map to OBE10_X8J v10.12.04.
    ''' </summary>
    Private _Obe10_Vers_List As String()() = New String()() {
        New String() {"Valvola      ", "Boot [16 kb]       ", "Boot [24 kb]       "},
        New String() {"DXE3J - L05  ", "v06.05.01          ", "OBE10_FW v06.15.03 "},
        New String() {"DXE3J - L10  ", "v06.05.01          ", "OBE10_FW v06.15.03 "},
        New String() {"DXE3J - L20  ", "v06.05.01          ", "OBE10_FW v06.15.03 "},
        New String() {"DXE3J - L40  ", "v10.05.01          ", "OBE10_FW v10.15.02 "},
        New String() {"DXPE5J       ", "OBE10_v10.32.16ks  ", "OBE10_FW v10.32.18 "},
        New String() {"DXPE7J       ", "OBE10_X8J v10.12.02", "OBE10_X8J v10.12.04"},
        New String() {"DXPE7J       ", "OBE10_X7J v10.13.01", "OBE10_X8J v10.12.04"},
        New String() {"DXPE8J       ", "OBE10_X8J v10.12.02", "OBE10_X8J v10.12.04"},
        New String() {"VED03MX - L05", "v10.10.3           ", "OBE10_FW v20.10.00 "},
        New String() {"VED03MX - L10", "v10.10.3           ", "OBE10_FW v20.10.00 "},
        New String() {"VED03MX - L20", "v10.10.3           ", "OBE10_FW v20.10.00 "},
        New String() {"VED03MX - L40", "v10.10.3           ", "OBE10_FW v20.10.00 "},
        New String() {"VED05MX      ", "OBE10_v10.32.16ks  ", "OBE10_FW v10.32.18 "},
        New String() {"VED07MX      ", "OBE10_X8J v10.12.02", "OBE10_X8J v10.12.04"},
        New String() {"VED07MX      ", "OBE10_X7J v10.13.01", "OBE10_X8J v10.12.04"},
        New String() {"VED08MX      ", "OBE10_X8J v10.12.02", "OBE10_X8J v10.12.04"}}

    ''' <summary>
    ''' Same values as the header row of _Obe10_Par_List, and used only to find the destination
    ''' column. Index 0 is the code and indices 1 and 2 hold the 24k and 16k scale factors. Only
    ''' indices 3 and up name firmware, which is why Btn_Convert_Click requires an index above 2.
    ''' </summary>
    Private _Obe10_Par_ListHead As String() = New String() {" xxxx", "K->24k", "K->16k", "OBE10_FW v12.50.04", "OBE10_FW v06.15.03", "OBE10_FW v10.15.02", "OBE10_FW v20.10.00", "OBE10_X8J v10.12.04", "OBE10_FW v10.32.18"}

    ''' <summary>
    ''' Name map with one row per C-code and one column per firmware, in the order of
    ''' _Obe10_Par_ListHead. A blank factor cell means the value is copied unscaled, while entries
    ''' such as 0.125 or 1.250 multiply it. Example: row C014 has no 24k factor but 0.125 for 16k,
    ''' so only the 16k path scales R1_Voff.
    ''' </summary>
    Private _Obe10_Par_List As String()() = New String()() {
        New String() {" xxxx", "K->24k", "K->16k", "OBE10_FW v12.50.04", "OBE10_FW v06.15.03", "OBE10_FW v10.15.02", "OBE10_FW v20.10.00", "OBE10_X8J v10.12.04", "OBE10_FW v10.32.18"},
        New String() {"C000", "      ", "      ", "Reserved          ", "                  ", "                  ", "                  ", "                   ", "                  "},
        New String() {"C001", "      ", "      ", "HW_type           ", "HW_type           ", "HW_type           ", "HW_type           ", "HW_type            ", "HW_type           "},
        New String() {"C002", "      ", "      ", "HW_S/N            ", "HW_S/N            ", "HW_S/N            ", "HW_S/N            ", "HW_S/N             ", "HW_S/N            "},
        New String() {"C003", "      ", "      ", "Production        ", "Production        ", "Production        ", "Production" & vbTab & "     ", "Production         ", "Production        "},
        New String() {"C004", "      ", "      ", "Valve_Type        ", "Valve_Type        ", "Valve_Type        ", "Valve_Type" & vbTab & "     ", "Valve_Type         ", "Valve_Type        "},
        New String() {"C005", "      ", "      ", "Valve_S/N         ", "Valve_S/N         ", "Valve_S/N         ", "Valve_S/N         ", "Valve_S/N          ", "Valve_S/N         "},
        New String() {"C006", "      ", "      ", "SpecialCode       ", "                  ", "                  ", "                  ", vbTab & vbTab & vbTab & vbTab & vbTab, "SpecialCode       "},
        New String() {"C007", "      ", "      ", "Pressure" & vbTab & "       ", "nomPress          ", "nomPress          ", "Pressure          ", "Pressure           ", "Pressure          "},
        New String() {"C008", "      ", "      ", "Flow              ", "nomFlow           ", "nomFlow           ", "Flow              ", "Flow               ", "Flow              "},
        New String() {"C009", "      ", "      ", "Vctrl_coeff       ", "                  ", "                  ", "                  ", vbTab & vbTab & vbTab & vbTab & vbTab, vbTab & vbTab & vbTab & vbTab & "  "},
        New String() {"C010", "      ", "      ", "Vctrl_off         ", "                  ", "                  ", "                  ", vbTab & vbTab & vbTab & vbTab & vbTab, vbTab & vbTab & "          "},
        New String() {"C011", "      ", "      ", "Vpwr_coeff        ", "                  ", "                  ", "                  ", vbTab & vbTab & vbTab & vbTab & vbTab, vbTab & vbTab & vbTab & "      "},
        New String() {"C012", "      ", "      ", "Vpwr_off          ", "                  ", "                  ", "                  ", vbTab & vbTab & vbTab & vbTab & vbTab, vbTab & vbTab & vbTab & "  " & vbTab & "  "},
        New String() {"C013", "      ", "      ", "R1_Vcoeff         ", "Cref0VCoeff       ", "C1_VCoeff" & vbTab & "       ", "R1_Vcoeff" & vbTab & "     ", "R1_Vcoeff" & vbTab & "        ", "R1_Vcoeff         "},
        New String() {"C014", "      ", "0.125 ", "R1_Voff           ", "Cref0VOff         ", "C1_VOff" & vbTab & "       ", "R1_Voff" & vbTab & "         ", "R1_Voff" & vbTab & "        ", "R1_Voff           "},
        New String() {"C015", "      ", "      ", "R1_Icoeff         ", "Cref0ICoeff       ", "C1_ICoeff" & vbTab & "       ", "R1_Icoeff" & vbTab & "     ", "R1_Icoeff" & vbTab & "        ", "R1_Icoeff         "},
        New String() {"C016", "      ", "0.125 ", "R1_Ioff           ", "Cref0IOff" & vbTab & "     ", "C1_IOff" & vbTab & "       ", "R1_Ioff" & vbTab & "         ", "R1_Ioff" & vbTab & "        ", "R1_Ioff           "},
        New String() {"C017", "      ", "      ", "R1_maxN           ", vbTab & vbTab & vbTab & vbTab & "     ", "                  ", "                  ", "                   ", "R1_maxN           "},
        New String() {"C018", "      ", "      ", "R1_minN           ", vbTab & vbTab & vbTab & "         ", "                  ", "                  ", "                   ", "R1_minN           "},
        New String() {"C019", "      ", "      ", "R1_Trigger        ", vbTab & vbTab & vbTab & "         ", "                  ", "                  ", "                   ", "R1_Trigger        "},
        New String() {"C020", "      ", "      ", "R1_minP           ", vbTab & vbTab & "             ", "                  ", "                  ", vbTab & vbTab & vbTab & "        ", "R1_minP           "},
        New String() {"C021", "      ", "      ", "R1_maxP           ", vbTab & vbTab & "             ", "                  ", "                  ", vbTab & "                ", "R1_maxP           "},
        New String() {"C022", "      ", "      ", "R2_Vcoeff         ", "Cref1VCoeff" & vbTab & "     ", "C2_VCoeff" & vbTab & "       ", "R2_Vcoeff" & vbTab & "     ", "R2_Vcoeff" & vbTab & "        ", "R2_Vcoeff         "},
        New String() {"C023", "      ", "0.125 ", "R2_Voff           ", "Cref1VOff" & vbTab & "     ", "C2_VOff" & vbTab & "       ", "R2_Voff" & vbTab & "         ", "R2_Voff            ", "R2_Voff           "},
        New String() {"C024", "      ", "      ", "R2_Icoeff         ", "Cref1ICoeff       ", "C2_ICoeff         ", "R2_Icoeff" & vbTab & "     ", "R2_Icoeff          ", "R2_Icoeff         "},
        New String() {"C025", "      ", "0.125 ", "R2_Ioff           ", "Cref1IOff" & vbTab & "     ", "C2_IOff" & vbTab & "       ", "R2_Ioff" & vbTab & "         ", "R2_Ioff" & vbTab & "        ", "R2_Ioff           "},
        New String() {"C026", "      ", "      ", "F1_Vcoeff         ", "Lvdt0VCoeff       ", "F1_VCoeff         ", "F1_Vcoeff" & vbTab & "     ", "F1_Vcoeff" & vbTab & "        ", "F1_Vcoeff         "},
        New String() {"C027", "      ", "0.125 ", "F1_Voff           ", "Lvdt0VOff" & vbTab & "     ", "F1_VOff" & vbTab & "       ", "F1_Voff" & vbTab & "         ", "F1_Voff" & vbTab & "        ", "F1_Voff           "},
        New String() {"C028", "      ", "      ", "F1_Icoeff         ", "Lvdt0ICoeff" & vbTab & "     ", "F1_ICoeff" & vbTab & "       ", "F1_Icoeff" & vbTab & "     ", "F1_Icoeff" & vbTab & "        ", "F1_Icoeff         "},
        New String() {"C029", "      ", "0.125 ", "F1_Ioff           ", "Lvdt0IOff" & vbTab & "     ", "F1_IOff" & vbTab & "       ", "F1_Ioff" & vbTab & "         ", "F1_Ioff" & vbTab & "        ", "F1_Ioff           "},
        New String() {"C030", "      ", "      ", "F1_Scale          ", "                  ", "                  ", "                  ", vbTab & vbTab & vbTab & vbTab & vbTab, vbTab & vbTab & vbTab & "  " & vbTab & "  "},
        New String() {"C031", "      ", "      ", "F2_Vcoeff         ", "Lvdt1VCoef" & vbTab & "     ", "F2_VCoef" & vbTab & "       ", "F2_Vcoef          ", "F2_Vcoef           ", "F2_Vcoef          "},
        New String() {"C032", "      ", "0.125 ", "F2_Voff           ", "Lvdt1VOff" & vbTab & "     ", "F2_VOff" & vbTab & "       ", "F2_Voff" & vbTab & "         ", "F2_Voff" & vbTab & "        ", "F2_Voff           "},
        New String() {"C033", "      ", "      ", "F2_Icoeff         ", "Lvdt1ICoef" & vbTab & "     ", "F2_ICoef" & vbTab & "       ", "F2_Icoef          ", "F2_Icoef" & vbTab & "        ", "F2_Icoef          "},
        New String() {"C034", "      ", "0.125 ", "F2_Ioff           ", "Lvdt1IOff" & vbTab & "     ", "F2_IOff" & vbTab & "       ", "F2_Ioff" & vbTab & "         ", "F2_Ioff" & vbTab & "        ", "F2_Ioff           "},
        New String() {"C035", "      ", "      ", "F2_Scale          ", "                  ", "                  ", "                  ", vbTab & vbTab & vbTab & vbTab & vbTab, vbTab & vbTab & vbTab & "  " & vbTab & "  "},
        New String() {"C036", "1.250 ", "1.250 ", "CA_Vcoeff         ", "Cfbk0VCoef" & vbTab & "     ", "CSA_VCoef" & vbTab & "       ", "CA_Vcoef" & vbTab & "         ", "CA_Vcoef" & vbTab & "        ", "CA_Vcoef          "},
        New String() {"C037", "      ", "0.125 ", "CA_Voff           ", "Cfbk0VOff" & vbTab & "     ", "CSA_VOff" & vbTab & "       ", "CA_Voff" & vbTab & "         ", "CA_Voff" & vbTab & "        ", "CA_Voff           "},
        New String() {"C038", "1.250 ", "1.250 ", "CB_Vcoeff         ", "Cfbk1VCoef" & vbTab & "     ", "CSB_VCoef" & vbTab & "       ", "CB_Vcoef          ", "CB_Vcoef           ", "CB_Vcoef          "},
        New String() {"C039", "      ", "0.125 ", "CB_Voff           ", "Cfbk1VOff" & vbTab & "     ", "CSB_VOff" & vbTab & "       ", "CB_Voff           ", "CB_Voff" & vbTab & "        ", "CB_Voff           "},
        New String() {"C040", "      ", "      ", "M1_Input          ", vbTab & vbTab & vbTab & vbTab & "     ", "                  ", "                  ", vbTab & vbTab & vbTab & vbTab & vbTab, "M1_Input          "},
        New String() {"C041", "      ", "      ", "M1_Vcoeff         ", "OM0VCoef" & vbTab & "         ", "M1_VCoef" & vbTab & "       ", "M1_Vcoef" & vbTab & "         ", "M1_Vcoef" & vbTab & "        ", "M1_Vcoef          "},
        New String() {"C042", "      ", "      ", "M1_Voff           ", "OM0VOff" & vbTab & "         ", "M1_VOff" & vbTab & "       ", "M1_Voff" & vbTab & "         ", "M1_Voff" & vbTab & "        ", "M1_Voff           "},
        New String() {"C043", "      ", "      ", "M1_Icoeff         ", "OM0ICoef" & vbTab & "         ", "M1_ICoef" & vbTab & "       ", "M1_Icoef" & vbTab & "         ", "M1_Icoef" & vbTab & "        ", "M1_Icoef          "},
        New String() {"C044", "      ", "      ", "M1_Ioff           ", "OM0IOff" & vbTab & "         ", "M1_IOff" & vbTab & "       ", "M1_Ioff" & vbTab & "         ", "M1_Ioff" & vbTab & "        ", "M1_Ioff           "},
        New String() {"C045", "      ", "      ", "M2_Vcoeff         ", "OM1VCoef" & vbTab & "         ", "M2_VCoef" & vbTab & "       ", "M2_Vcoef" & vbTab & "         ", "M2_Vcoef" & vbTab & "        ", "M2_Vcoef          "},
        New String() {"C046", "      ", "      ", "M2_Voff           ", "OM1VOff" & vbTab & "         ", "M2_VOff" & vbTab & "       ", "M2_Voff" & vbTab & "         ", "M2_Voff" & vbTab & "        ", "M2_Voff           "},
        New String() {"C047", "      ", "      ", "M2_Icoeff         ", "OM1ICoef          ", "M2_ICoef" & vbTab & "       ", "M2_Icoef" & vbTab & "         ", "M2_Icoef" & vbTab & "        ", "M2_Icoef          "},
        New String() {"C048", "      ", "      ", "M2_Ioff           ", "OM1IOff" & vbTab & "         ", "M2_IOff" & vbTab & "       ", "M2_Ioff" & vbTab & "         ", "M2_Ioff" & vbTab & "        ", "M2_Ioff           "},
        New String() {"C049", "      ", "      ", "Text_coeff        ", "                  ", "                  ", "                  ", vbTab & vbTab & vbTab & vbTab & vbTab, vbTab & vbTab & vbTab & "   " & vbTab & "  "},
        New String() {"C050", "      ", "      ", "Text_off          ", "                  ", "                  ", "                  ", vbTab & vbTab & vbTab & vbTab & vbTab, vbTab & vbTab & vbTab & vbTab & "  "},
        New String() {"C051", "      ", "      ", "Fx_offTcomp       ", "                  ", "                  ", "                  ", vbTab & vbTab & vbTab & vbTab & vbTab, vbTab & vbTab & vbTab & vbTab & "  "},
        New String() {"C052", "      ", "      ", "CA_resAmbT        ", "                  ", "                  ", "                  ", vbTab & vbTab & vbTab & vbTab & vbTab, vbTab & vbTab & vbTab & vbTab & "  "},
        New String() {"C053", "      ", "      ", "CB_resAmbT        ", "                  ", "                  ", "                  ", vbTab & vbTab & vbTab & vbTab & vbTab, vbTab & vbTab & vbTab & vbTab & "  "},
        New String() {"C054", "      ", "      ", "TrackChanges      ", "                  ", "                  ", "                  ", vbTab & vbTab & vbTab & vbTab & vbTab, vbTab & vbTab & vbTab & vbTab & "  "},
        New String() {"C055", "      ", "      ", "                  ", "ZeroOffset        ", "                  ", "                  ", vbTab & vbTab & vbTab & vbTab & vbTab, vbTab & vbTab & vbTab & vbTab & "  "}}

    ''' <summary>
    ''' Opens the folder browser at the directory part of the current destination text, then writes
    ''' the chosen folder back. Empty text leaves the browser's starting path as it was. Because the
    ''' box then holds a folder rather than a file, a second click starts one level higher, since
    ''' GetDirectoryName drops the last path segment.
    ''' </summary>
    Private Sub Btn_Select_Dest_Click(sender As Object, e As EventArgs) Handles Btn_Select_Dest.Click
        If Txb_File_Dest.Text = "" Then
        Else
            FolderBrowserDialog1.SelectedPath = Path.GetDirectoryName(Txb_File_Dest.Text)
        End If

        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            Txb_File_Dest.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub
    ''' <summary>
    ''' Same pattern for the reference path box. Both pickers share FolderBrowserDialog1, so when
    ''' this text is empty the browser opens at whatever was last selected.
    ''' </summary>
    Private Sub Btn_Select_Ref_Click(sender As Object, e As EventArgs) Handles Btn_Select_Ref.Click

        If Txb_File_Ref.Text = "" Then
        Else
            FolderBrowserDialog1.SelectedPath = Path.GetDirectoryName(Txb_File_Ref.Text)
        End If

        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            Txb_File_Ref.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub
    ''' <summary>
    ''' Creates empty parameter sets, passes the main form's user level and the simple-mode flag to
    ''' both grids, and in simple mode ties the form to the board. Setting Ckb_Board.Checked to True
    ''' raises CheckedChanged if the box was unchecked. That handler reads RecParBoard and the board
    ''' connection, so both must be ready before the form loads in simple mode.
    ''' </summary>
    Private Sub CrlParMergeValvevb_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RecParDest = New ClsStoreSet()
        ' ReDim to -1 leaves ParmList as a zero-length array rather than Nothing until a file is
        ' loaded.
        ReDim RecParDest.Param.ParmList(-1)
        RecParSource = New ClsStoreSet()
        ReDim RecParSource.Param.ParmList(-1)

        Cbx_revFw_Dest.Items.Clear()
        CrlParam_dest.SetUserLevel(FrmMain.Instance.Ctlr_Userlevel_Main, _UseSimpleMode)
        Cbx_revFw_Ref.Items.Clear()
        CrlParam_source.SetUserLevel(FrmMain.Instance.Ctlr_Userlevel_Main, _UseSimpleMode)

        ' Simple mode forces board mode and disables the destination file controls and the type
        ' and firmware selectors, so the destination always comes from the board.
        If _UseSimpleMode = True Then
            ' Salvo su board e tutto disabilitato
            Ckb_Board.Enabled = False
            Ckb_Board.Checked = True
            Btn_Load_Dest.Enabled = False
            Cbx_BoardType.Enabled = False
            Cbx_BootType.Enabled = False
            Cbx_revFw_Dest.Enabled = False
            Cbx_revFw_Ref.Enabled = False
            Txb_File_Dest.Enabled = False
            Btn_Select_Dest.Enabled = False
            Txb_File_Ref.Enabled = False
            Btn_Select_Ref.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Loads a destination file into RecParDest through the shared file manager. It then rebuilds
    ''' the firmware combo for the selected board and boot types and refills the destination grid
    ''' from the loaded list. This grid receives the communication object, while the source grid is
    ''' filled with Nothing in its place. If the dialog is not confirmed, nothing changes.
    ''' </summary>
    Private Sub Btn_Load_Dest_Click(sender As Object, e As EventArgs) Handles Btn_Load_Dest.Click

        If FrmMain.Instance.FileMan.Load(OpenFileDialog1, RecParDest, True) = DialogResult.OK Then
            Txb_File_Dest.Text = OpenFileDialog1.FileName

            'Carica la versione del firmware in Dest 
            fill_fwList(Cbx_revFw_Dest, Cbx_BoardType.SelectedIndex, Cbx_BootType.SelectedIndex)
            CrlParam_dest.ListClear()
            CrlParam_dest.ListAddPar(FrmMain.Instance.CrlComm.vCom, RecParDest.Param.ParmList)
            CrlParam_dest.DGW_Param.Refresh()

        End If
    End Sub

    ''' <summary>
    ''' Loads a reference file into RecParSource and accepts it only when its firmware version
    ''' equals the current destination's: the board set when Ckb_Board is checked, otherwise
    ''' RecParDest. On a match the source grid is filled and the copy button is enabled. On a
    ''' mismatch, or when the file has no version, the source grid is cleared, copying is disabled
    ''' and a message is shown. The convert button is hidden in both cases.
    ''' </summary>
    Private Sub Btn_Load_Ref_Click(sender As Object, e As EventArgs) Handles Btn_Load_Ref.Click
        If FrmMain.Instance.FileMan.Load(OpenFileDialog1, RecParSource, True) = DialogResult.OK Then
            Txb_File_Ref.Text = OpenFileDialog1.FileName

            ' IIf evaluates both arguments before choosing, so RecParBoard and RecParDest are both
            ' read here. The version itself comes from the board set in board mode.
            Dim vfw As String = IIf(Me.Ckb_Board.Checked, RecParBoard.VersionFW, RecParDest.VersionFW)

            ' VB's = treats Nothing like an empty string, so a file without a version would match
            ' a destination without a version. The IsNothing test rejects such old-format files.
            If vfw = RecParSource.VersionFW And Not IsNothing(RecParSource.VersionFW) Then
                Cbx_revFw_Ref.Items.Clear()
                ' The single combo entry shows the accepted version, and the combo is locked
                ' because the file fixes the reference firmware.
                Cbx_revFw_Ref.Items.Add(RecParSource.VersionFW)
                Cbx_revFw_Ref.SelectedIndex = 0
                Cbx_revFw_Ref.Enabled = False

                Btn_CopyValve.Enabled = True
                Btn_CopyValve.Visible = True
                Btn_Convert.Enabled = False
                Btn_Convert.Visible = False

                CrlParam_source.ListClear()
                CrlParam_source.ListAddPar(Nothing, RecParSource.Param.ParmList)
                CrlParam_source.DGW_Param.Refresh()

            Else
                Cbx_revFw_Ref.Items.Clear()
                ' The entry tells the user why the file was refused. It shows either that the file
                ' has no version, or the destination's version followed by " - No".
                If IsNothing(RecParSource.VersionFW) Then
                    Cbx_revFw_Ref.Items.Add("Fw Parameter - Old Format : No valid")
                Else
                    Cbx_revFw_Ref.Items.Add(vfw + " - No")
                End If
                Cbx_revFw_Ref.SelectedIndex = 0
                Cbx_revFw_Ref.Enabled = False


                CrlParam_source.ListClear()
                Btn_CopyValve.Enabled = False
                Btn_CopyValve.Visible = True
                Btn_Convert.Enabled = False
                Btn_Convert.Visible = False

                MsgBox("File Parameters not correct For Board Connect !")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Proposes the name of the last file opened through OpenFileDialog1. Both load buttons share
    ''' that dialog, so after a reference load the suggested name is the reference file's.
    ''' </summary>
    Private Sub Btn_Save_Dest_Click(sender As Object, e As EventArgs) Handles Btn_Save_Dest.Click

        SaveFileDialog1.FileName = Path.GetFileName(OpenFileDialog1.FileName)
        ' In board mode this stores RecParBoard, from which the destination grid was filled.
        ' Otherwise it stores RecParDest.
        FrmMain.Instance.FileMan.Store(SaveFileDialog1, If(Ckb_Board.Checked, RecParBoard, RecParDest))
    End Sub

    ''' <summary>
    ''' Converts reference values into destination parameters across firmware generations. The
    ''' selected destination row and boot type give a firmware name, and its position in
    ''' _Obe10_Par_ListHead gives the destination column. Each row of _Obe10_Par_List then supplies
    ''' a source name (always column 3), a destination name and an optional factor. A value is
    ''' written only when both names exist in their grids. A failing row sets err and the loop
    ''' continues, so one bad parameter does not stop the rest.
    ''' </summary>
    Private Sub Btn_Convert_Click(sender As Object, e As EventArgs) Handles Btn_Convert.Click
        Dim err As Boolean = False
        Dim DestIndx As Integer = -1
        Dim SourceIndx As Integer = -1
        Dim FactorIndx As Integer = -1

        If Cbx_revFw_Dest.SelectedIndex < 0 Then
            MsgBox("Select the destination firmware first !")
            Exit Sub
        End If

        ' sender is an Object, so BackColor is reached by late binding. The button stays red and
        ' both save buttons stay disabled until the loop has finished; all three are restored at
        ' the end.
        Dim oldBackClr As Object
        oldBackClr = sender.BackColor

        sender.BackColor = Color.Red
        Btn_Save_Dest.Enabled = False
        Btn_Save_on_Board.Enabled = False

        ' Boot type is compared by combo index, so the items of Cbx_BootType must follow the order
        ' of En_EE_SizeHole.
        Dim IsV16k As Boolean = (Cbx_BootType.SelectedIndex = ClsHwCom.En_EE_SizeHole.EE_16K)

        ' The destination combo is filled from _Obe10_Vers_List with its header row included, so
        ' SelectedIndex is used directly as the row index. A selection of -1 is rejected at the
        ' start.
        Dim NameCbx As String = _Obe10_Vers_List(Cbx_revFw_Dest.SelectedIndex)(IIf(IsV16k, 1, 2)).Replace(vbTab, " ").TrimEnd(" ")

        ' Stays empty when no row matches, which leaves DestIndx at -1 and skips the conversion.
        Dim nameFw As String = ""

        ' Source names always come from column 3 of the map, whatever the destination firmware is.
        SourceIndx = 3

        ' The first row whose boot column equals the selected text supplies the column-2 firmware
        ' name. The factor column is 2 (16k factors) on the 16K path and 1 (24k factors)
        ' otherwise. Example, 16K with DXE3J - L05 selected: NameCbx is v06.05.01, row 1 matches,
        ' nameFw becomes OBE10_FW v06.15.03 and factors come from column 2. On the 24K path
        ' NameCbx already is the column-2 text, so the match only confirms it.
        For Each rr As String() In _Obe10_Vers_List
            If IsV16k Then
                If NameCbx = rr(1).Replace(vbTab, " ").TrimEnd(" ") Then
                    nameFw = rr(2).Replace(vbTab, " ").TrimEnd(" ")
                    FactorIndx = 2
                    Exit For
                End If
            Else
                If NameCbx = rr(2).Replace(vbTab, " ").TrimEnd(" ") Then
                    nameFw = rr(2).Replace(vbTab, " ").TrimEnd(" ")
                    FactorIndx = 1
                    Exit For
                End If
            End If
        Next

        ' Turns the firmware name into a column index. Example: OBE10_FW v06.15.03 is at index 4
        ' and OBE10_FW v10.15.02 at index 5. Selecting the header row ends with nameFw equal to
        ' Boot [24 kb], which matches no header and leaves DestIndx at -1.
        For k = 0 To _Obe10_Par_ListHead.Length - 1
            If _Obe10_Par_ListHead(k).Replace(vbTab, " ").TrimEnd(" ") = nameFw Then
                DestIndx = k : Exit For
            End If
        Next

        ' Indices 0 to 2 are the code and factor columns, so only a firmware column starts the
        ' loop. Otherwise nothing is written and no message is shown.
        If DestIndx > 2 Then

            ' The map's header row also passes through here and is looked up by its firmware
            ' titles.
            For Each rr As String() In _Obe10_Par_List

                Try
                    Dim DestPar As String = rr(DestIndx).Replace(vbTab, " ").TrimEnd(" ")
                    Dim origPar As String = rr(SourceIndx).Replace(vbTab, " ").TrimEnd(" ") ' fisso sulla 24k
                    Dim Factor As String = rr(FactorIndx).Replace(vbTab, " ").TrimEnd(" ")

                    Dim sourceReg As Stc_ParRow
                    sourceReg = CrlParam_source.SearchParam(origPar)
                    Dim DestReg As Stc_ParRow
                    DestReg = CrlParam_dest.SearchParam(DestPar)

                    ' And evaluates both operands, but both searches have already run, so this
                    ' test only decides whether to write.
                    If Not sourceReg Is Nothing And Not DestReg Is Nothing Then

                        Dim OrigVal As Object
                        OrigVal = CrlParam_source.ValueParam(origPar)

                        ' The value is converted to Long, multiplied as a Single, and converted
                        ' back to Long with VB rounding. Example at 24k: CA_Vcoeff of 1000 with
                        ' factor 1.250 becomes 1250 in CSA_VCoef. A value that cannot convert to
                        ' Long throws, and the Catch counts that row as failed.
                        If Factor <> "" Then
                            Dim scaledVal As Long = CType(OrigVal, Long)
                            ' The factor text is parsed with en-US rules, so the dot is read as
                            ' the decimal separator on any system locale.
                            Dim scaledValue As Single = scaledVal * Convert.ToSingle(Factor, New CultureInfo("en-US"))
                            scaledVal = CType(scaledValue, Long)
                            OrigVal = scaledVal

                        End If
                        CrlParam_dest.ValueParamSet(DestPar, OrigVal)
                    End If
                Catch ex As Exception
                    err = True
                End Try
            Next
        End If

        ' One message covers all failed rows; it does not say which parameters failed.
        If err Then
            MsgBox("Some parameters were not converted !")
        End If

        sender.BackColor = oldBackClr
        Btn_Save_Dest.Enabled = True
        Btn_Save_on_Board.Enabled = True
    End Sub

    ''' <summary>
    ''' Copies values one to one between grids of the same firmware, after Btn_Load_Ref_Click has
    ''' accepted a reference with a matching version. Each name in _EDM_ValvePar_List is looked up
    ''' in both grids, and the value is written unchanged when both have it. Names missing on either
    ''' side are skipped without notice, and exceptions only set err. The clicked button stays red
    ''' and both save buttons stay disabled until the loop ends.
    ''' </summary>
    Private Sub Btn_ValveCopy_Click(sender As Object, e As EventArgs) Handles Btn_CopyValve.Click
        Dim err As Boolean = False
        Dim DestIndx As Integer = -1
        Dim SourceIndx As Integer = -1

        Dim oldBackClr As Object
        oldBackClr = sender.BackColor

        sender.BackColor = Color.Red
        Btn_Save_Dest.Enabled = False
        Btn_Save_on_Board.Enabled = False

        ' Both indices point at the name column, so the source and destination names are always
        ' the same.
        DestIndx = 1
        SourceIndx = 1

            For Each rr As String() In _EDM_ValvePar_List
                Try
                    Dim DestPar As String = rr(DestIndx).Replace(vbTab, " ").TrimEnd(" ")
                    Dim origPar As String = rr(SourceIndx).Replace(vbTab, " ").TrimEnd(" ")

                    Dim sourceReg As Stc_ParRow
                    sourceReg = CrlParam_source.SearchParam(origPar)
                    Dim DestReg As Stc_ParRow
                    DestReg = CrlParam_dest.SearchParam(DestPar)

                    If Not sourceReg Is Nothing And Not DestReg Is Nothing Then
                        Dim OrigVal As Object
                        ' No factor is applied; the object returned by ValueParam is passed on as
                        ' it is.
                        OrigVal = CrlParam_source.ValueParam(origPar)
                        CrlParam_dest.ValueParamSet(DestPar, OrigVal)
                    End If
                Catch ex As Exception
                    err = True
                End Try
            Next

        If err Then
            MsgBox("Some parameters were not copied !")
        End If

        sender.BackColor = oldBackClr
        Btn_Save_Dest.Enabled = True
        Btn_Save_on_Board.Enabled = True

    End Sub
    ''' <summary>
    ''' Switches the destination between the board and a file. When checked, the board's firmware
    ''' text selects the boot type, board type and combo row, and the convert and reference-load
    ''' buttons are enabled according to board kind. The destination grid is then rebuilt from
    ''' RecParBoard. When unchecked, only the file controls are re-enabled and the grid keeps its
    ''' rows.
    ''' </summary>
    Private Sub Ckb_Board_CheckedChanged(sender As Object, e As EventArgs) Handles Ckb_Board.CheckedChanged
        If Ckb_Board.Checked Then
            Btn_Load_Ref.Enabled = False
            Txb_File_Dest.Enabled = False
            Btn_Select_Dest.Enabled = False

            ' The three searches run in turn without stopping each other, so a later match
            ' overrides an earlier one: an EDM match is replaced by a 16K match, and a 16K match
            ' by a 24K match. Contains only requires the table text to appear somewhere inside the
            ' board's version string.
            Dim versfw As String = FrmMain.Instance.CrlComm.vCom.VersFw

            For j = 0 To _EDM_Vers_List.Length - 1
                If versfw.Contains(_EDM_Vers_List(j)(1).Replace(vbTab, " ").TrimEnd(" ")) Then
                    Cbx_BootType.SelectedIndex = ClsHwCom.En_EE_SizeHole.EE_24K22
                    ' Board type comes from the connection and is used as a combo index, so
                    ' Cbx_BoardType items must follow the order of enBoardType.
                    Cbx_BoardType.SelectedIndex = FrmMain.Instance.CrlComm.vCom.BoardType
                    fill_fwList(Cbx_revFw_Dest, Cbx_BoardType.SelectedIndex, Cbx_BootType.SelectedIndex)
                    Cbx_revFw_Dest.SelectedIndex = j
                    Exit For
                End If
            Next

            For j = 0 To _Obe10_Vers_List.Length - 1
                If versfw.Contains(_Obe10_Vers_List(j)(1).Replace(vbTab, " ").TrimEnd(" ")) Then
                    '16K
                    Cbx_BootType.SelectedIndex = ClsHwCom.En_EE_SizeHole.EE_16K
                    Cbx_BoardType.SelectedIndex = FrmMain.Instance.CrlComm.vCom.BoardType
                    fill_fwList(Cbx_revFw_Dest, Cbx_BoardType.SelectedIndex, Cbx_BootType.SelectedIndex)
                    ' fill_fwList lists every row of _Obe10_Vers_List for Obe10 and for types
                    ' other than Obe5 and Obe50, whichever boot column it shows. For those types,
                    ' row j is also combo item j.
                    Cbx_revFw_Dest.SelectedIndex = j
                    Exit For
                End If
            Next

            For j = 0 To _Obe10_Vers_List.Length - 1
                If versfw.Contains(_Obe10_Vers_List(j)(2).Replace(vbTab, " ").TrimEnd(" ")) Then
                    '24K
                    Cbx_BootType.SelectedIndex = ClsHwCom.En_EE_SizeHole.EE_24K
                    Cbx_BoardType.SelectedIndex = FrmMain.Instance.CrlComm.vCom.BoardType
                    fill_fwList(Cbx_revFw_Dest, Cbx_BoardType.SelectedIndex, Cbx_BootType.SelectedIndex)
                    Cbx_revFw_Dest.SelectedIndex = j
                    Exit For
                End If
            Next

            ' Only Obe10 boards get conversion, and Edm boards can load a reference for a
            ' same-version copy. Any other type turns conversion off and leaves the reference load
            ' disabled, as set at the top of this block.
            If FrmMain.Instance.CrlComm.vCom.BoardType = ClsHwCom.enBoardType.Obe10 Then
                Btn_Convert.Enabled = True
                Btn_Load_Ref.Enabled = True
            ElseIf FrmMain.Instance.CrlComm.vCom.BoardType = ClsHwCom.enBoardType.Edm Then
                Btn_Load_Ref.Enabled = True
            Else
                Btn_Convert.Enabled = False
            End If

            CrlParam_dest.ListClear()
            ' The grid is filled from RecParBoard, the same set Btn_Save_Dest stores in board
            ' mode.
            CrlParam_dest.ListAddPar(FrmMain.Instance.CrlComm.vCom, RecParBoard.Param.ParmList)
            CrlParam_dest.DGW_Param.Refresh()

        Else
            ' Unchecking does not reload a file; the grid keeps the board rows until Btn_Load_Dest
            ' is used.
            Btn_Load_Ref.Enabled = True
            Txb_File_Dest.Enabled = True
            Btn_Select_Dest.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Refills a firmware combo with one line per table row, header row included: a name padded to
    ''' 13 characters, " : ", then a 20-character firmware field. Edm lists column 1 of
    ''' _EDM_Vers_List. Obe10 lists column 1 of _Obe10_Vers_List for FW_BOOT and column 2 for every
    ''' other boot type. Obe5 and Obe50 leave the combo empty, and any other type lists both boot
    ''' columns.
    ''' </summary>
    Private Sub fill_fwList(ByRef Cbx As ComboBox, ByVal boardtype As ClsHwCom.enBoardType, ByVal Boottype As ClsHwCom.En_EE_SizeHole)
        Dim indx As Integer

        Cbx.Items.Clear()

        Select Case boardtype

            Case ClsHwCom.enBoardType.Edm

                indx = 1
                For Each ee As String() In _EDM_Vers_List
                    ' Example: the header row becomes Board padded to 13 characters, " : ", then
                    ' Firmware padded to 20.
                    Cbx.Items().Add(String.Format("{0,-13} : {1,-20}", ee(0).Replace(vbTab, " ").TrimEnd(" "), ee(indx).Replace(vbTab, " ").TrimEnd(" ")))
                Next

            Case ClsHwCom.enBoardType.Obe10

                indx = IIf(Boottype = ClsHwCom.En_EE_SizeHole.FW_BOOT, 1, 2)
                For Each ee As String() In _Obe10_Vers_List
                    Cbx.Items().Add(String.Format("{0,-13} : {1,-20}", ee(0).Replace(vbTab, " ").TrimEnd(" "), ee(indx).Replace(vbTab, " ").TrimEnd(" ")))
                Next

            Case ClsHwCom.enBoardType.Obe5
            Case ClsHwCom.enBoardType.Obe50

            Case Else
                For Each ee As String() In _Obe10_Vers_List
                    Cbx.Items().Add(String.Format("{0,-13} : {1,-20} : {2,-20}", ee(0).Replace(vbTab, " ").TrimEnd(" "), ee(1).Replace(vbTab, " ").TrimEnd(" "), ee(2).Replace(vbTab, " ").TrimEnd(" ")))
                Next


        End Select

    End Sub

    ''' <summary>
    ''' Asks for confirmation, requests a permanent write of all parameters through the main form,
    ''' then reports and logs the outcome. The result is read from storeArgs.Res right after the
    ''' call, so it reflects whatever the call has set by the time it returns. Answering No leaves
    ''' the board and the button colour unchanged.
    ''' </summary>
    Private Sub Btn_Save_on_Board_Click(sender As Object, e As EventArgs) Handles Btn_Save_on_Board.Click

        Dim oldBackClr As Object
        oldBackClr = sender.BackColor

        Dim Rsp As MsgBoxResult
        Rsp = MsgBox("You Are sure Want Save Data PERMANENT on Board ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Save Data on Board ")
        If Rsp = MsgBoxResult.Yes Then
            sender.BackColor = Color.Red
            ' enSTORE_ALL requests the full store, which the log records as CAL, USR and FACT
            ' together.
            Dim storeArgs As New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_ALL)

            FrmMain.Instance.ClientsBoardParEEWrite(sender, storeArgs)

            ' Any result other than OK is reported as a failed save and logged with error.
            If storeArgs.Res = SendEventArgsClsSrv.enResult.OK Then
                MsgBox("Parameters correct Saved !")
                'Save Log 
                FrmMain.Instance.Logs_ParametersChanges.RegDataOpStorage("Saved ALL CAL,USR,FACT")
            Else
                MsgBox("Parameters NOT correct Saved !")
                'Save Log 
                FrmMain.Instance.Logs_ParametersChanges.RegDataOpStorage("Saved ALL CAL,USR,FACT with error")

            End If
            sender.BackColor = oldBackClr
        Else
            Exit Sub
        End If
    End Sub

End Class
