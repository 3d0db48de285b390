''' <summary>
''' Describes a signed-in user's security token. It covers permission checks keyed by item type and
''' permission position, overloaded with either a preferred-location flag or a location id, plus
''' license and product checks. It also covers user, PIN, token and SAML verification returning
''' ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES, connection and session details, and GSM
''' session state with session-manager calls. Because several member types live on
''' ZENREROUserAccessToken, code that references this interface also needs that class. The file also
''' declares NGLocationOverride, a flat set of per-location access flags.
''' </summary>
Public Interface IUserAccessToken
    ''' <summary>
    ''' The two-argument forms take no location. The three-argument overloads further down differ
    ''' only in whether the third argument is a Boolean preferred-location flag or a String location
    ''' id, so the overload is picked by that argument's compile-time type.
    ''' </summary>
    Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean
    Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean
    ''' <summary>
    ''' Unlike its neighbors, GetToken returns a Short rather than a Boolean, and the interface does
    ''' not define its values.
    ''' </summary>
    Function GetToken(ByVal sType As String, ByVal nPermPos As Integer) As Short
    ''' <summary>
    ''' OperationAllowed takes only a permission position; the location-aware variants use the
    ''' different name IsOperationAllowed.
    ''' </summary>
    Function OperationAllowed(ByVal nPermPos As Integer) As Boolean
    Function PrintAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean
    Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean
    ''' <summary>
    ''' lUserID is an Integer here, although the UserID property below is a String.
    ''' </summary>
    Function ValidateLicense(ByVal sEnterpriseID As String, ByVal sPracticeID As String, ByVal lUserID As Integer) As Boolean
    Function ViewAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean
    Function IsLicenseKeyValid(ByVal productID As Integer) As Boolean
    Function IsProductLicensed(ByVal iProduct As Integer) As Boolean
    Function IsLimitUnlimited(ByVal iLimit As Integer) As Boolean
    Function IsOperation(ByVal nPermPos As Integer) As Boolean
    Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
    Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
    Function IsOperationAllowed(ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
    Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
    'multiLocation
    Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
    Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
    Function IsOperationAllowed(ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
    Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
    'sign-on, account, licence and session members of ZENREROUserAccessToken
    Function VerifySamlToken(ByVal sSamlToken As String) As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES
    Property SamlToken As String
    Property AuthorizationMode As Integer
    ReadOnly Property LimitEPMPrefLocations As Boolean
    ReadOnly Property LimitEHRPrefLocations As Boolean
    ReadOnly Property LimitEPMReportLocations As Boolean
    ReadOnly Property LimitEHRReportLocations As Boolean
    ''' <summary>
    ''' Both location members expose List instances, so callers receive a mutable collection;
    ''' whether it is a copy depends on the implementation.
    ''' </summary>
    ReadOnly Property PreferredLocations As List(Of String)
    ReadOnly Property AllPreferredLocations As List(Of String)
    Property UserGroupCount() As Integer
    Function GetUserGroups() As ZENREROUserSec_SecurityGroup()
    ReadOnly Property EnterpriseID() As String
    ReadOnly Property UserDeactivated() As String
    ReadOnly Property EnterpriseName() As String
    ReadOnly Property PracticeID() As String
    ReadOnly Property PracticeName() As String
    Property UserID() As String
    Property UserName() As String
    Property DBPwd() As String
    Property DBUser() As String
    Property DSN() As String
    ReadOnly Property GroupID() As String
    ReadOnly Property LoginID() As String
    ReadOnly Property PrivacyLevel() As Integer
    ReadOnly Property DayPwdExpires() As String
    ReadOnly Property DaysSincePwdExpired() As Integer
    ReadOnly Property AllowPasswordChange() As Boolean
    ReadOnly Property PasswordExpires() As Boolean
    ReadOnly Property ForceNewPWD() As Boolean
    Property LogonCaption() As String
    Property ProductType() As GalraNo.Shared.Licensing.License.Product
    Property Caption1() As String
    Property Caption2() As String
    Property PasswordMode() As String
    ReadOnly Property ProductDescription() As String
    ReadOnly Property EncryptedPassword() As String
    ReadOnly Property EncryptedPinID() As String
    Property NGLicense() As GalraNo.Shared.Licensing.License.ZENREROLicense
    Property CoreLicenseCheck As Boolean
    ''' <summary>
    ''' Write-only, so callers can set it but cannot read it back through the interface.
    ''' </summary>
    WriteOnly Property IgnoreSingleSignOnPref() As Boolean
    Property SupervisorUserID() As Integer
    Property CCOWHelper() As GalraNo.Ccow.CcowHelper
    Property GSMMode() As Short
    Property GSMCommandLine() As String
    Property GSMIDParent() As String
    Property GSMEnterpriseID() As String
    Property GSMPracticeID() As String
    Property GSMNGPersonID() As String
    Property GSMNGEncounterID() As String
    Property GSMExtSystemSetupID() As String
    Property ChildURL() As String
    Property GSMTimeout() As Integer
    Property GSMErrorMsg() As String
    Property GSMSessionHandleChild() As Integer
    Property GSMSessionIDParent() As String
    Property GSMSessionHandleParent() As Integer
    Property GSMSessionHandleCrypto() As Integer
    Property GSMPersonIDPassed() As Boolean
    Property GSMAction() As String
    ''' <summary>
    ''' Write-only setters whose names pair with the GSM properties above. The interface does not
    ''' say whether they write the same state, so check the implementation before mixing the two
    ''' forms.
    ''' </summary>
    WriteOnly Property GSMModeByVal() As Short
    WriteOnly Property GSMCommandLineByVal() As String
    WriteOnly Property GSMIDByVal() As String
    WriteOnly Property GSMEnterpriseIDByVal() As String
    WriteOnly Property GSMPracticeIDByVal() As String
    WriteOnly Property GSMNGPersonIDByVal() As String
    WriteOnly Property GSMNGEncounterIDByVal() As String
    WriteOnly Property GSMExtSystemSetupIDByVal() As String
    WriteOnly Property ChildURLByVal() As String
    WriteOnly Property GSMTimeoutByVal() As Integer
    WriteOnly Property GSMErrorMsgByVal() As String
    WriteOnly Property GSMSessionHandleByValChild() As Integer
    WriteOnly Property GSMSessionIDByValParent() As String
    WriteOnly Property GSMSessionHandleByValParent() As Integer
    Function VerifyUserPINAndUserID(ByVal sPIN As String, ByVal sUserID As String) As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES
    ''' <summary>
    ''' Optional defaults are compiled into the calling code from the declaration the caller binds
    ''' to. A call through this interface that omits sPracticeID therefore passes "0001" from here,
    ''' whatever default an implementation declares.
    ''' </summary>
    Function VerifyUserPIN(ByVal sPIN As String, Optional ByVal sPracticeID As String = "0001") As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES
    ''' <summary>
    ''' A two-argument call always binds to the Optional overload above, so AuthOnly is reachable
    ''' only by passing all three arguments. The same holds for VerifyUser and the encrypted
    ''' variants.
    ''' </summary>
    Function VerifyUserPIN(ByVal sPIN As String, ByVal sPracticeID As String, ByVal AuthOnly As Boolean) As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES
    Function VerifyUser(ByVal sLoginID As String, ByVal sPassword As String, Optional ByVal sPracticeID As String = "0001") As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES
    Function VerifyUser(ByVal sLoginID As String, ByVal sPassword As String, ByVal sPracticeID As String, ByVal AuthOnly As Boolean) As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES
    Property SSOUrl As String
    Function VerifyToken(ByVal sToken As String) As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES
    Function LoginUserTemp(ByVal sUserID As Integer, ByVal sLoginID As String, ByVal sPracticeID As String, ByVal sEnterPriseID As String) As Boolean
    Function LoginUser(ByVal sUserID As String, ByVal sPracticeID As String) As Boolean
    Sub ClearPermissions()
    Sub ClearSecurity()
    Function GetLoginScreen() As Boolean
    ''' <summary>
    ''' The parameterless overload and this one are distinct; initialLogon is False when left out.
    ''' </summary>
    Function GetLoginScreen(connectionString As String, Optional initialLogon As Boolean = False) As Boolean
    Function VerifyEncryptedUser(ByVal sLoginID As String, ByVal sEncryptedPassword As String, ByVal sPracticeID As String, ByVal AuthOnly As Boolean) As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES
    Function VerifyEncryptedUser(ByVal sLoginID As String, ByVal sEncryptedPassword As String, Optional ByVal sPracticeID As String = "0001") As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES
    Function VerifyEncryptedUserPIN(ByVal sEncryptedPIN As String, Optional ByVal sPracticeID As String = "0001") As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES
    Function VerifyEncryptedUserPIN(ByVal sEncryptedPIN As String, ByVal sPracticeID As String, ByVal AuthOnly As Boolean) As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES
    Function VerifyLDAPUser(sUserID As String, Optional ByVal sPracticeID As String = "0001") As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES
    Sub BringAppInFocus(ByVal eProduct As GalraNo.Shared.Licensing.License.Product, ByVal sStationID As String, ByVal iUserID As Integer)
    ''' <summary>
    ''' sPath is ByRef, so an implementation may change the caller's variable. LaunchExternalApp
    ''' keeps ByRef but makes it Optional, and an omitted argument passes a temporary empty string
    ''' instead.
    ''' </summary>
    Sub LaunchApp(ByRef sPath As String)
    Sub LaunchExternalApp(Optional ByRef sPath As String = "")
    Sub LaunchWebURI(Optional ByVal sUri As String = "")
    Sub WriteLoginInfoToINI()
    Sub frmLogin_Shown(ByVal sender As Object, ByVal e As System.EventArgs)
    Sub DeleteQRFiles()
    ''' <summary>
    ''' Each Gsm function returns an Integer status and hands results back through ByRef arguments.
    ''' In the open calls, smHandle is ByRef so the opened handle reaches the caller.
    ''' </summary>
    Function GsmOpenSessionManagerW(ByVal smAddress As String, ByVal ConnectionType As Byte, ByRef smHandle As Integer) As Integer
    Function GsmOpenSessionManager2W(ByVal smAddress As String, ByVal ConnectionType As Byte, ByVal flags As Integer, ByVal digitalSignatureKey As String, ByRef smHandle As Integer) As Integer
    Function GsmStartSession(ByRef smHandle As Integer, ByRef AuthServType As String, ByRef AuthServName As String, ByRef language As String, ByRef logoffUrl As String, ByRef logoffTargetFrame As String, ByRef timeout As Integer, ByRef sUserID As String, ByRef sessionId As String, ByRef sessionKey As String) As Integer
    Function GsmStartSessionW(ByRef smHandle As Integer, ByRef AuthServType As String, ByRef AuthServName As String, ByRef language As String, ByRef logoffUrl As String, ByRef logoffTargetFrame As String, ByRef timeout As Integer, ByRef sUserID As String, ByRef sessionId As String, ByRef sessionKey As String) As Integer
    Function GsmEndSessionW(ByRef smHandle As Integer, ByRef sessionId As String) As Integer
    ''' <summary>
    ''' Unlike its neighbors, this one takes the handle and session id ByVal. It returns the
    ''' activity interval and timeout through ByRef arguments.
    ''' </summary>
    Function GsmGetSessionStateW(ByVal smHandle As Integer, ByVal sessionId As String, ByRef ActivityInterval As Integer, ByRef timeout As Integer) As Integer
    Function GsmNotifySessionW(ByRef smHandle As Integer, ByRef sessionId As String) As Integer
    Function GsmNotifySessionVB(ByRef smHandle As Integer, ByRef sessionId As String) As Integer
    Function GsmGetSession(ByRef smHandle As Integer, ByRef sessionId As String, ByRef AuthServType As String, ByRef AuthServName As String, ByRef language As String, ByRef logoffUrl As String, ByRef logoffTargetFrame As String, ByRef timeout As Integer, ByRef sUserID As String, ByRef sessionKey As String) As Integer
End Interface
    ''' <summary>
    ''' A Structure, so reading it from a List or array returns a copy: change an element by
    ''' replacing it, not by setting a field on the copy. A new value starts with every flag False,
    ''' strings Nothing and permPos 0.
    ''' </summary>
    Public Structure NGLocationOverride
        Public defNonPrefLocInd As Boolean
        Public locationId As String
        Public permPos As Integer
        Public itemType As String
        Public operationItem As String
        Public viewAccess As Boolean
        Public addAccess As Boolean
        Public updateAccess As Boolean
        Public deleteAccess As Boolean
        Public printAccess As Boolean
        Public operationAccess As Boolean
    End Structure
