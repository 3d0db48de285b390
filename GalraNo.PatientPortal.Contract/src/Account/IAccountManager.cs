using System;
using System.ServiceModel;

using GalraNo.iFX.Contract;
using GalraNo.PatientPortal.Contract.MasterData;

namespace GalraNo.PatientPortal.Contract.Account
{
    /// <summary>
    /// Provides Account releated services
    /// </summary>
    [ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public interface IAccountManager : IService
    {
        /// <summary>
        /// Validates the User Login with the given Login credentials
        /// </summary>
        /// <param name="loginRequest">Login Request with username, password etc.,</param>
        /// <returns>LoginResponse with Account status indicating valid or invalid credentials</returns>
        [OperationContract]
        LoginResponse ValidateUser(LoginRequest loginRequest);

        /// <summary>
        /// Lock an account from logging in
        /// </summary>
        /// <param name="accountId">account id</param>
        /// <param name="lockPermanent">1(true) if the user needs locked permanently, 0 if temporary lock</param>
        /// <returns>1 if the user is locked</returns>
        [OperationContract]
        bool LockAccount(Guid accountId, bool lockPermanent);


        /// <summary>
        /// UnLock an account from logging in
        /// </summary>
        /// <param name="accountId">account id</param>
        /// <returns>true if the user is unlocked</returns>
        [OperationContract]
        bool UnLockAccount(Guid accountId);


        /// <summary>
        /// Gets the security question for the user, given the username
        /// </summary>
        /// <param name="username">the account username</param>
        /// <returns>user's security question</returns>
        [OperationContract]
        string GetSecurityQuestion(string username, string language);


        /// <summary>
        /// Validates the user's answer given the username and the security answer
        /// </summary>
        /// <param name="username">user's username</param>
        /// <param name="securityAnswer">user's security question answer</param>
        /// <returns>AccountDetails</returns>
        [OperationContract]
        AccountDetails ValidateSecurityAnswer(string username, string securityAnswer);


        /// <summary>
        /// Gives the Account Status based on the username
        /// </summary>
        /// <param name="username">username</param>
        /// <returns>AccountStatus with Invalid if username is invalid, AccountNotFound if username does not exist.</returns>
        [OperationContract]
        AccountStatus GetValidUser(string username);



        /// <summary>
        /// Returns true or false if the username provided exists in the system or not
        /// </summary>
        /// <param name="username">username</param>
        [OperationContract]
        bool UsernameExists(string username);


        /// <summary>
        /// Gets the Forgot Password question for the user.
        /// </summary>
        [OperationContract]
        string GetForgotPasswordQuestion(string username);

        /// <summary>
        /// Validates the user's answer to the Forgot Password question.
        /// </summary>
        [OperationContract]
        AccountDetails ValidateForgotPasswordAnswer(string username, string forgotPasswordAnswer);

        /// <summary>
        /// Validates if the user has entered the correct Demographic Details.
        /// </summary>
        [OperationContract]
        AccountDetails ValidateUserAccount(BasicDemographicDetails basicDemographicDetails);

        /// <summary>
        /// Validates if the user has entered the Email Address and token are valid.
        /// </summary>
        [OperationContract(Name = "ValidateUserAccountByEmailAndToken")]
        AccountDetails ValidateUserAccount(string emailAddress, string token);

        /// <summary>
        /// Validates the user's account by the temporary Reset Password ID.
        /// </summary>
        [OperationContract]
        TokenInfo ValidateUserAccountBy(string tempId, string token);

        /// <summary>
        /// Validates the user's account by the temporary Reset Password ID.
        /// This method does not require Name, DoB, and Access Code.
        /// </summary>
        [OperationContract(Name = "ValidateUserAccountByTempResetId")]
        TokenInfo ValidateUserAccountBy(string tempId);

        /// <summary>
        /// Retrieves a package of security questions for the given language. 
        /// </summary>
        /// <param name="language">language. expects ISO country code e.g. "en-US"</param>
        [OperationContract]
        SecurityQuestion[] GetSecurityQuestions(string language);

        /// <summary>
        /// Returns true if operation is successful or FALSE
        /// </summary>
        [OperationContract]
        bool ChangeAccountSecurityDetails(AccountSecurity accountSecurity);


        /// <summary>
        /// Change Username. Returns UsernameChangeStatus enum.
        /// </summary>
        /// <param name="account">AccountInfo with Username</param>
        [OperationContract]
        UsernameChangeStatus ChangeUsername(AccountInfo account);


        /// <summary>
        /// Change password. Returns AccountDetailsChangeStatus enum
        /// </summary>
        /// <param name="account">AccountInfo with passord info.</param>
        [OperationContract]
        AccountDetailsChangeStatus ChangePassword(AccountInfo account);


        /// <summary>
        /// Change Security question. Returns AccountDetailsChangeStatus enum
        /// </summary>
        /// <param name="account">AccountInfo with Security details</param>
        [OperationContract]
        AccountDetailsChangeStatus ChangeSecurityQuestionDetails(AccountInfo account);



        /// <summary>
        /// Change Forgot Password details. Returns AccountDetailsChangeStatus enum
        /// </summary>
        [OperationContract]
        AccountDetailsChangeStatus ChangeForgotPasswordDetails(AccountInfo account);

        /// <summary>
        /// Retrieves a package of Unenrollment Reasons
        /// </summary>
        [OperationContract]
        UnenrollmentReason[] GetUnenrollmentReasons();

        /// <summary>
        /// Unenrolls a Portal Account
        /// </summary>
        [OperationContract]
        bool AccountUnenroll(Guid personId, string unenrollmentReason);

        /// <summary>
        /// Returns Basic Demographic details
        /// </summary>
        [OperationContract]
        BasicDemographicDetails GetBasicDemographicDetails(Guid personId);

        /// <summary>
        /// Updates Basic Demographic details
        /// </summary>
        [OperationContract]
        bool UpdateBasicDemographicDetails(BasicDemographicDetails basicDemographicDetails);

        /// <summary>
        /// Retrieves a package of Address details.
        /// </summary>
        [OperationContract]
        Address[] GetAllAddress(Guid personId);

        /// <summary>
        /// Retrieves an Address detail.
        /// </summary>
        [OperationContract]
        Address GetAddress(Guid addressId);

        /// <summary>
        /// Updates an Address detail.
        /// </summary>
        [OperationContract]
        bool UpdateAddress(Address address);

        /// <summary>
        /// Creates an Address detail.
        /// </summary>
        [OperationContract]
        bool CreateAddress(Address address);

        /// <summary>
        /// Deletes an Address detail.
        /// </summary>
        [OperationContract]
        bool DeleteAddress(Guid addressId);

        /// <summary>
        /// Retrieves a package of Email Address details.
        /// </summary>
        [OperationContract]
        EmailAddress[] GetAllEmailAddress(Guid personId);

        /// <summary>
        /// Retrieves an Email Address detail.
        /// </summary>
        [OperationContract]
        EmailAddress GetEmailAddress(Guid emailAddressId);

        /// <summary>
        /// Updates an Email Address detail.
        /// </summary>
        [OperationContract]
        bool UpdateEmailAddress(EmailAddress emailAddress);

        /// <summary>
        /// Creates an Email Address detail.
        /// </summary>
        [OperationContract]
        bool CreateEmailAddress(EmailAddress emailAddress);

        /// <summary>
        /// Deletes an Email Address detail.
        /// </summary>
        [OperationContract]
        bool DeleteEmailAddress(Guid emailAddressId);

        /// <summary>
        /// Retrieves a package of Phone details.
        /// </summary>
        [OperationContract]
        Phone[] GetAllPhones(Guid personId);

        /// <summary>
        /// Retrieves a Phone detail.
        /// </summary>
        [OperationContract]
        Phone GetPhone(Guid phoneId);

        /// <summary>
        /// Updates a Phone detail.
        /// </summary>
        [OperationContract]
        bool UpdatePhone(Phone phone);

        /// <summary>
        /// Creates a Phone detail.
        /// </summary>
        [OperationContract]
        bool CreatePhone(Phone phone);

        /// <summary>
        /// Deletes a Phone detail.
        /// </summary>
        [OperationContract]
        bool DeletePhone(Guid phoneId);

        /// <summary>
        /// Retrieves a package of Address Types.
        /// </summary>
        [OperationContract]
        AddressType[] GetAddressTypes();

        /// <summary>
        /// Retrieves a package of Phone Types.
        /// </summary>
        [OperationContract]
        PhoneType[] GetPhoneTypes();

        /// <summary>
        /// Retrieves a package of Email Formats.
        /// </summary>
        [OperationContract]
        EmailFormat[] GetEmailFormats();

        /// <summary>
        /// Retrieves a package of States.
        /// </summary>
        [OperationContract]
        State[] GetStates();

        /// <summary>
        /// Retrieves a package of Paperless Settings.
        /// </summary>
        [OperationContract]
        PaperlessSetting[] GetPaperlessSettings(Guid accountId, Guid personId, bool showall);

        /// <summary>
        /// Updates the Paperless Settings.
        /// </summary>
        [OperationContract]
        bool UpdatePaperlessSetting(PaperlessSetting[] paperlessSettings);

        /// <summary>
        /// Creates Paperless Settings.
        /// </summary>
        [OperationContract]
        System.Guid CreatePaperlessSetting(PaperlessSetting paperlessSetting);

        /// <summary>
        /// Retrieves a package of Account Grants.
        /// </summary>
        [OperationContract]
        PersonGrant[] GetAccountGrants(Guid accountId, bool managedByMe);

        /// <summary>
        /// Retrieves a snapshot of Account Grants.
        /// </summary>
        [OperationContract]
        AccountGrants GetAccountGrantsSnapshot(Guid accountId);

        /// <summary>
        /// Saves an account grant.
        /// </summary>
        [OperationContract]
        bool SaveGrant(PersonGrant personGrant);

        /// <summary>
        /// Deletes an account grant.
        /// </summary>
        [OperationContract]
        bool DeleteGrant(Guid personId, Guid practiceId, Guid entityId);

        /// <summary>
        /// Retrieves an account grant detail.
        /// </summary>
        [OperationContract]
        PersonGrant GetGrantDetail(Guid personId, Guid practiceId, Guid entityId);


        /// <summary>
        /// Retrieves an Account Id.
        /// </summary>
        [OperationContract]
        System.Guid GetAccountId(Guid personId);

        /// <summary>
        /// Retrieves a package of Person Ids.
        /// </summary>
        [OperationContract]
        System.Guid[] GetPersonIds(string emailAddress);


        /// <summary>
        /// Retrieves an SSO Account detail.
        /// </summary>
        [OperationContract]
        SSOAccountDetails GetSSOAccountDetails(System.Guid id);

        /// <summary>
        /// Validates a Person.
        /// </summary>
        [OperationContract]
        bool ValidatePerson(Guid personId);

        /// <summary>
        /// Updates an account setting.
        /// </summary>
        [OperationContract]
        bool UpdateAccountSettings(AccountSettings[] accountSettings);

        /// <summary>
        /// No doc comment. Reports whether the site holds access to the module number given.
        /// </summary>
        [OperationContract]
        bool HasApiAccess(Guid siteId, int moduleId);

        /// <summary>
        /// Exposed as a service operation, while the data access layer holds the matching method.
        /// </summary>
        [OperationContract]
        int GetSecurityQuestionId(Guid accountId);

        /// <summary>
        /// Grants the account holds, as opposed to GetAccountGrants with its managedByMe filter.
        /// </summary>
        [OperationContract]
        PersonGrant[] GetUserGrants(Guid accountId);

        /// <summary>
        /// Resolves an external mpi id within a site to a person Guid.
        /// </summary>
        [OperationContract]
        Guid GetPersonId(string mpiId, Guid siteId);

        /// <summary>
        /// Checks a certificate by its thumbprint string.
        /// </summary>
        [OperationContract]
        bool ValidateCertificate(string thumbprint);

        /// <summary>
        /// updates the password, token and token expiration with values supplied by service for the given person
        /// </summary>
        [OperationContract]
        bool UpdatePasswordRecoveryInfo(ResetPasswordInfo info);

        /// <summary>
        /// Person details looked up by account id.
        /// </summary>
        [OperationContract]
        PersonDetail GetPersonDetail(Guid accountId);

        /// <summary>
        /// Sends a notification
        /// </summary>
        [OperationContract]
        bool NotifyPatient(Notification notification);

        #region "CreateAccount"

        /// <summary>
        /// Returns the disclaimer message for the given practice id and type
        /// </summary>
        [OperationContract]
        string GetDisclaimerMsg(Guid practiceId, DisclaimerType disclaimerType);

        /// <summary>
        /// Practices the account can reach, for account creation.
        /// </summary>
        [OperationContract]
        PracticeGrant[] GetPracticesByModuleAccess(Guid accountId);

        /// <summary>
        /// The person id is supplied by the caller rather than generated here.
        /// </summary>
        [OperationContract]
        bool CreatePerson(PersonDetail personDetail, System.Guid personId);

        #endregion

        /// <summary>
        /// An account may have several owners, so this returns an array.
        /// </summary>
        [OperationContract]
        Guid[] GetAccountOwners(Guid accountId);

    }
}
