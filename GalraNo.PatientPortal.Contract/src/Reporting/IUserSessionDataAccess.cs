namespace GalraNo.PatientPortal.Contract.Reporting
{
    using System.ServiceModel;

    /// <summary>
    /// Interface User session data access
    /// </summary>
    [ServiceContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public interface IUserSessionDataAccess
    {
        /// <summary>
        /// Save user session information in database
        /// </summary>
        /// <param name="sessionId">The session id.</param>
        /// <param name="serverName">Name of the server.</param>
        /// <returns>whether user session information is saved successfully</returns>
        bool SaveUserSessionInfo(string sessionId, string serverName);
    }
}
