/*
 * WCF service contract publishing the Active Directory login check as a remote operation.
 */
using System.ServiceModel;

namespace GalraNo.Engine.UserAuthentication
{
    [ServiceContract(Namespace = "http://www.vendor.example")]
    public interface IActiveDirectoryAuthEngine
    {
        [OperationContract]
        bool verifyActiveDirectoryUser(string loginId, string password, string domain);
    }
}
