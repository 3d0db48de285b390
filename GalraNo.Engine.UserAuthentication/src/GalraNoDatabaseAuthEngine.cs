/*
 * Checks a login and an already-hashed password for one practice against the application database
 * through a new GalraNoDatabaseAuthDataAccess each call.
 */
using GalraNo.DataAccess.UserAuthentication;

namespace GalraNo.Engine.UserAuthentication
{
    public class GalraNoDatabaseAuthEngine : IGalraNoDatabaseAuthEngine
    {
        IGalraNoDatabaseAuthDataAccess _galranoDatabaseAuthDataAccess;

        public bool AuthenticateUser(string loginId, string encryptedPassword, string practiceId)
        {
            _galranoDatabaseAuthDataAccess = new GalraNoDatabaseAuthDataAccess();
            // searchUser takes practiceId first, unlike this method.
            return _galranoDatabaseAuthDataAccess.searchUser(practiceId, loginId, encryptedPassword);
        }
    }
}
