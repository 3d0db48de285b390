/*
 * WCF service contract for checking a login and hashed password per practice.
 */
using System.ServiceModel;

namespace GalraNo.Engine.UserAuthentication
{
    [ServiceContract(Namespace = "http://www.vendor.example")]
    public interface IGalraNoDatabaseAuthEngine
    {
        [OperationContract]
        bool AuthenticateUser(string loginId, string encryptedPassword, string practiceId);
    }
}
