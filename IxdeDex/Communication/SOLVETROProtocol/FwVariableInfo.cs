/*
 * Describes one firmware configuration variable: its table, index and ID, type, limits, text
 * fields, attributes, extra configuration and additional info. Clone builds a new instance by
 * assigning every property, including the private Symbol, so any reference-typed value among them
 * ends up shared between the copies.
 */
using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Bson;

namespace IxdeDex.Communication.SOLVETROProtocol
{
    [Serializable]
    public class FwVariableInfo
    {
        /// <summary>
        /// Symbol is private, so Clone is the only place in this class that carries it over to
        /// another instance.
        /// </summary>
        private string Symbol { get; set; }

        public int Idx { get; set; }

        public int ID { get; set; }

        public en_CfgTabID TabType { get; set; }

        public string ID_str { get; set; }

        public string Name { get; set; }

        public en_CfgVarType VarType { get; set; }

        public int Min { get; set; }

        public int Max { get; set; }

        public string Descr { get; set; }

        public int Atrib { get; set; }

        public long ExConfig { get; set; }

        public Stc_ParRow_AddInfo AddInfo { get; set; }

        public string Format { get; set; }

        public ushort Dec { get; set; }

        public FwVariableInfo Clone()
        {
            return new FwVariableInfo
            {
                TabType = TabType,
                AddInfo = AddInfo,
                Atrib = Atrib,
                Dec = Dec,
                Descr = Descr,
                ExConfig = ExConfig,
                Format = Format,
                ID = ID,
                Idx = Idx,
                Max = Max,
                Min = Min,
                Name = Name,
                Symbol = Symbol,
                ID_str = ID_str,
                VarType = VarType
            };
        }
    }
}
