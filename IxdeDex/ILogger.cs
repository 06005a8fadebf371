/*
 * Logging sink for the communication stack: raw serial bytes, LIN frames and decoded SOLVETRO
 * messages each have a sent and a received hook, plus general, warning and error text.
 */
using IxdeDex.Communication.SOLVETROProtocol;
using IxdeDex.Communication.LINBus;

namespace IxdeDex
{
    public interface ILogger
    {
        void LogLinFrameSent(LINFrame frame);

        void LogLinFrameReceived(LINFrame frame);

        void LogSOLVETROMessageSent(SOLVETROMessage message);

        void LogSOLVETROMessageReceived(SOLVETROMessage message);

        void LogError(string errorMessage);

        void LogSerialMessageSent(byte[] bytes);

        void LogSerialMessageReceived(byte[] bytes);

        void Log(string message);

        void LogWarning(string message);
    }
}
