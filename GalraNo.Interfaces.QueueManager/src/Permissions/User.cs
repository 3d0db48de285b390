/*
 * Wraps a user access token to expose the signed-in user's identity, practice and enterprise, and
 * to switch the session to another practice. A switch reads the stored login, encrypted password
 * and PIN, clears the token's security and verifies the user against the new practice. If that
 * fails, it verifies once more against the old practice. PracticeName prefers a locally set name
 * over the token's, so a caller can show the new practice's name after a switch.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.Security;
using GalraNo.Shared.UserSecurity;
using System;

namespace GalraNo.Interfaces.QueueManager.Permissions
{
    public class User : IUser
    {
        ZENREROUserAccessToken userToken;
        string practiceName = string.Empty;
        public User(ZENREROUserAccessToken userToken)
        {
            if(userToken == null)
            {
                throw new ArgumentNullException("UserAccessToken");
            }

            this.userToken = userToken;
            Permissions = new UserPermissions(userToken);
          
        }

        public string UserId
        {
            get { return userToken.UserID; }
        }

        public string PracticeId
        {
            get { return userToken.PracticeID; }
        }

        public string PracticeName 
        {
            get 
            {
                // An empty override falls back to the token, so setting the property to
                // string.Empty brings back the token's name.
                return practiceName != string.Empty ? practiceName : userToken.PracticeName;
            }
            set
            {
                practiceName = value;
            }
        }

        public string EnterpriseId
        {
            get { return userToken.EnterpriseID; }
        }

        public string EnterpriseName
        {
            get { return userToken.EnterpriseName; }
        }

        public IUserPermissions Permissions { get; private set; }

        public ChangePracticeReturnStatus ChangePracticeReturnSuccess(string newPracticeId)
        {
            ChangePracticeReturnStatus returnStatus = new ChangePracticeReturnStatus();

            // The credentials and the old practice id are captured before ClearSecurity, because
            // both logins that follow depend on them.
            string oldPracticId = userToken.PracticeID;
            Credentials credentials = GetCurrentCredentials();

            userToken.ClearSecurity();
            returnStatus = LoginWithCredentials(credentials, newPracticeId);
        
            // The status returned is that of the attempt for the new practice. The outcome of
            // logging back into the old practice is not reported.
            if(returnStatus.Status != ChangePracticeStatus.Success)
            {
                LoginWithCredentials(credentials, oldPracticId);
            }

            return returnStatus;
        }

        Credentials GetCurrentCredentials()
        {
            return new Credentials()
            {
                Login = userToken.LoginID,
                Password = userToken.EncryptedPassword,
                Pin = userToken.EncryptedPinID
            };
        }

        ChangePracticeReturnStatus LoginWithCredentials(Credentials credentials, string practiceId)
        {
            ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES loginStatus;
            // A thrown exception becomes an Error status carrying the exception text. A
            // verification code other than OK becomes an Error with no text.
            try
            {
                loginStatus = userToken.VerifyEncryptedUser(credentials.Login, credentials.Password, practiceId);
            }
            catch (Exception ex)
            {
                return new ChangePracticeReturnStatus() 
                { 
                    Status = ChangePracticeStatus.Error, 
                    ErrorText = ex.ToString() 
                };
            }

            if (loginStatus != ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES.User_Validation_OK)
            {
                return new ChangePracticeReturnStatus()
                {
                    Status = ChangePracticeStatus.Error
                };
            }

            return new ChangePracticeReturnStatus() 
            { 
                Status = ChangePracticeStatus.Success 
            };
        }
    }
}
