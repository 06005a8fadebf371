/************************************************************************************//*!
\file         \Utils\FwParamsTable.cs
\brief        Table layout definifion classes
\date          (28.9.2022)

*//*************************************************************************************/
using SOLVETROProtocol = IxdeDex.Communication.SOLVETROProtocol;

namespace IxdeDex.Utils
{
    /// <summary>
    /// Presentation class to map json parameter entries
    /// </summary>
    public class FwParamsTable
    {
        /// <summary>
        /// Signature of the target table entry
        /// </summary>
        public string Signature { get; set; }
        /// <summary>
        /// Table ID containing Rows
        /// </summary>
        public SOLVETROProtocol.en_CfgTabID TableId { get; set; }
        /// <summary>
        /// Table specific configuration rows for this target firmware
        /// </summary>
        public SOLVETROProtocol.Stc_ParRow[] Rows { get; set; }
    }
}
