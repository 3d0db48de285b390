namespace GalraNo.PatientPortal.Contract.Reporting
{
    using System.ServiceModel;
    using GalraNo.iFX.Contract;

    /// <summary>
    /// Interface user session manager
    /// </summary>
    [ServiceContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public interface IUserSessionManager : IService
    {
        /// <summary>
        /// Save user session information in database
        /// </summary>
        /// <param name="sessionId">The session id.</param>
        /// <param name="serverName">Name of the server.</param>
        /// <returns>whether user session information is saved successfully</returns>
        [OperationContract]
        bool SaveUserSessionInfo(string sessionId, string serverName);
    }
}
