' Holds the state behind a COM-visible user access token and sets its starting values: identity
' and password-policy fields for an enterprise, practice and user, license caches, CCOW context
' flags, and many native declarations for a session-manager library in Gsm01Api.DLL. The class is
' partial, so every field here is visible to all parts of the class that implement
' IUserAccessToken. initcom sets the starting values: it zeros the password and privacy counters,
' turns single sign-on on, and fills a sparse table of executable file names indexed by number.
' Most GSM functions are declared twice, once taking strings and once taking byte buffers. Each
' numeric GSM result code is paired with a text message.
Option Explicit On
Option Strict Off

Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports System.Net.Mail
Imports System.ServiceModel
Imports GalraNo.Shared.Crypto.IGniteDecrypt
Imports GalraNo.Ccow
Imports GalraNo.Epm.Components.ActiveDirectory
Imports GalraNo.Epm.Components.ActiveDirectory.NGActiveDirectory
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.UserAuthentication
Imports GalraNo.Epm.Components.UserAuthentication.NGUserAuthentication
Imports GalraNo.Epm.Utilities
Imports GalraNo.Shared.AppAccess
Imports GalraNo.Shared.Crypto
Imports GalraNo.Shared.Licensing
Imports GalraNo.Shared.PermissionSets

Imports PermissionToken = GalraNo.Shared.PermissionSets.Token
Imports GalraNo.Mobile.PLSR.ClientProxy

<ComClass(ZENREROUserAccessToken.ClassId, ZENREROUserAccessToken.InterfaceId, ZENREROUserAccessToken.EventsId)>
Partial Public Class ZENREROUserAccessToken
	Implements IUserAccessToken

''' <summary>
''' Raised to COM clients through the events interface named by EventsId in the ComClass attribute,
''' so handlers in unmanaged callers depend on that GUID staying fixed.
''' </summary>
Public Event LoginScreenDisplayed As LoginScreenDisplayedEventHandler


   'NOTE:  These GUIDs must remain constant because we establish a
   '       relationship between Client Components and COM Objects.
   '       You will need to change these GUIDs if you need to make a
   '       new version of this COM Object that has a different TLB Signature
   '       than the previous version.  This ALSO applies if you make
   '       Client Components.
   '
   Public Const ClassId As String = "D5F0F095-1D3B-4700-AC01-53B70B9D836B"
   Public Const InterfaceId As String = "0944EFD1-5F0E-470A-A207-5480171C7127"
   Public Const EventsId As String = "2F2CBE4A-B9AF-471E-9681-1BAF384B413D"

   ''' <summary>
   ''' Title text shared by the message boxes this class shows, so every logon prompt carries the
   ''' same caption.
   ''' </summary>
   Private Const MESSAGE_BOX_TITLE As String = "GalraNo Security Logon"

   ''' <summary>
   ''' Upper bound for the group array below; because a VB array declared with bound N has N + 1
   ''' slots, 1000 here gives indices 0 through 1000.
   ''' </summary>
   Private Const MAX_USER_GROUP_MEMBERSHIP As Integer = 1000
   ''' <summary>
   ''' Number of group slots in use; initcom resets it to 0 without clearing the array entries
   ''' themselves.
   ''' </summary>
   Private miUserGroupCount As Integer
Private msLogonCaption As String
   Private mcolSecurityItems As ZENREROSecurityItems
   Private moLocationOverrides As NGLocationOverrides

   ''' <summary>
   ''' Enterprise, practice and user identity strings kept as plain Strings, so they start as
   ''' Nothing until something assigns them.
   ''' </summary>
   Private msEnterpriseID As String
   Private msPracticeID As String
   Private msEnterpriseName As String
   Private msPracticeName As String
   Private msUserID As String
   Private msUserName As String
   Private msGroupID As String
   Private msLoginID As String
   ''' <summary>
   ''' The plain password and PIN are held beside their encrypted forms, so each pair must be
   ''' updated together to stay consistent.
   ''' </summary>
   Private msPassword As String
   Private msPinID As String
   Private msEncryptedPassword As String
   Private msEncryptedPinID As String

   Private mlPrivacyLevel As Integer
   ''' <summary>
   ''' Password-policy state: the counters and flags from here down to the expiry day are reset to
   ''' zero or False by initcom, but the two dates keep their default value until assigned.
   ''' </summary>
   Private miDaysSincePwdExpired As Integer
   Private mbAllowPasswordChange As Boolean
Private mbPasswordExpires As Boolean
   Private mbForceNewPWD As Boolean
   Private mlDaysPwdExpires As Integer
   Private mdtDateModified As Date
   Private mdtDateNow As Date
   Private msDayPwdExpires As String
   Private mlLoginTimeOut As Integer
   ''' <summary>
   ''' Sized by MAX_USER_GROUP_MEMBERSHIP, so it always has 1001 slots whatever the real group count
   ''' is.
   ''' </summary>
   Private maobjUserGroups(MAX_USER_GROUP_MEMBERSHIP) As ZENREROUserSec_SecurityGroup
   Private mobjLicense As GalraNo.Shared.Licensing.License.ZENREROLicense
Private mbGotUserInfo As Boolean
Private msPasswordMode As String
   Private msCaption2 As String
   Private msCaption1 As String
   Private mbUserDeactivated As Boolean
   Private miSupervisorUserID As Integer
   Private msDBPwd As String
   Private msDBUser As String
   Private msDSN As String
   Private mbEntPractCancelled As Boolean
   Private miAuthMode As Integer
   ''' <summary>
   ''' Declared without bounds, so both cache arrays are Nothing until they are sized with ReDim;
   ''' indexing them before that throws.
   ''' </summary>
   Private mabIsProductLicensedCache() As Boolean
   Private mabIsLimitUnlimitedCache() As Boolean

   '-> keeps track of permission report for each practice
   '   key = practiceID
   Private maPracticePermissionReport As Dictionary(Of String, Integer())

   ''' <summary>
   ''' Declared with bound 98, giving 99 slots indexed 0 through 98; initcom names only a few of
   ''' them.
   ''' </summary>
   Private msaExecutableNames(98) As String

   ''' <summary>
   ''' CCOW context state: the helper object plus flags that choose whether to use CCOW and how
   ''' logon proceeds when the context cannot be joined cleanly.
   ''' </summary>
   Private mobjCCOWHelper As CcowHelper
   Private mbCCOWTerminateAppLogon As Boolean
   Private mbCCOWContinueAppLogonInBrokenState As Boolean
   Private mbUseCCOW As Boolean
   Private msSamlToken As String

   ''' <summary>
   ''' Kept as a Short constant; the trailing note marks the password as a secure property, so its
   ''' value must not be shown or logged in clear text.
   ''' </summary>
   Const ngChangePasswordSecure As Short = 160 ' password is flagged as a secure property 

'Used for Single Signon (GSM API)
'- initialize SSO websession
Const USE_SINGLE_SIGN_ON As Integer = 120
''' <summary>
''' Standard Win32 ShowWindow command that maximizes a window; it is passed as nCmdShow to
''' ShowWindow below.
''' </summary>
Const SW_MAXIMIZE As Short = 3
''' <summary>
''' Writes the Terminal Services session ID of the given process into pSessionId; a return of zero
''' means the call failed and the out value must not be used.
''' </summary>
Private Declare Function ProcessIdToSessionId Lib "kernel32" Alias "ProcessIdToSessionId" (ByVal dwProcessId As Integer, ByRef pSessionId As Integer) As Integer

''' <summary>
''' Window handles are declared as 32-bit Integers here and in ShowWindow, so they are passed in
''' that form to user32.
''' </summary>
Private Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Integer) As Integer

Private Declare Function ShowWindow Lib "user32" (ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Integer

'-------------------------------------------------------
'GSM_API_INTERFACE is used to access the GSM session
'manager.
'-------------------------------------------------------
Private Declare Function GsmInitialize Lib "Gsm01Api.DLL" Alias "GsmInitializeVB" (ByVal flags As Integer) As Integer
''' <summary>
''' The GSM declarations come in pairs: the Alias forms pass VB Strings by reference, while the VBW
''' forms take ByRef Byte, which hands the native code the address of the first byte of a
''' caller-owned buffer.
''' </summary>
Private Declare Function GsmTerminate Lib "Gsm01Api.DLL" Alias "GsmTerminateVB" () As Integer
Private Declare Function GsmOpenSessionManager Lib "Gsm01Api.DLL" Alias "GsmOpenSessionManagerVB" (ByRef smAddress As String, ByVal ConnectionType As Byte, ByRef smHandle As Integer) As Integer
''' <summary>
''' Has no Alias, so the entry point looked up in the DLL is GsmOpenSessionManagerVBW itself.
''' </summary>
Private Declare Function GsmOpenSessionManagerVBW Lib "Gsm01Api.DLL" (ByRef smAddress As Byte, ByVal ConnectionType As Byte, ByRef smHandle As Integer) As Integer
''' <summary>
''' The flags argument takes the OPEN_FLAGS values below, and the handle comes back through smHandle
''' for use in later session calls.
''' </summary>
Private Declare Function GsmOpenSessionManager2 Lib "Gsm01Api.DLL" Alias "GsmOpenSessionManager2VB" (ByRef smAddress As String, ByVal ConnectionType As Byte, ByVal flags As Integer, ByRef digitalSignatureKey As String, ByRef smHandle As Integer) As Integer
Private Declare Function GsmOpenSessionManager2VBW Lib "Gsm01Api.DLL" (ByRef smAddress As Byte, ByVal ConnectionType As Byte, ByVal flags As Integer, ByRef digitalSignatureKey As Byte, ByRef smHandle As Integer) As Integer
Private Declare Function GsmCloseSessionManager Lib "Gsm01Api.DLL" Alias "GsmCloseSessionManagerVB" (ByVal smHandle As Integer) As Integer
Private Declare Function GsmStartSessionVB Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef AuthServType As String, ByRef AuthServName As String, ByRef language As String, ByRef logoffUrl As String, ByRef logoffTargetFrame As String, ByVal timeout As Integer, ByRef UserID As String, ByRef sessionId As String, ByRef sessionKey As String) As Integer
Private Declare Function GsmStartSessionVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef AuthServType As Byte, ByRef AuthServName As Byte, ByRef language As Byte, ByRef logoffUrl As Byte, ByRef logoffTargetFrame As Byte, ByVal timeout As Integer, ByRef UserID As Byte, ByRef sessionId As Byte, ByRef sessionKey As Byte) As Integer
Private Declare Function GsmEndSession Lib "Gsm01Api.DLL" Alias "GsmEndSessionVB" (ByVal smHandle As Integer, ByRef sessionId As String) As Integer
Private Declare Function GsmEndSessionVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As Byte) As Integer
Private Declare Function GsmGetSessionVB Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As String, ByRef AuthServType As String, ByRef AuthServName As String, ByRef language As String, ByRef logoffUrl As String, ByRef logoffTargetFrame As String, ByRef timeout As Integer, ByRef UserID As String, ByRef sessionKey As String) As Integer
Private Declare Function GsmGetSessionVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As Byte, ByRef AuthServType As Byte, ByRef AuthServName As Byte, ByRef language As Byte, ByRef logoffUrl As Byte, ByRef logoffTargetFrame As Byte, ByRef timeout As Integer, ByRef UserID As Byte, ByRef sessionKey As Byte) As Integer
Private Declare Function GsmRegisterCallback Lib "Gsm01Api.DLL" Alias "GsmRegisterCallbackVB" (ByVal smHandle As Integer, ByRef sessionId As String, ByRef CallbackURL As String, ByVal CallbackType As Integer) As Integer
Private Declare Function GsmRegisterCallbackVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As Byte, ByRef CallbackURL As Byte, ByRef CallbackType As Byte) As Integer
Private Declare Function GsmNotifySession Lib "Gsm01Api.DLL" Alias "GsmNotifySessionVB" (ByVal smHandle As Integer, ByRef sessionId As String) As Integer
Private Declare Function GsmNotifySessionVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As Byte) As Integer
Private Declare Function GsmGetSessionState Lib "Gsm01Api.DLL" Alias "GsmGetSessionStateVB" (ByVal smHandle As Integer, ByRef sessionId As String, ByRef ActivityInterval As Integer, ByRef timeout As Integer) As Integer
Private Declare Function GsmGetSessionStateVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As Byte, ByRef ActivityInterval As Integer, ByRef timeout As Integer) As Integer
Private Declare Function GsmRegisterUserMapping Lib "Gsm01Api.DLL" Alias "GsmRegisterUserMappingVB" (ByVal smHandle As Integer, ByRef sessionId As String, ByRef mapName As String, ByRef UserID As String) As Integer
Private Declare Function GsmRegisterUserMappingVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As Byte, ByRef mapName As Byte, ByRef UserID As Byte) As Integer
Private Declare Function GsmGetUserMappingVB Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As String, ByRef mapName As String, ByRef UserID As String) As Integer
Private Declare Function GsmGetUserMappingVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As Byte, ByRef mapName As Byte, ByRef UserID As Byte) As Integer
Private Declare Function GsmInitializeCryptography Lib "Gsm01Api.DLL" Alias "GsmInitializeCryptographyVB" (ByRef cmHandle As Integer) As Integer
Private Declare Function GsmTerminateCryptography Lib "Gsm01Api.DLL" Alias "GsmTerminateCryptographyVB" (ByRef cmHandle As Integer) As Integer
Private Declare Function GsmEncryptDataVB Lib "Gsm01Api.DLL" (ByVal cmHandle As Integer, ByRef clearText As String, ByRef cipherText As String, ByRef CipherTextLength As Integer) As Integer
Private Declare Function GsmEncryptDataVBW Lib "Gsm01Api.DLL" (ByVal cmHandle As Integer, ByRef clearText As Byte, ByRef cipherText As Byte, ByRef CipherTextLength As Integer) As Integer
Private Declare Function GsmDecryptDataVB Lib "Gsm01Api.DLL" (ByVal cmHandle As Integer, ByRef cipherText As String, ByRef clearText As String, ByRef ClearTextLength As Integer) As Integer
Private Declare Function GsmDecryptDataVBW Lib "Gsm01Api.DLL" (ByVal cmHandle As Integer, ByRef cipherText As Byte, ByRef clearText As Byte, ByRef ClearTextLength As Integer) As Integer
Private Declare Function GsmImportKey Lib "Gsm01Api.DLL" Alias "GsmImportKeyVB" (ByVal cmHandle As Integer, ByRef sessionKey As String) As Integer
Private Declare Function GsmImportKeyVBW Lib "Gsm01Api.DLL" (ByVal cmHandle As Integer, ByRef sessionKey As Byte) As Integer
Private Declare Function GsmCreateHashVB Lib "Gsm01Api.DLL" (ByVal cmHandle As Integer, ByRef clearText As String, ByRef hash As String, ByRef HashLength As Integer) As Integer
Private Declare Function GsmCreateHashVBW Lib "Gsm01Api.DLL" (ByVal cmHandle As Integer, ByRef clearText As Byte, ByRef hash As Byte, ByRef HashLength As Integer) As Integer

''' <summary>
''' Values for the ConnectionType argument of the session-manager open calls; only one of them is
''' passed per call.
''' </summary>
Private Const UDP_CONNECTION As Byte = 68
Private Const TCP_CONNECTION As Byte = 67
Private Const HTTP_CONNECTION As Byte = 72
''' <summary>
''' These are bit flags that may be combined with Or: USE_ENCRYPTION Or TRUST_UNSIGNED_MSGS gives 1
''' Or 2 = 3, meaning both options are set.
''' </summary>
Private Const OPEN_FLAGS_USE_ENCRYPTION As Integer = 1
Private Const OPEN_FLAGS_TRUST_UNSIGNED_MSGS As Integer = 2
''' <summary>
''' The default equals TRUST_UNSIGNED_MSGS alone, so a default open does not set the encryption bit.
''' </summary>
Private Const OPEN_FLAGS_DEFAULT As Integer = 2
   ''' <summary>
   ''' Length limit for strings handed to the GSM API; longer input has to be cut or refused before
   ''' the call.
   ''' </summary>
   Private Const GSM_MAX_INPUT_STRING As Integer = 1024

'-------------------------------------------------------
'GSM_SESSION_INFO is used to hold output parameters
'from the GSM session manager.
'-------------------------------------------------------
   Private Const GSM_FULL_RESULT As Short = 0   'Mask for fullResult

'-------------------------------------------------------
'gsmMode has the following valid values:
'-------------------------------------------------------
Private Const GSM_MODE_NONE As Short = 0
''' <summary>
''' One of these mode values is stored in miGSMMode; a Short field starts at 0, which matches
''' GSM_MODE_NONE until it is set.
''' </summary>
Private Const GSM_MODE_PARENT As Short = 1
Private Const GSM_MODE_CHILD As Short = 2
Private Const GSM_MODE_MIDDLE As Short = 3

''' <summary>
''' Every GSM function returns an Integer status, and a result of zero means success.
''' </summary>
Private Const GSM_NO_ERROR As Short = 0
''' <summary>
''' The error codes share the high part &amp;H1BA0000 and differ only in the low word; for example,
''' &amp;H1BA0005 is the timeout code paired with GSM_TIMEOUT_MSG.
''' </summary>
Private Const GSM_SOCK_ERROR As Integer = &H1BA0007
Private Const GSM_ALLOC_ERROR As Integer = &H1BA0001
Private Const GSM_LOCK_ERROR As Integer = &H1BA0002
Private Const GSM_SOCK_INVALID_ADDRESS As Integer = &H1BA0008
Private Const GSM_INVALID_SESSIONHANDLE As Integer = &H1BA0019
Private Const GSM_NOT_FOUND As Integer = &H1BA0012
Private Const GSM_TIMEOUT As Integer = &H1BA0005
Private Const GSM_CRYPTO_ERROR As Integer = &H1BA0021
''' <summary>
''' Each message matches the numeric code of the same name above, so a failed status can be turned
''' into readable text.
''' </summary>
Private Const GSM_SOCK_ERROR_MSG As String = "socket error"
Private Const GSM_ALLOC_ERROR_MSG As String = "cannot obtain memory"
Private Const GSM_LOCK_ERROR_MSG As String = "could not obtain a resource lock"
Private Const GSM_SOCK_INVALID_ADDRESS_MSG As String = "address could not be resolved to a valid address"
Private Const GSM_INVALID_SESSIONHANDLE_MSG As String = "invalid smHandle input parameter"
Private Const GSM_NOT_FOUND_MSG As String = "sessionId was unknown to the Session Manager"
Private Const GSM_TIMEOUT_MSG As String = "session has expired"
Private Const GSM_CRYPTO_ERROR_MSG As String = "underlying Microsoft Crypto API failed"
''' <summary>
''' This message has no numeric code constant of its own, so it is not reached by matching a code
''' against the list above.
''' </summary>
Private Const GSM_NOT_IMPLEMENTED_MSG As String = "session not implemented"

'- API parameters for GSM
Private msExternalPersonID As String
Private msExternalEncounterID As String
Private msPersonIDType As String
Private msPersonIDExternalSystem As String
Private msTypeOfFunction As String
Private msNameOfFunction As String
Private msSiemensEncounterID As String
Private msNGEncounterID As String
Private msAction As String
Private msGSMNGUserID As String '  CCOW user
Private msNGPersonID As String

''' <summary>
''' The child and parent field groups match each other field for field, so a single session handle,
''' user ID and system description is kept for each side.
''' </summary>
Private msGSMIDChild As String
''' <summary>
''' Integer, matching the smHandle output of the open calls, so a handle from GsmOpenSessionManager
''' can be stored here directly.
''' </summary>
Private mlSessionHandleChild As Integer
Private msGSMExternalUserIDChild As String
Private mlExtSystemIDChild As Integer
Private msExtSystemNameChild As String
Private msExtSystemOtherIDChild As String
Private msExtSystemTypeChild As String

''' <summary>
''' Same layout as the child group above; any field added to one group needs a counterpart in the
''' other.
''' </summary>
Private msGSMIDParent As String
Private mlSessionHandleParent As Integer
Private msGSMExternalUserIDParent As String
Private mlExtSystemIDParent As Integer
Private msExtSystemNameParent As String
Private msExtSystemOtherIDParent As String
Private msExtSystemTypeParent As String

Private msGSMExtSystemSetupID As String

Private msSessionAddress As String
   ''' <summary>
   ''' Integer like the cmHandle used by the cryptography functions, which take the handle by value
   ''' once it is initialized.
   ''' </summary>
   Private mlSessionHandleCrypto As Integer
Private msAuthServType As String
Private msAuthServName As String
Private msLanguage As String
Private msLogoffUrl As String
Private msLogoffTargetFrame As String
''' <summary>
''' Integer to match the timeout parameter of GsmStartSessionVB and GsmGetSessionVB.
''' </summary>
Private mlTimeout As Integer
Private msSessionKey As String
Private msExtSystemSetupURL As String
Private msHashedURL As String
Private miGSMMode As Short
Private msUnencryptedCommandLine As String
Private msEncryptedCommandLine As String
Private msGSMUnencryptedParms As String
Private msGSMUnencryptedAddlParms As String
Private msGSMEncryptedAddlParms As String
Private msEncryptedHashedURL As String
   Private msChildURL As String
Private msErrorMsg As String
   Private msGSMCommandLine As String
Private msGSMTemplateID As String
Private mbPersonIDPassed As Boolean
Private msChildStatePrefix As String
Private mbEvaluatedCommandLine As Boolean
''' <summary>
''' Declared as Long, which is 64-bit in VB.NET, so a value copied to or from the Integer
''' ActivityInterval parameter is converted.
''' </summary>
Private mlActivityInterval As Long
Private msUserIDExternalSystem As String

'Button settings variables
Private mbNoEncAlwaysCreate As Boolean
Private mbEncExistsAlwaysCreate As Boolean
Private mbAddToExistingEnc As Boolean
   Private msConnectionString As String

   Private mbSSOUrl As String
   Private mbSSOErrorLog As String

   ''' <summary>
   ''' Sets the default values of the current instance.
   ''' </summary>
   Public Sub initcom()
       ' Privacy level and password counters go back to zero, so a repeat call clears any policy
       ' values read earlier.
       mlPrivacyLevel = 0
       mlDaysPwdExpires = 0
       miDaysSincePwdExpired = 0
       mbForceNewPWD = False
       mbPasswordExpires = False
       mbAllowPasswordChange = False
       ' Only the group count is reset; the entries in maobjUserGroups are left as they are, so
       ' the count alone marks which slots are in use.
       mbGotUserInfo = False
       miUserGroupCount = 0
       ' meProduct starts at -1 rather than 0, so it does not match product 0 until a product is
       ' set.
       meProduct = -1
       mbSetLicense = False
       mbCoreLicenseCheck = False
       ' Single sign-on is the one flag in this block that starts True; the other license and
       ' sign-on flags start False.
       mbSingleSignOn = True
       mbUnlimitedProviderLicenses = False
       mbIgnoreSingleSignOnPref = False

       ' The table is indexed by number and filled sparsely; slots not listed here stay Nothing,
       ' so a lookup at an unlisted index such as 2 returns Nothing rather than a file name.
       msaExecutableNames(0) = "GalraNoEPM.exe"
       msaExecutableNames(1) = "GalraNoEMR.exe"

       msaExecutableNames(11) = "GalraNoICS.exe"
       msaExecutableNames(41) = "CPSLauncher.exe"
       msaExecutableNames(92) = "qsi_financials.exe"
       msaExecutableNames(93) = "GalraNoInpatient.exe"
       msaExecutableNames(44) = "MeasureBuilder.exe"
       msaExecutableNames(14) = "NGOptikClient.exe"
       msaExecutableNames(33) = "NGDashboard.exe"
       ' Index 98 is the last slot, because the table was declared with bound 98.
       msaExecutableNames(98) = "GalraNoEPMRptSvr.exe"
       ' Indices 28 and 29 are given zero-length strings rather than being left unassigned like
       ' the other unlisted slots.
       msaExecutableNames(28) = ""
       msaExecutableNames(29) = ""
   End Sub
 End Class
