' Drives a valve-driver board through the ComManager protocol object. It opens UART, LIN-bus or
' boot links, reads the firmware version, turns it into a board type and capability flags, and
' exchanges parameter, monitor and trace tables. Cmd_QueryVers must run first on a link: it sets
' ApplicationConnected, which Cmd_SetMon and Cmd_ReqMon require, and it pushes the header name
' length and message id extension into ComManager. Table queries go through
' ParamsTableSynchronize, which reuses cached tables by signature, and each returned row passes
' through Par_Extract_List, which copies identity strings and drive modes into the fields printed
' by General_Description. The bootloader part runs Btl_Init, Btl_ReadID, Btl_EEsizeFile and
' Btl_SendHexFile in that order, sharing SelectDevice, _BootEESize and _AppStartAddress, and sends
' raw bytes through MsgTxRx; nearly every other call blocks on an asynchronous ComManager method
' by taking .Result inside TaskEx.Run.
Imports IxdeDex
Imports IxdeDex.Communication
Imports IxdeDex.Communication.LINBus
Imports IxdeDex.Communication.SOLVETROProtocol
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Globalization
Public Class ClsHwCom
#Region "Class definition"
    'Class definition
#Region "Enumerations"
#Region "Define Passord Mode"
    ''' <summary>
    ''' The non-zero members are distinct powers of two (1, 2, 4, 8, 16, 32), so several password
    ''' levels can be combined in one byte with Or and tested with And; NULL (0) means no level at
    ''' all.
    ''' </summary>
    Public Enum en_FRM_VAR_PWD_TP As Byte
        FRM_VAR_PWD_TP_NULL = 0
        FRM_VAR_PWD_TP_USER = 1
        FRM_VAR_PWD_TP_PROD = 2
        FRM_VAR_PWD_TP_SERV = 4
        FRM_VAR_PWD_TP_PROG = 8
        FRM_VAR_PWD_TP_TCAL = 16
        FRM_VAR_PWD_TP_TCFG = 32
    End Enum
#End Region

#Region "State Parameter Scale"
    ''' <summary>
    ''' The two masks split one byte into a seven-bit value and a top flag bit: for &amp;H85, And
    ''' SEL_TYPE_SCALE_MASK_VAL gives 5 and And SEL_TYPE_SCALE_MASK_INV gives &amp;H80, which is
    ''' non-zero, so the flag is set.
    ''' </summary>
    Public Const SEL_TYPE_SCALE_MASK_VAL As Integer = &H7F   'Vaule Mask parameter scale
    Public Const SEL_TYPE_SCALE_MASK_INV As Integer = &H80   'Vaule Mask parameter scale
    Public Const cParSpaceBig As String = "     "
#End Region

#Region " Track Changes Definition"
    <Serializable()>
    Structure TrackChanges
        Dim Flg As Boolean          'True valid Data
        Dim FullString As String    'Full String Readd
        Dim CodeMarker As String   'Numeric  marker identification
        Dim NrevI As Long           'Number of revision
        Dim SDate As Date           'Last change date
    End Structure
#End Region

    <Serializable()>
    Public Structure Stc_ParRowStoreXml
        Public Idx As Integer
        Public ID As String
        Public Name As String
        Public VarType As en_CfgVarType
        Public Val As Long
        Public Val_Var_Scal As stc_Frm_Var_Scal
        Public Val_Var_String As String
        Public Val_Var_VarGain As stc_Frm_Var_VarGain
        Public Val_Var_VarGainN As stc_Frm_Var_VarGainN
        Public Val_Var_LinFnc As stc_Frm_Var_LinFnc
        Public Val_Var_LinTFnc As stc_Frm_Var_LinTFnc
        Public Min As Long
        Public Max As Long
        Public Dec As UShort
        Public Descr As String
        Public Format As String
        Public TabType As en_CfgTabID
        Public Atrib As Integer
        Public ExConfig As Long
        Public AddInfo As Stc_ParRow_AddInfo
    End Structure

    <Serializable()>
    Public Structure Stc_TraceRow
        Public ID As Integer
        Public Name As String
        Public TraceType As Integer
        Public Trace As Stc_ParRow
        Public Nsample As Integer
        Public TraceSamples() As Single
        Public Active As Boolean
    End Structure

    Public Enum enTypeVlvType
        HSPEED
        SOL1
        SOL2
    End Enum
    Public Enum enTypeVlvLoop
        TEST
        G
        J
        JJ
    End Enum
    Public Enum enTypeVlvAlgo
        STANDARD
        PERFORMANCE
    End Enum

    Public Enum enVlvModeSpan
        Aonly
        Bonly
        A_B
        Arev
        Brev
        A_B_rev
    End Enum

#Region "Drive Section Param and Mode"
    '---------------------------------------------
#Region "Board Type selection enum "
    ''' <summary>
    ''' Set only by BoardTypeSet from the board label taken out of the firmware version text.
    ''' Unknow, and Obe50N, which no label produces, both fall into the default branch of
    ''' Cmd_QueryVers, where every name set is NONE and no extended query is used.
    ''' </summary>
    Public Enum enBoardType
        Unknow
        Obe5
        Obe10
        Edm
        Obe50   'Obe50 High Flow Standard
        Obe50P  'ObeO50 High Flow Performance
        Obe50S  'ObeO50 High Speed
        Obe50N  'ObeO50 High Speed
        Obe4    'Obe evolution mode
    End Enum

    Public Enum enBoardType_Edm_Type
        Unknow = -1
        M
        RL
        G
        J
        ST
    End Enum

    Public Enum enBoardType_Obe_Type
        Unknow = -1
        All
    End Enum

    Public Enum enBoardType_Obe_Mode 'Obe valve Mode for Select Command debug or drive
        Unknow = -1
        _1S    '1 magnetic determine mode
        _2S   '2 magnetic determine mode
        _1P     '1 Presure determine mode
        _2P     '2 PRessure determine mode
        _DD     'Force Device Driver Param List
        _HC     'Force Device HS-CNC Param List
    End Enum

    Public Enum enBoardType_Edm_Mode    'Obe valve Mode for Select Command debug or drive
        Unknow = -1
        M1    '1 M1 determine mode
        M2    '2 M2 determine mode
        M3      '3 M3 determine mode
        RL      '4 RL determine mode
        J1      '5 G or J determine mode
        J2     '6 G or J determine mode
    End Enum

#End Region

    Public Enum en_CommErr
        CommOK = 0
        CommERR = 1
    End Enum

#Region " Force output selection list"
    ''' <summary>
    ''' The last block gives a second name to values already listed: Cmd0 and Cref0 are both 0, OUT
    ''' equals Outputs (2), [IN] equals FORCE_PIN8 (&amp;H15) and Mx equals FORCE_CH1 (&amp;H13).
    ''' Because two names share one value, they compare equal and ToString on such a value may
    ''' return either name.
    ''' </summary>
    Public Enum en_CMD_DEVICE_SELECTION
        'Gli estesi su N3 sono deprecati
        Cref0 = 0
        Monitor0 = 1
        Outputs = 2
        Cref1 = 3
        Monitor1 = 4
        'Force in N3
        FORCE_CMDREF0 = &HA
        FORCE_CMDREF1 = &HB
        FORCE_OUTMON0 = &HC
        FORCE_LED1 = &HD
        FORCE_LED2 = &HE
        FORCE_LED3 = &HF
        FORCE_LED4 = &H10
        FORCE_CH0 = &H11
        FORCE_CH2 = &H12
        FORCE_CH1 = &H13
        FORCE_CH3 = &H14
        FORCE_PIN8 = &H15
        FORCE_PIN9 = &H16
        FORCE_PIN11 = &H17
        FORCE_PIN12 = &H18
        FORCE_PIN13 = &H19
        FORCE_PIN14 = &H1A
        FORCE_ANREF0 = &H1B
        FORCE_ANREF1 = &H1C
        FORCE_ANREF2 = &H1D
        FORCE_ANREF3 = &H1E
        ' Names used by the TCP commands
        Cmd0 = Cref0
        Cmd1 = Cref1
        OUT = Outputs
        [IN] = FORCE_PIN8
        DO2 = FORCE_PIN9
        Lvdt0 = Monitor1
        Mx = FORCE_CH1
        My = FORCE_CH2
    End Enum

    Public Enum en_CMD_DEVICE_DRIVER
        DISABLE = 0
        ENABLE = 1
    End Enum
#End Region

#Region "FW compatibility recognition"
    ''' <summary>
    ''' Cmd_QueryVers picks one of these from the board type and major firmware version; it selects
    ''' which parameter name set the rest of the program uses, and stays NONE until a version has
    ''' been read.
    ''' </summary>
    Public Enum en_FWHWParameterNames
        NONE = 0    'Unknow FW Version
        OBE10_1     'Obe10 Firmware 02.xx
        OBE10_2     'Obe10 Firmware 03.00
        OBE5_1     'Obe5 Firmware All Release
        OBExx     'All Obe10 and Obe5 firmware from 4.00
        EDM     'All EDM  firmware from 1.00 to 4.00
        EDM_40_beta     'EDM 4.00 Beta1 and Beta2
        EDM_40     'EDM 4.00 RTM
        OBE50_0      'OBE 5.00 Rev 0
        OBE4    'Obe Evolutiuon
    End Enum

    Public Enum en_FWHWMonitorNames
        NONE = 0     'Unknow FW Version
        OBE10_6     'Obe10 Firmware up to 2.006
        OBExx     'All Obe10 and Obe5 firmware from 4.00
        EDMxx      'All EDM from 1.00
        OBE50_0    'OBE 5.00 rev 0
        OBE4xx          'Obe4 Evolution
    End Enum

    Public Enum en_FWHWForceSgnNames
        NONE = 0    'Unknow FW Version
        EDM_J00
        EDM_xxx
        OBE05xx
        OBE10xx
        OBE50Px
        OBE50Sx
        OBE4_xxx     'Obe4 Evolution
    End Enum

    Public Enum en_FWHWCalibrationGroup
        'Set of channel option for calibration
        NONE = 0    'Unknow
        OBE10_0605a
        OBE10
        OBE5
        EDM
        OBE50
        OBE50P
        OBE50S
        OBE4         'Obe4 Evolution

    End Enum
#End Region

    'Enum Section for command feedback contorl

#Region "Define Reload Memory Data Selection"
    ''' <summary>
    ''' The Flash-to-RAM values are bits (1, 2, 16) and ALL (31) covers them. Cmd_EELoadBase accepts
    ''' only USER, FACTORY, CALIB, ROM_CFG, ROM_CAL and FORMAT; enRELOAD_ALL and enRELOAD_ROM_ALL
    ''' reach its Case Else and raise InvalidOperationException before anything is sent.
    ''' </summary>
    Public Enum en_ReLoad
        'Reload from Flash to Ram
        enRELOAD_USER = 1
        enRELOAD_FACTORY = 2
        enRELOAD_CALIB = 16
        enRELOAD_ALL = 31
        'Mode Restore to OBE/EDM board mode
        enRELOAD_ROM_CFG = 64
        enRELOAD_ROM_CAL = 128
        enRELOAD_ROM_ALL = 224
        enRELOAD_FORMAT = 255
    End Enum
#End Region

#Region "Define Store Memory Data Selection"
    Public Enum en_Store
        enSTORE_USER = 1
        enSTORE_FACTORY = 2
        enSTORE_CALIB = 16
        enSTORE_ALL = 31
    End Enum
#End Region
#End Region
#End Region

#Region "Module Variable"
    'Global Variable defined

    'Local Variable defined
    Public SerialPortName As String = "COM1"

    ''' <summary>
    ''' Pause argument of MsgTxRx, in ms.
    ''' </summary>
    Private Const TXRX_PAUSE_MS As Integer = 100  'MsgTxRx pause (ms)

    'Active Board to EVP program Module
    Private _BoardType As enBoardType = enBoardType.Unknow
    Private _VersHw As String
    Private _VersFw As String
    ''' <summary>
    ''' The board label from the version text (for example "OBE5" or "FW"), written by BoardTypeSet
    ''' and read by VersFwHwCal to choose the calibration group; the major, minor and build fields
    ''' next to it are filled by Cmd_QueryVers from the same regular expression match.
    ''' </summary>
    Private _VersFw_Board As String
    Private _VersFw_Maj As Integer
    Private _VersFw_Min As Integer
    Private _VersFw_Var As String
    Private _VersPr As String
    Private _VersValve As String

    'Board Flag version to select different description 
    Private _VersMonitor_ObeXX As Boolean = False   'Special monitor for
    ''' <summary>
    ''' Set to True by BoardTypeSet only for the EDMM, EDMMI, EDMJ and EDMJI labels; Cmd_QueryVers
    ''' then chooses the EDM_40 parameter names and starts from DxLoad support on. BoardTypeSet
    ''' clears it before each evaluation so a previous board cannot leave it set.
    ''' </summary>
    Private _VersFw_40 As Boolean = False

    ''' <summary>
    ''' These identity strings start empty and are filled only when Par_Extract_List meets a
    ''' configuration or calibration row with the matching name, so they stay empty until
    ''' Cmd_QueryPar or Cmd_SetPar has handled such a row.
    ''' </summary>
    Private _Valve_Type As String = "" 'Valve Type on board
    'Valve Serial Number
    Private _Valve_SN As String = ""
    'Board Serial Number
    Private _HW_type As String = ""
    'Complete company order code 
    Private _HW_SN As String = ""
    'brief simple identification for production
    Private _Production As String = ""
    'simle Description for service or special modification
    Private _SpecialCode As String = ""
    'Pressure span valve
    Private _Pressure As String = ""
    'Flow capacity valve
    Private _Flow As String = ""

    ''' <summary>
    ''' One tracker per table: Cmd_QueryPar clears Implemented on both before reading, and
    ''' Par_Extract_List stores the "TrackChanges" row text in the tracker chosen by that row's
    ''' table type; General_Description prints both FullString values.
    ''' </summary>
    Private _TrackChanges_Cal As New Cls_TrackChanges()
    Private _TrackChanges_Cfg As New Cls_TrackChanges()

    'Variable for exchange functionality values
    Private _TypeVlvType As enTypeVlvType
    Private _TypeVlvLoop As enTypeVlvLoop
    Private _TypeAlgStdPrf As enTypeVlvAlgo
    Private _VlvMode_Span As enVlvModeSpan

    'Drive Mode required to active automatic command
    Private _FWmode_EDM_Type As enBoardType_Edm_Type = enBoardType_Edm_Type.Unknow
    Private _FWmode_EDM_Mode As enBoardType_Edm_Mode = enBoardType_Edm_Mode.Unknow
    Private _FWmode_EDM_SuppM3Ind As Boolean
    Private _FWmode_EDM_SuppDxLoad As Boolean
    Private _FWmode_OBE_Type As enBoardType_Obe_Type = enBoardType_Obe_Type.Unknow
    Private _FWmode_OBE_Mode As enBoardType_Obe_Mode = enBoardType_Obe_Mode.Unknow
    ''' <summary>
    ''' The three name-set selectors stay NONE until Cmd_QueryVers reads a version successfully; the
    ''' matching public properties simply return them.
    ''' </summary>
    Private _FWmode_Param_Vers As en_FWHWParameterNames = en_FWHWParameterNames.NONE
    Private _FWmode_Monitor_Vers As en_FWHWMonitorNames = en_FWHWMonitorNames.NONE
    Private _FWmode_ForceSng_Vers As en_FWHWForceSgnNames = en_FWHWForceSgnNames.NONE

    'Aditional Config define
    Private _FWmode_SupportAlias As Boolean = False
    ''' <summary>
    ''' Both flags come from Cmd_QueryVers: the board and version rules set them first, then a
    ''' non-empty My.Application.Run_ACode forces both back to False.
    ''' </summary>
    Private _FWmode_SupportPPages As Boolean = False


    Private _MsgForm As FrmComMsg
    ''' <summary>
    ''' When True, CommIsConnect reports False even on an open link; the six-argument OpenCom sets
    ''' it from its demo argument and the three-argument OpenCom clears it.
    ''' </summary>
    Private _Demo As Boolean     'Flag Mode One Channel Connection with Simple confg instead of Modbus confg
    Private _MsgEcho As Boolean  'Flag Debug mode for Test Command

    'HW config data for serial transactions

    'default pic address for UART and STM32 for USB interface
    Private _Addr As Byte = &H40
    ''' <summary>
    ''' Name field length used in protocol frames: 10 or 20 depending on board and major version,
    ''' copied into ComManager.HeaderNameLen at the end of a successful Cmd_QueryVers.
    ''' </summary>
    Private _HeaderNameLen As Integer = 10
    ''' <summary>
    ''' Offset copied into ComManager.MessageIdExtend (0, &amp;H100 or &amp;H140 depending on board
    ''' and version); Extra_ExtededConf_Supported reports True whenever it is non-zero.
    ''' </summary>
    Private _ParamQueryExtend As Integer = 0        'Numer of parameter extended
    Private _ParamQueryAutoIdx As Boolean = False

    ''' <summary>
    ''' The two lists start as empty arrays so their ToArray getters work before the first query;
    ''' _ParametersAvailable has no initial value, so ParametersAvailable returns Nothing until a
    ''' Cmd_QueryPar succeeds.
    ''' </summary>
    Private _MonitorsAvailable() As Stc_ParRow = {}
    Private _TracesAvailable() As Stc_ParRow = {}
    Private _ParametersAvailable() As Stc_ParRow
    Private LinReadyToSend As Boolean = True
    ''' <summary>
    ''' Set by AbortSeq and reset to False at the start of Btl_SendHexFile and of the erase branch
    ''' of Btl_EraseEEData.
    ''' </summary>
    Private _abort As Boolean

    ''' <summary>
    ''' Parameter tables keyed by their signature string. ParamsTableSynchronize reuses a table
    ''' whose signature the board reports again, and because this is a SortedList, GetParamsCache
    ''' returns the tables ordered by signature.
    ''' </summary>
    Private ParamsTablesCache As New SortedList(Of String, FwParamsTable)()

    Public ComManager As SOLVETROProtocolManager
    Private Logger As Logger
    Private _applicationConnected As Boolean = False

    'Stopwatch used to silently update the monitor.
    Private SetParStopwatch As Stopwatch = Stopwatch.StartNew()


    ''' <summary>
    ''' Default subscription lists used by the overloads that take no list argument: monitors for
    ''' Cmd_MonAdd, Cmd_SetMon and Cmd_ReqMon, traces for the Cmd_Trc methods, Cmd_SetTrace and
    ''' Cmd_GetTrace.
    ''' </summary>
    Private _MonCltSel As New List(Of MonitorSubscription)()
    Private _TrcCltSel As New List(Of Stc_TraceRow)()


#Region "Physical Variable for define PIC30E comunication"

    Private Const ASCII_XON As Integer = &H11
    Private Const ASCII_XOFF As Integer = &H13
    Private Const BUFFER_SIZE As Integer = 4096
    Private Const READ_BUFFER_TIMEOUT As Integer = 1000
    ''' <summary>
    ''' Program memory row size per family, chosen by Btl_SendHexFile, Btl_EraseEEData and
    ''' Btl_ReadPM; a row read asks for three bytes per entry, for example 32 * 3 = 96 bytes for the
    ''' smallest size and 1024 * 3 = 3072 for the largest.
    ''' </summary>
    Private Const PM30F_ROW_SIZE As Integer = 32
    Private Const PM33F_ROW_SIZE As Integer = 512
    Private Const PM33E_ROW_SIZE As Integer = 1024
    Private Const EE30F_ROW_SIZE As Integer = 16

    ''' <summary>
    ''' Boot protocol command codes; each goes alone, or followed by address bytes, in TxBuf(0) and
    ''' is sent raw through MsgTxRx.
    ''' </summary>
    Private Const COMMAND_NACK As Integer = &H0
    Private Const COMMAND_ACK As Integer = &H1
    Private Const COMMAND_READ_PM As Integer = &H2
    Private Const COMMAND_WRITE_PM As Integer = &H3
    Private Const COMMAND_READ_EE As Integer = &H4
    Private Const COMMAND_WRITE_EE As Integer = &H5
    Private Const COMMAND_READ_CM As Integer = &H6
    Private Const COMMAND_WRITE_CM As Integer = &H7
    Private Const COMMAND_RESET As Integer = &H8
    Private Const COMMAND_READ_ID_16K As Integer = &H9
    Private Const COMMAND_READ_ID_24K As Integer = &HA
    Private Const COMMAND_READ_ID_24K22 As Integer = &HB
    Private Const COMMAND_READ_ADDITIONAL_INFO As Integer = &H1B

    ''' <summary>
    ''' Also the expected reply length of every identification command: Btl_ReadID asks for 12 + 1 =
    ''' 13 bytes and accepts the reply only when exactly 12 bytes come back.
    ''' </summary>
    Private Const COMMAND_READ_ID_UPD As Integer = &HC
    Private Const COMMAND_RESET_INBOOT As Integer = &H18
    ''' <summary>
    ''' FW_BOOT and EE_16K share the value 1, so they are the same value at run time, and the Case
    ''' FW_BOOT branch in Btl_ReadID also handles EE_16K.
    ''' </summary>
    Public Enum En_EE_SizeHole
        EE_UNKWON = 0
        FW_BOOT = 1
        EE_16K = 1
        EE_24K = 2
        EE_24K22 = 3
    End Enum

    Public Enum eFamilyST
        NONE
        STM32F3VC
        STM32F303E
    End Enum

    Public Enum eFamily
        NONE
        dsPIC30F
        dsPIC33F
        PIC24H
        PIC24F
        dsPIC33E
    End Enum

    ''' <summary>
    ''' Filled by Btl_Init; Btl_ReadID sets SelectDevice to the first entry whose Id and ProcessId
    ''' both match the reply, or to a default sDevice, whose Family is NONE, when nothing matches.
    ''' </summary>
    Private Device As New List(Of sDevice)
    Private SelectDevice As sDevice
    Private Structure sDevice
        Dim pName As String
        Dim Id As UInt16
        Dim ProcessId As UInt16
        Dim Family As eFamily
    End Structure

    Private _MsgRich As RichTextBox
    ''' <summary>
    ''' Results of the last Btl_ReadID; all five are reset at the start of each call, so a failed
    ''' identification leaves them zero or empty.
    ''' </summary>
    Public _DeviceId As UInt16 = 0
    Public _ProcessId As UInt16 = 0
    Public _BootVersion As String = ""
    Public _BootEESize As String = ""
    Public _BootBoard As String = ""
    ''' <summary>
    ''' Start address of the application on the target, from the additional-info reply or from the
    ''' EE size label; -1 when it is unknown. Btl_SendHexFile uses it to choose which row is written
    ''' last.
    ''' </summary>
    Private _AppStartAddress As Integer

    ''' <summary>
    ''' Written by Btl_EEsizeFile from the second line of the hex file and exposed through
    ''' BoardTBootType.
    ''' </summary>
    Public Boot_File_EE_SizeHole As En_EE_SizeHole
#End Region
#End Region

#Region "Interface Variable" 'Interface Variable defined
    'Group Board Access

    Event ErrorEvent As EventHandler

#End Region

#End Region

#Region "Function"
    'Class function
    Public Function General_Description() As String
        ' The text is built by assigning to the function name, which is what the function returns;
        ' board types with no Case of their own, Unknow and Obe50N, print "1 gen Board Firmware".
        General_Description = "Board and firmware Type" & vbCrLf
        General_Description &= " Board Type        : "
        Select Case BoardType
            Case enBoardType.Obe10
                General_Description &= "OBE10"
            Case enBoardType.Obe5
                General_Description &= "OBE5"
            Case enBoardType.Edm
                General_Description &= "EDM"
            Case enBoardType.Obe50
                General_Description &= "OBE50"
            Case enBoardType.Obe50P
                General_Description &= "OBE50P"
            Case enBoardType.Obe50S
                General_Description &= "OBE50S"
            Case enBoardType.Obe4
                General_Description &= "OBE4"
            Case Else
                General_Description &= "1 gen Board Firmware"
        End Select
        General_Description &= vbCrLf
        General_Description &= "Hardware ID            : " + _HW_type + vbCrLf
        General_Description &= "Hardware Serial Nunber : " + _HW_SN + vbCrLf
        General_Description &= "Firmware major Release : " + VersFw_Maj.ToString() + vbCrLf
        General_Description &= "Firmware Minor Release : " + _VersFw_Min.ToString() + vbCrLf
        General_Description &= "Firmware Build Release : " + _VersFw_Var + vbCrLf
        General_Description &= "Valve Type             : " + Valve_Type + vbCrLf
        General_Description &= "Valve Serial Number    : " + Valve_SN + vbCrLf
        General_Description &= "Valve Version          : " + VersValve + vbCrLf
        General_Description &= "Production ID          : " + _Production + vbCrLf
        General_Description &= "Special    ID          : " + _SpecialCode + vbCrLf
        General_Description &= "Parameter   Track      : " + _TrackChanges_Cfg.FullString + vbCrLf
        General_Description &= "Calibration Track      : " + _TrackChanges_Cal.FullString + vbCrLf
    End Function

    ''' <summary>
    ''' Replaces the whole cache with the given tables. Add raises an exception when two tables
    ''' share a Signature, leaving the new cache with only the tables added before the duplicate.
    ''' </summary>
    Public Sub SetParamsCache(tables() As FwParamsTable)
        ParamsTablesCache = New SortedList(Of String, FwParamsTable)()
        For Each table As FwParamsTable In tables
            ParamsTablesCache.Add(table.Signature, table)
        Next
    End Sub

    ''' <summary>
    ''' The array comes back ordered by signature, since the cache is a SortedList, so it can be
    ''' stored and handed back to SetParamsCache later.
    ''' </summary>
    Public Function GetParamsCache() As FwParamsTable()
        Return ParamsTablesCache.Values.ToArray()
    End Function
#End Region

#Region "Properties"

#Region "Board Type Identification and  Parameter Enable Parameter"

    Public ReadOnly Property VersHw() As String
        Get
            Return _VersHw
        End Get
    End Property
    Public ReadOnly Property VersFw() As String
        Get
            Return _VersFw
        End Get
    End Property

    'Group Version Calibration needed

    Public ReadOnly Property VersFwHwCal() As en_FWHWCalibrationGroup
        Get
            ' Chooses the calibration group from the raw board label, which may differ from the
            ' one BoardTypeSet maps: for example "FW" with build "a" gives OBE10_0605a, "FW" with
            ' any other build gives OBE10, and a label not listed, such as "OBE50", gives NONE.
            VersFwHwCal = en_FWHWCalibrationGroup.NONE
            Select Case _VersFw_Board
                Case "FW"
                    If _VersFw_Var = "a" Then
                        VersFwHwCal = en_FWHWCalibrationGroup.OBE10_0605a
                    Else
                        VersFwHwCal = en_FWHWCalibrationGroup.OBE10
                    End If
                Case "OBE10_FW", "OBE10", "OBE10_X8J", "OBE10_X7J"
                    VersFwHwCal = en_FWHWCalibrationGroup.OBE10
                Case "OBE5_FW", "OBE5"
                    VersFwHwCal = en_FWHWCalibrationGroup.OBE5
                Case "OBE4_FW", "OBE4C_FW", "OBE4CO_FW", "OBE4", "OBE4C", "OBE4CO"
                    VersFwHwCal = en_FWHWCalibrationGroup.OBE4
                Case "EDM_FW", "EDMM_FW", "EDMMI_FW", "EDMJ_FW", "EDMJI_FW", "EDM", "EDMM", "EDMMI", "EDMJ", "EDMJI"
                    VersFwHwCal = en_FWHWCalibrationGroup.EDM
                Case "OBE50_FW", "OBE50P_FW", "OBE50S_FW", "OBE50_P", "OBE50_ST"
                    VersFwHwCal = en_FWHWCalibrationGroup.OBE50
                Case Else
                    VersFwHwCal = en_FWHWCalibrationGroup.NONE
            End Select
            Return VersFwHwCal
        End Get
    End Property

#Region "Start Boot Command"

    ''' <summary>
    ''' Reading returns the value last set by BoardTypeSet; assigning this property changes nothing.
    ''' </summary>
    Public Property BoardType() As enBoardType
        Get
            Return _BoardType
        End Get
        Set(ByVal value As enBoardType)

        End Set
    End Property

    ''' <summary>
    ''' Same storage as Boot_File_EE_SizeHole, which Btl_EEsizeFile also writes.
    ''' </summary>
    Public Property BoardTBootType() As En_EE_SizeHole
        Get
            Return Boot_File_EE_SizeHole
        End Get
        Set(ByVal value As En_EE_SizeHole)
            Boot_File_EE_SizeHole = value
        End Set
    End Property

    Public ReadOnly Property BoardSupportAlias() As Boolean
        Get
            Return _FWmode_SupportAlias
        End Get
    End Property

    Public ReadOnly Property BoardSupportPPages() As Boolean
        Get
            Return _FWmode_SupportPPages
        End Get
    End Property

    ''' <summary>
    ''' Both version flags are cleared before the Select, so only the label being evaluated can set
    ''' them. An empty label maps to Obe10, which is what Cmd_QueryVers relies on when it calls this
    ''' with "" after a failed version request.
    ''' </summary>
    Public Sub BoardTypeSet(ByVal Stype As String)
        'Set Board Type and microcontroler pinout based on firmware identification
        _VersFw_Board = Stype
        'Board Flag version to select different description
        _VersMonitor_ObeXX = False   'Special monitor for Obexx
        _VersFw_40 = False
        Select Case Stype
            Case "FW", "" 'OBE10 Firmware 02 early default active
                _BoardType = enBoardType.Obe10
            ' These labels keep the Obe10 board type but also set _VersMonitor_ObeXX, which makes
            ' Cmd_QueryVers choose the OBExx monitor names for any firmware version.
            Case "OBE10_X8J", "OBE10_X7J"  'OBE with evol func (valve driver ake 1.40+)
                _BoardType = enBoardType.Obe10  'Board Controlled by Obe10 firmware
                _VersMonitor_ObeXX = True
            Case "OBE10_FW", "OBE10"
                _BoardType = enBoardType.Obe10  'Board  firmware 02 dsPic--- EE Boot 16
            Case "OBE5_FW", "OBE5"
                _BoardType = enBoardType.Obe5
            Case "OBE4", "OBE4C", "OBE4CO"
                _BoardType = enBoardType.Obe4     'Evolution Board
            Case "EDM_FW", "EDM"
                _BoardType = enBoardType.Edm
            Case "EDMM", "EDMMI", "EDMJ", "EDMJI" 'OBE 4 come EDM
                _BoardType = enBoardType.Edm
                _VersFw_40 = True
            Case "OBE50_FW", "OBE50"
                _BoardType = enBoardType.Obe50
            Case "OBE50P"
                _BoardType = enBoardType.Obe50P
            Case "OBE50_P"
                _BoardType = enBoardType.Obe50P
            Case "OBE50S"
                _BoardType = enBoardType.Obe50S
            Case "OBE50_ST"
                _BoardType = enBoardType.Obe50S
            Case Else
                _BoardType = enBoardType.Unknow
        End Select
    End Sub

    ''' <summary>
    ''' These three selectors are meaningful only after a successful Cmd_QueryVers; before that each
    ''' returns NONE.
    ''' </summary>
    Public ReadOnly Property VersFwHwParameterNames() As en_FWHWParameterNames
        Get
            Return _FWmode_Param_Vers
        End Get
    End Property

    Public ReadOnly Property VersFwHwMonitorNames() As en_FWHWMonitorNames
        Get
            Return _FWmode_Monitor_Vers
        End Get
    End Property

    Public ReadOnly Property VersFwHwForceSngNames() As en_FWHWForceSgnNames
        Get
            Return _FWmode_ForceSng_Vers
        End Get
    End Property

    Public ReadOnly Property VersValve() As String
        Get
            Return _VersValve
        End Get
    End Property

    Public ReadOnly Property Valve_Type() As String
        Get
            Return _Valve_Type
        End Get
    End Property
    Public ReadOnly Property Valve_SN() As String
        Get
            Return _Valve_SN
        End Get
    End Property
    Public ReadOnly Property HW_type() As String
        Get
            Return _HW_type
        End Get
    End Property
    Public ReadOnly Property HW_SN() As String
        Get
            Return _HW_SN
        End Get
    End Property
    Public ReadOnly Property Production() As String
        Get
            Return _Production
        End Get
    End Property
    Public ReadOnly Property SpecialCode() As String
        Get
            Return _SpecialCode
        End Get
    End Property
    Public ReadOnly Property Pressure() As String
        Get
            Return _Pressure
        End Get
    End Property
    Public ReadOnly Property Flow() As String
        Get
            Return _Flow
        End Get
    End Property

#End Region

    Public ReadOnly Property TypeVlvType() As enTypeVlvType
        Get
            Return _TypeVlvType
        End Get
    End Property

    Public ReadOnly Property TypeVlvLoop() As enTypeVlvLoop
        Get
            Return _TypeVlvLoop
        End Get
    End Property
    Public ReadOnly Property VlvMode_Span() As enVlvModeSpan
        Get
            Return _VlvMode_Span
        End Get
    End Property
    Public ReadOnly Property TypeAlgStdPrf() As enTypeVlvAlgo
        Get
            Return _TypeAlgStdPrf
        End Get
    End Property

    Public ReadOnly Property VersPr() As String
        Get
            Return _VersPr
        End Get
    End Property

    Public ReadOnly Property Extra_ExtededConf_Supported() As Boolean
        Get
            ' IIf turns the Integer into a Boolean: &H140 or &H100 gives True, 0 gives False.
            Return IIf(_ParamQueryExtend, True, False)
        End Get
    End Property

#Region "Drive Mode Board"
    'M2, M3 for Edm board
    Public ReadOnly Property FWmode_EDM_Type() As enBoardType_Edm_Type
        Get
            ' Filled by Cmd_QueryVers for some EDM firmware and by Par_Extract_List from the
            ' "EDMType"/"EDM_Type" row; stays Unknow until one of them runs.
            Return _FWmode_EDM_Type
        End Get
    End Property
    'M2, M3 for Edm board
    Public ReadOnly Property FWmode_EDM_Mode() As enBoardType_Edm_Mode
        Get
            Return _FWmode_EDM_Mode
        End Get
    End Property
    'M2, M3 for Edm board
    Public ReadOnly Property FWmode_EDM_SuppM3Ind() As Boolean
        Get
            Return _FWmode_EDM_SuppM3Ind
        End Get
    End Property
    'M2, M3 for Edm board
    Public ReadOnly Property FWmode_EDM_SuppDxLoad() As Boolean
        Get
            Return _FWmode_EDM_SuppDxLoad
        End Get
    End Property
    'N3 command emulation
    Public ReadOnly Property FWmode_OBE_Type() As enBoardType_Obe_Type
        Get
            Return _FWmode_OBE_Type
        End Get
    End Property
    Public ReadOnly Property FWmode_OBE_Mode() As enBoardType_Obe_Mode
        Get
            Return _FWmode_OBE_Mode
        End Get
    End Property

#End Region

#Region "Board Addrress"
    ''' <summary>
    ''' Only stores the byte here; the address used on the link is ComManager.Address, which
    ''' SetDeviceAddress sets.
    ''' </summary>
    Public Property BoardAddr() As Byte
        Get
            Return _Addr
        End Get

        Set(value As Byte)
            _Addr = value
        End Set
    End Property
#End Region


    Public Property MonitorsAvailable() As Stc_ParRow()
        Get
            ' ToArray returns a new array on each call, so a caller can resize or reorder the
            ' result without touching the stored list.
            Return _MonitorsAvailable.ToArray()
        End Get
        Private Set(ByVal value() As Stc_ParRow)
            _MonitorsAvailable = value
        End Set

    End Property


    Public Property TracesAvailable() As Stc_ParRow()
        Get
            Return _TracesAvailable.ToArray()
        End Get
        Private Set(ByVal value() As Stc_ParRow)
            _TracesAvailable = value
        End Set
    End Property

    Public Property ParametersAvailable() As Stc_ParRow()
        Get
            ' Returns the stored array itself, not a copy; it is Nothing until the first
            ' successful Cmd_QueryPar.
            Return _ParametersAvailable
        End Get
        Set(ByVal value() As Stc_ParRow)
            _ParametersAvailable = value
        End Set
    End Property

    Public Property ApplicationConnected() As Boolean
        Get
            ' Set only by Cmd_QueryVers: True when the version request succeeds, False when it
            ' fails. Cmd_SetMon does nothing and Cmd_ReqMon returns CommERR while it is False.
            Return _applicationConnected
        End Get
        Private Set(ByVal value As Boolean)
            _applicationConnected = value
        End Set
    End Property

#End Region

#Region "Constructor"
    'Class Constructor
    Public Sub New()
        ' _MsgForm is still Nothing here, so the logger starts without a form and inactive;
        ' OpenMsgForm attaches the form and turns logging on. The same logger is handed to
        ' ComManager, so both write to one place.
        Me.Logger = New Logger(Me._MsgForm)
        Me.Logger.IsActive = False
        Me.ComManager = New SOLVETROProtocolManager(Me.Logger)


    End Sub

    Public Property VersFw_Maj() As Integer
        Get
            Return _VersFw_Maj
        End Get
        Set(ByVal value As Integer)
            _VersFw_Maj = value
        End Set
    End Property

    Public Sub AbortSeq()
        ' Only raises the flag; Btl_SendHexFile and Btl_EraseEEData clear it again when they
        ' start.
        _abort = True
    End Sub

    Public Sub ComList()
    End Sub

    Public Function OpenCom(ByVal portName As String, ByVal baudRate As Integer, ByVal dataBits As Integer) As Boolean
        ' Opens the port with no parity and one stop bit and returns whether the connect
        ' succeeded; clearing _Demo makes CommIsConnect report the real link state.
        Me.SerialPortName = portName
        Me._Demo = False
        Dim Result As ComResult = ComManager.ConnectUart(portName, baudRate, dataBits, IO.Ports.Parity.None, IO.Ports.StopBits.One)

        Return Result.Successful
    End Function


    Public Sub OpenCom(ByVal demo As Boolean, ByVal portName As String, ByVal baudRate As Integer, ByVal parity As System.IO.Ports.Parity, ByVal dataBits As Integer, ByVal stopBits As System.IO.Ports.StopBits)
        'Call Open Communication
        'True for Base LIN driver
        'False for Conventional APP PIC30F2011 PIC 30F2012
        Me.SerialPortName = portName
        ' This overload ignores the connect result; callers learn the outcome from CommIsConnect,
        ' which also returns False when demo is True.
        Me.ComManager.ConnectUart(portName, baudRate, dataBits, parity, stopBits)
        Me._Demo = demo

    End Sub

    Public Sub SetDeviceAddress(ByVal address As Integer)
        Me.ComManager.Address = address
    End Sub

    Public Sub OpenMsgForm(ByVal frm As System.Windows.Forms.Form)
        ' CType raises InvalidCastException when frm is not a FrmComMsg. The FormClosing handler
        ' added here undoes the logging switch when the window closes.
        Me._MsgForm = CType(frm, FrmComMsg)
        Me._MsgForm.Show()
        AddHandler Me._MsgForm.FormClosing, AddressOf CloseMsgForm
        Me.Logger.MsgForm = CType(frm, FrmComMsg)
        Me.Logger.IsActive = True
    End Sub

    Public Sub CloseMsgForm(ByVal sender As Object, ByVal e As EventArgs)
        ' Detaching the handler first means a later OpenMsgForm can attach it again without it
        ' running twice.
        RemoveHandler Me._MsgForm.FormClosing, AddressOf CloseMsgForm
        Me._MsgEcho = False
        Me.Logger.IsActive = False
    End Sub

    Public Function CommIsConnect() As Boolean

        'Return False if communication not OPEN
        If IsNothing(Me.ComManager) Then
            ' With no protocol object the result is set through the function name; otherwise the
            ' link must be open and demo mode off.
            CommIsConnect = False
        Else
            Return Me.ComManager.Connected And Not Me._Demo
        End If
    End Function

    Public Sub CommSetLinbus()
        ' The open link is closed first so the same port name can be reopened in LIN-bus mode.
        If Me.ComManager.Connected Then
            Me.ComManager.Disconnect()
        End If
        Me.ComManager.ConnectLinBus(Me.SerialPortName)
    End Sub

    Public Sub CommSetStBoot()

        ' Same sequence as CommSetLinbus, but the port is reopened for the boot protocol.
        If Me.ComManager.Connected Then
            Me.ComManager.Disconnect()
        End If
        Me.ComManager.ConnectSTBoot(Me.SerialPortName)

    End Sub

    Public Sub CommSetPicBoot()

        ' Reopens the port with ConnectLinBus, exactly like CommSetLinbus.
        If Me.ComManager.Connected Then
            Me.ComManager.Disconnect()
        End If
        Me.ComManager.ConnectLinBus(Me.SerialPortName)

    End Sub

    Friend Sub Disconnect()
        Me.ComManager.Disconnect()
    End Sub

#End Region


#Region "Command Base"

    Public Function Cmd_QueryVers(WithRetry As Boolean) As Boolean
        Dim Result As Boolean = False

        ' The asynchronous request is awaited through .Result inside its own long-running task, so
        ' its continuation does not need the calling thread; the outer .Result still blocks the
        ' caller until a reply or a failure arrives.
        Dim r_vers = Task.Factory.StartNew(Of ComResult(Of String))(Function() Me.ComManager.GetFwVersionAsync().Result, TaskCreationOptions.LongRunning).Result

        ' Matches either "<board>_FW" or a bare "FW", then optional _micro and _compile parts,
        ' then an optional separator, "v" and a two-digit.two-digit.rest version.
        ' IgnorePatternWhitespace lets the pattern span lines with # notes. For
        ' "OBE5_FW_V04.01.03b" the groups are board "OBE5", v1 "04", v2 "01", v3 "03b".
        Dim VersionRegex As New Regex(" (((?<board>[a-z0-9]*)_FW) | (?<board>FW) )         #board prefix
                              ( _(?<microc>[a-z0-9]*) )?                         #micro controller 
                              ( _(?<compConf>[a-z0-9]*) )?                       #compile config
                              [_ ]?v (?<v1>\d\d) \. (?<v2>\d\d) \. (?<v3>.*)     #version number", RegexOptions.IgnoreCase Or RegexOptions.IgnorePatternWhitespace)


        If Not r_vers.Successful Then
            _VersFw = "?? No Respose"
            Me.ApplicationConnected = False
        Else

            ' ApplicationConnected is set as soon as any version reply arrives, even if the text
            ' later fails to match the pattern.
            Me.ApplicationConnected = True
            _VersFw = r_vers.Result

            ' Everything from the first "OK" on is dropped: "OBE5_FW_V04.01.03bOK" becomes
            ' "OBE5_FW_V04.01.03b".
            If _VersFw.IndexOf("OK") <> -1 Then
                _VersFw = _VersFw.Substring(0, _VersFw.IndexOf("OK"))
            End If

            ' Keeps the board label for the EDM branch below, which compares it with "EDMJ" and
            ' "EDMM"; it stays empty when the text does not match.
            Dim version As String = ""
            If VersionRegex.IsMatch(_VersFw) Then
                Dim matchVersion As Match = VersionRegex.Match(_VersFw)
                version = matchVersion.Groups("board").Value
                ' The two-digit groups are converted implicitly to Integer. The hex literals below
                ' compare these decimal values: &H28 is 40 and &H1E is 30.
                Me.VersFw_Maj = matchVersion.Groups("v1").Value
                _VersFw_Min = matchVersion.Groups("v2").Value
                _VersFw_Var = matchVersion.Groups("v3").Value
                BoardTypeSet(version)

            Else
                ' Without a match, the version fields become 12. BoardTypeSet is not called, so
                ' BoardType keeps its previous value.
                Me.VersFw_Maj = 12
                _VersFw_Min = 12
                _VersFw_Var = 12
            End If


            ' Each branch sets the header name length, the query extension, the name sets and the
            ' alias and page flags for the detected board; the ElseIf chains test from the highest
            ' threshold down, so only the first matching one applies.
            Select Case BoardType
                Case enBoardType.Obe10
                    ' Example: firmware 02.xx on an OBE10 gives header length 20, no extension (2
                    ' is below 30), parameter names OBE10_1 (2 is not above 6) and monitor names
                    ' OBE10_6.
                    If Me.VersFw_Maj <= 1 Then
                        _HeaderNameLen = 10
                    Else
                        _HeaderNameLen = 20
                    End If
                    If Me.VersFw_Maj >= &H1E Then
                        _ParamQueryExtend = &H140
                        _ParamQueryAutoIdx = True
                        _FWmode_SupportAlias = True
                        _FWmode_SupportPPages = True
                    Else
                        _ParamQueryExtend = &H0
                        _ParamQueryAutoIdx = False
                        _FWmode_SupportAlias = False
                        _FWmode_SupportPPages = False
                    End If
                    If Me.VersFw_Maj > 6 Then
                        _FWmode_Param_Vers = en_FWHWParameterNames.OBE10_2
                    Else
                        _FWmode_Param_Vers = en_FWHWParameterNames.OBE10_1
                    End If
                    ' Version 10 needs minor 32 or above: 10.31 keeps OBE10_6 monitor names, 10.32
                    ' switches to OBExx, and 11.00 or a flagged label always gives OBExx.
                    If _VersFw_Maj > 10 Or _VersMonitor_ObeXX Then
                        _FWmode_Monitor_Vers = en_FWHWMonitorNames.OBExx
                    ElseIf Me.VersFw_Maj = 10 Then
                        If _VersFw_Min >= 32 Then
                            _FWmode_Monitor_Vers = en_FWHWMonitorNames.OBExx
                        Else
                            _FWmode_Monitor_Vers = en_FWHWMonitorNames.OBE10_6
                        End If
                    Else
                        _FWmode_Monitor_Vers = en_FWHWMonitorNames.OBE10_6
                    End If
                    _FWmode_ForceSng_Vers = en_FWHWForceSgnNames.OBE10xx
                Case enBoardType.Obe5
                    _HeaderNameLen = 20
                    _FWmode_Param_Vers = en_FWHWParameterNames.OBE5_1
                    _FWmode_Monitor_Vers = en_FWHWMonitorNames.OBExx
                    _FWmode_ForceSng_Vers = en_FWHWForceSgnNames.OBE05xx
                    ' Thresholds in descending order: 40 and up also moves all three name sets to
                    ' the OBE4 ones, 30 to 39 uses extension &H140 with auto index, 11 to 29 uses
                    ' &H100, exactly 10 keeps no extension but enables alias and pages, and below
                    ' 10 disables everything.
                    If Me.VersFw_Maj >= &H28 Then
                        _ParamQueryExtend = &H140
                        _ParamQueryAutoIdx = True
                        _FWmode_Param_Vers = en_FWHWParameterNames.OBE4
                        _FWmode_Monitor_Vers = en_FWHWMonitorNames.OBE4xx
                        _FWmode_ForceSng_Vers = en_FWHWForceSgnNames.OBE4_xxx
                        _FWmode_SupportAlias = True
                        _FWmode_SupportPPages = True
                    ElseIf Me.VersFw_Maj >= &H1E Then
                        _ParamQueryExtend = &H140
                        _ParamQueryAutoIdx = True
                        _FWmode_SupportAlias = True
                        _FWmode_SupportPPages = True
                    ElseIf Me.VersFw_Maj > 10 Then
                        _ParamQueryExtend = &H100
                        _ParamQueryAutoIdx = False
                        _FWmode_SupportAlias = True
                        _FWmode_SupportPPages = True
                    ElseIf Me.VersFw_Maj = 10 Then
                        _ParamQueryExtend = &H0
                        _ParamQueryAutoIdx = False
                        _FWmode_SupportAlias = True
                        _FWmode_SupportPPages = True
                    Else
                        _ParamQueryExtend = &H0
                        _ParamQueryAutoIdx = False
                        _FWmode_SupportAlias = False
                        _FWmode_SupportPPages = False
                    End If
                Case enBoardType.Obe4
                    _HeaderNameLen = 20
                    ' Any major version of 1 or more enables the extended query with auto index;
                    ' the OBE4 name sets are used whatever the version.
                    If Me.VersFw_Maj >= &H1 Then
                        _ParamQueryExtend = &H140
                        _ParamQueryAutoIdx = True
                        _FWmode_SupportAlias = True
                        _FWmode_SupportPPages = True
                    Else
                        _ParamQueryExtend = &H0
                        _ParamQueryAutoIdx = False
                        _FWmode_SupportAlias = False
                        _FWmode_SupportPPages = False
                    End If
                    _FWmode_Param_Vers = en_FWHWParameterNames.OBE4
                    _FWmode_Monitor_Vers = en_FWHWMonitorNames.OBE4xx
                    _FWmode_ForceSng_Vers = en_FWHWForceSgnNames.OBE4_xxx
                Case enBoardType.Edm
                    _HeaderNameLen = 20
                    ' Major 2 and above takes the newer EDM rules; majors 0 and 1 take the Else
                    ' branch with extension &H100 and no alias support.
                    If Me.VersFw_Maj >= &H2 Then
                        _ParamQueryExtend = &H140
                        _ParamQueryAutoIdx = True
                        If _VersFw_40 Then
                            _FWmode_Param_Vers = en_FWHWParameterNames.EDM_40
                        Else
                            _FWmode_Param_Vers = en_FWHWParameterNames.EDM
                        End If
                        _FWmode_Monitor_Vers = en_FWHWMonitorNames.EDMxx
                        _FWmode_ForceSng_Vers = en_FWHWForceSgnNames.EDM_xxx
                        _FWmode_SupportAlias = True
                        _FWmode_SupportPPages = True
                        ' M3 indication is off only for 2.00 and 2.01; 2.02 and every higher major
                        ' enable it.
                        If _VersFw_Maj = &H2 And _VersFw_Min < 2 Then
                            _FWmode_EDM_SuppM3Ind = False
                        Else
                            _FWmode_EDM_SuppM3Ind = True
                        End If
                        ' For the 4.0 labels DxLoad starts on here, but each branch below sets it
                        ' again, so the final value comes from the branch taken.
                        If _VersFw_40 Then
                            _FWmode_EDM_SuppDxLoad = True
                        End If
                        ' This test comes before the label checks, so a 40.01 build starting with
                        ' "01" gets these modes even when its label is "EDMM".
                        If _VersFw_Maj = &H28 And _VersFw_Min = &H1 And _VersFw_Var.StartsWith("01") Then
                            'Force Board J for firmware 4.01.x when we run presentation on march 2015
                            _FWmode_EDM_Type = enBoardType_Edm_Type.J
                            _FWmode_EDM_Mode = enBoardType_Edm_Mode.J2
                            _FWmode_OBE_Mode = enBoardType_Obe_Mode._2S
                            _FWmode_EDM_SuppDxLoad = False
                        ElseIf version = "EDMJ" Then
                            _FWmode_EDM_Type = enBoardType_Edm_Type.J
                            _FWmode_EDM_Mode = enBoardType_Edm_Mode.J2
                            _FWmode_OBE_Mode = enBoardType_Obe_Mode._2S
                            _FWmode_EDM_SuppDxLoad = False
                        ElseIf version = "EDMM" Then
                            _FWmode_EDM_Type = enBoardType_Edm_Type.M
                            _FWmode_OBE_Mode = enBoardType_Obe_Mode._1P
                            _FWmode_EDM_SuppDxLoad = False
                        Else
                            ' Any other label keeps DxLoad only away from 40.00: 40.00 disables
                            ' it, while 40.01 with another build, or 2.05, enables it.
                            If _VersFw_Maj = &H28 And _VersFw_Min = 0 Then
                                _FWmode_EDM_SuppDxLoad = False
                            Else
                                _FWmode_EDM_SuppDxLoad = True
                            End If

                        End If
                    Else
                        _ParamQueryExtend = &H100
                        _ParamQueryAutoIdx = False
                        _FWmode_Param_Vers = en_FWHWParameterNames.EDM
                        _FWmode_Monitor_Vers = en_FWHWMonitorNames.EDMxx
                        _FWmode_ForceSng_Vers = en_FWHWForceSgnNames.EDM_J00
                        _FWmode_SupportAlias = False
                        ' In this branch the major version is 0 or 1, so pages and DxLoad end up
                        ' enabled only for 1.00 with build "02g" or "02g1"; every other early
                        ' build has both disabled.
                        If _VersFw_Maj > &H1 Or (_VersFw_Maj = &H1 And _VersFw_Min = &H0 And (_VersFw_Var = "02g" Or _VersFw_Var = "02g1")) Then
                            _FWmode_SupportPPages = True
                            _FWmode_EDM_SuppDxLoad = True
                        Else
                            _FWmode_SupportPPages = False
                            _FWmode_EDM_SuppDxLoad = False
                        End If

                        _FWmode_EDM_SuppM3Ind = False 'Ora solo per questo

                    End If

                ' Whatever the If chain below sets for the name sets, they are overwritten right
                ' after it with the OBE50_0 names, and alias is forced on and pages off for every
                ' version; only the extension and auto index depend on the major version.
                Case enBoardType.Obe50, enBoardType.Obe50P, enBoardType.Obe50S
                    _HeaderNameLen = 20
                    If Me.VersFw_Maj >= &H28 Then
                        _ParamQueryExtend = &H140
                        _ParamQueryAutoIdx = True

                        _FWmode_Param_Vers = en_FWHWParameterNames.EDM
                        _FWmode_Monitor_Vers = en_FWHWMonitorNames.EDMxx
                        _FWmode_ForceSng_Vers = en_FWHWForceSgnNames.EDM_xxx
                        _FWmode_SupportAlias = True
                        _FWmode_SupportPPages = True

                        If Me.VersFw_Maj = &H2 And _VersFw_Min > 2 Then
                            _FWmode_EDM_SuppM3Ind = True
                        Else
                            _FWmode_EDM_SuppM3Ind = False
                        End If
                    ElseIf Me.VersFw_Maj >= &H1E Then
                        _ParamQueryExtend = &H140
                        _ParamQueryAutoIdx = True
                    Else
                        _ParamQueryExtend = &H0
                        _ParamQueryAutoIdx = False
                    End If
                    '------- Make Mode Mode Remapping Table -----------
                    _FWmode_Param_Vers = en_FWHWParameterNames.OBE50_0
                    _FWmode_Monitor_Vers = en_FWHWMonitorNames.OBE50_0

                    ' Obe50P is the only type that gets the OBE50Px force names; Obe50 and Obe50S
                    ' both get OBE50Sx.
                    If BoardType = enBoardType.Obe50P Then
                        _FWmode_ForceSng_Vers = en_FWHWForceSgnNames.OBE50Px
                    Else
                        _FWmode_ForceSng_Vers = en_FWHWForceSgnNames.OBE50Sx
                    End If
                    _FWmode_SupportAlias = True
                    _FWmode_SupportPPages = False

                ' Unknow and Obe50N land here, as does Obe10 is not, since each named type has its
                ' own Case; every name set becomes NONE and no extended query is used.
                Case Else
                    _HeaderNameLen = 20
                    _ParamQueryExtend = &H0
                    _ParamQueryAutoIdx = False
                    _FWmode_Param_Vers = en_FWHWParameterNames.NONE
                    _FWmode_Monitor_Vers = en_FWHWMonitorNames.NONE
                    _FWmode_ForceSng_Vers = en_FWHWForceSgnNames.NONE
                    _FWmode_SupportAlias = False
                    _FWmode_SupportPPages = False
            End Select

            Result = True

            ' A non-empty Run_ACode overrides the board rules above and turns alias and page
            ' support off for any board.
            If My.Application.Run_ACode <> "" Then
                _FWmode_SupportAlias = False
                _FWmode_SupportPPages = False
            End If

            ' ComManager builds later frames with these two values, so parameter, monitor and
            ' trace queries should follow a successful version query.
            ComManager.MessageIdExtend = Me._ParamQueryExtend
            ComManager.HeaderNameLen = Me._HeaderNameLen

            Return Result

        End If

        ' Reached only when the version request failed: the empty label resets the board to Obe10
        ' while _VersFw already holds the no-response text and the numeric version fields keep
        ' their previous values.
        Me.BoardTypeSet("")

        Return False
    End Function

    Public Sub Cmd_DrvEnable(ByVal Enb As Boolean)
        If Enb Then
            ' Sends the DRIVER command with no channel selection; the -1 is passed as the fourth
            ' parameter unchanged.
            Cmd_Device(en_CMD_DEVICE.DRIVER, en_CMD_DEVICE_DRIVER.ENABLE, 0, 0, -1)
        Else
            Cmd_Device(en_CMD_DEVICE.DRIVER, en_CMD_DEVICE_DRIVER.DISABLE, 0, 0, -1)
        End If
    End Sub

    Public Sub Cmd_DrvEnable(ByVal Enb As Boolean, ByVal Ctrl_1 As Boolean, ByVal Ctrl_2 As Boolean)
        Dim Val_2 As Short
        ' Ctrl_1 sets bit 0 and Ctrl_2 sets bit 1; both False also gives 3, the same as both True.
        ' Example: Ctrl_1 True, Ctrl_2 False gives 1.
        If Ctrl_1 = False And Ctrl_2 = False Then
            Val_2 = 3
        Else
            Val_2 = IIf(Ctrl_1, 1, 0) Or IIf(Ctrl_2, 2, 0)
        End If
        If Enb Then
            Cmd_Device(en_CMD_DEVICE.DRIVER, en_CMD_DEVICE_DRIVER.ENABLE, Val_2, 0, -1)
        Else
            Cmd_Device(en_CMD_DEVICE.DRIVER, en_CMD_DEVICE_DRIVER.DISABLE, Val_2, 0, -1)
        End If
    End Sub

    Public Sub Cmd_ForceRef(ByVal Enb As Boolean, ByVal sel As Integer, ByVal val As Integer, ByVal time As Integer)

        If Enb Then
            ' Selections 1 and 12 are sent without waiting for a reply. On a LinPc_Manager channel
            ' the code then waits 100 ms for the command to leave, forwards monitor data for time
            ' ms and switches back to UART, so the caller is blocked for about time + 100 ms.
            If sel = 1 Or sel = 12 Then
                Cmd_DeviceX(en_CMD_DEVICE.FORCE, 1, sel, val, time, False)
                If TypeOf Me.ComManager.Channel Is LinPc_Manager Then
                    Dim manager = DirectCast(Me.ComManager.Channel, LinPc_Manager)
                    System.Threading.Thread.Sleep(100) 'Aspetta la coda del messaggio Comando 
                    manager.ForwardMonitor()
                    System.Threading.Thread.Sleep(time)
                    manager.ForwardUart()

                End If
            Else
                Cmd_Device(en_CMD_DEVICE.FORCE, 1, sel, val, time)

            End If
        Else
            ' Disabling sends Par1 = 0 with the same selection, value and time, whichever
            ' selection was used to enable.
            Cmd_Device(en_CMD_DEVICE.FORCE, 0, sel, val, time)
        End If
    End Sub

    Public Sub Cmd_ForceJog(ByVal Enb As Boolean, ByVal sel As Integer, ByVal val As Integer, ByVal time As Integer)
        If Enb Then
            ' Same pattern as Cmd_ForceRef without the special selections: Par1 is 1 to start and
            ' 0 to stop jogging.
            Cmd_Device(en_CMD_DEVICE.HANDJOG, 1, sel, val, time)
        Else
            Cmd_Device(en_CMD_DEVICE.HANDJOG, 0, sel, val, time)
        End If
    End Sub

    Public Function Cmd_DeviceX(ByVal cmd As en_CMD_DEVICE, ByVal Par1 As Integer, ByVal Par2 As Integer,
                                ByVal Par3 As Integer, ByVal Par4 As Integer, ByVal WithReplay As Boolean) As Integer
        'Board Addr=&H40
        'PicNum    0

        Dim result As ComResult(Of Integer)

        ' Returns the board's integer reply, or 0 when the exchange fails, so a reply of 0 and a
        ' failure look the same to callers.
        result = TaskEx.Run(Of ComResult(Of Integer))(Function() Me.ComManager.SendCommandAsync(cmd, Par1, Par2, Par3, Par4, WithReplay).Result).Result
        If result.Successful Then
            Return result.Result
        Else
            Return 0
        End If

    End Function

    Public Function Cmd_Device(ByVal cmd As en_CMD_DEVICE, ByVal Par1 As Integer, ByVal Par2 As Integer, ByVal Par3 As Integer, ByVal Par4 As Integer) As Integer
        ' Same as Cmd_DeviceX but always waits for the board's reply.
        Return Cmd_DeviceX(cmd, Par1, Par2, Par3, Par4, True)
    End Function

#End Region

#Region "Paramaters command"

    Public Function Cmd_QueryPar(ByVal ExtendConfig As Boolean) As Stc_ParRow()
        'this function execute a relineale complete scan of the monitors and update 
        'the table of active monitor to feedback when is necessary get the correct value
        'Monitor defined to up date caontain the Name Index Position  as Key , value for access to the parameter 
        'and LinInfo

        ' Reset trackChanges
        _TrackChanges_Cal.Implemented = False
        _TrackChanges_Cfg.Implemented = False

        ' ToArray forces both synchronizations to run now, configuration first and calibration
        ' second; the concatenated rows keep that order.
        Dim tables = {en_CfgTabID.FRM_TAB_TP_CFG, en_CfgTabID.FRM_TAB_TP_CALIB}.Select(Function(tid) Me.ParamsTableSynchronize(tid)).ToArray()
        ' If either table fails, the method returns Nothing and ParametersAvailable keeps its
        ' previous contents.
        Dim resultsSuccessful As Boolean = Not tables.Any(Function(t) IsNothing(t))

        Dim params As Stc_ParRow() = Nothing
        If resultsSuccessful Then
            params = tables.SelectMany(Function(t) t.Rows).ToArray()

            ' Idx is renumbered across both tables: with 50 configuration rows and 20 calibration
            ' rows, the first calibration row gets Idx 50 and the last 69. Each row is also
            ' scanned for identity and mode values.
            For i As Integer = 0 To params.Length - 1
                params(i).Idx = i
                Par_Extract_List(params(i))
            Next
            Me.ParametersAvailable = params.ToArray()

        End If

        Return params
    End Function

    'Tries to recover a cached FwParamsTable
    Private Function ParamsTableSynchronize(ByVal tableId As en_CfgTabID) As FwParamsTable

        Dim DatTabAvailable As FwParamsTable = Nothing

        ' The board's signature decides whether the cached layout still applies; when it is found
        ' in the cache only the values are read, which is far less traffic than the whole table.
        Dim signatureResult = TaskEx.Run(Of ComResult(Of String))(Function() Me.ComManager.GetParamsTableSignatureAsync(tableId).Result).Result
        Dim s_Successful As Boolean = signatureResult.Successful AndAlso Not String.IsNullOrEmpty(signatureResult.Result) _
            AndAlso ParamsTablesCache.ContainsKey(signatureResult.Result)

        If s_Successful Then
            Dim paramValueResult = TaskEx.Run(Of ComResult(Of ParamValue()))(Function() Me.ComManager.GetParamsValuesAsync(tableId).Result).Result
            Try

                If paramValueResult.Successful Then
                    Dim paramValues As ParamValue() = paramValueResult.Result

                    ' paramInfo refers to the cached row object, so the values are written into
                    ' the cache itself and every holder of those rows sees them.
                    Dim tableCache As FwParamsTable = Me.ParamsTablesCache(signatureResult.Result)
                    For Each pv As ParamValue In paramValues


                        ' The value's ParamIndex selects the cached row directly; an index outside
                        ' the cached table or a type mismatch raises an exception, which the Catch
                        ' turns into a full reload below.
                        Dim paramInfo As Stc_ParRow = tableCache.Rows(CInt(pv.Id.ParamIndex))
                        UpdateParamValue(paramInfo, pv)

                    Next
                    DatTabAvailable = tableCache

                End If
            Catch ex As Exception
                DatTabAvailable = Nothing

            End Try


        End If

        ' Reached when the signature is new, the value read failed or the cached layout did not
        ' fit: the whole table is read and stored under its signature. If the signature request
        ' itself failed, the table is returned but not cached; if the table read fails too,
        ' Nothing is returned.
        If IsNothing(DatTabAvailable) Then

            Dim paramsInfoResult = TaskEx.Run(Of ComResult(Of Stc_ParRow()))(Function() Me.ComManager.GetParamsTableAsync(tableId).Result).Result

            If (paramsInfoResult.Successful) Then

                DatTabAvailable = New FwParamsTable()
                DatTabAvailable.Signature = signatureResult.Result
                DatTabAvailable.TableId = tableId
                DatTabAvailable.Rows = paramsInfoResult.Result.ToArray()

                If signatureResult.Successful Then
                    ParamsTablesCache(signatureResult.Result) = DatTabAvailable
                End If

            End If

        End If

        Return DatTabAvailable
    End Function

    Private Shared Sub UpdateParamValue(ByRef paramInfo As Stc_ParRow, parVal As ParamValue)
        ' A type mismatch means the cached layout no longer fits the board; the exception sends
        ' ParamsTableSynchronize to a full table read.
        If paramInfo.VarType <> parVal.Id.VarType Then
            Throw New InvalidOperationException("The paraminfo.VarType and paramValue.ParamType don't match.")
        End If

        Select Case paramInfo.VarType

            ' Linear functions first get InitializeInfo with the row's Format; every other type
            ' stores the received value as it is.
            Case en_CfgVarType.FRM_VAR_TP_LINT_FNCT
                Dim t As stc_Frm_Var_LinTFnc = CType(parVal.Value, stc_Frm_Var_LinTFnc)
                t.InitializeInfo(paramInfo.Format)

                paramInfo.VariableValue = parVal.Value
            Case Else
                paramInfo.VariableValue = parVal.Value
        End Select
    End Sub

    Public Function Cmd_SetPar(ByVal par As Stc_ParRow) As Boolean

        'Set the value of select parameter or publish index at function number
        ' Par Parameter information row.
        'For Network Modbus 0 point- to - point or net
        'For mode modbus or modbus DMA 0 for read / 1 for write
        ' point-to-point , no matter
        'MeCcdiB_1.Test_Manag 0 for read / 1 for write
        'Function Code Select Server Cplc
        'Function Code This identifies the type of Modbus function (READ, WRITE, etc.)


        Dim Result As Boolean

        Result = False

        ' NOTE: to speed-up the process, we MUST avoid reading the Monitors table
        Par_Extract_List(par) 'Read Database Informaton
        'Get the correct name identification
        Try
            ' One retry: a failed first attempt is sent once more, and only the second result
            ' counts.
            Dim r = TaskEx.Run(Of ComResult)(Function() Me.ComManager.SetParamValueAsync(par).Result).Result
            If Not r.Successful Then
                r = TaskEx.Run(Of ComResult)(Function() Me.ComManager.SetParamValueAsync(par).Result).Result
            End If

            ' Restarted after every attempt, successful or not, so it measures the time since the
            ' last parameter write.
            Me.SetParStopwatch.Restart()

            If r.Successful Then
                Result = True
            Else
                Result = False
                ' A failure opens a modal message box, so this call waits for the user; an
                ' exception returns False without any message.
                MsgBox(String.Format("Error while setting param {0}: {1}", par.ID_str, r.ErrorMessage))
            End If

        Catch ex As Exception
            Result = False

        End Try

        Return Result

    End Function

    Public Function Cmd_UpdateParAll() As Boolean
        ' Asks ComManager to issue its update request for all parameters and returns only whether
        ' that request succeeded.
        Dim result = TaskEx.Run(Of ComResult)(Function() Me.ComManager.UpdateAllParRequest().Result).Result
        Return result.Successful()
    End Function

    Private Sub Par_Extract_List(ByRef par As Stc_ParRow)
        'Extract List Function not presently used 
        'Load parameter in list for separate config command

        'Request only value and send not formatte ascii name but idx

        If (par.TabType = en_CfgTabID.FRM_TAB_TP_CALIB) Or
          (par.TabType = en_CfgTabID.FRM_TAB_TP_CFG) Then
            ' Names must match exactly; enum fields take the row's Val through an implicit
            ' conversion, so a value with no matching member is stored as a plain number.
            Select Case par.Name
                Case "EDMType", "EDM_Type"
                    _FWmode_EDM_Type = par.Val
                Case "MxType", "EDMM_Mode"
                    _FWmode_EDM_Mode = par.Val
                Case "Type"
                    _FWmode_OBE_Mode = par.Val
                Case "Valve_Type"
                    'This Version identification 
                    _VersValve = ""
                    Try
                        Me._Valve_Type = par.Val_Var_String
                        ' The converted text is split at "-" and the first piece becomes the valve
                        ' version: "X12-B" gives "X12". Split returns at least one element, and
                        ' any exception, for example from a missing converted value, leaves
                        ' _VersValve empty.
                        Dim r() As String = par.ConvertedValue.ToString().Split("-"c)
                        If Not r(0) Is Nothing Then
                            _VersValve = r(0)
                        End If
                    Catch ex As Exception

                    End Try
                Case "Valve_S/N" 'Valve Serial Number
                    Me._Valve_SN = par.Val_Var_String
                Case "TrackChanges"
                    ' The same row name exists in both tables; its table type decides which
                    ' tracker receives the text.
                    Select Case par.TabType
                        Case en_CfgTabID.FRM_TAB_TP_CALIB
                            _TrackChanges_Cal.FullString = par.Val_Var_String
                        Case en_CfgTabID.FRM_TAB_TP_CFG
                            _TrackChanges_Cfg.FullString = par.Val_Var_String
                    End Select
                Case "HW_type" 'Hardware part number
                    Me._HW_type = par.Val_Var_String
                Case "HW_S/N" 'Valve Serial Number
                    Me._HW_SN = par.Val_Var_String
                Case "Production"
                    Me._Production = par.Val_Var_String
                Case "SpecialCode"
                    Me._SpecialCode = par.Val_Var_String
                Case "Pressure"
                    Me._Pressure = par.Val_Var_String
                Case "Flow"
                    Me._Flow = par.Val_Var_String
                ' Either row name sets the loop type; the row's Val is converted to enTypeVlvLoop.
                Case "Feedback", "Loop" 'New_Feedback
                    Me._TypeVlvLoop = par.Val
                Case "Performance"
                    Me._TypeAlgStdPrf = par.Val
            End Select
        End If
    End Sub

#End Region

#Region "Monitors command"

    Public Function Cmd_QueryMon(ByVal ExtendConfig As Boolean) As MonitorSubscription()
        'this function execute a relineale complete scan of the monitors and update 
        'the table of active monitor to feedback when is necessary get the correct value
        'Monitor defined to up date caontain the Name Index Position  as Key , value for access to the parameter 
        'and LinInfo
        Dim i As Integer = 0
        Dim tableId As en_CfgTabID = en_CfgTabID.FRM_TAB_TP_MON
        ' Reads the monitor table with the same cache-by-signature logic as the parameter tables.
        Dim resultFwTab = Me.ParamsTableSynchronize(tableId)

        Dim result As MonitorSubscription()

        If Not IsNothing(resultFwTab) Then

            Dim monitors() As Stc_ParRow = resultFwTab.Rows
            ' Array bounds are upper indexes, so Length - 1 gives one slot per row; each new
            ' subscription is active and has no callback.
            result = New MonitorSubscription(monitors.Length - 1) {}
            For i = 0 To monitors.Length - 1
                monitors(i).Idx = i
                Par_Extract_List(monitors(i))
                result(i) = New MonitorSubscription(monitors(i), Nothing)
            Next

            ' MonitorsAvailable gets a copy of the rows; on failure the method returns Nothing and
            ' MonitorsAvailable keeps its previous contents.
            Me.MonitorsAvailable() = resultFwTab.Rows.ToArray()
        Else
            result = Nothing
        End If

        Return result
    End Function

#Region "Client Monitor management"

    <Serializable()>
    Class MonitorSubscription
        Public Mon As Stc_ParRow
        Public sample As Single
        Public Active As Boolean
        Public FnctSampleUpd As Cmd_Mon_sampleUpd

        Public Sub New(stc_ParRow As Stc_ParRow, callBack As Cmd_Mon_sampleUpd)
            Me.Mon = stc_ParRow
            Me.Active = True
            Me.FnctSampleUpd = callBack
        End Sub

    End Class

    ''' <summary>
    ''' Receives the monitor value as a Long each time Cmd_ReqMon reads it.
    ''' </summary>
    Public Delegate Sub Cmd_Mon_sampleUpd(ByVal Val As Long)

    Public Function Cmd_MonAdd(ByVal monitorInfo As Stc_ParRow, ByVal FnctSampleUpd As Cmd_Mon_sampleUpd) As MonitorSubscription
        Return Cmd_MonAdd(_MonCltSel, monitorInfo, FnctSampleUpd)
    End Function


    Private Function Cmd_MonAdd(ByRef monitors As List(Of MonitorSubscription), ByVal monInfo As Stc_ParRow, ByVal FnctSampleUpd As Cmd_Mon_sampleUpd) As MonitorSubscription

        ' A new subscription is made on every call, so the same monitor can be subscribed several
        ' times; Cmd_SetMon removes the duplicates from the request and Cmd_ReqMon feeds each
        ' subscription.
        Dim result As New MonitorSubscription(monInfo, FnctSampleUpd)
        monitors.Add(result)
        Return result
    End Function

    Public Sub Cmd_MonRemove(ByRef StcMon As MonitorSubscription)
        ' Removal matches the subscription object itself, not its monitor, so passing a different
        ' subscription for the same monitor removes nothing.
        If _MonCltSel.Contains(StcMon) Then
            _MonCltSel.Remove(StcMon)
        End If
    End Sub

    Public Sub Cmd_MonClear()
        _MonCltSel.Clear()
    End Sub

    Public Sub Cmd_SetMon()
        Cmd_SetMon(_MonCltSel)
    End Sub

    Public Function GetMonitorTempValue(mon As MonitorSubscription) As Double
        Dim result As Integer = -1
        ' The monitor display is suspended so its polling does not run alongside this one-off
        ' request.
        FrmMain.Instance.CrlMonitor.Monitor_Suspend(True)

        ' Create a new subscription for a new value
        mon = Me.Cmd_MonAdd(mon.Mon, Sub(v) result = CInt(v))
        ' The active set is sent again with the temporary entry included, then read once; the
        ' temporary entry is removed after the display is resumed.
        Me.Cmd_SetMon()
        Me.Cmd_ReqMon()
        FrmMain.Instance.CrlMonitor.Monitor_Suspend(False)
        Me.Cmd_MonRemove(mon)


        ' Stays -1 when no value arrived, for example when the application is not connected or the
        ' read failed.
        Return result

    End Function

#End Region

    Public Sub Cmd_SetMon(ByRef newMonitors As List(Of MonitorSubscription))
        ' Without a successful version query nothing is sent and the board keeps its previous
        ' monitor set.
        If Not Me.ApplicationConnected Then Return


        Try
            ' Procedure to setup the monitors to be 
            ' send on Monitors_0
            'SetActiveMonitorAsync

            Dim ParId = newMonitors.Where(Function(mon) mon.Active).Select(Function(mon) New ParamID(mon.Mon.VarType, mon.Mon.ID, mon.Mon.TabType)).ToList()
            'BubbleSort.

            'The monitor parameter indexes must be unique. Otherwise, they may
            'be queried and the same values returned multiple times.

            Dim i As Integer = 0
            ' Removes later duplicates and keeps the first occurrence in place: [A, B, A, C, B]
            ' becomes [A, B, C].
            While i < ParId.Count
                Dim j As Integer = i + 1
                While j < ParId.Count AndAlso j > i
                    If ParId(i).Equals(ParId(j)) Then
                        ParId.RemoveAt(j)
                    Else
                        j = j + 1
                    End If
                End While
                i = i + 1
            End While

            ' Waits until the request completes; its result and any exception are ignored, so a
            ' failed setup is not reported.
            TaskEx.Run(Of ComResult)(Function() Me.ComManager.SetActiveMonitorsAsync(ParId.ToArray()).Result).Wait()


        Catch ex As Exception

        End Try


    End Sub


    Public Function Cmd_ReqMon() As en_CommErr
        Return Cmd_ReqMon(_MonCltSel)
    End Function

    Public Function Cmd_ReqMon(ByRef monitors As List(Of MonitorSubscription)) As en_CommErr


        Dim result As en_CommErr = en_CommErr.CommOK

        ' Returns CommERR without any traffic when no version query has succeeded; when the link
        ' itself is closed, the method returns CommOK without reading.
        If Not Me.ApplicationConnected Then
            Return en_CommErr.CommERR
        End If

        'Board Addr=&H40
        'Read Addr MonitorValue  
        'PicNum    0

        Dim res As ComResult(Of ParamValue())


        Try
            If Me.ComManager.Connected Then
                res = TaskEx.Run(Function() Me.ComManager.GetActiveMonitorsValuesAsync().Result).Result
                If res.Successful Then
                    For Each monVal As ParamValue In res.Result


                        ' The filter runs lazily inside the For Each and compares the row ID with
                        ' the value's ParamIndex, so every subscription to that monitor, active or
                        ' not, receives the value.
                        Dim selectedMons = monitors.Where(Function(m)
                                                              Return m.Mon.ID = monVal.Id.ParamIndex
                                                          End Function)

                        For Each selectedMon As MonitorSubscription In selectedMons

                            ' A value that is not a NumericVariable raises InvalidCastException;
                            ' the Catch then returns CommERR and the remaining values in the reply
                            ' are not delivered.
                            Dim numericValue As NumericVariable = CType(monVal.Value, NumericVariable)

                            'Execute the custom monitor callback function
                            If (Not selectedMon.FnctSampleUpd Is Nothing) Then
                                ' The callback runs before the row is updated, so inside it Mon
                                ' still holds the previous value.
                                selectedMon.FnctSampleUpd(numericValue.Value)
                            End If

                            If (Not selectedMon.Mon Is Nothing) Then selectedMon.Mon.VariableValue = monVal.Value

                        Next

                    Next
                Else
                    result = en_CommErr.CommERR
                End If
            End If
        Catch ex As Exception

            result = en_CommErr.CommERR
        End Try

        Return result

    End Function

#End Region

#Region "Traces command"
    Public Function Cmd_QueryTrace(ByVal ExtendConfig As Boolean) As Stc_TraceRow()
        'this function execute a relineale complete scan of the monitors and update 
        'the table of active monitor to feedback when is necessary get the correct value
        'Monitor defined to up date caontain the Name Index Position  as Key , value for access to the parameter 
        'and LinInfo
        Dim DatTabAvailable As FwParamsTable
        Dim param() As Stc_ParRow
        Dim Result() As Stc_TraceRow

        Result = Nothing

        ' Trace candidates come from the same monitor table as Cmd_QueryMon, so both lists
        ' describe the same rows.
        DatTabAvailable = Me.ParamsTableSynchronize(en_CfgTabID.FRM_TAB_TP_MON)
        If Not IsNothing(DatTabAvailable) Then
            param = DatTabAvailable.Rows
            ' Each entry starts with default fields: Active False, Nsample 0 and no samples; only
            ' Trace is filled. An empty table gives an empty array, a failed one gives Nothing.
            ReDim Result(param.Length - 1)
            For i As Integer = 0 To param.Length - 1
                param(i).Idx = i
                Par_Extract_List(param(i))
                Result(i).Trace = param(i)
            Next
            Me.TracesAvailable() = DatTabAvailable.Rows.ToArray()
        End If


        Return Result

    End Function

#Region "Client Trace Manager"

    Public Sub Cmd_TrcAdd(ByRef StcTrc As Stc_TraceRow)
        Cmd_TrcAdd(_TrcCltSel, StcTrc)
    End Sub


    Public Sub Cmd_TrcAdd(ByRef pm As List(Of Stc_TraceRow), ByRef StcTrc As Stc_TraceRow)
        ' Stc_TraceRow is a structure, so the list stores a copy; changing the caller's variable
        ' afterwards does not change the stored entry.
        pm.Add(StcTrc)
    End Sub

    Public Sub Cmd_TrcRemove(ByRef StcTrc As Stc_TraceRow)
        Cmd_TrcRemove(_TrcCltSel, StcTrc)
    End Sub

    Public Sub Cmd_TrcRemove(ByRef pm As List(Of Stc_TraceRow), ByRef StcTrc As Stc_TraceRow)
        ' Remove compares structures field by field, so the entry is removed only when every
        ' field, including Active and the samples array reference, matches a stored one.
        pm.Remove(StcTrc)
    End Sub

    Public Sub Cmd_TrcClear()
        Cmd_TrcClear(_TrcCltSel)
    End Sub

    Public Sub Cmd_TrcClear(ByRef pm As List(Of Stc_TraceRow))
        pm.Clear()
    End Sub

    Public Function Cmd_TrcGet(ByVal idx As Integer) As Stc_TraceRow
        Return Cmd_TrcGet(_TrcCltSel, idx)
    End Function


    Public Function Cmd_TrcGet(ByRef pm As List(Of Stc_TraceRow), ByVal idx As Integer) As Stc_TraceRow
        ' An index at or past the end returns an all-default structure instead of raising an
        ' error; a negative index still raises ArgumentOutOfRangeException.
        If idx < pm.Count Then
            Cmd_TrcGet = pm.Item(idx)
        Else
            Cmd_TrcGet = Nothing
        End If
    End Function
#End Region


    Public Sub Cmd_SetTrace(ByVal activeTraces As Integer, ByVal SampleTime As Integer)
        Cmd_SetTrace(_TrcCltSel, activeTraces, SampleTime)
    End Sub

    Public Sub Cmd_SetTrace(ByRef pm As List(Of Stc_TraceRow), ByVal activeTracesCnt As Integer, ByVal SampleTime As Integer)
        ' Procedure to setup the monitors to be 
        ' send on Monitors_0

        'Pesca primo elemento  parametro request dello stato di scrittura
        ' Scrittura del parametro
        'Ok comando inviato

        'Buid active Traces list 
        Dim ParId As New List(Of ParamID)()
        For Each stTr As Stc_TraceRow In pm

            If stTr.Active Then
                Dim parIdTemp As New ParamID()
                parIdTemp.VarType = stTr.Trace.VarType
                ' CByte needs an ID from 0 to 255, otherwise it raises OverflowException before
                ' anything is sent.
                parIdTemp.ParamIndex = CByte(stTr.Trace.ID)
                parIdTemp.TableId = stTr.Trace.TabType
                ParId.Add(parIdTemp)
            End If

        Next


        ' Blocks until the trace setup request completes; its result is not checked.
        TaskEx.Run(Of ComResult)(Function() Me.ComManager.SetTracesAsync(ParId.ToArray(), SampleTime).Result).Wait()

    End Sub

    Public Function Cmd_GetTrace() As en_CommErr
        Return Cmd_GetTrace(_TrcCltSel)
    End Function

    Public Function Cmd_GetTrace(ByRef traces As List(Of Stc_TraceRow)) As en_CommErr
        Dim result As en_CommErr = en_CommErr.CommOK

        Dim nActiveTraces As Integer = 0
        For Each stTr As Stc_TraceRow In traces
            If stTr.Active Then
                nActiveTraces += 1
            End If
        Next


        ' Store the number of samples in each trace
        Dim nSampleTrace As Integer = traces(0).Nsample

        Dim r_traces = TaskEx.Run(Function() Me.ComManager.GetAllActiveTracesData(nActiveTraces, nSampleTrace).Result).Result

        If r_traces.Successful Then

            For Each it As TraceSamples In r_traces.Result
                For i As Integer = 0 To traces.Count - 1
                    Dim singlestTrc = traces(i)
                    ' Because Stc_TraceRow is a structure, singlestTrc is a copy; it is written
                    ' back with RemoveAt and Insert at the same index so the list keeps the new
                    ' samples and its order.
                    If singlestTrc.Trace.ID = it.Id.ParamIndex Then
                        singlestTrc.TraceSamples = it.Items.Select(Function(el) CSng(el.Value)).ToArray()
                        traces.RemoveAt(i)
                        traces.Insert(i, singlestTrc)
                    End If
                Next
            Next


        Else
            result = en_CommErr.CommERR
        End If

        Return result

    End Function

#End Region

#Region "STM32 Format and Write Eeprom"

    Public Function Cmd_EEStore(ByVal typeStore As EnumEEPromStore) As Boolean
        Dim wrRes As ComResult
        ' Only user, calibration and factory saves are handled; any other value raises
        ' InvalidOperationException before anything is sent.
        Select Case typeStore
            Case EnumEEPromStore.enSTORE_USER
                wrRes = TaskEx.Run(Of ComResult)(Function() Me.ComManager.SaveUserConfig().Result).Result
            Case EnumEEPromStore.enSTORE_CALIB
                wrRes = TaskEx.Run(Of ComResult)(Function() Me.ComManager.SaveCalibration().Result).Result
            Case EnumEEPromStore.enSTORE_FACTORY
                wrRes = TaskEx.Run(Of ComResult)(Function() Me.ComManager.SaveFactoryConfig().Result).Result
            Case Else
                Throw New InvalidOperationException("Unexpected en_ReLoad typeReload parameter value.")
        End Select

        ' A failed save raises ErrorEvent with a communication error and then returns False, so
        ' subscribers and callers both see the failure.
        If Not wrRes.Successful Then RaiseEvent ErrorEvent(Me, New ClsHwComErr_EventArgs(ClsHwComErr_EventArgs.enCmdErr.enError_Communication)) 'Either of the sub will set this error code

        Return wrRes.Successful

    End Function


    Public Function Cmd_EELoadBase(ByVal typeReload As en_ReLoad) As Boolean

        Dim wrRes As ComResult
        ' Each accepted value maps to one ComManager reload call; the combined values, such as
        ' enRELOAD_ALL, raise InvalidOperationException.
        Select Case typeReload
            Case ClsHwCom.en_ReLoad.enRELOAD_USER
                wrRes = TaskEx.Run(Of ComResult)(Function() Me.ComManager.ReloadUserConfig().Result).Result
            Case ClsHwCom.en_ReLoad.enRELOAD_FACTORY
                wrRes = TaskEx.Run(Of ComResult)(Function() Me.ComManager.ReloadFactoryConfig().Result).Result
            Case ClsHwCom.en_ReLoad.enRELOAD_CALIB
                wrRes = TaskEx.Run(Of ComResult)(Function() Me.ComManager.ReloadCalibConfig().Result).Result
            Case ClsHwCom.en_ReLoad.enRELOAD_ROM_CFG
                wrRes = TaskEx.Run(Of ComResult)(Function() Me.ComManager.ReloadROMConfig().Result).Result
            Case ClsHwCom.en_ReLoad.enRELOAD_ROM_CAL
                wrRes = TaskEx.Run(Of ComResult)(Function() Me.ComManager.ReloadROMCalibConfig().Result).Result
            Case ClsHwCom.en_ReLoad.enRELOAD_FORMAT
                wrRes = TaskEx.Run(Of ComResult)(Function() Me.ComManager.ReloadFormat().Result).Result

            Case Else ' Otherwise: Do this.
                Throw New InvalidOperationException("Unexpected en_ReLoad typeReload parameter value.")
        End Select

        If Not wrRes.Successful Then RaiseEvent ErrorEvent(Me, New ClsHwComErr_EventArgs(ClsHwComErr_EventArgs.enCmdErr.enError_Communication)) 'Either of the sub will set this error code

        Return wrRes.Successful


    End Function

#End Region

#Region "Function Send Lin serial data And generical"
    Friend Enum en_TxRxMode
        TX_ONLY
        RX_NO_PROTO_FIXLEN
        RX_NO_PROTO_XXLEN
        TXRX_LIN_PROTO
    End Enum

    ''' <summary>
    ''' Returns the number of bytes received, or -1 when the exchange fails, and copies the reply
    ''' into RxBuf from index 0; RxBuf must be at least as long as the reply or CopyTo raises an
    ''' exception.
    ''' </summary>
    Friend Function MsgTxRx(ByVal TxBuf() As Byte, ByVal TxLen As Integer, ByVal RxBuf() As Byte, ByVal RxLen As Integer, ByVal TxRxMode As en_TxRxMode, ByVal Pause As Integer, ByVal timeout As Integer) As Integer
        'RxMode mode for processing messaage return
        '  -1 solo testa Eco
        '   0 controllo  nessun controllo
        '-99

        Dim resWriteBuf As ComResult(Of LINFrame)
        Dim resReadBuf As ComResult(Of Byte())

        Select Case TxRxMode
            ' LIN mode sends the frame and waits up to timeout for a reply frame; Pause and RxLen
            ' are not used, and the reply frame is turned into its bytes.
            Case en_TxRxMode.TXRX_LIN_PROTO
                ' Classic lin protocol: wait for serial_xmit_ready, send, wait for the response
                'This command has been added to use event control response
                ' This send mode not use transmit flow control 8 bit bidirectional

                resWriteBuf = TaskEx.Run(Of ComResult(Of LINFrame))(Function() Me.ComManager.SendAndReceiveLINMessage(TxBuf.Take(TxLen).ToArray(), TimeSpan.FromMilliseconds(timeout)).Result).Result
                resReadBuf = If(resWriteBuf.Successful, ComResult(Of Byte()).FromResult(resWriteBuf.Result.GetBytes()), ComResult(Of Byte()).FromError(resWriteBuf))

            ' Fixed-length receive is the only mode that passes True as the third argument to
            ' SendAndReceiveBytesRaw, matching the flow-control note above.
            Case en_TxRxMode.RX_NO_PROTO_FIXLEN
                ' Simple byte stream receiver
                ' This send mode use transmit flow control 7 bit + stop
                resReadBuf = TaskEx.Run(Of ComResult(Of Byte()))(Function() Me.ComManager.SendAndReceiveBytesRaw(TxBuf.Take(TxLen).ToArray(), RxLen, True, TimeSpan.FromMilliseconds(Pause), TimeSpan.FromMilliseconds(timeout), False, Nothing).Result).Result
            Case en_TxRxMode.TX_ONLY
                ' send only; no response wanted
                'This command has been added to use event control response
                ' This send mode not use transmit flow control  7 ass + stop
                RxLen = 0
                resReadBuf = TaskEx.Run(Of ComResult(Of Byte()))(Function() Me.ComManager.SendAndReceiveBytesRaw(TxBuf.Take(TxLen).ToArray(), RxLen, False, TimeSpan.FromMilliseconds(Pause), TimeSpan.FromMilliseconds(timeout), False, Nothing).Result).Result
            ' RX_NO_PROTO_XXLEN lands here: same as fixed length but with False in place of flow
            ' control, so the reply may be shorter than RxLen.
            Case Else

                resReadBuf = TaskEx.Run(Of ComResult(Of Byte()))(Function() Me.ComManager.SendAndReceiveBytesRaw(TxBuf.Take(TxLen).ToArray(), RxLen, False, TimeSpan.FromMilliseconds(Pause), TimeSpan.FromMilliseconds(timeout), False, Nothing).Result).Result
        End Select


        If resReadBuf.Successful Then
            ' A successful exchange with no reply gives 0, which Btl_ReadID uses to move on to its
            ' next identification command.
            RxLen = resReadBuf.Result.Length
            resReadBuf.Result.CopyTo(RxBuf, 0)
        Else
            RxLen = -1
        End If

        Return RxLen
    End Function

#End Region

#Region "Start Boot Command"

    Public Sub Cmd_BootLoaderStart()
        ' Blocking form: waits until the bootloader start request completes and ignores its
        ' result; the Async form hands the task to the caller instead.
        TaskEx.Run(Of ComResult)(Function() Me.ComManager.BootloaderStart(Nothing).Result).Wait()
    End Sub

    Public Function Cmd_BootLoaderStartAsync() As Task
        Return Me.ComManager.BootloaderStart(Nothing)
    End Function

#End Region

#Region "Bootloader Procedure"


    Public Sub Btl_Init(ByRef MsgRich As RichTextBox)
        _MsgRich = MsgRich
        Device.Clear()

        Dim Dev As sDevice
        ' Dev is a structure, so each Device.Add stores a copy and the same variable can be reused
        ' for the next entry. Some Ids repeat, for example &HC1 with ProcessId 1 and with
        ' ProcessId 3, so lookups must compare both fields.
        With Dev
            .pName = "dsPIC30F2010"
            .Id = &H40
            .ProcessId = 1
            .Family = eFamily.dsPIC30F
            Device.Add(Dev)

            .pName = "dsPIC30F2011"
            .Id = &HC0
            .ProcessId = 1
            .Family = eFamily.dsPIC30F
            Device.Add(Dev)

            .pName = "dsPIC30F2012"
            .Id = &HC2
            .ProcessId = 1
            .Family = eFamily.dsPIC30F
            Device.Add(Dev)

            .pName = "dsPIC30F2012"
            .Id = &H241
            .ProcessId = 1
            .Family = eFamily.dsPIC30F
            Device.Add(Dev)

            .pName = "dsPIC30F3010"
            .Id = &H1C0
            .ProcessId = 1
            .Family = eFamily.dsPIC30F
            Device.Add(Dev)

            .pName = "dsPIC30F3011"
            .Id = &H1C1
            .ProcessId = 1
            .Family = eFamily.dsPIC30F
            Device.Add(Dev)

            .pName = "dsPIC30F3012"
            .Id = &HC1
            .ProcessId = 1
            .Family = eFamily.dsPIC30F
            Device.Add(Dev)

            .pName = "dsPIC30F3013"
            .Id = &HC3
            .ProcessId = 1
            .Family = eFamily.dsPIC30F
            Device.Add(Dev)

            .pName = "dsPIC33FJ64GP206"
            .Id = &HC1
            .ProcessId = 3
            .Family = eFamily.dsPIC33F
            Device.Add(Dev)

            .pName = "dsPIC33FJ64GP306"
            .Id = &HCD
            .ProcessId = 3
            .Family = eFamily.dsPIC33F
            Device.Add(Dev)

            .pName = "PIC33EP256MC506"
            .Id = &H1F67
            .ProcessId = 4
            .Family = eFamily.dsPIC33E
            Device.Add(Dev)

            .pName = "PIC33EP512MC506"
            .Id = &H1787
            .ProcessId = 4
            .Family = eFamily.dsPIC33E
            Device.Add(Dev)

            .pName = "PIC33EP256MC206"
            .Id = &H1F63
            .ProcessId = 4
            .Family = eFamily.dsPIC33E
            Device.Add(Dev)

        End With

        _MsgRich.AppendText("Devices List Createted" + vbCrLf)
        _MsgRich.ScrollToCaret()


    End Sub
    Public Function Btl_ReadID(ByVal eeboot As En_EE_SizeHole) As eFamily

        Dim TxBuf(&H64) As Byte
        Dim RxBuf(&H64) As Byte
        Dim TxLen As Integer
        Dim RxLen As Integer

        Debug.WriteLine("---------------------- New cycle ------------------")

        _DeviceId = 0
        _ProcessId = 0
        _BootVersion = ""
        _BootEESize = ""
        _BootBoard = ""

        ' The echo check runs with the 24K command before any identification request, and the 100
        ' ms pause that follows gives the line time to settle.
        TaskEx.Run(Sub() Me.ComManager.CheckTxEcho(New Byte() {COMMAND_READ_ID_24K}).Wait()).Wait()

        System.Threading.Thread.Sleep(100)

        Try

            Select Case eeboot
                Case En_EE_SizeHole.FW_BOOT
                    TxBuf(0) = COMMAND_READ_ID_16K
                    TxLen = 1
                    ' Read like the other ids: up to 13 bytes, taken as they come, after a pause
                    ' of TXRX_PAUSE_MS = 100 ms; a reply is accepted below when it has 12.
                    RxLen = Me.MsgTxRx(TxBuf, TxLen, RxBuf, COMMAND_READ_ID_UPD + TxLen, en_TxRxMode.RX_NO_PROTO_XXLEN, TXRX_PAUSE_MS, 2000)
                Case En_EE_SizeHole.EE_24K
                    TxBuf(0) = COMMAND_READ_ID_24K
                    TxLen = 1
                    RxLen = Me.MsgTxRx(TxBuf, TxLen, RxBuf, COMMAND_READ_ID_UPD + TxLen, en_TxRxMode.RX_NO_PROTO_XXLEN, TXRX_PAUSE_MS, 2000)
                Case En_EE_SizeHole.EE_24K22
                    TxBuf(0) = COMMAND_READ_ID_24K22
                    TxLen = 1
                    RxLen = Me.MsgTxRx(TxBuf, TxLen, RxBuf, COMMAND_READ_ID_UPD + TxLen, en_TxRxMode.RX_NO_PROTO_XXLEN, TXRX_PAUSE_MS, 2000)
                ' Tries the commands newest first, 24K22, then 24K, 16K and the update command,
                ' each only while the previous one returned no bytes; a failed exchange (-1) stops
                ' the chain.
                Case Else
                    'Provo in serie, varie version i modo e cerco la risposta 
                    'se la board non ha creazze di mode evoluto
                    'Mode evoluto
                    TxBuf(0) = COMMAND_READ_ID_24K22
                    TxLen = 1
                    RxLen = Me.MsgTxRx(TxBuf, TxLen, RxBuf, COMMAND_READ_ID_UPD + TxLen, en_TxRxMode.RX_NO_PROTO_XXLEN, TXRX_PAUSE_MS, 2000)
                    'Mod 24k non evoluto
                    If RxLen = 0 Then
                        TxBuf(0) = COMMAND_READ_ID_24K
                        TxLen = 1
                        RxLen = Me.MsgTxRx(TxBuf, TxLen, RxBuf, COMMAND_READ_ID_UPD + TxLen, en_TxRxMode.RX_NO_PROTO_XXLEN, TXRX_PAUSE_MS, 2000)
                    End If
                    'Mod 16K non evoluto
                    If RxLen = 0 Then
                        TxBuf(0) = COMMAND_READ_ID_16K
                        TxLen = 1
                        RxLen = Me.MsgTxRx(TxBuf, TxLen, RxBuf, COMMAND_READ_ID_UPD + TxLen, en_TxRxMode.RX_NO_PROTO_XXLEN, TXRX_PAUSE_MS, 2000)
                    End If

                    If RxLen = 0 Then
                        TxBuf(0) = COMMAND_READ_ID_UPD
                        TxLen = 1
                        RxLen = Me.MsgTxRx(TxBuf, TxLen, RxBuf, COMMAND_READ_ID_UPD + TxLen, en_TxRxMode.RX_NO_PROTO_XXLEN, TXRX_PAUSE_MS, 2000)
                    End If

            End Select

            Debug.Assert(RxLen <> 13, "Tx echo should be already managed internally")

            'record code sono milioni e pa peraltro composti da piu parti
            If RxLen = COMMAND_READ_ID_UPD Then
                _DeviceId = Convert.ToUInt16(RxBuf(0)) Or (Convert.ToUInt16(RxBuf(1)) << 8)
                _ProcessId = Convert.ToUInt16(RxBuf(5)) >> 4

                'read Version number
                Dim Lst = New Byte(4) {}
                Array.Copy(RxBuf, 8, Lst, 0, 4)
                Dim bootVersionText As String = Encoding.Default.GetString(Lst)
                ' Bytes 8 to 11 are read as text and laid out as 1.2.1 characters: "0106" becomes
                ' "0.10.6".
                _BootVersion = String.Format("{0}.{1}.{2}", bootVersionText(0), bootVersionText.Substring(1, 2), bootVersionText(3))

                'Evaluate program version
                If System.Convert.ToChar(RxBuf(11)) >= "A"c Then
                    'Questo controllo boot inseguito li teniamo fuori per
                    'La creazzione dil boot successivo

                    TxBuf(0) = COMMAND_READ_ADDITIONAL_INFO
                    TxLen = 1
                    RxLen = Me.MsgTxRx(TxBuf, TxLen, RxBuf, 30, en_TxRxMode.RX_NO_PROTO_XXLEN, 200, 800)
                    If RxLen > 4 Then
                        _AppStartAddress = BitConverter.ToInt32(RxBuf, 0)
                        _BootBoard = Encoding.Default.GetString(RxBuf, 4, RxLen - 4)
                    End If

                    ' A version starting with "u" wins over the address; an address not listed
                    ' leaves _BootEESize empty, as reset at the start of the call.
                    If _BootVersion(0) = "u"c Then
                        'Not valide boot version
                        _BootEESize = "EE.xxxx"
                    ElseIf _AppStartAddress = 4610 Then
                        'Start Application Down 5,K - 8,5K
                        _BootEESize = "EE.24K22"
                    ElseIf _AppStartAddress = 49154 Then
                        _BootEESize = "EE.16K"
                    ElseIf _AppStartAddress = &HE002 Then
                        'Start Application Down 5,K - 8,5K
                        _BootEESize = "EE.24K"
                    End If

                Else
                    _AppStartAddress = -1
                    ' Older boots are identified only by version text; an unknown version falls
                    ' back to "EE.16K" with board "????".
                    Select Case _BootVersion
                        Case "0.05.1"    'OBE 5 - EEBoot16
                            _BootEESize = "EE.16K"
                            _BootBoard = "OBE5"
                        Case "0.05.3"    'OBE 5 - EEBoot24
                            _BootEESize = "EE.24K"
                            _BootBoard = "OBE5"
                        Case "0.05.4"    'OBE 5 - EEBoot24
                            'Boot so modificato per eseguire aggiornamento con lo stesso tool memoria 24K
                            _BootEESize = "EE.24K"
                            _BootBoard = "OBE5"
                        Case "0.05.6"    'OBE 5 - EEBoot 24.22
                            _BootEESize = "EE.24K22"
                            _BootBoard = "OBE5"
                        Case "0.10.1"    'OBE 10 - EEBoot16
                            _BootEESize = "EE.16K"
                            _BootBoard = "OBE10"
                        Case "0.10.3"    'OBE 10 - EEBoot24
                            _BootEESize = "EE.24K"
                            _BootBoard = "OBE10"
                        Case "0.10.6"    'OBE 10 - EEBoot24
                            _BootEESize = "EE.24K22"
                            _BootBoard = "OBE10"
                        Case "0.20.5"    'EDM - EEBoot24
                            _BootEESize = "EE.24K"
                            _BootBoard = "EDM"
                        Case "0.20.6"    'EDM - EEBoot24.22
                            _BootEESize = "EE.24K22"
                            _BootBoard = "EDM"
                        Case "0.50.6"
                            _BootEESize = "EE.24K22"
                            _BootBoard = "OBE50P"
                        Case "0.51.6"
                            _BootEESize = "EE.24K22"
                            _BootBoard = "OBE50S"
                        Case "0.60.6"
                            _BootEESize = "EE.24K22"
                            _BootBoard = "OBE4"
                        Case "u.00.1"    'Boot Version Special for bootloader upload
                            _BootEESize = "EE.xxxx"
                            _BootBoard = "BOOTUPD"
                        Case Else
                            _BootEESize = "EE.16K"
                            _BootBoard = "????"
                    End Select

                    ' The start address follows the label; "EE.xxxx" matches no Case, so the
                    ' address stays -1.
                    Select Case _BootEESize
                        Case "EE.16K"
                            _AppStartAddress = &HC000
                        Case "EE.24K22"
                            _AppStartAddress = &H1200
                        Case "EE.24K"
                            _AppStartAddress = &HE000
                    End Select
                End If

                ' FirstOrDefault on a structure list returns a default sDevice when nothing
                ' matches, and its Family, NONE, is what the test below checks.
                SelectDevice = Device.FirstOrDefault(Function(d) d.Id = _DeviceId AndAlso d.ProcessId = _ProcessId)
                _MsgRich.AppendText(("Devices Read : " & _DeviceId & " - " & _ProcessId & vbCrLf))

                If SelectDevice.Family = eFamily.NONE Then
                    'errore device Error Frame
                    _MsgRich.SelectionColor = Color.Red
                    _MsgRich.AppendText(("Devices Not Found in List" + vbCrLf))
                    _MsgRich.SelectionColor = Color.Black
                Else
                    _MsgRich.AppendText(("Devices Know : " + SelectDevice.pName & " - " & SelectDevice.Id & " - " & SelectDevice.ProcessId & " - " & SelectDevice.Family & vbCrLf))
                    _MsgRich.AppendText(("Boot version:" + _BootVersion + "=>  Board Type: " + _BootBoard + " BoardEEsize: " + _BootEESize + vbCrLf))

                    If _AppStartAddress > 0 Then
                        _MsgRich.AppendText(("    Application Start Address: 0x" + _AppStartAddress.ToString("X6") + vbCrLf))
                    End If
                    _MsgRich.AppendText(("Boot mode Active" + vbCrLf))
                End If

                _MsgRich.ScrollToCaret()
            Else
                'errore device Error Frame
                _MsgRich.SelectionColor = Color.Red
                _MsgRich.AppendText(("Devices Not replay to query" + vbCrLf))
            End If

        Catch ex As Exception
            ' Any exception is logged as a bad reply with the first 8 bytes. SelectDevice is
            ' assigned only after a valid reply, so when none came the previous selection's family
            ' is returned.
            Me.Logger.LogMsgRxBad(RxBuf, 8)
        End Try
        Return SelectDevice.Family

    End Function


    Public Function Btl_EEsizeFile(ByVal stream As IO.StreamReader) As Boolean
        'Read Aut Porgram File Start address compatible with connected Bootloader
        'Effettuando un controllo di compatibilita sulla partenza
        'identifico tramite il secondo rigo del file eseguibile numero di battery
        'Identifica il tipo di eeprom (16k 24k 24k42(eee))
        ':020000040000fa  Unico per tutti 
        ':080000000212040000000000e0
        ':080000002c004000000000032
        ':0800000002e004000000000012  Class eee
        ':0400000804

        Dim secondLine As String = ""
        Dim Rec_BootUpd As String = ":0800000066030400000000008b"
        Dim Rec_DM100 As String = ":080000009cf104000000000067"

        Dim Rec_OBE4 As String = ":080000001804040000000000d8"

        Dim Rec_OBE5_64KB As String = ":0800000002c004000000000032"
        Dim Rec_OBE5_448KB As String = ":0800000002e004000000000012"
        Dim Rec_DM100CE As String = ":080000000212040000000000e0"

        Btl_EEsizeFile = False

        ' The first three lines are consumed and the stream is not rewound, so Btl_SendHexFile
        ' needs a reader that starts again from the beginning.
        stream.ReadLine()
        secondLine = stream.ReadLine()
        stream.ReadLine()


        'Se il record1 è www le specialwa
        ' DM100 Boot035
        Select Case secondLine
            Case Rec_DM100
                Boot_File_EE_SizeHole = En_EE_SizeHole.EE_24K22
                Btl_EEsizeFile = True

            Case Rec_BootUpd
                Boot_File_EE_SizeHole = En_EE_SizeHole.EE_24K22
                Btl_EEsizeFile = IIf(_BootEESize = "EE.xxxx", True, False)
            Case Rec_OBE4
                Boot_File_EE_SizeHole = En_EE_SizeHole.FW_BOOT
                Btl_EEsizeFile = False
            Case Rec_OBE5_64KB
                Boot_File_EE_SizeHole = En_EE_SizeHole.FW_BOOT
                Btl_EEsizeFile = IIf(_BootEESize = "EE.16K", True, False)
            Case Rec_OBE5_448KB
                Boot_File_EE_SizeHole = En_EE_SizeHole.EE_24K
                Btl_EEsizeFile = IIf(_BootEESize = "EE.24K", True, False)

            Case Rec_DM100CE
                Boot_File_EE_SizeHole = En_EE_SizeHole.EE_24K22
                Btl_EEsizeFile = IIf(_BootEESize = "EE.24K22", True, False)

            Case Else

                Boot_File_EE_SizeHole = En_EE_SizeHole.EE_UNKWON
                Btl_EEsizeFile = False
        End Select

        If Btl_EEsizeFile Then
            _MsgRich.AppendText("File Hex Correct" + vbCrLf)
        Else
            _MsgRich.SelectionColor = Color.Red
            _MsgRich.AppendText("File Hex not Compatible With Bootloader" + vbCrLf)
            _MsgRich.SelectionColor = Color.Black

        End If

        _MsgRich.ScrollToCaret()
    End Function

    Public Sub Btl_SendHexFile(ByVal stream As IO.StreamReader, ByVal conf As PicFirmwareUpdateConfig)
        'Send file HEx to target Check it present Flag Select by COnfig.file
        ';102F8000313031002040000046030000FFFFFFFF00F1FFFF0000FFFFFF1180E2833180DE83
        ';103070000000000000000000000000002F870F20ECFF32872F878D00CC1DAB0FC36000FEFFC9
        ';102F8000313031002040000046030000FFFFFFFF00F1FFFF0000FFFFFF1180E2833180DE83
        'Len   CHa    FlAG 
        ';103070000000000000000000000000002F870F20ECFF32872F878D00CC1DAB0FC36000FEFFC9

        Dim TxBuf(&H1000) As Byte
        Dim RxBuf(&H1000) As Byte
        Dim add As Integer = 0
        Dim family As eFamily
        Dim i As Integer
        Dim ii As Integer
        Dim Result As Boolean

        family = SelectDevice.Family

        _abort = False

        'CreateRow
        Dim flashtext(1671) As clsHwCom_Mem_cMemRow
        ' 1672 rows in all: &H600 = 1536 program rows, &H80 = 128 EEPROM rows based at &H7FF000
        ' and 8 configuration rows at &HF80000, which fills indexes 0 to 1671.
        For i = 0 To &H5FF
            flashtext(i) = New clsHwCom_Mem_cMemRow(clsHwCom_Mem_cMemRow.eType.Program, 0, i, family)
        Next

        'CreateRow
        For i = 0 To &H7F
            flashtext(i + &H600) = New clsHwCom_Mem_cMemRow(clsHwCom_Mem_cMemRow.eType.EEProm, &H7FF000, i, family)
        Next


        For i = 0 To 7
            flashtext(i + &H600 + &H80) = New clsHwCom_Mem_cMemRow(clsHwCom_Mem_cMemRow.eType.Configuration, &HF80000, i, family)
        Next

        'Legge Intero File Hex e parsing inserimento in Flash
        _MsgRich.AppendText(("Reading HexFile" + vbCrLf))
        Dim hexLine As String = stream.ReadLine()
        ' ReadLine returns Nothing at the end of the stream and Nothing compares equal to "" in
        ' VB, so the loop ends there or at the first blank line.
        While hexLine <> ""

            ' Each record is ":" then byte count (2 hex digits), address (4), type (2) and data;
            ' type 0 is data, 1 marks the end and needs nothing, and 4 sets the upper 16 bits of
            ' later addresses.
            Dim ByteCnt As Integer = UInteger.Parse((hexLine(1) + hexLine(2)), NumberStyles.HexNumber)
            Dim RecAdd As Integer = UInteger.Parse((hexLine(3) + hexLine(4) + hexLine(5) + hexLine(6)), NumberStyles.HexNumber)
            Dim RecType As Integer = UInteger.Parse((hexLine(7) + hexLine(8)), NumberStyles.HexNumber)
            Dim ok As Boolean

            Select Case RecType
                Case 0
                    ' Byte addresses are halved to word addresses: with an upper part of &H10000
                    ' and record address &H0100, (&H10100) / 2 = &H8080.
                    RecAdd = (RecAdd + add) / 2
                    ' Two bytes (four hex characters) go to each word address: a 16-byte record
                    ' holds 32 characters, so eight inserts at eight consecutive addresses. Rows
                    ' are tried in order until one accepts the address; if none does, the whole
                    ' method stops.
                    For i = 0 To ByteCnt * 2 - 1 Step 4
                        ok = False
                        For ii = 0 To flashtext.Length - 1
                            ok = flashtext(ii).InsertData(CUInt(RecAdd), hexLine.Substring(9 + i, 4))
                            If ok = True Then Exit For
                        Next
                        If ok = False Then
                            _MsgRich.AppendText("Bad Hex file: 0x" + RecAdd.ToString("X8") + " Address out of range" + vbCrLf)
                            Exit Sub
                        End If

                        RecAdd = RecAdd + 1
                    Next
                Case 1
                Case 4
                    ' The 16-bit value is shifted left by 16 so it can be added to the 16-bit
                    ' record addresses of the following data records.
                    add = (UInteger.Parse((hexLine(9) + hexLine(10) + hexLine(11) + hexLine(12)), NumberStyles.HexNumber))
                    add <<= 16
                Case Else
                    _MsgRich.AppendText("Unknown hex record type " + vbCrLf)
                    Exit Sub
            End Select
            hexLine = stream.ReadLine()

        End While
        _MsgRich.ScrollToCaret()


        'Memorizza Contenuto Area non sovrascrivibile

        Dim PMRowSize As Integer  'Dimensione Riga Memoria Programma microcontrollore
        Select Case family
            Case eFamily.dsPIC30F
                PMRowSize = PM30F_ROW_SIZE
            Case eFamily.dsPIC33E
                PMRowSize = PM33E_ROW_SIZE
            Case Else
                PMRowSize = PM33F_ROW_SIZE
        End Select

        Dim Add_str As String

        If conf.PreserveBootArea Then
            _MsgRich.AppendText("Reading Target " + vbCrLf)
            TxBuf(0) = COMMAND_READ_PM
            TxBuf(1) = &H0
            TxBuf(2) = &H0
            TxBuf(3) = &H0

            MsgTxRx(TxBuf, 4, RxBuf, PMRowSize * 3, en_TxRxMode.RX_NO_PROTO_FIXLEN, TXRX_PAUSE_MS, 500)

            'Insert Data Form Bootloader
            Add_str = RxBuf(2).ToString("X2")
            Add_str = Add_str + RxBuf(1).ToString("X2")
            Add_str = Add_str + RxBuf(0).ToString("X2")
            Add_str = Add_str + "00"
            Add_str = Add_str + RxBuf(5).ToString("X2")
            Add_str = Add_str + RxBuf(4).ToString("X2")
            Add_str = Add_str + RxBuf(3).ToString("X2")
            Add_str = Add_str + "00"

            flashtext(0).InsertData(0, Add_str.Substring(0, 4))
            flashtext(0).InsertData(1, Add_str.Substring(4, 4))
            flashtext(0).InsertData(2, Add_str.Substring(8, 4))
            flashtext(0).InsertData(3, Add_str.Substring(12, 4))

            flashtext(0).reserve(0, &H7FF)
            flashtext(1).reserve(0 + &H1000 \ 2, &H7FF)
            _MsgRich.AppendText("Preserve Boot Area 0x0 to 0xFFF " + vbCrLf)
        End If

        If conf.PreserveRegistersArea Then
            ' Row index times &H800 is the row's address: &H55 * &H800 = &H2A800 and &HAA * &H800
            ' = &H55000, matching the messages below.
            flashtext(&H55).reserve(&H2A800, &H7FF)
            flashtext(&HAA).reserve(&H55000, &H7FF)
            _MsgRich.AppendText("Preserve Register Area 0x2A800 to 0x2AFFF " + vbCrLf)
            _MsgRich.AppendText("Preserve Register Area 0x55000 to 0x557FF " + vbCrLf)
        End If

        'flashtext
        If conf.PreserveDataArea Then

            ' One row is reserved for each &H800 block of the data area; the row index is the
            ' address divided by &H800, so a start of &H2A800 reserves row &H55.
            For eeAdd As Decimal = conf.EE_StartAdd To (conf.EE_StartAdd + conf.EE_Len - 1) Step &H800
                flashtext(eeAdd / &H800).reserve(eeAdd, &H7FF)
            Next
            _MsgRich.AppendText("Preserve EE Data Area" + Format(conf.EE_StartAdd, "X") + " to " + Format(conf.EE_StartAdd + conf.EE_Len, "X") + vbCrLf)
        End If

        'flashtext
        For i = 0 To 1671
            ' Every row is formatted before sending, and the two-second pause follows before the
            ' first write.
            flashtext(i).FormatData()
        Next
        System.Threading.Thread.Sleep(2000)

        'Se la modalita e completa per ogni rigo eseguo un comparazione memoria target memoria ram-eee
        'se modalita di sovrascritura semplice e cancello il contenuto della EE. predispogo la scrittura e cancellazione comunque di tutta la area
        _MsgRich.AppendText("Programming Device " + vbCrLf)

        'Tutta la flash vardare ram vedere writeeememmory rom

        'cosl 0x400000 - 0x5fffff
        Dim rowsToSend As New List(Of clsHwCom_Mem_cMemRow)(flashtext)
        Dim rowNumbers As List(Of Integer) = Enumerable.Range(0, rowsToSend.Count).ToList()

        '0,0000,0055 to &hAA

        For i = 0 To rowsToSend.Count - 2
            ' The row that contains _AppStartAddress is sent with only that entry erased to FFFF
            ' (or reserved). The full original row is appended to the end of the list, so it is
            ' written last. rowNumbers travels with it so the log keeps the original row number. The
            ' For bound is evaluated once, so appended rows are not scanned again.
            ' _AppStartAddress of -1 never matches a row.
            If _AppStartAddress >= rowsToSend(i).RecordAddress() And
                _AppStartAddress < (rowsToSend(i).RecordAddress() + PMRowSize) Then

                Dim splitedRow As clsHwCom_Mem_cMemRow = rowsToSend(i)
                Dim oldIndex As Integer = rowNumbers(i)

                Dim appStartAddr As UInt32 = CUInt(_AppStartAddress)

                ' The replacement row has the same type, address, number and family but holds only
                ' the start-address entry, set to FFFF or reserved; the complete row is appended
                ' and written after all the others.
                rowsToSend(i) = New clsHwCom_Mem_cMemRow(splitedRow.GetEType, CUInt(splitedRow.RecordAddress()), splitedRow.Number, splitedRow.EFamily)

                If Not splitedRow.Reserved Then
                    rowsToSend(i).InsertData(appStartAddr, "FFFF")
                    rowsToSend(i).InsertData(appStartAddr, "FFFF")
                Else
                    rowsToSend(i).reserve(appStartAddr, 2)
                End If

                rowsToSend.Add(splitedRow)
                rowNumbers.Add(oldIndex)
                i = i - 1

            End If
        Next

        ' Rows go out in list order, so a split row's full content is written last; only rows
        ' whose SendData returns True are logged, under their original row number.
        For i = 0 To rowsToSend.Count - 1
            Dim row As clsHwCom_Mem_cMemRow = rowsToSend(i)

            '-- Pointer should be displaced here
            Result = row.SendData(Me)

            If Result Then
                _MsgRich.AppendText("Programming Device : " + rowNumbers(i).ToString() + " - " + row.RecordAddress().ToString("X8") + " - " & IIf(Result, "Write", "Empty") & vbCrLf)
                _MsgRich.ScrollToCaret()
            End If

        Next

    End Sub

    Public Sub Btl_EraseEEData()

        Dim TxBuf(&H1000) As Byte
        Dim RxBuf(&H1000) As Byte
        Dim family As eFamily
        Dim i As Integer
        Dim Result As Boolean

        family = SelectDevice.Family

        ' With the preserve box checked on the update form, nothing is erased or written.
        If frmBootUpdate.Cbx_PresEEData.Checked Then
            _MsgRich.AppendText("Preserve Data Flags Active : EE data Write Protected" + vbCrLf)
        Else

            _abort = False

            'CreateRow
            Dim flashtext(1535) As clsHwCom_Mem_cMemRow
            For i = 0 To 1535
                flashtext(i) = New clsHwCom_Mem_cMemRow(clsHwCom_Mem_cMemRow.eType.Program, 0, i, family)
            Next

            Dim CEE_Address_Bottom As UInt32
            ' Remove(0, 2) drops the two-character prefix and "&h" is put in its place, so
            ' "0x2A800" becomes "&h2A800" and converts to the number &H2A800.
            CEE_Address_Bottom = CType("&h" & frmBootUpdate.Txt_EE_StartAdd.Text.Remove(0, 2), UInt32)

            Dim CEE_Address_Len As UInt32
            CEE_Address_Len = CType("&h" & frmBootUpdate.Txt_EE_len.Text.Remove(0, 2), UInt32)


            'Inserimento Dei dati nella matrice programma
            'Clean up area of Erase using EelBase Add

            _MsgRich.AppendText("Erase EE Data Areafrom " + frmBootUpdate.Txt_EE_StartAdd.Text + " length " + frmBootUpdate.Txt_EE_len.Text + vbCrLf)

            ' FFFF is written at every second address from the start address for the given length,
            ' into the row at address / &H800.
            For eeAdd As Long = CEE_Address_Bottom To CEE_Address_Bottom + CEE_Address_Len - 1 Step 2
                flashtext(eeAdd / &H800).InsertData(eeAdd, "FFFF")

            Next

            _MsgRich.ScrollToCaret()

            Dim PMRowSize As Integer  'Dimensione Riga Memoria Programma microcontrollore
            Select Case family
                Case eFamily.dsPIC30F
                    PMRowSize = PM30F_ROW_SIZE
                Case eFamily.dsPIC33E
                    PMRowSize = PM33E_ROW_SIZE
                Case Else
                    PMRowSize = PM33F_ROW_SIZE
            End Select

            'Memorizza Contenuto Area non sovrascrivibile
            _MsgRich.AppendText("Reading Target " + vbCrLf)
            TxBuf(0) = COMMAND_READ_PM
            TxBuf(1) = &H0
            TxBuf(2) = &H0
            TxBuf(3) = &H0

            MsgTxRx(TxBuf, 4, RxBuf, PMRowSize * 3, en_TxRxMode.RX_NO_PROTO_XXLEN, TXRX_PAUSE_MS, 500)


            If frmBootUpdate.Cbx_PresEEData.Checked Then
                'Reserver area of Target not wrire 
                For eeAdd As Long = CEE_Address_Bottom To CEE_Address_Bottom + CEE_Address_Len - 1 Step &H800
                    flashtext(eeAdd / &H800).reserve(eeAdd, &H7FF)
                Next
                _MsgRich.AppendText("Preserve EE Data Area" + Format(CEE_Address_Bottom, "X") + " to " + Format(CEE_Address_Bottom + CEE_Address_Len, "X") + vbCrLf)
            End If

            'flashtext()
            For i = 0 To flashtext.Length - 1
                flashtext(i).FormatData()
            Next
            System.Threading.Thread.Sleep(2000)

            'Se la modalita e completa per ogni rigo eseguo un comparazione memoria target memoria ram-eee
            'se modalita di sovrascritura semplice e cancello il contenuto della EE. predispogo la scrittura e cancellazione comunque di tutta la area
            _MsgRich.AppendText("Programming Device " + vbCrLf)
            ' All 1536 program rows are sent in index order; only rows whose SendData returns True
            ' are logged.
            For i = 0 To flashtext.Length - 1

                Result = flashtext(i).SendData(Me)

                If Result Then
                    _MsgRich.AppendText("Programming Device : " + i.ToString() + " - " + flashtext(i).RecordAddress().ToString("X8") + " - " & IIf(Result, "Write", "Empty") & vbCrLf)
                    _MsgRich.ScrollToCaret()
                End If

            Next i

            _MsgRich.AppendText("Erase Area finish " + vbCrLf)
            _MsgRich.ScrollToCaret()
        End If

    End Sub

    Public Sub Btl_Reserve(ByVal add As UInt32, ByVal size As UInt32)

    End Sub

    Public Sub Btl_RstAndExit()
        Dim TxBuf(4) As Byte
        Dim RxBuf(4) As Byte

        TxBuf(0) = COMMAND_RESET
        ' The reset is sent with no pause and no reply expected, since the target leaves the
        ' bootloader.
        MsgTxRx(TxBuf, 1, RxBuf, 0, en_TxRxMode.TX_ONLY, 0, 500)

        _MsgRich.AppendText("Reset Targhet " + vbCrLf)
        _MsgRich.AppendText("Go On Application. " + vbCrLf)
        _MsgRich.ScrollToCaret()
    End Sub

    Public Sub Btl_RstAndStayInBoot()
        Dim TxBuf(4) As Byte
        Dim RxBuf(4) As Byte

        TxBuf(0) = COMMAND_RESET_INBOOT
        MsgTxRx(TxBuf, 1, RxBuf, 0, en_TxRxMode.TX_ONLY, 0, 500)

        _MsgRich.AppendText("Reset Targhet and Stay in Boot " + vbCrLf)
        _MsgRich.AppendText("Go On Primary Boot. " + vbCrLf)
        _MsgRich.ScrollToCaret()
    End Sub

    Public Sub Btl_ReadPM()

        Dim TxBuf(100) As Byte
        Dim RxBuf(100) As Byte
        Dim TxLen As Integer
        Dim RxLen As Integer
        Dim i As Integer

        Dim PMRowSize As Integer  'Type seect and define rom size structure 
        'and definir dimensione cell
        Select Case SelectDevice.Family
            Case eFamily.dsPIC30F
                PMRowSize = PM30F_ROW_SIZE
            Case eFamily.dsPIC33E
                PMRowSize = PM33E_ROW_SIZE
            Case Else
                PMRowSize = PM33F_ROW_SIZE
        End Select
        ' The receive buffer is resized to three bytes per entry of one row: 96 bytes for the
        ' smallest row size, 3072 for the largest.
        ReDim RxBuf(PMRowSize * 3 - 1)

        Dim PMRowSubBuffSize As Integer
        PMRowSubBuffSize = BUFFER_SIZE
        ' Rounds BUFFER_SIZE down to a multiple of two rows: 4096 - 4096 Mod 64 = 4096 for the
        ' smallest row size; the value also starts the line counter printed below.
        PMRowSubBuffSize = PMRowSubBuffSize - PMRowSubBuffSize Mod (PMRowSize * 2)
        TxBuf(0) = COMMAND_READ_PM
        TxBuf(1) = PMRowSubBuffSize And &HFF
        TxBuf(2) = (PMRowSubBuffSize >> 8) And &HFF
        TxBuf(3) = (PMRowSubBuffSize >> 16) And &HFF
        TxLen = 1

        RxLen = MsgTxRx(TxBuf, TxLen, RxBuf, PMRowSize * 3, en_TxRxMode.RX_NO_PROTO_FIXLEN, TXRX_PAUSE_MS, 2000)

        Try
            ' Each pass prints 16 bytes (15 increments inside plus the Next) and one line. The
            ' line prefix is a counter that starts at the buffer size and grows by 8.
            For i = 0 To PMRowSize * 3 - 1

                _MsgRich.AppendText((CType(PMRowSubBuffSize, UInt32) & " "))
                ' AppendText receives a Byte, so each byte is printed as its decimal value with no
                ' separator between bytes.
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(Chr(13) + Chr(10))

                PMRowSubBuffSize += 8

            Next i
            _MsgRich.ScrollToCaret()
        Catch ex As Exception
        End Try

    End Sub

    Public Sub Btl_ReadEE()

        Dim TxBuf(100) As Byte
        Dim RxBuf(100) As Byte
        Dim TxLen As Integer
        Dim RxLen As Integer
        Dim i As Integer

        Dim PMRowSize As Integer
        PMRowSize = EE30F_ROW_SIZE

        Dim PMRowSubBuffSize As Integer
        PMRowSubBuffSize = BUFFER_SIZE
        ' With EEPROM rows of 16 entries, 4096 - 4096 Mod 32 = 4096; 32 bytes are read and printed
        ' as two lines of 16, each line's prefix growing by 16.
        PMRowSubBuffSize = PMRowSubBuffSize - PMRowSubBuffSize Mod (PMRowSize * 2)
        TxBuf(0) = COMMAND_READ_EE
        TxBuf(1) = PMRowSubBuffSize And &HFF
        TxBuf(2) = (PMRowSubBuffSize >> 8) And &HFF
        TxBuf(3) = (PMRowSubBuffSize >> 16) And &HFF
        TxLen = 1

        RxLen = MsgTxRx(TxBuf, TxLen, RxBuf, PMRowSize * 2, en_TxRxMode.RX_NO_PROTO_FIXLEN, TXRX_PAUSE_MS, 2000)

        Try
            For i = 0 To PMRowSize * 2 - 1
                _MsgRich.AppendText((CType(PMRowSubBuffSize, UInt32) & " "))
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(RxBuf(i))
                i = i + 1
                _MsgRich.AppendText(Chr(13) + Chr(10))

                PMRowSubBuffSize += EE30F_ROW_SIZE

            Next i
            _MsgRich.ScrollToCaret()
        Catch ex As Exception
        End Try
    End Sub

#End Region
    Friend Sub FlushRx()
        'Flush Wait all char
    End Sub

#End Region

    <Serializable()> _
    Public Class FwParamsTable
        Public Signature As String
        Public TableId As en_CfgTabID
        Public Rows() As Stc_ParRow
    End Class

    ''' <summary>
    ''' Options for Btl_SendHexFile: each Preserve flag keeps one target area from being
    ''' overwritten, and EE_StartAdd and EE_Len bound the data area, reserved in &amp;H800 blocks.
    ''' </summary>
    Public Class PicFirmwareUpdateConfig
        Public EE_StartAdd As UInt64
        Public EE_Len As UInt64
        Friend PreserveBootArea As Boolean
        Friend PreserveRegistersArea As Boolean
        Friend PreserveDataArea As Boolean
    End Class

    Public Function CheckFirmwareConnection() As Boolean
        If IsNothing(Me.ComManager) Then
            Return False
        End If

        ' Tries each available port in turn by closing the link, reopening in LIN-bus mode and
        ' asking for the firmware version; the first port that answers stays connected as
        ' SerialPortName. Exceptions skip to the next port, and board and version fields are not
        ' updated.
        For Each portName As String In Me.ComManager.PortsAvailable
            Try
                Me.Disconnect()
                Me.SerialPortName = portName
                Me.CommSetLinbus()
                Dim r = TaskEx.Run(Of ComResult(Of String))(Async Function() Await Me.ComManager.GetFwVersionAsync()).Result
                If r.Successful Then
                    Return True
                End If
            Catch ex As Exception

            End Try
        Next
        Return False
    End Function

End Class
