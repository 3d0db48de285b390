using GalraNo.PatientPortal.Contract.Reporting;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// This proxy is used by client applications to connect the User session component.
    /// </summary>
    public sealed class UserSessionProxy : PatientPortalProxyBase<IUserSessionManager>, IUserSessionManager
    {
        #region ctor
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="baseAddress">base address.</param>
        public UserSessionProxy(string baseAddress)
        {
            // This proxy has no parameterless constructor, so callers must always give an address.
            base.OpenChannel(baseAddress);
        }
        #endregion ctor

        /// <summary>
        /// Saves user session information. Information includes Client IP.
        /// </summary>
        /// <param name="sessionId">session Id.</param>
        /// <param name="serverName">server Name.</param>
        /// <returns>true for sucess, false for failure.</returns>
        bool IUserSessionManager.SaveUserSessionInfo(string sessionId, string serverName)
        {
            // Only the session id and server name are sent. Any client IP the summary mentions is
            // not passed from here.
            return Invoke<bool>("SaveUserSessionInfo", sessionId, serverName);
        }
    }
}
