/*
 * Builds a MSG_MON_PAR_CFG_REQ request that names the parameters to monitor: a count byte, then
 * each ParamID.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class SetMonitorsMessage : SOLVETROMessage
    {
        /// <summary>Monitored parameters identifications</summary>
        public ParamID[] Monitors { get; private set; }

        public SetMonitorsMessage(ParamID[] monitors)
        {
            Monitors = monitors;
            MessageType = en_CFG_MsgType.MSG_MON_PAR_CFG_REQ;

            // One count byte plus four bytes per ParamID, so three monitors give 13 bytes.
            Data = new byte[monitors.Length * 4 + 1];

            int os = 0;
            Extensions.WriteByte(Data, (byte)monitors.Length, ref os);

            foreach (var monitor in monitors)
                monitor.WriteBytes(Data, ref os);
        }
    }
}
