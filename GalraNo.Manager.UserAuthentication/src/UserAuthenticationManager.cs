using GalraNo.Engine.UserAuthentication;
using System.Collections.Generic;
using System.ServiceModel;

namespace GalraNo.Manager.UserAuthentication
{

    /// <summary>
    /// Provides services for authenticating a user's login credentials
    /// </summary>
    public class UserAuthenticationManager : IUserAuthenticationManager
    {
        #region Fields (5) 

        private IDomainListEngine _domainListEngine;
        private IGalraNoDatabaseAuthEngine _galranoDatabaseAuthEngine;
        private IActiveDirectoryAuthEngine _activeDirectoryAuthEngine;
        private IWindowsIntegratedAuthEngine _windowsIntegratedAuthEngine;
        private IEncryptPasswordEngine _encryptPasswordEngine;

        #endregion Fields 

        #region Methods (4) 

        /// <summary>
        /// Gets a list of domains defined within Active Directory.
        /// </summary>
        /// <returns></returns>
        public List<string> GetDomainList()
        {
            _domainListEngine = new GalraNo.Engine.UserAuthentication.DomainListEngine();
            return _domainListEngine.GetDomainList();
        }

       /// <summary>
        /// Authenticates the credentials of a user in GalraNo DB.
       /// </summary>
       /// <param name="loginId"></param>
       /// <param name="password"></param>
       /// <param name="practiceId"></param>
       /// <returns></returns>
        public bool AuthenticateGalraNoDatabaseUser(string loginId, string password, string practiceId)
        {
            _encryptPasswordEngine = new GalraNo.Engine.UserAuthentication.EncryptPasswordEngine();
            var pwd = _encryptPasswordEngine.EncryptedPassword(loginId, password);

            _galranoDatabaseAuthEngine = new GalraNo.Engine.UserAuthentication.GalraNoDatabaseAuthEngine();
            return _galranoDatabaseAuthEngine.AuthenticateUser(loginId, pwd, practiceId);
        }


        /// <summary>
        /// Authenticates the credentials of a user from Active Directory.
        /// </summary>
        /// <param name="loginId"></param>
        /// <param name="password"></param>
        /// <param name="domain"></param>
        /// <returns></returns>
        public bool AuthenticateActiveDirectoryUser(string loginId, string password, string domain)
        {
            _activeDirectoryAuthEngine =
                     new GalraNo.Engine.UserAuthentication.ActiveDirectoryAuthEngine();
            
            return _activeDirectoryAuthEngine.verifyActiveDirectoryUser(loginId, password, domain);
        }

        /// <summary>
        /// Verifies that the Windows User has been defined in NG
        /// </summary>
        /// <param name="loginId"></param>
        /// <param name="domain"></param>
        /// <returns></returns>
        public bool AuthenticateWindowsIntegratedUser(string loginId, string domain)
        {
            _windowsIntegratedAuthEngine =
                new GalraNo.Engine.UserAuthentication.WindowsIntegratedAuthEngine();

            return _windowsIntegratedAuthEngine.ValidateWindowsIntegratedUser(loginId, domain);
        }


        #endregion Methods 


    }
}
