/*
 * WCF service contract for validating a login and domain pair without a password.
 */
using System.ServiceModel;

namespace GalraNo.Engine.UserAuthentication
{
    [ServiceContract(Namespace = "http://www.vendor.example")]
    public interface IWindowsIntegratedAuthEngine
    {
        [OperationContract]
        bool ValidateWindowsIntegratedUser(string loginId, string domain);
    }
}
