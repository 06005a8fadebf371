/*
 * Pairs a traced parameter's ID with its decoded samples; TraceSamplesMessage builds one of these
 * per data reply.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public class TraceSamples
    {
        public ParamID Id { get; set; }
        
        public NumericVariable[] Items { get; set; }

        public TraceSamples(ParamID id, NumericVariable[] items)
        {
            this.Id = id;
            this.Items = items;
        }
    }
}
