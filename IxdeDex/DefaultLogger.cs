using IxdeDex.Communication.SOLVETROProtocol;
using IxdeDex.Communication.LINBus;

namespace IxdeDex
{
    /// <summary>
    /// The default implentation of the ILogger interface, all messages are discarded.
    /// This logge does nothing and should not be used on releases.
    /// The log cannot be disabled (no log)
    /// </summary>
    public class DefaultLogger : ILogger
    {

        /// <summary>
        /// Constructor
        /// </summary>
        public DefaultLogger()
        {
        }

        #region ILogger implementation
        /// <inheritDoc/>
        public void LogError(string errorMessage)
        {

        }


        /// <inheritDoc/>
        public void LogSOLVETROMessageSent(SOLVETROMessage message)
        {

        }

        /// <inheritDoc/>
        public void LogSOLVETROMessageReceived(SOLVETROMessage message)
        {

        }

        /// <inheritDoc/>
        public void LogWarning(string message)
        {

        }


        /// <inheritDoc/>
        public void Log(string message)
        {

        }


        /// <inheritDoc/>
        public void LogSerialMessageSent(byte[] bytes)
        {

        }



        /// <inheritDoc/>
        public void LogSerialMessageReceived(byte[] bytes)
        {

        }


        /// <inheritDoc/>
        public void LogLinFrameSent(LINFrame frame)
        {
        }


        /// <inheritDoc/>
        public void LogLinFrameReceived(LINFrame frame)
        {
        }

        #endregion

    }
}
