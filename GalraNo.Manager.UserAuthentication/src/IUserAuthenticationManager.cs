using System.Collections.Generic;
using System.ServiceModel;

namespace GalraNo.Manager.UserAuthentication
{
    /// <summary>
    /// Proveds methods for authenticating user logon credentials.
    /// </summary>
    [ServiceContract(Namespace="http://www.vendor.example")]
    public interface IUserAuthenticationManager
    {
        #region Methods (4) 

        /// <summary>
        /// Authenticates credentials of a user defined in the GalraNo database.
        /// </summary>
        /// <param name="loginId"></param>
        /// <param name="password"></param>
        /// <param name="practiceId"></param>
        /// <returns></returns>
        [OperationContract]
        bool AuthenticateGalraNoDatabaseUser(string loginId, string password, string practiceId);


        /// <summary>
        /// Authenticates credentials of a user maintained by the Active Directory Service.
        /// </summary>
        /// <param name="loginId"></param>
        /// <param name="password"></param>
        /// <param name="domain"></param>
        /// <returns></returns>
        [OperationContract]
        bool AuthenticateActiveDirectoryUser(string loginId, string password, string domain);


        /// <summary>
        /// Used for authenticating when logging in via Windows Integrated Login Mode
        /// </summary>
        /// <param name="loginId"></param>
        /// <param name="domain"></param>
        /// <returns></returns>
        [OperationContract]
        bool AuthenticateWindowsIntegratedUser(string loginId, string domain);


        /// <summary>
        /// Gets a list of the configured domain load balancing pools.
        /// </summary>
        /// <returns></returns>
        [OperationContract]
        List<string> GetDomainList();

        #endregion Methods 
    }
}
