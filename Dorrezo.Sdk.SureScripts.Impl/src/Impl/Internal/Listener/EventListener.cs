/*
 * Base for the listeners: it lazily creates a logger for the runtime type and logs at debug level
 * when Start and Stop are called, which subclasses extend by calling the base first.
 */
using Dorrezo.Sdk.Runtime.Spi.Diagnostics;

namespace Dorrezo.Sdk.SureScripts.Impl.Internal.Listener
{
    /// <summary>
    /// Event listener base class
    /// </summary>
    internal class EventListener
    {
        #region Fields

        private ILog _Log;

        #endregion

        #region Properties

        protected virtual ILog Log
        {
            get
            {
                // The logger is created on first use and then reused, and it is keyed by
                // GetType(), so each subclass logs under its own type.
                if (_Log == null)
                {
                    _Log = LogManager.GetLog(GetType());
                }

                return _Log;
            }
        }

        #endregion

        #region Constructors

        internal EventListener()
        {
        }
        /// <summary>
        /// Overrides call this first, so the Start message is logged before any listener setup
        /// runs.
        /// </summary>
        internal virtual void Start()
        {
            Log.Debug(LogMessages.Start);
        }
        internal virtual void Stop()
        {
            Log.Debug(LogMessages.Stop);
        }

        #endregion
    }
}
