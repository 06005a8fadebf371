/*
 * Turns a received LIN frame into a SOLVETRO message object by reading a 16-bit type code from the
 * first two bytes of its data. Parameter-table replies are matched after MessageIdEtend is
 * subtracted, so offset code families map onto the base codes. Every other type is matched on the
 * raw code, and an unknown code gives a plain SOLVETROMessage.
 */
using IxdeDex.Communication.LINBus;
using System;

namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class ConfigMessageSerializer
    {
        /// <summary>
        /// Offset subtracted before table replies are matched; for example, 0x100 turns
        /// MSG_CFG_PARx1_REPLY (0x172) into MSG_CFG_PAR_REPLY (0x72).
        /// </summary>
        public int MessageIdEtend { get; set; }

        /// <summary>
        /// Passed to every ParamsTableRowMessage built for a table row reply.
        /// </summary>
        public int HeaderNameLen { get; set; } = 20;

        public bool ParamQueryAutoIdx { get; set; }

        public SOLVETROMessage Parse(LINFrame linMsg)
        {
            var mId = (en_CFG_MsgType)BitConverter.ToUInt16(linMsg.Data, 0);
            // The subtraction is done as int and cast to UInt16, so a code below the offset wraps
            // to a large value and matches no table case.
            var solvetroMsgType = (en_CFG_MsgType)(UInt16)((BitConverter.ToUInt16(linMsg.Data, 0) - this.MessageIdEtend));

            switch (solvetroMsgType)
            {
                case en_CFG_MsgType.MSG_CFG_PAR_TAB_REPLY_END: return new ParamsTableEndMessage(linMsg.Data);
                case en_CFG_MsgType.MSG_CFG_PAR_TAB_REPLY_START: return new ParamsTableStartMessage(linMsg.Data);
            }

            if (solvetroMsgType == en_CFG_MsgType.MSG_CFG_PAR_REPLY)
                return new ParamsTableRowMessage(linMsg.Data, this.HeaderNameLen, ParamQueryAutoIdx);


            switch (mId)
            {
                case en_CFG_MsgType.MSG_VERS_FW_REPLY: return new FwVersionMessage(linMsg.Data);
                case en_CFG_MsgType.MSG_TABLE_SIGNATURE: return new ConfigTableSignatureMessage(linMsg.Data);
                case en_CFG_MsgType.MSG_PAR_VALUE: return new ParamValueMessage(linMsg.Data);
                case en_CFG_MsgType.MSG_CFG_PAR_SET_ACK:
                case en_CFG_MsgType.MSG_CFG_PAR_STC_SET_ACK: return new SetParamValueReplyMessage(linMsg.Data);
                case en_CFG_MsgType.MSG_MON_PAR_GET_REPLY: return new ActiveMonitorsValuesMessage(linMsg.Data);
                case en_CFG_MsgType.MSG_TRACE_PAR_GET_REPLY_DATA: return new TraceSamplesMessage(linMsg.Data);
                case en_CFG_MsgType.MSG_CFG_DEV_COMMAND_ACK: return new SendCommandReplyMessage(linMsg.Data);
                default: return new SOLVETROMessage(linMsg.Data);
            }
        }
    }
}
