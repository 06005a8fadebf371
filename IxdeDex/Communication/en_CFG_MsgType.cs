/*
 * 16-bit message type codes. ConfigMessageSerializer reads one from the first two bytes of each
 * received LIN frame, and each outgoing message class sets one as its MessageType. Most requests
 * pair with a reply one code higher. The parameter-table codes come in three families: the base
 * codes, x1 at base plus 0x100, and x2 at base plus 0x140; the serializer maps them back by
 * subtracting MessageIdEtend.
 */
namespace IxdeDex.Communication
{
    /// <summary>Types of SOLVETRO messages/commands.</summary>
    public enum en_CFG_MsgType : ushort
    {
        MSG_NACK                        = 0x30,

        // PASS LEVEL CMDs
        MSG_PASS_LEV1_REQ               = 0x100,

        /// <summary>
        /// The reply is its request plus one, as in most of the pairs below.
        /// </summary>
        MSG_PASS_LEV1_REPLY             = 0x101,

        MSG_PASS_LEV2_REQ               = 0x102,

        MSG_PASS_LEV2_REPLY             = 0x103,

        // VERSION CMDs
        MSG_VERS_FW_REQ                 = 0x200,

        /// <summary>
        /// Parsed into FwVersionMessage.
        /// </summary>
        MSG_VERS_FW_REPLY               = 0x201,

        MSG_VERS_HW_REQ                 = 0x202,

        MSG_VERS_HW_REPLY               = 0x203,

        // PARAM SETUP CMDs
        MSG_SAVE_USR_PAR_REQ            = 0x400,

        /// <summary>
        /// Save and restore requests take even codes, and each ack takes the next odd code.
        /// </summary>
        MSG_SAVE_USR_PAR_ACK            = 0x401,

        MSG_REST_USR_PAR_REQ            = 0x402,

        MSG_REST_USR_PAR_ACK            = 0x403,

        MSG_SAVE_FCTY_PAR_REQ           = 0x404,

        MSG_SAVE_FCTY_PAR_ACK           = 0x405,

        MSG_REST_FCTY_PAR_REQ           = 0x406,

        MSG_REST_FCTY_PAR_ACK           = 0x407,

        MSG_SAVE_CALIB_PAR_REQ          = 0x408,

        MSG_SAVE_CALIB_PAR_ACK          = 0x409,

        MSG_REST_CALIB_PAR_REQ          = 0x40A,

        MSG_REST_CALIB_PAR_ACK          = 0x40B,

        MSG_REST_ROM_CALIB_PAR_REQ      = 0x40C,

        MSG_REST_ROM_CALIB_PAR_ACK      = 0x40D,

        MSG_REST_ROM_CFG_PAR_REQ        = 0x40E,

        MSG_REST_ROM_CFG_PAR_ACK        = 0x40F,

        MSG_REST_ROMCAL_PAR_REQ         = 0x410,

        MSG_REST_ROMCAL_PAR_ACK         = 0x411,

        MSG_REST_ROMCFG_PAR_REQ         = 0x412,

        MSG_REST_ROMCFG_PAR_ACK         = 0x413,

        MSG_REST_FORMAT_PAR_REQ         = 0x414,

        MSG_REST_FORMAT_PAR_ACK         = 0x415,

        /// <summary>
        /// The set request 0x6D is not next to its ack 0x61. That ack and MSG_CFG_PAR_STC_SET_ACK
        /// both parse as SetParamValueReplyMessage.
        /// </summary>
        MSG_CFG_PAR_SET_REQ             = 0x6D,

        MSG_CFG_PAR_SET_ACK             = 0x61,

        MSG_CFG_PAR_GRP_SET_REQ         = 0x62,

        MSG_CFG_PAR_GRP_SET_ACK         = 0x63,

        MSG_CFG_PAR_STC_SET_REQ         = 0x64,

        MSG_CFG_PAR_STC_SET_ACK         = 0x65,

        MSG_CFG_PAR_GET_REQ             = 0x66,

        MSG_CFG_PAR_GET_REPLY           = 0x67,

        MSG_CFG_PAR_GRP_GET_REQ         = 0x68,

        MSG_CFG_PAR_GRP_GET_REPLY       = 0x69,

        MSG_CFG_UPD_REQ                 = 0x6A,

        MSG_CFG_UPD_ACK                 = 0x6B,

        MSG_CFG_PAR_REQ                 = 0x71,

        /// <summary>
        /// Table rows arrive under this code and parse as ParamsTableRowMessage, framed by the
        /// start and end codes.
        /// </summary>
        MSG_CFG_PAR_REPLY               = 0x72,

        MSG_CFG_PAR_TAB_REQ             = 0x51,

        MSG_CFG_PAR_TAB_REPLY_START     = 0x53,

        MSG_CFG_PAR_TAB_REPLY_END       = 0x45,

        /// <summary>
        /// x1 family: base code plus 0x100, so 0x72 becomes 0x172.
        /// </summary>
        MSG_CFG_PARx1_REPLY             = 0x172,

        MSG_CFG_PARx1_TAB_REQ           = 0x151,

        MSG_CFG_PARx1_TAB_REPLY_START   = 0x153,

        MSG_CFG_PARx1_TAB_REPLY_END     = 0x145,

        /// <summary>
        /// x2 family: base code plus 0x140, so 0x51 becomes 0x191.
        /// </summary>
        MSG_CFG_PARx2_REPLY             = 0x1B2,

        MSG_CFG_PARx2_TAB_REQ           = 0x191,

        MSG_CFG_PARx2_TAB_REPLY_START   = 0x193,

        MSG_CFG_PARx2_TAB_REPLY_END     = 0x185,

        MSG_CFG_PAR_GLOB_TAB_REQ        = 0x46,

        MSG_CFG_PAR_GLOB_TAB_REPLY_START= 0x47,

        MSG_CFG_PAR_GLOB_TAB_REPLY_END  = 0x48,

        /// <summary>
        /// Sent by SendCommandMessage; the ack parses as SendCommandReplyMessage.
        /// </summary>
        MSG_CFG_DEV_COMMAND_REQ         = 0x49,

        MSG_CFG_DEV_COMMAND_ACK         = 0x4A,

        MSG_GET_PARAM_VAL               = 0xFF0,

        MSG_GET_PARAMS_VALS             = 0xFF1,

        MSG_GET_TABLE_SIGNATURE         = 0xFF2,

        /// <summary>
        /// Parsed into ParamValueMessage; MSG_TABLE_SIGNATURE likewise maps to
        /// ConfigTableSignatureMessage.
        /// </summary>
        MSG_PAR_VALUE                   = 0xFF3,

        MSG_PARAMS_KEY                  = 0xFF4,

        MSG_TABLE_SIGNATURE             = 0xFF5,

        // MONITOR CFG
        MSG_MON_PAR_CFG_REQ             = 0x1000,

        MSG_MON_PAR_CFG_REPLY           = 0x1001,

        MSG_MON_PAR_GET_REQ             = 0x1002,

        /// <summary>
        /// Parsed into ActiveMonitorsValuesMessage; SetMonitorsMessage sets the monitor list with
        /// MSG_MON_PAR_CFG_REQ.
        /// </summary>
        MSG_MON_PAR_GET_REPLY           = 0x1003,

        // TRACE
        MSG_TRACE_PAR_CFG_REQ           = 0x2000,

        /// <summary>
        /// Shares 0x2000 with MSG_TRACE_PAR_CFG_REQ, so the two names are the same enum value.
        /// </summary>
        MSG_TRACE_PAR_REQ               = 0x2000,

        MSG_TRACE_PAR_CFG_REPLY         = 0x2001,

        /// <summary>
        /// Sent by GetTraceSamplesMessage; MSG_TRACE_PAR_GET_REPLY_DATA replies parse as
        /// TraceSamplesMessage.
        /// </summary>
        MSG_TRACE_PAR_GET               = 0x2002,

        MSG_TRACE_PAR_GET_REPLY_START   = 0x2003,

        MSG_TRACE_PAR_GET_REPLY_DATA    = 0x2004,

        MSG_TRACE_PAR_GET_REPLY_END     = 0x2005,

        /// <summary>
        /// Second trace scheme: SetTraces2Message sends this code, and GetTraces2Message uses
        /// MSG_TRACE2_GET_DATA_REQ.
        /// </summary>
        MSG_TRACE2_SET_REQ              = 0x2006,

        MSG_TRACE2_SET_REPLY            = 0x2007,

        MSG_TRACE2_GET_DATA_REQ         = 0x2008,

        MSG_TRACE2_GET_DATA_REPLY_CHUNK = 0x2009,

        MSG_TRACE_EVNT_CFG_REQ          = 0x200A,

        MSG_TRACE_EVNT_CFG_REPLY        = 0x200B,

        MSG_TRACE_EVNT_TRIG             = 0x200C,

        MSG_TRACE_EVNT_REPLY_START      = 0x200D,

        MSG_TRACE_EVNT_REPLY            = 0x200E,

        MSG_TRACE_EVNT_REPLY_END        = 0x200F,

        MSG_BOOT_MODE_CFG_REQ           = 0x4000,

        MSG_BOOT_MODE_CFG_REPLY         = 0x4001,

        MSG_BOARD_RESET_REQ             = 0x4002,

        MSG_BOARD_RESET_REP             = 0x4003,

        /// <summary>
        /// One above the highest code.
        /// </summary>
        MSG_EN_MAX                      = 0x4004
    };
}
