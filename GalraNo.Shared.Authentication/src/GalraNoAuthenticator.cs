using System.Windows.Forms;

using GalraNo.Core.Cryptography;
using GalraNo.Data;
using GalraNo.Shared.UserSecurity;




namespace GalraNo.Shared.Authentication
{
  /// <summary>
  /// This class authenticates users using GalraNo credentials.
  /// The class inherits from the IAuthenticator interface.
  /// </summary>
  public class GalraNoAuthenticator : IAuthenticator
  {
    #region private variables
    /// <summary>
    /// Practice ID used to prefill the login control when no user object is held; set by both
    /// constructors and never null-checked before reading its Length.
    /// </summary>
    string m_sPracticeID; 
    #endregion

    #region public interface

    #region properties

    /// <summary>
    /// This property returns the type of credential that
    /// this Authenticator is using.
    /// </summary>
    public CredentialTypeEnum AuthenticatorType
    {
      get
      {
        return CredentialTypeEnum.GalraNo;
      }
    }

    /// <summary>
    /// This property returns the GalraNoUser object
    /// associated with this GalraNoAuthenticator.
    /// </summary>
    public AuthenticationUser GalraNoUser { get; private set; }

    /// <summary>
    /// This property returns a control that can be used
    /// to obtain user credentials specific to this Authenticator.
    /// When this property is accessed, a new instance of the 
    /// object is created.
    /// </summary>
    public UserControl UserValidationControl
    {
      get 
      {
        // A known user gets a control with the login name locked, so validation cannot switch to a
        // different account.
        if (GalraNoUser != null)
        {
          var ctrl = new ValidateUserControl();
          ctrl.UserName = GalraNoUser.UserName;
          ctrl.DisableUserName();
          ctrl.PracticeID = GalraNoUser.PracticeID;
          return ctrl;
        }
        // With no user, only the practice ID is prefilled; an empty practice ID falls through to a
        // blank control.
        if (m_sPracticeID.Length > 0)
        {
          var ctrl = new ValidateUserControl();
          ctrl.PracticeID = m_sPracticeID;
          return ctrl;
        }
        return new ValidateUserControl();
      }
    }
    #endregion

    #region constructors

    /// <summary>
    /// The constructor takes as a parameter an existing GalraNoUser object.
    /// </summary>
    /// <param name="usr">a GalraNoUser object.</param>
    public GalraNoAuthenticator(AuthenticationUser usr)
    {
      GalraNoUser = usr;
      // Reads usr.PracticeID, so passing a null user throws here rather than later.
      m_sPracticeID = usr.PracticeID;
    }

    /// <summary>
    /// This constructor takes a string containing the PracticeID.
    /// </summary>
    /// <param name="sPracticeID">a string containing the PracticeID</param>
    public GalraNoAuthenticator(string sPracticeID)
    {
      GalraNoUser = null;
      m_sPracticeID = sPracticeID;
    } 
    #endregion

    #region methods

    /// <summary>
    /// This method validates the specified user against the 
    /// GalraNo security system.
    /// </summary>
    /// <param name="sUserName">the user's login ID</param>
    /// <param name="sPwd">the user's password</param>
    /// <param name="sPracticeID">the PracticeID for the user</param>
    /// <returns>An AuthenticatorResult object with the outcome of the operation.</returns>
    public AuthenticatorResult Validate(string sUserName, string sPwd, string sPracticeID)
    {
      var ngToken = new ZENREROUserAccessToken();
      // Only VALIDATION_SUCCESSFUL counts as success; every other verification code becomes the same generic
      // failure below.
      var eVerifyRes = ngToken.VerifyUser(sUserName, sPwd, sPracticeID, true);

      if (eVerifyRes == ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL)
      {
        // When a user was supplied up front, the security service must report that same user ID,
        // so a valid login for another account is rejected.
        if (GalraNoUser != null)
          //verify that the user ID returned from NG security is the same as the one in our object instance
          if (ngToken.UserID != GalraNoUser.UserID.ToString())
            return new AuthenticatorResult(new AuthenticationException("Error validating the user."));

        // With no user supplied, the first successful login fixes GalraNoUser, and later calls on
        // this instance are held to that user ID.
        if (GalraNoUser == null)
          GalraNoUser = new AuthenticationUser(ngToken);
        return new AuthenticatorResult();
      }
      return new AuthenticatorResult(new AuthenticationException("Error validating the user."));
    }

    /// <summary>
    /// This method displays a form through which GalraNo user credentials
    /// can be obtained and then uses those to validate the specified user.
    /// This method returns an AuthenticatorResult object with the outcome 
    /// of the operation.
    /// </summary>
    public AuthenticatorResult Validate()
    {
      try
      {
        frmUserLogin frm;
        if (GalraNoUser == null)
          frm = new frmUserLogin(m_sPracticeID); 
        else
          frm = new frmUserLogin(GalraNoUser);

        // Cancel or closing the dialog gives USER_CANCELED_OPERATION so callers can tell it apart
        // from a wrong password.
        var res = frm.ShowDialog();

        if (res == DialogResult.OK)
          return Validate(frm.UserName, frm.Password, frm.PracticeID);
        else
          return new AuthenticatorResult(new AuthenticationException("User canceled authentication."), AuthenticatorResultCodesEnum.USER_CANCELED_OPERATION);
      }

      catch (AuthenticationException ex)
      {
        // Only AuthenticationException is caught here; other exceptions from the form or the
        // verification propagate to the caller.
        return new AuthenticatorResult(new AuthenticationException("Error in the GalraNo user authenticator.", ex));
      }
    }

    /// <summary>
    /// This method validates the user's password obtained from
    /// a control provided by the UserValidationControl property.
    /// </summary>
    /// <param name="ctrl">
    /// A UserControl obtained from the UserValidationControl property.
    /// </param>
    /// <returns>An AuthenticatorResult object with the outcome of the operation.</returns>
    public AuthenticatorResult Validate(UserControl ctrl)
    {
      // The control must come from UserValidationControl; any other control type fails without
      // throwing.
      if (!(ctrl is ValidateUserControl))
        return new AuthenticatorResult(new AuthenticationException("The user control provided to the Validate method is not the appropriate type."));
      else
      {
        var ctrlA = (ValidateUserControl)ctrl;
        return Validate(ctrlA.UserName, ctrlA.Password, ctrlA.PracticeID);
      }
    } 
    #endregion

    #endregion

  }
}
