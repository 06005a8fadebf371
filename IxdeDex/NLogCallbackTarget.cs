using System;
using NLog;
using NLog.Targets;

namespace IxdeDex
{
    /// <summary>
    /// NLog custom target, will invoke the given callback after a log message is issued
    /// All the application logs can be catpured on the arbitrary callback.
    /// </summary>
    [Target("CallbackTarget")]
    public sealed class NLogCallbackTarget :
        TargetWithLayout
    {
        private readonly Action<string>[] _callbacks;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="callbacks"></param>
        public NLogCallbackTarget(params Action<string>[] callbacks)
        {
            // The array is stored as given, so later changes to the caller's array change which
            // callbacks run.
            this._callbacks = callbacks;
        }

        /// <summary>
        /// Overriden from base classes.
        /// </summary>
        /// <param name="logEvent"></param>
        protected override void Write(LogEventInfo logEvent)
        {
            // Callbacks run synchronously on the logging thread in array order. An exception stops
            // the remaining callbacks.
            foreach (var callback in _callbacks)
                callback(logEvent.FormattedMessage);
        }
    }
}
