namespace GalraNo.Shared.Authentication
{
  /// <summary>
  /// This class is used to obtain an instance of an object that
  /// implements the ITwoFactorAuthenticator interface.
  /// </summary>
  public static class TwoFactorAuth_ServiceLocator
  {
    #region public interface

    /// <summary>
    /// This method creates and returns an instance of an object 
    /// that implements the ITwoFactorAuthenticator interface, using the 
    /// credential type specified by the credtype parameter. 
    /// </summary>
    /// <param name="credtype">The two factor credential type, as specified by the CredentialTypeEnum.</param>
    /// <returns>An instance of an object that implements ITwoFactorAuthenticator</returns>
    public static ITwoFactorAuthenticator GetTwoFactorAuthenticator(CredentialTypeEnum credtype, AuthenticationUser usr)
    {
      // Stays null for any credential type other than VIP, so callers must check the result for
      // null.
      ITwoFactorAuthenticator tfAuth = null;

      switch (credtype)
      {
        case CredentialTypeEnum.VIP:
          tfAuth = new TwoFactorAuth_GalraNo_VIP(usr);
          break;
        default:
          break;
      }

      return tfAuth;
    }

    /// <summary>
    /// This method creates and returns an instance of a class that implements
    /// the ITwoFactorAuthenticator interface, using the default two-factor credential type.
    /// </summary>
    /// <returns>An object that implements ITwoFactorAuthenticator.</returns>
    public static ITwoFactorAuthenticator GetTwoFactorAuthenticator(AuthenticationUser usr)
    {
      // VIP is the default second factor.
      CredentialTypeEnum defType = CredentialTypeEnum.VIP;
      return GetTwoFactorAuthenticator(defType, usr);
    } 
    #endregion
  }
}
