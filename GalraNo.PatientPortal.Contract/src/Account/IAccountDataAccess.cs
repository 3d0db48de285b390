using System;
using System.ServiceModel;

namespace GalraNo.PatientPortal.Contract.Account
{
	/// <summary>
	/// Account related data access operations are defined here. 
	/// </summary>
	[ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public interface IAccountDataAccess
	{
        /// <summary>
        /// Retrieves User Credentials
        /// </summary>
        /// <param name="loginRequest">username</param>
        UserInfo GetUserCredentials(LoginRequest loginRequest);

        /// <summary>
        /// Logs login attempt and returns the result.
        /// </summary>
        /// <param name="loginRequest">username etc.,</param>
        /// <param name="status">Account status</param>
        /// <param name="accountId">Account Id</param>
        /// <param name="numberOfAttempts">no.of attempts</param>
        bool LogLoginAttempt(LoginRequest loginRequest,AccountStatus status, Guid accountId, int numberOfAttempts);


        /// <summary>
        /// Gets the security question for the user
        /// </summary>
        /// <param name="username">the account username</param>
        /// <returns>user's security question</returns>
        string GetSecurityQuestion(string username, string language);

        /// <summary>
        /// Validates the user's answer to the security question
        /// </summary>
        /// <param name="username">user's username</param>
        /// <param name="securityAnswer">user's security question answer</param>
        /// <returns>AccountDetails</returns>
        AccountDetails ValidateSecurityAnswer(string username, string securityAnswer);

        /// <summary>
        /// Gets the Validation of User.
        /// </summary>
        /// <param name="username">user's username</param>
        /// <returns>AccountStatus</returns>
        AccountStatus GetValidUser(string username);

        /// <summary>
        /// Returns true if the provided username exists, false otherwise
        /// </summary>
        bool UsernameExists(string username);
        /// <summary>
        /// No doc comment. The person and MRN arrive as strings rather than Guid, so callers pass
        /// text and any parsing happens behind this method.
        /// </summary>
        bool CheckUsernameWithPerson(string username, string spersonid, string sMRN);

        /// <summary>
        /// Gets the Forgot Password question for the user.
        /// </summary>
        string GetForgotPasswordQuestion(string username);

        /// <summary>
        /// Validates the user's answer to the Forgot Password question.
        /// </summary>
        AccountDetails ValidateForgotPasswordAnswer(string username, string forgotPasswordAnswer);

        /// <summary>
        /// Validates if the user has entered the correct Demographic Details.
        /// </summary>
        AccountDetails ValidateUserAccount(BasicDemographicDetails basicDemographicDetails);

        /// <summary>
        /// Overload taking MRN in place of the demographic record. The dob must be a DateTime,
        /// never null.
        /// </summary>
        AccountDetails ValidateUserAccountByMRN(string firstname, string lastname, DateTime dob, string mrn);

        /// <summary>
        /// Validates if the user has entered the Email Address and token are valid.
        /// </summary>
        AccountDetails ValidateUserAccount(string emailAddress, string token);

        /// <summary>
        /// Validates the user's account by the temporary Reset Password ID.
        /// </summary>
        TokenInfo ValidateUserAccountBy(string tempId, string token);

        /// <summary>
        /// Validates the user's account by the temporary Reset Password ID.
        /// This method does not require Name, DoB, and Access Code.
        /// </summary>
        TokenInfo ValidateUserAccountBy(string tempId);

        /// <summary>
        /// Returns the security questions for the given language
        /// </summary>
        /// <param name="language">expects ISO country code e.g. "en-US"</param>
        SecurityQuestion[] GetSecurityQuestions(string language);

        /// <summary>
        /// All xxxChange: returns true of false if successfully updated or NOT
        /// </summary>
        bool ChangeAccountSecurityDetails(AccountSecurity accountSecurity);

        /// <summary>
        /// Change Username
        /// </summary>
        /// <param name="account">An instance of AccountInfo</param>
        bool ChangeUsername(AccountInfo account);

        /// <summary>
        /// Change Password
        /// </summary>
        /// <param name="account">An instance of AccountInfo</param>
        bool ChangePassword(AccountInfo account);

        /// <summary>
        /// Change Security Question
        /// </summary>
        /// <param name="account">An instance of AccountInfo</param>
        bool ChangeSecurityQuestionDetails(AccountInfo account);

        /// <summary>
        /// Change Forgot Password
        /// </summary>
        /// <param name="account">An instance of AccountInfo</param>
        bool ChangeForgotPasswordDetails(AccountInfo account);

        /// <summary>
        /// Retrieve the list of Unenroll Reasons
        /// </summary>
        UnenrollmentReason[] GetUnenrollmentReasons();

        /// <summary>
        /// Unenroll an account
        /// </summary>
        bool AccountUnenroll(Guid personId);

        /// <summary>
        /// Get Basic Demographic Details
        /// </summary>
        BasicDemographicDetails GetBasicDemographicDetails(Guid personId);

        /// <summary>
        /// Update Basic Demographic Details
        /// </summary>
        bool UpdateBasicDemographicDetails(BasicDemographicDetails basicDemographicDetails);

        /// <summary>
        /// Get all the Address references
        /// </summary>
        /// <param name="personId">PersonId</param>
        /// <returns>Collection of Address Instances</returns>
        Address[] GetAllAddress(Guid personId);

        /// <summary>
        /// Gets an Address by the AddressId
        /// </summary>
        /// <param name="addressId">AddressId</param>
        /// <returns>Address Instance that matched the Address Id provided</returns>
        Address GetAddress(Guid addressId);

        /// <summary>
        /// Updates the Address Instance provided
        /// </summary>
        /// <param name="address">Address Instance with the new values</param>
        /// <returns>True if Update was successful or False otherwise</returns>
        bool UpdateAddress(Address address);

        /// <summary>
        /// Creates an Address Reference that was provided
        /// </summary>
        /// <param name="address">Address Instance to be updated</param>
        /// <returns>True if Update was successful or False otherwise</returns>
        bool CreateAddress(Address address);

        /// <summary>
        /// Deletes an Address based on the AddressId Provided
        /// </summary>
        bool DeleteAddress(Guid addressId);

        /// <summary>
        /// Gets a collection of Email Addresses by the Person Id Provided
        /// </summary>
        /// <param name="personId">Person Id</param>
        /// <returns>Collection of Email Address Instances</returns>
        EmailAddress[] GetAllEmailAddress(Guid personId);

        /// <summary>
        /// Gets an Email Address reference by the Email Address Id provided
        /// </summary>
        /// <param name="emailAddressId">Email Address Id</param>
        /// <returns>An Instance of Email Address</returns>
        EmailAddress GetEmailAddress(Guid emailAddressId);

        /// <summary>
        ///  Updates the Email Address Instance provided
        /// </summary>
        /// <param name="emailAddress">Email Address Instance</param>
        /// <returns>True if Update was successful or False otherwise</returns>
        bool UpdateEmailAddress(EmailAddress emailAddress);

        /// <summary>
        /// Creates an Email Address Reference that was provided
        /// </summary>
        /// <param name="emailAddress">Email Address Instance</param>
        /// <returns>True if Update was successful or False otherwise</returns>
        bool CreateEmailAddress(EmailAddress emailAddress);

        /// <summary>
        /// Deletes an Email Address based on the Email AddressId Provided
        /// </summary>
        /// <param name="emailAddressId">Email Address Id</param>
        bool DeleteEmailAddress(Guid emailAddressId);

        /// <summary>
        /// Gets a collection of Phone References by the Person Id Provided
        /// </summary>
        /// <param name="personId">Person Id</param>
        /// <returns>Collection of Phone Instances</returns>
        Phone[] GetAllPhones(Guid personId);

        /// <summary>
        /// Gets an Phone reference by the Phone Id provided
        /// </summary>
        /// <param name="phoneId">Phone Id</param>
        /// <returns>An Instance of Phone</returns>
        Phone GetPhone(Guid phoneId);

        /// <summary>
        /// Updates the Phone Instance provided
        /// </summary>
        /// <param name="phone">Phone Instance</param>
        /// <returns>True if Update was successful or False otherwise</returns>
        bool UpdatePhone(Phone phone);

        /// <summary>
        /// Creates an Phone Reference that was provided
        /// </summary>
        /// <param name="phone">Phone Instance</param>
        /// <returns>True if Update was successful or False otherwise</returns>
        bool CreatePhone(Phone phone);

        /// <summary>
        /// Deletes an Phone based on the PhoneId Provided
        /// </summary>
        /// <param name="phoneId">Phone Id</param>
        bool DeletePhone(Guid phoneId);

        /// <summary>
        /// Gets PaperLess Settings
        /// </summary>
        PaperlessSetting[] GetPaperlessSettings(Guid accountId, Guid personId, bool showall);

        /// <summary>
        /// Updates Paperless Settings
        /// </summary>
        bool UpdatePaperlessSetting(PaperlessSetting paperlessSetting);

        /// <summary>
        /// Creates Paperless Settings
        /// </summary>
        Guid CreatePaperlessSetting(PaperlessSetting paperlessSetting);

        /// <summary>
        /// Gets All Account Grants
        /// </summary>
        PersonGrant[] GetAccountGrants(Guid accountId, bool managedByMe);

        /// <summary>
        /// Gets a snapshot of account grants
        /// </summary>
        AccountGrants GetAccountGrantsSnapshot(Guid accountId);

        /// <summary>
        /// Saves Grant
        /// </summary>
        bool SaveGrant(PersonGrant personGrant);

        /// <summary>
        /// Deletes Grant
        /// </summary>
        bool DeleteGrant(Guid personId, Guid practiceId, Guid entityId);

        /// <summary>
        /// Locks Account
        /// </summary>
        bool LockAccount(Guid accountId, bool lockPermanent);

        /// <summary>
        /// Unlocks Account
        /// </summary>
        bool UnLockAccount(Guid accountId);

        /// <summary>
        /// Gets grant details
        /// </summary>
        PersonGrant GetGrantDetail(Guid personId, Guid practiceId, Guid entityId, bool includeDeleted);

        /// <summary>
        /// Gets Securables
        /// </summary>
        Securable[] GetSecurables();

        /// <summary>
        /// Gets securables for practice
        /// </summary>
        Securable[] GetSecurableForPractice(Guid practiceId);

        /// <summary>
        /// Gets Account Settings
        /// </summary>
        AccountSettings GetAccountSettings(string settingName, Guid accountId);

        /// <summary>
        /// Handles Failed Attempts
        /// </summary>
        bool HandleFailedAttempts(int attemptCount, Guid accountId);

        /// <summary>
        /// Resets Failed Attempts
        /// </summary>
        void ResetFailedAttempts(Guid accountId);

        /// <summary>
        /// Gets Account Id
        /// </summary>
        Guid GetAccountId(Guid personId);

        /// <summary>
        /// Validates Person
        /// </summary>
        bool ValidatePerson(Guid personId);

        /// <summary>
        /// Gets Person Ids
        /// </summary>
        Guid[] GetPersonIds(string emailAddress);

        /// <summary>
        /// Gets SSO Account Details
        /// </summary>
        SSOAccountDetails GetSSOAccountDetails(Guid id);


        /// <summary>
        /// Updates Account Settings
        /// </summary>
        bool UpdateAccountSettings(AccountSettings[] accountSettings);

        /// <summary>
        /// whether an API access-token has the right to access the module
        /// </summary>
        bool HasApiAccess(Guid siteId, int moduleId);

        /// <summary>
        /// Stores a password hash as raw bytes for the username, unlike the string hash
        /// IAccountEngine returns.
        /// </summary>
        bool InsertNewFormatPassword(string username, byte[] hash);

        /// <summary>
        /// Returns UserInfo for an account id, the same type GetUserCredentials returns for a login
        /// request.
        /// </summary>
        UserInfo GetAccountPassword(Guid accountId);

        /// <summary>
        /// Returns the id of the account's chosen security question as an int.
        /// </summary>
        int GetSecurityQuestionId(Guid accountId);

        /// <summary>
        /// Grants held by the account itself, next to GetAccountGrants, which takes a managedByMe
        /// filter.
        /// </summary>
        PersonGrant[] GetUserGrants(Guid accountId);

        /// <summary>
        /// Maps an external mpi id within a site to a person Guid.
        /// </summary>
        Guid GetPersonId(string mpiId, Guid siteId);

        /// <summary>
        /// validate subject name with thumbprint
        /// </summary>
        bool ValidateCertificate(string thumbprint);

        /// <summary>
        /// Grant ids for a person at one practice.
        /// </summary>
        Grant[] GetGrantIds(Guid personId, Guid PracticeId);

        /// <summary>
        /// updates the password, token and token expiration with values supplied by service for the given person
        /// </summary>
        DateTime UpdatePasswordRecoveryInfo(ResetPasswordInfo info);

        /// <summary>
        /// Person details looked up by account id. GetPersonDetailByPersonId below takes the person
        /// id.
        /// </summary>
        PersonDetail GetPersonDetail(Guid accountId);

        /// <summary>
        /// Ids pass as strings here and the result is a string, unlike the Guid lookups above.
        /// </summary>
        string GetPersonByMRN(string practiceid, string mrn);
        /// <summary>
        /// Returns the person for a username as a string.
        /// </summary>
        string GetPersonByUsername(string username);
        /// <summary>
        /// Lower-case name, unlike its neighbours. Callers must use this exact spelling.
        /// </summary>
        bool updateMRN(string personid, string mrn);

        #region "CreateAccount"

        /// <summary>
        /// Returns the Disclaimer message for the given practice id
        /// </summary>
        DisclaimerMsg GetDisclaimerMsg(Guid practiceId);
        /// <summary>
        /// Same result type as GetPersonDetail but keyed by person, not account.
        /// </summary>
        PersonDetail GetPersonDetailByPersonId(Guid personId);
        /// <summary>
        /// Practices the account can reach, as PracticeGrant entries.
        /// </summary>
        PracticeGrant[] GetPracticesByModuleAccess(Guid accountId);
        /// <summary>
        /// The person id is passed apart from the detail record, so the caller picks the new id.
        /// </summary>
        bool CreatePerson(PersonDetail personDetail, Guid personId);

        /// <summary>
        /// Takes the security answer alongside the new person and practice ids. All ids are
        /// strings.
        /// </summary>
        bool updatePersonWithNewPersonID(String personid, String practiceid, string username, string mrn, string sSQAnswer);

        #endregion

        /// <summary>
        /// An account may have several owners, so this returns an array.
        /// </summary>
        Guid[] GetAccountOwners(Guid accountId);
    }
}
