/*
 * A parameter value that can give its wire bytes and a clone.
 */
namespace IxdeDex.Communication.SOLVETROProtocol
{
    public interface IConfigVariable
    {
        byte[] GetBytes();

        IConfigVariable Clone();
    }
}
