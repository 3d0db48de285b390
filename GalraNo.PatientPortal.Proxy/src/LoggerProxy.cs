using GalraNo.iFX.Proxy;
using GalraNo.PatientPortal.Common.Infrastructure;
using GalraNo.PatientPortal.Contract.Logger;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// Logger Proxy Class
    /// </summary>
    public sealed class LoggerProxy : PatientPortalProxyBase<ILoggerManager>, ILoggerManager
    {
        /// <summary>
        /// Initializes a new instance of the LoggerProxy class.
        /// </summary>
        public LoggerProxy()
        {
        }

        /// <summary>
        /// Initializes a new instance of the LoggerProxy class.
        /// </summary>
        /// <param name="baseAddress">Base Address</param>
        public LoggerProxy(string baseAddress)
        {
            // The channel is opened at construction. The parameterless constructor leaves it
            // unopened.
            base.OpenChannel(baseAddress);
        }
       
        /// <summary>
        /// Log Data
        /// </summary>
        /// <param name="log">Public Api Log</param>
        void ILoggerManager.LogData(PublicApiLog log)
        {
            // This call has no return value, so only a failure raised by Invoke reaches the
            // caller.
            Invoke("LogData", log);
        }
    }
}
