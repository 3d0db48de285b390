/*
 * Implements IAccountManager on the client side by forwarding each operation to the inherited
 * Invoke<T> helper of PatientPortalProxyBase. Every call passes the operation name as a string and
 * the method's arguments, in signature order, packed into a new object array. No method here
 * validates input, catches exceptions or changes a result, so whatever Invoke returns or throws
 * reaches the caller unchanged. The class keeps no fields of its own. The base-address constructor
 * calls OpenChannel during construction, while the parameterless constructor calls nothing.
 */
using System;
using GalraNo.PatientPortal.Contract.Account;
using GalraNo.PatientPortal.Contract.MasterData;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// Every IAccountManager member is implemented explicitly, so these operations can be called
    /// only through an IAccountManager-typed reference, not through a variable typed as
    /// AccountProxy.
    /// </summary>
    public sealed class AccountProxy : PatientPortalProxyBase<IAccountManager>, IAccountManager
    {
        /// <summary>
        /// Does no setup of its own: OpenChannel is not called here, unlike in the base-address
        /// constructor below.
        /// </summary>
        public AccountProxy()
        {
        }

        public AccountProxy(String baseAddress)
        {
            // The only step of this constructor. baseAddress is not checked here, so a null or
            // empty value goes to OpenChannel as given.
            OpenChannel(baseAddress);
        }

        LoginResponse IAccountManager.ValidateUser(LoginRequest loginRequest)
        {
            // The string given to Invoke names the operation and matches the method's own name, as
            // it does in every method below. The generic argument sets the type Invoke returns,
            // here LoginResponse.
            return Invoke<LoginResponse>("ValidateUser", new object[] { loginRequest });
        }

        String IAccountManager.GetSecurityQuestion(String username, String language)
        {
            // Both strings go in signature order, username first and language second. Swapping
            // them would still compile, because both are strings.
            return Invoke<String>("GetSecurityQuestion", new object[] { username, language });
        }

        AccountDetails IAccountManager.ValidateSecurityAnswer(String username, String securityAnswer)
        {
            return Invoke<AccountDetails>("ValidateSecurityAnswer", new object[] { username, securityAnswer });
        }

        AccountStatus IAccountManager.GetValidUser(String username)
        {
            return Invoke<AccountStatus>("GetValidUser", new object[] { username });
        }

        bool IAccountManager.UsernameExists(String username)
        {
            return Invoke<bool>("UsernameExists", new object[] { username });
        }

        bool IAccountManager.LockAccount(Guid accountId, bool lockPermanent)
        {
            // Guid and bool are value types and are boxed into the array, accountId first and then
            // lockPermanent.
            return Invoke<bool>("LockAccount", new object[] { accountId, lockPermanent });
        }

        bool IAccountManager.UnLockAccount(Guid accountId)
        {
            return Invoke<bool>("UnLockAccount", new object[] { accountId });
        }

        String IAccountManager.GetForgotPasswordQuestion(String username)
        {
            return Invoke<String>("GetForgotPasswordQuestion", new object[] { username });
        }

        AccountDetails IAccountManager.ValidateForgotPasswordAnswer(String username, String forgotPasswordAnswer)
        {
            return Invoke<AccountDetails>("ValidateForgotPasswordAnswer", new object[] { username, forgotPasswordAnswer });
        }

        AccountDetails IAccountManager.ValidateUserAccount(BasicDemographicDetails basicDemographicDetails)
        {
            // This overload and the next send the same operation name, "ValidateUserAccount". The
            // only difference Invoke receives is the argument array: one BasicDemographicDetails
            // here, against two strings below.
            return Invoke<AccountDetails>("ValidateUserAccount", new object[] { basicDemographicDetails });
        }

        AccountDetails IAccountManager.ValidateUserAccount(String emailAddress, String token)
        {
            // Two strings in order, emailAddress then token. The name is shared with the
            // one-argument overload above.
            return Invoke<AccountDetails>("ValidateUserAccount", new object[] { emailAddress, token });
        }

        TokenInfo IAccountManager.ValidateUserAccountBy(String tempId, String token)
        {
            // Shares "ValidateUserAccountBy" with the next overload. Only the array length, two
            // here and one there, tells the two calls apart.
            return Invoke<TokenInfo>("ValidateUserAccountBy", new object[] { tempId, token });
        }

        TokenInfo IAccountManager.ValidateUserAccountBy(String tempId)
        {
            // Sends a single-element array holding tempId. There is no token, unlike the
            // two-argument overload.
            return Invoke<TokenInfo>("ValidateUserAccountBy", new object[] { tempId });
        }

        SecurityQuestion[] IAccountManager.GetSecurityQuestions(String language)
        {
            return Invoke<SecurityQuestion[]>("GetSecurityQuestions", new object[] { language });
        }

        bool IAccountManager.ChangeAccountSecurityDetails(AccountSecurity accountSecurity)
        {
            return Invoke<bool>("ChangeAccountSecurityDetails", new object[] { accountSecurity });
        }

        UsernameChangeStatus IAccountManager.ChangeUsername(AccountInfo account)
        {
            return Invoke<UsernameChangeStatus>("ChangeUsername", new object[] { account });
        }

        AccountDetailsChangeStatus IAccountManager.ChangePassword(AccountInfo account)
        {
            return Invoke<AccountDetailsChangeStatus>("ChangePassword", new object[] { account });
        }

        AccountDetailsChangeStatus IAccountManager.ChangeSecurityQuestionDetails(AccountInfo account)
        {
            return Invoke<AccountDetailsChangeStatus>("ChangeSecurityQuestionDetails", new object[] { account });
        }

        AccountDetailsChangeStatus IAccountManager.ChangeForgotPasswordDetails(AccountInfo account)
        {
            return Invoke<AccountDetailsChangeStatus>("ChangeForgotPasswordDetails", new object[] { account });
        }

        UnenrollmentReason[] IAccountManager.GetUnenrollmentReasons()
        {
            // Operations without parameters pass an empty array rather than null. This keeps every
            // array's length equal to its method's parameter count, which is zero here.
            return Invoke<UnenrollmentReason[]>("GetUnenrollmentReasons", new object[] {  });
        }

        bool IAccountManager.AccountUnenroll(Guid personId, String unenrollmentReason)
        {
            // personId is boxed first, then the reason string, matching the signature.
            return Invoke<bool>("AccountUnenroll", new object[] { personId, unenrollmentReason });
        }

        BasicDemographicDetails IAccountManager.GetBasicDemographicDetails(Guid personId)
        {
            return Invoke<BasicDemographicDetails>("GetBasicDemographicDetails", new object[] { personId });
        }

        bool IAccountManager.UpdateBasicDemographicDetails(BasicDemographicDetails basicDemographicDetails)
        {
            return Invoke<bool>("UpdateBasicDemographicDetails", new object[] { basicDemographicDetails });
        }

        Address[] IAccountManager.GetAllAddress(Guid personId)
        {
            // The Guid here is a person id, while GetAddress below takes an address id. Both are
            // plain Guids, so passing the wrong one still compiles.
            return Invoke<Address[]>("GetAllAddress", new object[] { personId });
        }

        Address IAccountManager.GetAddress(Guid addressId)
        {
            return Invoke<Address>("GetAddress", new object[] { addressId });
        }

        bool IAccountManager.UpdateAddress(Address address)
        {
            return Invoke<bool>("UpdateAddress", new object[] { address });
        }

        bool IAccountManager.CreateAddress(Address address)
        {
            return Invoke<bool>("CreateAddress", new object[] { address });
        }

        bool IAccountManager.DeleteAddress(Guid addressId)
        {
            // The key for deletion is the address id alone, the same kind of Guid that GetAddress
            // takes.
            return Invoke<bool>("DeleteAddress", new object[] { addressId });
        }

        EmailAddress[] IAccountManager.GetAllEmailAddress(Guid personId)
        {
            return Invoke<EmailAddress[]>("GetAllEmailAddress", new object[] { personId });
        }

        EmailAddress IAccountManager.GetEmailAddress(Guid emailAddressId)
        {
            return Invoke<EmailAddress>("GetEmailAddress", new object[] { emailAddressId });
        }

        bool IAccountManager.UpdateEmailAddress(EmailAddress emailAddress)
        {
            return Invoke<bool>("UpdateEmailAddress", new object[] { emailAddress });
        }

        bool IAccountManager.CreateEmailAddress(EmailAddress emailAddress)
        {
            return Invoke<bool>("CreateEmailAddress", new object[] { emailAddress });
        }

        bool IAccountManager.DeleteEmailAddress(Guid emailAddressId)
        {
            return Invoke<bool>("DeleteEmailAddress", new object[] { emailAddressId });
        }

        Phone[] IAccountManager.GetAllPhones(Guid personId)
        {
            // Same pattern as addresses and email addresses: a person id lists the entries, and
            // each entry has its own id for get and delete.
            return Invoke<Phone[]>("GetAllPhones", new object[] { personId });
        }

        Phone IAccountManager.GetPhone(Guid phoneId)
        {
            return Invoke<Phone>("GetPhone", new object[] { phoneId });
        }

        bool IAccountManager.UpdatePhone(Phone phone)
        {
            return Invoke<bool>("UpdatePhone", new object[] { phone });
        }

        bool IAccountManager.CreatePhone(Phone phone)
        {
            return Invoke<bool>("CreatePhone", new object[] { phone });
        }

        bool IAccountManager.DeletePhone(Guid phoneId)
        {
            return Invoke<bool>("DeletePhone", new object[] { phoneId });
        }

        AddressType[] IAccountManager.GetAddressTypes()
        {
            return Invoke<AddressType[]>("GetAddressTypes", new object[] {  });
        }

        PhoneType[] IAccountManager.GetPhoneTypes()
        {
            return Invoke<PhoneType[]>("GetPhoneTypes", new object[] {  });
        }

        EmailFormat[] IAccountManager.GetEmailFormats()
        {
            return Invoke<EmailFormat[]>("GetEmailFormats", new object[] {  });
        }

        State[] IAccountManager.GetStates()
        {
            return Invoke<State[]>("GetStates", new object[] {  });
        }

        PaperlessSetting[] IAccountManager.GetPaperlessSettings(Guid accountId, Guid personId, bool showall)
        {
            // Three arguments in order: accountId, personId, showall. The two Guids are the same
            // type, so their order is the only thing that keeps them apart.
            return Invoke<PaperlessSetting[]>("GetPaperlessSettings", new object[] { accountId, personId, showall });
        }

        bool IAccountManager.UpdatePaperlessSetting(PaperlessSetting[] paperlessSettings)
        {
            // The whole PaperlessSetting array becomes one element of the argument array. Invoke
            // therefore receives a single argument that is itself an array, not one argument per
            // setting.
            return Invoke<bool>("UpdatePaperlessSetting", new object[] { paperlessSettings });
        }

        Guid IAccountManager.CreatePaperlessSetting(PaperlessSetting paperlessSetting)
        {
            // Unlike the other create methods, which return bool, this returns the Guid produced
            // by Invoke.
            return Invoke<Guid>("CreatePaperlessSetting", new object[] { paperlessSetting });
        }

        PersonGrant[] IAccountManager.GetAccountGrants(Guid accountId, bool managedByMe)
        {
            // managedByMe is passed as given; no filtering of the grants happens in this class.
            return Invoke<PersonGrant[]>("GetAccountGrants", new object[] { accountId, managedByMe });
        }

        AccountGrants IAccountManager.GetAccountGrantsSnapshot(Guid accountId)
        {
            return Invoke<AccountGrants>("GetAccountGrantsSnapshot", new object[] { accountId });
        }

        bool IAccountManager.SaveGrant(PersonGrant personGrant)
        {
            return Invoke<bool>("SaveGrant", new object[] { personGrant });
        }

        bool IAccountManager.DeleteGrant(Guid personId, Guid practiceId, Guid entityId)
        {
            // A grant is keyed by three Guids in the order personId, practiceId, entityId.
            // GetGrantDetail below uses the same key and order.
            return Invoke<bool>("DeleteGrant", new object[] { personId, practiceId, entityId });
        }

        PersonGrant IAccountManager.GetGrantDetail(Guid personId, Guid practiceId, Guid entityId)
        {
            return Invoke<PersonGrant>("GetGrantDetail", new object[] { personId, practiceId, entityId });
        }

        Guid IAccountManager.GetAccountId(Guid personId)
        {
            return Invoke<Guid>("GetAccountId", new object[] { personId });
        }

        Guid[] IAccountManager.GetPersonIds(String emailAddress)
        {
            // The array Invoke returns comes back directly; a null or empty result is not replaced
            // here.
            return Invoke<Guid[]>("GetPersonIds", new object[] { emailAddress });
        }

        SSOAccountDetails IAccountManager.GetSSOAccountDetails(Guid id)
        {
            return Invoke<SSOAccountDetails>("GetSSOAccountDetails", new object[] { id });
        }

        bool IAccountManager.ValidatePerson(Guid personId)
        {
            return Invoke<bool>("ValidatePerson", new object[] { personId });
        }

        bool IAccountManager.UpdateAccountSettings(AccountSettings[] accountSettings)
        {
            // As with UpdatePaperlessSetting, the settings array is wrapped as a single argument.
            return Invoke<bool>("UpdateAccountSettings", new object[] { accountSettings });
        }

        bool IAccountManager.HasApiAccess(Guid siteId, int moduleId)
        {
            // moduleId is an int and is boxed into the array after siteId.
            return Invoke<bool>("HasApiAccess", new object[] { siteId, moduleId });
        }

        int IAccountManager.GetSecurityQuestionId(Guid accountId)
        {
            return Invoke<int>("GetSecurityQuestionId", new object[] { accountId });
        }

        PersonGrant[] IAccountManager.GetUserGrants(Guid accountId)
        {
            return Invoke<PersonGrant[]>("GetUserGrants", new object[] { accountId });
        }

        Guid IAccountManager.GetPersonId(string mpiId, Guid siteId)
        {
            // The string id comes first and the Guid siteId second, matching the signature.
            return Invoke<Guid>("GetPersonId", new object[] { mpiId, siteId });
        }

        bool IAccountManager.ValidateCertificate(String thumbprint)
        {
            return Invoke<bool>("ValidateCertificate", new object[] { thumbprint });
        }

        bool IAccountManager.UpdatePasswordRecoveryInfo(ResetPasswordInfo info)
        {
            return Invoke<bool>("UpdatePasswordRecoveryInfo", new object[] { info });
        }

        PersonDetail IAccountManager.GetPersonDetail(Guid accountId)
        {
            return Invoke<PersonDetail>("GetPersonDetail", new object[] { accountId });
        }

        string IAccountManager.GetDisclaimerMsg(Guid practiceId, DisclaimerType disclaimerType)
        {
            // The enum value is boxed as a DisclaimerType. The string and String return types are
            // the same type, so Invoke<String> matches the declared return.
            return Invoke<String>("GetDisclaimerMsg", new object[] { practiceId, disclaimerType });
        }

        bool IAccountManager.NotifyPatient(Notification notification)
        {
            return Invoke<bool>("NotifyPatient", new object[] { notification });
        }

        PracticeGrant[] IAccountManager.GetPracticesByModuleAccess(Guid accountId)
        {
            return Invoke<PracticeGrant[]>("GetPracticesByModuleAccess", new object[] { accountId });
        }

        bool IAccountManager.CreatePerson(PersonDetail personDetail,Guid personId)
        {
            // personDetail is sent first and personId second. The method's result is only the bool
            // from Invoke.
            return Invoke<bool>("CreatePerson", new object[] { personDetail, personId });
        }

        Guid[] IAccountManager.GetAccountOwners( Guid accountId)
        {
            // Like every method above, this returns Invoke's result directly. An empty or null
            // array from Invoke is not replaced here.
            return Invoke <Guid[]>("GetAccountOwners", new object[] { accountId });
        }
    }
}
