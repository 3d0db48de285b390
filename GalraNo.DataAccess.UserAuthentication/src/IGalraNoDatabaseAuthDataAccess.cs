/*
 * Declares the WCF service contract for checking a practice login ID against an encrypted
 * password.
 */
using System.ServiceModel;

namespace GalraNo.DataAccess.UserAuthentication
{
    [ServiceContract (Namespace="http://www.galrano.com")]
    public interface IGalraNoDatabaseAuthDataAccess
    {
        [OperationContract]
        bool searchUser(string practiceId, string loginId, string encryptedPassword);
    }
}
