/*
 * Wraps a SOAP token service as the VIP credential authenticator. A static constructor builds two
 * shared service clients once: one carries an X509 client certificate and one has none. Instance
 * methods look up the user's VIP credential IDs through DatabaseHelper by GalraNoUser.UserID, and
 * usually let the user pick one in a dialog. They then call a private VIP_ helper, which points
 * clientAuthI at the management or validation endpoint, sends the request and treats a nonzero
 * first reason code as an error. Activate, Unlock, Deactivate, Synchronize, Delete and ShowStatus
 * return errors from those calls as failed AuthenticatorResult values, while IsEnabled and
 * IsLocked throw AuthenticationException.
 */
using System;
using System.Windows.Forms;
using System.Security.Cryptography.X509Certificates;
using System.Web.Services.Protocols;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Shared.Authentication.VIP;

namespace GalraNo.Shared.Authentication
{
  public class VIPCredentialAuthenticator : ICredentialAuthenticator, IAuthenticator
  {
    #region static variables
    /// <summary>
    /// Base address for nonClientAuthI, used only by GetVIPServerTime.
    /// </summary>
    private static string m_url_client;
    /// <summary>
    /// Base address for clientAuthI; each VIP_ helper appends mgmtPrefix or valPrefix to it before
    /// its call.
    /// </summary>
    private static string m_url_issuer;
    /// <summary>
    /// Management endpoint suffix, used for activate, unlock, deactivate, token information and
    /// server time requests.
    /// </summary>
    private static string mgmtPrefix = "/mgmt/soap";
    /// <summary>
    /// Validation endpoint suffix, used for validate, validate-multiple and synchronize requests.
    /// </summary>
    private static string valPrefix = "/val/soap";
    /// <summary>
    /// Compared in Initialize to pick the SOAP protocol; with "1.1" both clients get Soap11 and the
    /// "1.2" branch is skipped.
    /// </summary>
    private static string soapVersion = "1.1";
    /// <summary>
    /// Sent as the Version field of every request built here.
    /// </summary>
    private static string version = "2.0";
    /// <summary>
    /// Sent unchanged as the Id field of every request built here.
    /// </summary>
    private static string nonce = "VIPDEMO";
    private static vipSoapInterfaceService nonClientAuthI;
    /// <summary>
    /// Static and shared by all instances, so each helper sets its Url immediately before the call
    /// that uses it.
    /// </summary>
    private static vipSoapInterfaceService clientAuthI;	
    /// <summary>
    /// Holds the certificate only during Initialize; it is set to null once added to
    /// clientAuthI.ClientCertificates, which keeps its own reference.
    /// </summary>
    private static X509Certificate2 m_cert;
    private static object ObjLock = new object();
    
    #endregion

    #region public variables

    #region properties

    public CredentialTypeEnum AuthenticatorType 
    { 
      get { return CredentialTypeEnum.VIP; }
    }

    /// <summary>
    /// Every DatabaseHelper lookup in this class keys on this user's UserID.
    /// </summary>
    public AuthenticationUser GalraNoUser { get; private set; }

    /// <summary>
    /// Returns a new OneTimePassword each time; Validate(UserControl) accepts only that control
    /// type.
    /// </summary>
    public UserControl UserValidationControl
    {
      get 
      {
        return new OneTimePassword();        
      }
    }

    #endregion

    #region constructors
    /// <summary>
    /// Runs Initialize once, before the type is first used; an exception here reaches callers as a
    /// TypeInitializationException, and the type stays unusable for the rest of the AppDomain.
    /// </summary>
    static VIPCredentialAuthenticator()
    {
      Initialize();
    }

    public VIPCredentialAuthenticator(AuthenticationUser usr)
    {
      GalraNoUser = usr;
    }
    #endregion

    #endregion
    #region private methods

    private static void Initialize()
    {
      // if the certificate hasn't been initialized, then set the
      // VIP url and initialize the Cert object
      try
      {
        lock (ObjLock)
        {
          if (m_cert == null)
          {
            m_url_client = VIP.VIP_Dummy.UrlClient;
            m_url_issuer = VIP.VIP_Dummy.UrlIssuer;
            // CertificateData and CertPwd are cleared after the certificate is built, so VIP_Dummy
            // no longer holds the certificate bytes or the encrypted password.
            if (VIP.VIP_Dummy.CertificateData != null)
            {
              m_cert = new X509Certificate2(VIP.VIP_Dummy.CertificateData,
                                              GalraNo.Core.Cryptography.NGEncrypt.DecryptAES(VIP.VIP_Dummy.CertPwd, Core.Cryptography.NGEncrypt.sNG_PASSWORD_KEY));
              VIP.VIP_Dummy.CertificateData = null;
              VIP.VIP_Dummy.CertPwd = null;
            }
            else
              throw new Exception("Certificate data was not loaded and the X509 Certificate could not be created.");
          }
        }
      }
      catch (Exception ex)
      {
        // Any failure above, including missing certificate data, surfaces as this wrapper, with
        // the original exception kept as the inner exception.
        throw new AuthenticationException("Error trying to load VIP certificate.", ex);
      }

      // initialize the VIP object model
      try
      {
        // The clients are created only after the certificate step has succeeded, because
        // clientAuthI needs m_cert.
        nonClientAuthI = new vipSoapInterfaceService();
        clientAuthI    = new vipSoapInterfaceService();
        clientAuthI.ClientCertificates.Add(m_cert);

        /// set protocol version (default is soap 1.1)
        if (soapVersion == "1.2")
        {
          clientAuthI.SoapVersion = SoapProtocolVersion.Soap12;
          nonClientAuthI.SoapVersion = SoapProtocolVersion.Soap12;
        }
        if (soapVersion == "1.1")
        {
          clientAuthI.SoapVersion = SoapProtocolVersion.Soap11;
          nonClientAuthI.SoapVersion = SoapProtocolVersion.Soap11;
        }

        // don't need the cert any longer
        // destroy it for security
        m_cert = null;
      }
      catch (Exception ex)
      {
        throw new AuthenticationException("Error trying to initialize VIP service.", ex);            
      }
    }

    /// <summary>
    /// Activates a token using two one-time codes read from the device. A nonzero first reason code
    /// throws, with the service message passed through TranslateApiErrorText.
    /// </summary>
    private void VIP_Activate(string sCredentialID, string sOTP1, string sOTP2)
    {
      clientAuthI.Url = m_url_issuer + mgmtPrefix;
      var activateTokenRequest = new ActivateTokenType
      {
        Version = version,
        Id = nonce,
        TokenId = new TokenIdType { Value = sCredentialID },
        OTP1 = sOTP1,
        OTP2 = sOTP2
      };
      // activate token
      var activateResponse = clientAuthI.ActivateToken(activateTokenRequest);
      // Only ReasonCode[0] is checked; zero means the call succeeded.
      if (activateResponse.Status.ReasonCode[0] != 0)
      {
        // error
        var sErrorMsg = TranslateApiErrorText(activateResponse.Status.StatusMessage);
        throw new AuthenticationException(sErrorMsg);
      }
    }

    /// <summary>
    /// Same request shape as VIP_Activate, but sent to the validation endpoint's Synchronize
    /// operation.
    /// </summary>
    private void VIP_Sync(string sCredentialID, string sOTP1, string sOTP2)
    {
      clientAuthI.Url = m_url_issuer + valPrefix;
      var syncReq = new SynchronizeType
      {
        Version = version,
        Id = nonce,
        TokenId = new TokenIdType { Value = sCredentialID },
        OTP1 = sOTP1,
        OTP2 = sOTP2
      };
      var syncRsp = clientAuthI.Synchronize(syncReq);
      if (syncRsp.Status.ReasonCode[0] != 0)
      {
        // error
        var sErrorMsg = TranslateApiErrorText(syncRsp.Status.StatusMessage);
        throw new AuthenticationException(sErrorMsg);
      }
    }

    /// <summary>
    /// Unlock and deactivate send only the token ID, with no one-time code.
    /// </summary>
    private void VIP_Unlock(string sCredentialID)
    {
      clientAuthI.Url = m_url_issuer + mgmtPrefix;
      var unlockReq = new UnlockTokenType
      {
        Version = version,
        Id = nonce,
        TokenId = new TokenIdType { Value = sCredentialID }        
      };
      var unlockRsp = clientAuthI.UnlockToken(unlockReq);
      if (unlockRsp.Status.ReasonCode[0] != 0)
      {
        var sErrorMsg = TranslateApiErrorText(unlockRsp.Status.StatusMessage);
        throw new AuthenticationException(sErrorMsg);
      }
    }

    private void VIP_Deactivate(string sCredentialID)
    {
      clientAuthI.Url = m_url_issuer + mgmtPrefix;
      var deactRequest = new DeactivateTokenType
      {
        Version = version,
        Id = nonce,
        TokenId = new TokenIdType { Value = sCredentialID }
      };
      var deactRsp = clientAuthI.DeactivateToken(deactRequest);

      if (deactRsp.Status.ReasonCode[0] != 0)
      {
        // error
        var sErrorMsg = TranslateApiErrorText(deactRsp.Status.StatusMessage);
        throw new AuthenticationException(sErrorMsg);
      }
    }


    /// <summary>
    /// Unlike the management helpers, this returns a rejected code as a failed AuthenticatorResult
    /// instead of throwing; exceptions from the SOAP call itself still propagate.
    /// </summary>
    private AuthenticatorResult VIP_ValidateToken(string sTokenID, string sOtp)
    {
      clientAuthI.Url = m_url_issuer + valPrefix;
      var valReq = new ValidateType
      {
        Version = version,
        Id = nonce,
        TokenId = new TokenIdType { Value = sTokenID },
        OTP = sOtp
      };
      var valRsp = clientAuthI.Validate(valReq);
      if (valRsp.Status.ReasonCode[0] != 0)
      {
        // error
        var sErrorMsg = TranslateApiErrorText(valRsp.Status.StatusMessage);
        return new AuthenticatorResult("Error validating the user's token.", sErrorMsg);
      }
      return new AuthenticatorResult();
    }

    /// <summary>
    /// Checks one code against all of the user's token IDs in a single request; for example, IDs A,
    /// B and C give a three-element TokenIds array in the same order.
    /// </summary>
    private AuthenticatorResult VIP_ValidateMultipleTokens(List<string> lstCreds, string sOtp)
    {
      clientAuthI.Url = m_url_issuer + valPrefix;
      var valReq = new ValidateMultipleType();

      // set fields
      valReq.Version = version;
      valReq.Id = nonce;

      // create array of token IDs and add them to the request
      var arrTokenIds = new TokenIdType[lstCreds.Count()];
      for (int i = 0; i < lstCreds.Count(); i++)
      {
        var tid = new TokenIdType();
        tid.Value = lstCreds[i];
        arrTokenIds[i] = tid;
      }
      valReq.TokenIds = arrTokenIds;
      valReq.OTP = sOtp;
      var valRsp = clientAuthI.ValidateMultiple(valReq);
      if (valRsp.Status.ReasonCode[0] != 0)
      {
        // error
        var sErrorMsg = TranslateApiErrorText(valRsp.Status.StatusMessage);
        return new AuthenticatorResult("Error validating a user with multiple VIP tokens.", sErrorMsg);
      }
      return new AuthenticatorResult();
    }

    /// <summary>
    /// Throws whatever VIP_GetTokenInfo throws; IsEnabled and IsLocked compare its result.
    /// </summary>
    private TokenStatusType VIP_GetTokenStatus(string sTokenID)
    {
      var rsp = VIP_GetTokenInfo(sTokenID);
      return rsp.TokenInformation.TokenStatus;
    }

    /// <summary>
    /// Serves both the status checks and the ShowStatus details dialog; a nonzero reason code
    /// throws an AuthenticationException whose message starts with "Error getting VIP token status:
    /// ".
    /// </summary>
    private GetTokenInformationResponseType VIP_GetTokenInfo(string sTokenID)
    {
      clientAuthI.Url = m_url_issuer + mgmtPrefix;
      var tokinfoRequest = new GetTokenInformationType
      {
        Version = version,
        Id = nonce,
        TokenId = new TokenIdType { Value = sTokenID }
      };
      var tokinfoRsp = clientAuthI.GetTokenInformation(tokinfoRequest);

      if (tokinfoRsp.Status.ReasonCode[0] != 0)
      {
        Console.WriteLine("Error Message = " + tokinfoRsp.Status.StatusMessage);
        var sErrorMsg = TranslateApiErrorText(tokinfoRsp.Status.StatusMessage);
        // handle error
        throw new AuthenticationException("Error getting VIP token status: " + sErrorMsg);
      }
      return tokinfoRsp;
    }

    /// <summary>
    /// For example, "Invalid OTP" becomes "Invalid one-time password.", while a message that
    /// already ends in a period gets no second one; a null message throws NullReferenceException
    /// from Replace.
    /// </summary>
    private string TranslateApiErrorText(string sMsg)
    {
      // replace the word 'OTP' with 'one-time password',
      // and check that the message ends with a period

      var sLogonMsg = sMsg.Replace("OTP", "one-time password");

      if (!sLogonMsg.EndsWith("."))
        sLogonMsg += ".";

      return sLogonMsg;
    }

    #endregion

    #region public methods

    /// <summary>
    /// Used by Deactivate(int) and Delete; it turns any exception from the service into a failed
    /// result, so callers can branch on ResultCode.
    /// </summary>
    private AuthenticatorResult Deactivate(string sCredentialID)
    {
      try
      {
        VIP_Deactivate(sCredentialID);
      }
      catch (Exception ex)
      {
        return new AuthenticatorResult(new AuthenticationException("Error deactivating VIP credential.", ex));
      }
      return new AuthenticatorResult();
    }

    /// <summary>
    /// Static, so it needs no user; it uses the certificate-less client and the client base
    /// address. The exception thrown for a nonzero reason code is caught below, so every failure
    /// yields local time.
    /// </summary>
    public static DateTime GetVIPServerTime()
    {
      try
      {
        nonClientAuthI.Url = m_url_client + mgmtPrefix;
        var srRequest = new GetServerTimeType
        {
          Version = version,
          Id = nonce
        };
        var srRsp = nonClientAuthI.GetServerTime(srRequest);
        if (srRsp.Status.ReasonCode[0] != 0)
        {
          Console.WriteLine("Error Message = " + srRsp.Status.StatusMessage);
          throw new AuthenticationException("Error getting VIP server time: " + srRsp.Status.StatusMessage);
        }
        return srRsp.Timestamp;
      }
      catch (Exception)
      {
        return DateTime.Now; // if the VIP server is not available, return local time
      }
    }
    #endregion

    #region implementation of interface methods

    /// <summary>
    /// Shows the link dialog, activates the typed credential with the service, then maps it to
    /// GalraNoUser in the database, passing iAdminUserID along. Mapping runs only after the service
    /// accepts the activation, so a cancel or a service rejection leaves the database untouched.
    /// </summary>
    public AuthenticatorResult Activate(int iAdminUserID)
    {
      var actForm = new frmLinkCredential(frmLinkCredential.ActionTypeEnum.Activate);
      var res = actForm.ShowDialog();
      if (res == DialogResult.OK)
      {
        try
        {
          VIP_Activate(actForm.CredentialID, actForm.SecurityCode1, actForm.SecurityCode2);
        }
        catch (Exception ex)
        {
          return new AuthenticatorResult(new AuthenticationException("VIP API error activating credential.", ex));
        }

        // map the user to the credential in the database
        try
        {
          DatabaseHelper.AddCredentialToUser(GalraNoUser.UserID, actForm.CredentialID, CredentialTypeEnum.VIP, iAdminUserID);
        }
        catch (AuthenticationException ex)
        {
          // An AuthenticationException from the database layer is returned as is; other exceptions
          // are wrapped first.
          return new AuthenticatorResult(ex);
        }
        catch (Exception ex)
        {
          return new AuthenticatorResult(new AuthenticationException("Database error mapping Credential ID to User.", ex));
        }
      }
      else
        return new AuthenticatorResult(new AuthenticationException("User canceled the operation."), AuthenticatorResultCodesEnum.USER_CANCELED_OPERATION);

      return new AuthenticatorResult();
    }

    /// <summary>
    /// The credential list is read before the dialog and outside any try, so a database error
    /// propagates to the caller.
    /// </summary>
    public AuthenticatorResult Unlock(int iAdminUserID)
    {
      var creds = DatabaseHelper.GetCredentialIDsForUser(this.GalraNoUser.UserID, CredentialTypeEnum.VIP); // get tokens for user
      var sForm = new frmSelectCredential(creds);
      var res = sForm.ShowDialog();
      if (res == DialogResult.OK)
      {
        try
        {
          VIP_Unlock(sForm.CredentialID);
        }
        catch (Exception ex)
        {
          return new AuthenticatorResult(new AuthenticationException("VIP API error unlocking credential.", ex));
        }
      }
      else
        return new AuthenticatorResult(new AuthenticationException("User canceled the operation."), AuthenticatorResultCodesEnum.USER_CANCELED_OPERATION);

      return new AuthenticatorResult();
    }

    public AuthenticatorResult Deactivate(int iAdminUserID)
    {
      var creds = DatabaseHelper.GetCredentialIDsForUser(GalraNoUser.UserID, CredentialTypeEnum.VIP); // get tokens for user
      var delForm = new frmSelectCredential(creds);
      var res = delForm.ShowDialog();
      if (res == DialogResult.OK)
        return Deactivate(delForm.CredentialID);
      else
        return new AuthenticatorResult(new AuthenticationException("User canceled the operation."), AuthenticatorResultCodesEnum.USER_CANCELED_OPERATION);
    }

    /// <summary>
    /// Chooses the service call by how many VIP credentials the user has. None gives a failure
    /// without contacting the service; one uses VIP_ValidateToken; two or more use
    /// VIP_ValidateMultipleTokens with the same code.
    /// </summary>
    public AuthenticatorResult Validate(string sPwd)
    {
      var creds = DatabaseHelper.GetCredentialIDsForUser(GalraNoUser.UserID, CredentialTypeEnum.VIP); // get tokens for user
      if (creds.Count() > 0)
        if (creds.Count() > 1)
          return VIP_ValidateMultipleTokens(creds, sPwd);
        else
          return VIP_ValidateToken(creds[0], sPwd);
      else
        return new AuthenticatorResult(new AuthenticationException("Error in VIP Authenticator: the user has no associated VIP credentials."));
    }

    /// <summary>
    /// Unlike the other result-returning methods, this rethrows an AuthenticationException wrapped
    /// in a new one rather than returning it as a result.
    /// </summary>
    public AuthenticatorResult Validate()
    {
      var pwdForm = new frmOneTimePassword();
      try
      {
        var res = pwdForm.ShowDialog();
        if (res == DialogResult.OK)
          return Validate(pwdForm.Password);
        else
          return new AuthenticatorResult(new AuthenticationException("User canceled authentication."), AuthenticatorResultCodesEnum.USER_CANCELED_OPERATION);
          
      }
      catch (AuthenticationException ex)
      {
        throw new AuthenticationException("Error validating the VIP credential.", ex);
      }

    }

    public AuthenticatorResult Validate(UserControl ctrl)
    {
      if (!(ctrl is OneTimePassword))
        return new AuthenticatorResult(new AuthenticationException("The user control provided to the Validate method is not the appropriate type."));
      else
      {
        var ctrlA = (OneTimePassword)ctrl;
        return Validate(ctrlA.Password);
      }
    }

    /// <summary>
    /// Uses the same dialog as Activate, in Synchronize mode, and makes no database change.
    /// </summary>
    public AuthenticatorResult Synchronize(int iAdminUserID)
    {
      var actForm = new frmLinkCredential(frmLinkCredential.ActionTypeEnum.Synchronize);
      var res = actForm.ShowDialog();
      if (res == DialogResult.OK)
      {
        try
        {
          VIP_Sync(actForm.CredentialID, actForm.SecurityCode1, actForm.SecurityCode2);
        }
        catch (Exception ex)
        {
          return new AuthenticatorResult(new AuthenticationException("VIP API error synchronizing credential.", ex));
        }
      }
      else
        return new AuthenticatorResult(new AuthenticationException("User canceled the operation."), AuthenticatorResultCodesEnum.USER_CANCELED_OPERATION);

      return new AuthenticatorResult();
    }

    /// <summary>
    /// Deactivates the chosen credential with the service first and removes the database mapping
    /// only when that succeeds, so a service failure leaves the mapping in place. The outer catch
    /// covers errors from reading the credential list and from showing the dialog.
    /// </summary>
    public AuthenticatorResult Delete(int iAdminUserID)
    {
      try
      {
        // first deactivate the credential with the VIP service
        var creds = DatabaseHelper.GetCredentialIDsForUser(GalraNoUser.UserID, CredentialTypeEnum.VIP);
        var delForm = new frmSelectCredential(creds);
        var res = delForm.ShowDialog();
        if (res == DialogResult.OK)
        {
          var actRes = Deactivate(delForm.CredentialID);
          if (actRes.ResultCode != AuthenticatorResultCodesEnum.SUCCESS)
            return actRes; // deactivation error

          try
          {
            DatabaseHelper.DeleteCredentialFromUser(GalraNoUser.UserID, delForm.CredentialID, CredentialTypeEnum.VIP);
          }
          catch (Exception ex)
          {
            return new AuthenticatorResult(new AuthenticationException("Database error deleting Credential for User.", ex));
          }
        }
        else
          return new AuthenticatorResult(new AuthenticationException("User canceled the operation."), AuthenticatorResultCodesEnum.USER_CANCELED_OPERATION);

      }
      catch (Exception ex)
      {
        return new AuthenticatorResult(new AuthenticationException("Error deleting VIP credential.", ex));
      }
      return new AuthenticatorResult();
    }

    /// <summary>
    /// Cancelling the selection dialog also returns a success result, because only errors from
    /// fetching or showing the token details produce a failure.
    /// </summary>
    public AuthenticatorResult ShowStatus()
    {
      var creds = DatabaseHelper.GetCredentialIDsForUser(GalraNoUser.UserID, CredentialTypeEnum.VIP);
      var sForm = new frmSelectCredential(creds);
      var res = sForm.ShowDialog();
      if (res == DialogResult.OK)
      {
        try
        {
          var rsp = VIP_GetTokenInfo(sForm.CredentialID);
          var statForm = new frmCredentialDetails(rsp);
          statForm.ShowDialog();
        }
        catch (Exception ex)
        {
          return new AuthenticatorResult(new AuthenticationException("VIP API error getting credential info.", ex));
        }
      }
      return new AuthenticatorResult();
    }

    #endregion

    #region VIP-Specific Methods (Not part of ICredentialAuthenticator)

    /// <summary>
    /// Only the ENABLED status gives true; any lookup error is rethrown inside an
    /// AuthenticationException.
    /// </summary>
    public bool IsEnabled(string sCredID)
    {
      try
      {
        var tokStatus = VIP_GetTokenStatus(sCredID);
        if (tokStatus == TokenStatusType.ENABLED)
          return true;
        else
          return false;
      }
      catch (Exception ex)
      {
        throw new AuthenticationException("Error checking VIP credential status.", ex);
      }
    }

    /// <summary>
    /// True when at least one of the user's credentials is enabled, stopping at the first such
    /// credential; a user with no credentials gives false. Each credential checked costs one
    /// service call.
    /// </summary>
    public bool IsEnabled()
    {
      try
      {
        var creds = DatabaseHelper.GetCredentialIDsForUser(GalraNoUser.UserID, CredentialTypeEnum.VIP);
        foreach (var cred in creds)
        {
          if (IsEnabled(cred))
            return true;
        }
        return false;
      }
      catch (AuthenticationException ex)
      {
        throw ex;
      }
      catch (Exception ex)
      {
        throw new AuthenticationException("Error checking VIP credential status.", ex);
      }
    }

    /// <summary>
    /// Same as IsEnabled(string), but tests for the LOCKED status.
    /// </summary>
    public bool IsLocked(string sCredID)
    {
      try
      {
        var tokStatus = VIP_GetTokenStatus(sCredID);
        if (tokStatus == TokenStatusType.LOCKED)
          return true;
        else
          return false;
      }
      catch (Exception ex)
      {
        throw new AuthenticationException("Error checking VIP credential status.", ex);
      }
    }

    /// <summary>
    /// The user counts as locked if any one credential is locked; an empty credential list gives
    /// false.
    /// </summary>
    public bool IsLocked()
    {
      try
      {
        var creds = DatabaseHelper.GetCredentialIDsForUser(GalraNoUser.UserID, CredentialTypeEnum.VIP);
        foreach (var cred in creds)
        {
          if (IsLocked(cred))
            return true;
        }
        return false;
      }
      catch (AuthenticationException ex)
      {
        throw ex;
      }
      catch (Exception ex)
      {
        throw new AuthenticationException("Error checking VIP credential status.", ex);
      }
    }

    #endregion
  }

}
