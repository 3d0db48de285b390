using System;
using System.Windows.Forms;

using GalraNo.Shared.Authentication.VIP;


namespace GalraNo.Shared.Authentication
{
  /// <summary>
  /// This class manages the GalraNo / VIP two-factor authentication process.
  /// It inherits from the ITwoFactorAuthenticator interface.
  /// </summary>
  public class TwoFactorAuth_GalraNo_VIP : ITwoFactorAuthenticator
  {
    #region private variables
    GalraNoAuthenticator m_Authenticator1;
    VIPCredentialAuthenticator m_Authenticator2;
    #endregion

    #region public interface

    #region properties
    /// <summary>
    /// This property returns the type of credential that the first factor is using
    /// (ie. CredentialTypeEnum.GalraNo).
    /// </summary>
    public CredentialTypeEnum Authenticator1Type
    {
      get 
      {
        return m_Authenticator1.AuthenticatorType;
      }
    }

    /// <summary>
    /// This property returns the type of credential that the second factor
    /// is using (ie. CredentialTypeEnum.VIP).
    /// </summary>
    public CredentialTypeEnum Authenticator2Type
    {
      get 
      {
        return m_Authenticator2.AuthenticatorType;
      }
    }

    /// <summary>
    /// This property returns a UserControl that can be used to authenticate against 
    /// the first factor.
    /// </summary>
    public UserControl Get1stFactorValidationControl
    {
      get 
      {
        return m_Authenticator1.UserValidationControl;
      }
    }

    /// <summary>
    /// This property returns a UserControl that can be used to authenticate against
    /// the second factor.
    /// </summary>
    public UserControl Get2ndFactorValidationControl
    {
      get 
      {
        return m_Authenticator2.UserValidationControl;
      }
    }

    /// <summary>
    /// This property returns the underlying GalraNoUser with which 
    /// this object is associated.
    /// </summary>
    public AuthenticationUser GalraNoUser { get; private set; }

    /// <summary>
    /// This property indicates the type of the second factor (other than GalraNo).
    /// </summary>
    public CredentialTypeEnum SecondFactorType { get; private set; }
    #endregion

    #region constructors

    /// <summary>
    /// This constructor takes a GalraNoUser as a parameter and initializes
    /// all parts of the two-factor authentication mechanism.
    /// </summary>
    /// <param name="usr">The user to whom this mechanism will provide
    /// the authentication services.
    /// </param>
    public TwoFactorAuth_GalraNo_VIP(AuthenticationUser usr)
    {
      GalraNoUser = usr;
      SecondFactorType = CredentialTypeEnum.VIP;

      // Both factors share the same user object, so the first factor also rejects a password login
      // for any other user ID.
      m_Authenticator1 = new GalraNoAuthenticator(GalraNoUser);
      m_Authenticator2 = new VIPCredentialAuthenticator(GalraNoUser);
    }
    #endregion

    #region methods

    /// <summary>
    /// This method converts an Authentication result from a AuthenticatorResult object to
    /// a TwoFactorAuthResult object.
    /// </summary>
    /// <param name="res">An instance of an AuthenticatorResult object.</param>
    /// <returns>A converted TwoFactorAuthResult object.</returns>
    private TwoFactorAuthResult ConvertSecondFactorResultToTwoFactorResult(AuthenticatorResult res)
    {
      // Only FAILURE and USER_CANCELED_OPERATION are mapped; every other result code is reported
      // as overall success.
      if (res.ResultCode == AuthenticatorResultCodesEnum.FAILURE)
        return new TwoFactorAuthResult(res, TwoFactorAuthResultCodesEnum.FAILURE_OF_SECOND_FACTOR);

      if (res.ResultCode == AuthenticatorResultCodesEnum.USER_CANCELED_OPERATION)
        return new TwoFactorAuthResult(res, TwoFactorAuthResultCodesEnum.USER_CANCELED_OPERATION);

      return new TwoFactorAuthResult();
    }

    #region implementation of ITwoFactorAuthenticator methods

    /// <summary>
    /// This method provides the first and second factor
    /// authentication for the overall two-factor authentication process.
    /// </summary>
    /// <returns>An object with the result of the authentication process.</returns>
    public TwoFactorAuthResult Validate()
    {
      try
      {
        // One dialog gathers the password, practice ID and one-time code; the login name always
        // comes from GalraNoUser and not from the dialog.
        var ctrl = new frmValidate_NG_OTP(GalraNoUser);

        if (ctrl.ShowDialog() == DialogResult.OK)
        {
          // The one-time code is checked before the password, so a bad code is reported as a
          // second-factor failure even when the password is also wrong.
          var secondFact = m_Authenticator2.Validate(ctrl.OTP);
          if (secondFact.ResultCode != AuthenticatorResultCodesEnum.SUCCESS)
            return new TwoFactorAuthResult(secondFact, TwoFactorAuthResultCodesEnum.FAILURE_OF_SECOND_FACTOR);

          var firstFact = m_Authenticator1.Validate(GalraNoUser.UserName, ctrl.GalraNoPwd, ctrl.PracticeID);
          // Any non-success code from either factor stops the process.
          if (firstFact.ResultCode != AuthenticatorResultCodesEnum.SUCCESS)
            return new TwoFactorAuthResult(firstFact, TwoFactorAuthResultCodesEnum.FAILURE_OF_FIRST_FACTOR);

          // if we are here then we're both validated as good
          return new TwoFactorAuthResult();
        }
        else
          return new TwoFactorAuthResult(new AuthenticationException("User canceled the operation."), TwoFactorAuthResultCodesEnum.USER_CANCELED_OPERATION);
      }
      catch (Exception ex)
      {
        return new TwoFactorAuthResult(new AuthenticationException("Error in two-factor authentication.", ex), TwoFactorAuthResultCodesEnum.UNSPECIFIED_FAILURE);
      }
    }

    /// <summary>
    /// Control-based variant of Validate: c1 must come from Get1stFactorValidationControl and c2
    /// from Get2ndFactorValidationControl. The second factor is checked first, as in the dialog
    /// version.
    /// </summary>
    public TwoFactorAuthResult Validate(UserControl c1, UserControl c2)
    {
      try
      {
        // A control of the wrong type produces a FAILURE result here, not an exception.
        var secondFact = m_Authenticator2.Validate(c2);
        if (secondFact.ResultCode != AuthenticatorResultCodesEnum.SUCCESS)
          return new TwoFactorAuthResult(secondFact, TwoFactorAuthResultCodesEnum.FAILURE_OF_SECOND_FACTOR);

        var firstFact = m_Authenticator1.Validate(c1);
        if (firstFact.ResultCode != AuthenticatorResultCodesEnum.SUCCESS)
          return new TwoFactorAuthResult(firstFact, TwoFactorAuthResultCodesEnum.FAILURE_OF_FIRST_FACTOR);

        // if we are here then we're both validated as good
        return new TwoFactorAuthResult();
      }

      catch (Exception ex)
      {
        return new TwoFactorAuthResult(new AuthenticationException("Error in two-factor authentication.", ex), TwoFactorAuthResultCodesEnum.UNSPECIFIED_FAILURE);
      }
    }

    /// <summary>
    /// This method checks the GalraNo username and password
    /// and then activates the GalraNo user with a VIP credential.
    /// </summary>
    public TwoFactorAuthResult Activate(int iAdminUserID)
    {
      // The administrator must re-enter the user's own password before a token can be linked.
      var firstFact = m_Authenticator1.Validate();
      if (firstFact.ResultCode == AuthenticatorResultCodesEnum.USER_CANCELED_OPERATION)
        return new TwoFactorAuthResult(firstFact, TwoFactorAuthResultCodesEnum.USER_CANCELED_OPERATION);
      if (firstFact.ResultCode == AuthenticatorResultCodesEnum.FAILURE)
        return new TwoFactorAuthResult(firstFact, TwoFactorAuthResultCodesEnum.FAILURE_OF_FIRST_FACTOR);

      try
      {
        var secondFact = m_Authenticator2.Activate(iAdminUserID);
        return ConvertSecondFactorResultToTwoFactorResult(secondFact);
      }
      catch (AuthenticationException ex)
      {
        // Only AuthenticationException is translated; other exceptions reach the caller.
        return new TwoFactorAuthResult(new AuthenticationException("Error activating the Verisign Identity Protection token.", ex), TwoFactorAuthResultCodesEnum.FAILURE_OF_SECOND_FACTOR);
      } 
    }

    /// <summary>
    /// This method unlocks a VIP token for the user.
    /// </summary>
    public TwoFactorAuthResult Unlock(int iAdminUserID)
    {
      try
      {
        var secondFact = m_Authenticator2.Unlock(iAdminUserID);
        return ConvertSecondFactorResultToTwoFactorResult(secondFact);
      }
      catch (AuthenticationException ex)
      {
        return new TwoFactorAuthResult(new AuthenticationException("Error unlocking the Verisign Identity Protection token.", ex), TwoFactorAuthResultCodesEnum.FAILURE_OF_SECOND_FACTOR);
      } 
    
    }

    /// <summary>
    /// This method deactivates a VIP credential for the user.
    /// </summary>
    public TwoFactorAuthResult Deactivate(int iAdminUserID)
    {
      try
      {
        var secondFact = m_Authenticator2.Deactivate(iAdminUserID);
        return ConvertSecondFactorResultToTwoFactorResult(secondFact);
      }
      catch (AuthenticationException ex)
      {
        return new TwoFactorAuthResult(new AuthenticationException("Error deactivating the Verisign Identity Protection token.", ex), TwoFactorAuthResultCodesEnum.FAILURE_OF_SECOND_FACTOR);
      } 
    }

    /// <summary>
    /// This method deletes a VIP credential mapping for the user.
    /// </summary>
    public TwoFactorAuthResult Delete(int iAdminUserID)
    {
      try
      {
        var secondFact = m_Authenticator2.Delete(iAdminUserID);
        return ConvertSecondFactorResultToTwoFactorResult(secondFact);
      }
      catch (AuthenticationException ex)
      {
        return new TwoFactorAuthResult(new AuthenticationException("Error deleting the Verisign Identity Protection token.", ex), TwoFactorAuthResultCodesEnum.FAILURE_OF_SECOND_FACTOR);
      } 
    }

    /// <summary>
    /// This method synchronizes a VIP token for the user.
    /// </summary>
    public TwoFactorAuthResult Synchronize(int iAdminUserID)
    {
      try
      {
        var secondFact = m_Authenticator2.Synchronize(iAdminUserID);
        return ConvertSecondFactorResultToTwoFactorResult(secondFact);
      }
      catch (AuthenticationException ex)
      {
        return new TwoFactorAuthResult(new AuthenticationException("Error synchronizing the Verisign Identity Protection token.", ex), TwoFactorAuthResultCodesEnum.FAILURE_OF_SECOND_FACTOR);
      }
    }

    /// <summary>
    /// This method shows detailed information about a VIP token.
    /// </summary>
    public void ShowStatus()
    {
      try
      {
        // Errors are rethrown rather than returned, unlike the other token operations.
        m_Authenticator2.ShowStatus();
      }
      catch (AuthenticationException ex)
      {
        throw new AuthenticationException("Error getting the status of the Verisign Identity Protection token.", ex);
      } 
    }
    #endregion
    #endregion

    #endregion
  }
}
