using System;
using System.Windows.Forms;

namespace GalraNo.Shared.Authentication
{
  /// <summary>
  /// The kinds of credential a user can be authenticated with; stored as its number in
  /// user_credential.credential_type.
  /// </summary>
  public enum CredentialTypeEnum
  {
    GalraNo = 0,
    VIP = 1
  }

  public enum AuthenticatorResultCodesEnum
  {
    SUCCESS = 0,
    FAILURE = 1,
    USER_CANCELED_OPERATION = 2
  }

  /// <summary>
  /// GALRANO_LOGIN_FAILURE, TOKEN_AUTH_FAILURE and GENERAL_AUTH_FAILURE are the names some callers use
  /// for the first-factor, second-factor and unspecified failures.
  /// </summary>
  public enum TwoFactorAuthResultCodesEnum
  {
    SUCCESS = 0,
    FAILURE_OF_FIRST_FACTOR = 1,
    FAILURE_OF_SECOND_FACTOR = 2,
    USER_CANCELED_OPERATION = 3,
    UNSPECIFIED_FAILURE = 4,
    GALRANO_LOGIN_FAILURE = FAILURE_OF_FIRST_FACTOR,
    TOKEN_AUTH_FAILURE = FAILURE_OF_SECOND_FACTOR,
    GENERAL_AUTH_FAILURE = UNSPECIFIED_FAILURE
  }

  public class AuthenticationException : Exception
  {
    public AuthenticationException(string message) : base(message) { }
    public AuthenticationException(string message, Exception innerException) : base(message, innerException) { }
  }

  /// <summary>
  /// One factor of authentication.
  /// </summary>
  public interface IAuthenticator
  {
    CredentialTypeEnum AuthenticatorType { get; }
    UserControl UserValidationControl { get; }
    AuthenticatorResult Validate();
    AuthenticatorResult Validate(UserControl ctrl);
  }

  /// <summary>
  /// A credential (token) that is linked to a user and managed for that user.
  /// </summary>
  public interface ICredentialAuthenticator
  {
    CredentialTypeEnum AuthenticatorType { get; }
    AuthenticationUser GalraNoUser { get; }
    AuthenticatorResult Validate(string sPwd);
    AuthenticatorResult Activate(int iAdminUserID);
    AuthenticatorResult Unlock(int iAdminUserID);
    AuthenticatorResult Deactivate(int iAdminUserID);
    AuthenticatorResult Synchronize(int iAdminUserID);
    AuthenticatorResult Delete(int iAdminUserID);
    AuthenticatorResult ShowStatus();
  }

  /// <summary>
  /// Password plus a second credential.
  /// </summary>
  public interface ITwoFactorAuthenticator
  {
    CredentialTypeEnum Authenticator1Type { get; }
    CredentialTypeEnum Authenticator2Type { get; }
    UserControl Get1stFactorValidationControl { get; }
    UserControl Get2ndFactorValidationControl { get; }
    AuthenticationUser GalraNoUser { get; }
    CredentialTypeEnum SecondFactorType { get; }
    TwoFactorAuthResult Validate();
    TwoFactorAuthResult Validate(UserControl c1, UserControl c2);
    TwoFactorAuthResult Activate(int iAdminUserID);
    TwoFactorAuthResult Unlock(int iAdminUserID);
    TwoFactorAuthResult Deactivate(int iAdminUserID);
    TwoFactorAuthResult Delete(int iAdminUserID);
    TwoFactorAuthResult Synchronize(int iAdminUserID);
    void ShowStatus();
  }
}
