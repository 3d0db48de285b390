/*
 * Implements ILoggingService with empty bodies, so every call, including Close, does nothing; it
 * can be passed wherever a logger is required but no output is wanted.
 */
namespace GalraNo.PatientPortal.Common
{
    /// <summary>
    /// Implement a null object pattern for <see cref="ILoggingService"/>
    /// </summary>
    public sealed class NullLoggingService : ILoggingService
    {
        #region ILoggingService Members

        void ILoggingService.Close()
        {
        }

        void ILoggingService.Error(string msg)
        {
        }

        /// <summary>
        /// The args are never applied to msg, so a malformed format string raises no error here.
        /// </summary>
        void ILoggingService.Error(string msg, params object[] args)
        {
        }

        void ILoggingService.Info(string msg)
        {
        }

        void ILoggingService.Info(string msg, params object[] args)
        {
        }

        void ILoggingService.Trace(string msg)
        {
        }

        void ILoggingService.Trace(string msg, params object[] args)
        {
        }

        void ILoggingService.Warning(string msg)
        {
        }

        void ILoggingService.Warning(string msg, params object[] args)
        {
        }

        #endregion
    }
}
