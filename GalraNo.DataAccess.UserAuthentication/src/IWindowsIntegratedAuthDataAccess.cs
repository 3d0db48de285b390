/*
 * Declares the WCF service contract for checking that a login name exists for a given domain.
 */
using System.ServiceModel;

namespace GalraNo.DataAccess.UserAuthentication
{
    [ServiceContract (Namespace="http://www.galrano.com")]
    public interface IWindowsIntegratedAuthDataAccess
    {
        [OperationContract]
        bool validateWindowsIntegratedUser(string loginId, string domain);
    }
}
