/*
 * WCF service contract exposing login-and-password hashing as a remote operation.
 */
using System.ServiceModel;

namespace GalraNo.Engine.UserAuthentication
{
    [ServiceContract(Namespace = "http://www.vendor.example")]
    public interface IEncryptPasswordEngine
    {
        [OperationContract]
        string EncryptedPassword(string loginId, string password);
    }
}
