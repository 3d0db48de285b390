Imports GalraNo.Data
Imports GalraNo.Ccow
Imports GalraNo.Common.Security
Imports GalraNo.[Shared].Crypto
Imports System.Security.Cryptography
Imports System.Text
Imports GalraNo.[Shared].UserSecurity.GSMUserAccessToken

Partial Public Class ZENREROUserAccessToken
    Implements IUserAccessToken

#Region "Properties"

#Region "   Declarations"
    'Constants and array used to determine which exe someone is opening
    Private Const miGALRANO_EPM As Integer = 0
    Private Const miGALRANO_EMR As Integer = 1
    Private Const miGALRANO_ICS As Integer = 11
    Private Const miGALRANO_EDR As Integer = 41
    Private Const miGALRANO_CMS As Integer = 44
    Private Const miGALRANO_FIN As Integer = 92
    Private Const miGALRANO_IC As Integer = 93
    Private Const miGALRANO_OPT As Integer = 14
    Private Const miGALRANO_DSH As Integer = 33
    Private Const miGALRANO_RPT As Integer = 98

    Private meProduct As Licensing.License.Product = -1
    'Array to hold values from ProductTypeCollection of ZENREROLicense
    Private maeProductType() As Licensing.License.Product
    Private mbSetLicense As Boolean = False
    Private mbCoreLicenseCheck As Boolean = False
    Private mbSingleSignOn As Boolean = True  'will enable when Single Sign On option is not selected
    Private mbUnlimitedProviderLicenses As Boolean = False  'option of unlimted provider licenses enabled (not selected)

    Private mbIgnoreSingleSignOnPref As Boolean = False  'detrmines if single sign on prefernce should be ignored.  Even if it is set to 'checked' this will
    ' ignore it.

#End Region

    Public Sub New()
        MyBase.New()
        msaExecutableNames(miGALRANO_EPM) = "GalraNoEPM.exe"
        msaExecutableNames(miGALRANO_EMR) = "GalraNoEMR.exe"
        msaExecutableNames(miGALRANO_ICS) = "GalraNoICS.exe"
        msaExecutableNames(miGALRANO_EDR) = "CPSLauncher.exe"
        msaExecutableNames(miGALRANO_CMS) = "MeasureBuilder.exe"
        msaExecutableNames(miGALRANO_FIN) = "dorvilia_financials.exe"
        msaExecutableNames(miGALRANO_IC) = "GalraNoInpatient.exe"
        msaExecutableNames(miGALRANO_OPT) = "NGOptikClient.exe"
        msaExecutableNames(miGALRANO_DSH) = "NGDashboard.exe"
        msaExecutableNames(miGALRANO_RPT) = "GalraNoEPMRptSvr.exe"
        msaExecutableNames(42) = "FusionForm.exe"
        msaExecutableNames(43) = "NextPenPrint.exe"
        msaExecutableNames(28) = ""
        msaExecutableNames(29) = ""
        InitiLoginLog()
    End Sub

    Public Property SamlToken As String Implements IUserAccessToken.SamlToken
        Get
            Return msSamlToken
        End Get
        Set(value As String)
            msSamlToken = value
        End Set
    End Property

    Public Property AuthorizationMode As Integer Implements IUserAccessToken.AuthorizationMode
        Get
            Return miAuthMode
        End Get
        Set(value As Integer)
            miAuthMode = value
        End Set
    End Property

    Public ReadOnly Property LimitEPMPrefLocations As Boolean Implements IUserAccessToken.LimitEPMPrefLocations
        Get
            Return (Not IsNothing(moLocationOverrides) AndAlso moLocationOverrides.LimitEPMLists)
        End Get
    End Property

    Public ReadOnly Property LimitEHRPrefLocations As Boolean Implements IUserAccessToken.LimitEHRPrefLocations
        Get
            Return (Not IsNothing(moLocationOverrides) AndAlso moLocationOverrides.LimitEHRLists)
        End Get
    End Property

    Public ReadOnly Property LimitEPMReportLocations As Boolean Implements IUserAccessToken.LimitEPMReportLocations
        Get
            Return (Not IsNothing(moLocationOverrides) AndAlso moLocationOverrides.LimitEPMReports)
        End Get
    End Property

    Public ReadOnly Property LimitEHRReportLocations As Boolean Implements IUserAccessToken.LimitEHRReportLocations
        Get
            Return (Not IsNothing(moLocationOverrides) AndAlso moLocationOverrides.LimitEHRReports)
        End Get
    End Property


    Public ReadOnly Property PreferredLocations As List(Of String) Implements IUserAccessToken.PreferredLocations
        Get
            If Not IsNothing(moLocationOverrides) Then
                Return moLocationOverrides.PreferredLocations
            Else
                Return New List(Of String)
            End If
        End Get
    End Property

    Public ReadOnly Property AllPreferredLocations As List(Of String) Implements IUserAccessToken.AllPreferredLocations
        Get
            If Not IsNothing(moLocationOverrides) Then
                Return moLocationOverrides.AllPreferredLocations
            Else
                Return New List(Of String)
            End If
        End Get
    End Property

    Public Property UserGroupCount() As Integer Implements IUserAccessToken.UserGroupCount
        Get
            Return miUserGroupCount
        End Get
        Set(ByVal Value As Integer)
            miUserGroupCount = Value
        End Set
    End Property

    Public Function GetUserGroups() As ZENREROUserSec_SecurityGroup() Implements IUserAccessToken.GetUserGroups
        'Type mismatch issue between these 2 objects. Rather than risking breaking something I decided to return a copy of the array.
        GetUserGroups = Microsoft.VisualBasic.Compatibility.VB6.Support.CopyArray(maobjUserGroups)
    End Function

    Public ReadOnly Property EnterpriseID() As String Implements IUserAccessToken.EnterpriseID
        Get
            Return msEnterpriseID
        End Get
    End Property

    Public ReadOnly Property UserDeactivated() As String Implements IUserAccessToken.UserDeactivated
        Get
            Return mbUserDeactivated
        End Get
    End Property

    Public ReadOnly Property EnterpriseName() As String Implements IUserAccessToken.EnterpriseName
        Get
            Return msEnterpriseName
        End Get
    End Property

    Public ReadOnly Property PracticeID() As String Implements IUserAccessToken.PracticeID
        Get
            Return msPracticeID
        End Get
    End Property

    Public ReadOnly Property PracticeName() As String Implements IUserAccessToken.PracticeName
        Get
            Return msPracticeName
        End Get
    End Property

    Public Property UserID() As String Implements IUserAccessToken.UserID
        Get
            Return msUserID
        End Get
        Set(ByVal Value As String)
            msUserID = Value
            If UserID Is Nothing Then
                DeleteQRFiles()
            End If


        End Set
    End Property

    Public Property UserName() As String Implements IUserAccessToken.UserName
        Get
            Return msUserName
        End Get
        Set(ByVal Value As String)
            msUserName = Value
        End Set
    End Property

    Public Property DBPwd() As String Implements IUserAccessToken.DBPwd
        Get
            DBPwd = msDBPwd
        End Get
        Set(ByVal Value As String)
            msDBPwd = Value
            UserSecurityDBClient.DbPwd = msDBPwd
        End Set
    End Property

    Public Property DBUser() As String Implements IUserAccessToken.DBUser
        Get
            DBUser = msDBUser
        End Get
        Set(ByVal Value As String)
            msDBUser = Value
            UserSecurityDBClient.DbUser = msDBUser
        End Set
    End Property

    Public Property DSN() As String Implements IUserAccessToken.DSN
        Get
            DSN = msDSN
        End Get
        Set(ByVal Value As String)
            msDSN = Value
            UserSecurityDBClient.DbDsn = msDSN
        End Set
    End Property





    Public ReadOnly Property GroupID() As String Implements IUserAccessToken.GroupID
        Get
            Return msGroupID
        End Get
    End Property

    Public ReadOnly Property LoginID() As String Implements IUserAccessToken.LoginID
        Get
            Return msLoginID
        End Get
    End Property

    Public ReadOnly Property PrivacyLevel() As Integer Implements IUserAccessToken.PrivacyLevel
        Get
            Return mlPrivacyLevel
        End Get
    End Property

    Public ReadOnly Property DayPwdExpires() As String Implements IUserAccessToken.DayPwdExpires
        Get
            Return msDayPwdExpires
        End Get
    End Property

    Public ReadOnly Property DaysSincePwdExpired() As Integer Implements IUserAccessToken.DaysSincePwdExpired
        Get
            Return miDaysSincePwdExpired
        End Get
    End Property

    Public ReadOnly Property AllowPasswordChange() As Boolean Implements IUserAccessToken.AllowPasswordChange
        Get
            Return mbAllowPasswordChange
        End Get
    End Property

    Public ReadOnly Property PasswordExpires() As Boolean Implements IUserAccessToken.PasswordExpires
        Get
            Return mbPasswordExpires
        End Get
    End Property

    Public ReadOnly Property ForceNewPWD() As Boolean Implements IUserAccessToken.ForceNewPWD
        Get
            Return mbForceNewPWD
        End Get
    End Property

    Public Property LogonCaption() As String Implements IUserAccessToken.LogonCaption
        Get
            Return msLogonCaption
        End Get
        Set(ByVal Value As String)
            msLogonCaption = Value
        End Set
    End Property

    Public Property ProductType() As Licensing.License.Product Implements IUserAccessToken.ProductType
        Get
            Return meProduct
        End Get
        Set(ByVal Value As Licensing.License.Product)
            meProduct = Value
            UtilProductType = meProduct
        End Set
    End Property

    Public Property Caption1() As String Implements IUserAccessToken.Caption1
        Get
            Return msCaption1
        End Get
        Set(ByVal Value As String)
            msCaption1 = Value
        End Set
    End Property

    Public Property Caption2() As String Implements IUserAccessToken.Caption2
        Get
            Return msCaption2
        End Get
        Set(ByVal Value As String)
            msCaption2 = Value
        End Set
    End Property

    Public Property PasswordMode() As String Implements IUserAccessToken.PasswordMode
        Get
            Return msPasswordMode
        End Get
        Set(ByVal Value As String)
            msPasswordMode = Value
        End Set
    End Property

    Public ReadOnly Property ProductDescription() As String Implements IUserAccessToken.ProductDescription
        Get
            Select Case meProduct
                Case Licensing.License.Product.ngEMR
                    Return "EHR"
                Case Licensing.License.Product.ngEPM
                    Return "EPM"
                Case Licensing.License.Product.ngPDA
                    Return "PDA"
                Case Licensing.License.Product.ngICS
                    Return "ICS"
                Case Licensing.License.Product.ngClinicals
                    Return "Inpatient Clinicals"
                Case Licensing.License.Product.ngFinancials
                    Return "Inpatient Financials"
                Case Licensing.License.Product.ngEDR
                    Return "EDR"
                Case Licensing.License.Product.ART
                    Return "ART"
                Case Licensing.License.Product.ngBBPManager
                    Return "BBP"
                Case Licensing.License.Product.ngTemplateEditor
                    Return "Template Editor"
                Case Licensing.License.Product.ngTemplateImportExport
                    Return "Template Import/Export"
                Case Licensing.License.Product.ngOptik
                    Return "Optik"
                Case Licensing.License.Product.ngFileMaintenance
                    Return "File Maintenance"
                Case Licensing.License.Product.NGSystemAdmin
                    Return "System Administrator"
                Case Licensing.License.Product.ngReportSvr
                    Return "Report Server"
                Case Licensing.License.Product.ngRosettaHolding
                    Return "Rosetta Holding Tank"
                Case Licensing.License.Product.ngKBMUpgradeUtility
                    Return "KBM Upgrade Utility"
                Case Else
                    Return "Undefined"

            End Select
        End Get
    End Property

    Public ReadOnly Property EncryptedPassword() As String Implements IUserAccessToken.EncryptedPassword
        Get
            Return msEncryptedPassword
        End Get
    End Property

    Public ReadOnly Property EncryptedPinID() As String Implements IUserAccessToken.EncryptedPinID
        Get
            Return msEncryptedPinID
        End Get
    End Property

    Public Property NGLicense() As Licensing.License.ZENREROLicense Implements IUserAccessToken.NGLicense
        Get
            Return mobjLicense
        End Get
        Set(ByVal Value As Licensing.License.ZENREROLicense)
            mobjLicense = Value
            If mobjLicense IsNot Nothing Then
                mbSetLicense = True
            End If
        End Set
    End Property

#End Region

#Region " "

    Public Property CoreLicenseCheck As Boolean Implements IUserAccessToken.CoreLicenseCheck
        Get
            Return mbCoreLicenseCheck
        End Get
        Set(ByVal value As Boolean)
            mbCoreLicenseCheck = value
        End Set
    End Property

    Public WriteOnly Property IgnoreSingleSignOnPref() As Boolean Implements IUserAccessToken.IgnoreSingleSignOnPref
        Set(ByVal value As Boolean)
            mbIgnoreSingleSignOnPref = value
        End Set
    End Property


#End Region

#Region "Supervisor"

    Public Property SupervisorUserID() As Integer Implements IUserAccessToken.SupervisorUserID
        Get
            Return miSupervisorUserID
        End Get
        Set(value As Integer)
            miSupervisorUserID = value
        End Set
    End Property

    Public Property CCOWHelper() As CcowHelper Implements IUserAccessToken.CCOWHelper
        Get
            Return mobjCCOWHelper
        End Get
        Set(value As CcowHelper)
            mobjCCOWHelper = value
        End Set
    End Property

#End Region
#Region "External System Routing"
    Public Property GSMMode() As Short Implements IUserAccessToken.GSMMode
        Get
            Return miGSMMode
        End Get
        Set(value As Short)
            miGSMMode = value
        End Set
    End Property

    Public Property GSMCommandLine() As String Implements IUserAccessToken.GSMCommandLine
        Get
            Return msGSMCommandLine
        End Get
        Set(value As String)
            msGSMCommandLine = value
        End Set
    End Property

    'SSO
    Public Property GSMIDChild() As String
        Get
            Return msGSMIDChild
        End Get
        Set(value As String)
            msGSMIDChild = value
        End Set
    End Property

    'SSO
    Public Property GSMIDParent() As String Implements IUserAccessToken.GSMIDParent
        Get
            Return msGSMIDParent
        End Get
        Set(value As String)
            msGSMIDParent = value
        End Set
    End Property

    Public Property GSMEnterpriseID() As String Implements IUserAccessToken.GSMEnterpriseID
        Get
            Return msGSMEnterpriseID
        End Get
        Set(value As String)
            msGSMEnterpriseID = value
        End Set
    End Property

    Public Property GSMPracticeID() As String Implements IUserAccessToken.GSMPracticeID
        Get
            Return msGSMPracticeID
        End Get
        Set(value As String)
            msGSMPracticeID = value
        End Set
    End Property

    Public Property GSMNGPersonID() As String Implements IUserAccessToken.GSMNGPersonID
        Get
            Return msNGPersonID
        End Get
        Set(value As String)
            msNGPersonID = value
        End Set
    End Property

    Public Property GSMNGEncounterID() As String Implements IUserAccessToken.GSMNGEncounterID
        Get
            Return msNGEncounterID
        End Get
        Set(value As String)
            msNGEncounterID = value
        End Set
    End Property

    Public Property GSMExtSystemSetupID() As String Implements IUserAccessToken.GSMExtSystemSetupID
        Get
            Return msGSMExtSystemSetupID
        End Get
        Set(value As String)
            msGSMExtSystemSetupID = value
        End Set
    End Property

    Public Property ChildURL() As String Implements IUserAccessToken.ChildURL
        Get
            Return msChildURL
        End Get
        Set(value As String)
            msChildURL = value
        End Set
    End Property

    Public Property GSMTimeout() As Integer Implements IUserAccessToken.GSMTimeout
        Get
            Return mlTimeout
        End Get
        Set(value As Integer)
            mlTimeout = value
        End Set
    End Property


    Public Property GSMErrorMsg() As String Implements IUserAccessToken.GSMErrorMsg
        Set(ByVal teValue As String)
            Select Case teValue
                Case GSM_SOCK_ERROR : msErrorMsg = GSM_SOCK_ERROR_MSG
                Case GSM_ALLOC_ERROR : msErrorMsg = GSM_ALLOC_ERROR_MSG
                Case GSM_LOCK_ERROR : msErrorMsg = GSM_LOCK_ERROR_MSG
                Case GSM_SOCK_INVALID_ADDRESS : msErrorMsg = GSM_SOCK_INVALID_ADDRESS_MSG
                Case GSM_INVALID_SESSIONHANDLE : msErrorMsg = GSM_INVALID_SESSIONHANDLE_MSG
                Case GSM_NOT_FOUND : msErrorMsg = GSM_NOT_FOUND_MSG
                Case GSM_TIMEOUT : msErrorMsg = GSM_TIMEOUT_MSG
                Case Else : msErrorMsg = teValue & msErrorMsg
            End Select
        End Set
        Get
            Return msErrorMsg 'read access
        End Get
    End Property

    Public Property GSMSessionIDChild() As String
        Get
            Return msGSMIDChild
        End Get
        Set(value As String)
            msGSMIDChild = value
        End Set
    End Property

    Public Property GSMSessionHandleChild() As Integer Implements IUserAccessToken.GSMSessionHandleChild
        Get
            Return mlSessionHandleChild
        End Get
        Set(value As Integer)
            mlSessionHandleChild = value
        End Set
    End Property
    Public Property GSMSessionIDParent() As String Implements IUserAccessToken.GSMSessionIDParent
        Get
            Return msGSMIDParent
        End Get
        Set(value As String)
            msGSMIDParent = value
        End Set
    End Property


    Public Property GSMSessionHandleParent() As Integer Implements IUserAccessToken.GSMSessionHandleParent
        Get
            Return mlSessionHandleParent
        End Get
        Set(value As Integer)
            mlSessionHandleParent = value
        End Set
    End Property

    Public Property GSMSessionHandleCrypto() As Integer Implements IUserAccessToken.GSMSessionHandleCrypto
        Get
            Return mlSessionHandleCrypto
        End Get
        Set(value As Integer)
            mlSessionHandleCrypto = value
        End Set
    End Property
    Public Property GSMPersonIDPassed() As Boolean Implements IUserAccessToken.GSMPersonIDPassed
        Get
            Return mbPersonIDPassed
        End Get
        Set(value As Boolean)
            mbPersonIDPassed = value
        End Set
    End Property

    Public Property GSMAction() As String Implements IUserAccessToken.GSMAction
        Get
            Return msAction
        End Get
        Set(value As String)
            msAction = value
        End Set
    End Property

    Public WriteOnly Property GSMModeByVal() As Short Implements IUserAccessToken.GSMModeByVal
        Set(ByVal Value As Short)
            miGSMMode = Value
        End Set
    End Property

    Public WriteOnly Property GSMCommandLineByVal() As String Implements IUserAccessToken.GSMCommandLineByVal
        Set(ByVal Value As String)
            msGSMCommandLine = Value
        End Set
    End Property

    'SSO
    Public WriteOnly Property GSMIDByVal() As String Implements IUserAccessToken.GSMIDByVal
        Set(ByVal Value As String)
            msGSMIDParent = Value
        End Set
    End Property

    Public WriteOnly Property GSMEnterpriseIDByVal() As String Implements IUserAccessToken.GSMEnterpriseIDByVal
        Set(ByVal Value As String)
            msGSMEnterpriseID = Value
        End Set
    End Property

    Public WriteOnly Property GSMPracticeIDByVal() As String Implements IUserAccessToken.GSMPracticeIDByVal
        Set(ByVal Value As String)
            msGSMPracticeID = Value
        End Set
    End Property

    Public WriteOnly Property GSMNGPersonIDByVal() As String Implements IUserAccessToken.GSMNGPersonIDByVal
        Set(ByVal Value As String)
            msNGPersonID = Value
        End Set
    End Property

    Public WriteOnly Property GSMNGEncounterIDByVal() As String Implements IUserAccessToken.GSMNGEncounterIDByVal
        Set(ByVal Value As String)
            msNGEncounterID = Value
        End Set
    End Property

    Public WriteOnly Property GSMExtSystemSetupIDByVal() As String Implements IUserAccessToken.GSMExtSystemSetupIDByVal
        Set(ByVal Value As String)
            msGSMExtSystemSetupID = Value
        End Set
    End Property

    Public WriteOnly Property ChildURLByVal() As String Implements IUserAccessToken.ChildURLByVal
        Set(ByVal Value As String)
            msChildURL = Value
        End Set
    End Property

    Public WriteOnly Property GSMTimeoutByVal() As Integer Implements IUserAccessToken.GSMTimeoutByVal
        Set(ByVal Value As Integer)
            mlTimeout = Value
        End Set
    End Property

    Public WriteOnly Property GSMErrorMsgByVal() As String Implements IUserAccessToken.GSMErrorMsgByVal
        Set(ByVal teValue As String)
            Select Case teValue
                Case GSM_SOCK_ERROR : msErrorMsg = GSM_SOCK_ERROR_MSG
                Case GSM_ALLOC_ERROR : msErrorMsg = GSM_ALLOC_ERROR_MSG
                Case GSM_LOCK_ERROR : msErrorMsg = GSM_LOCK_ERROR_MSG
                Case GSM_SOCK_INVALID_ADDRESS : msErrorMsg = GSM_SOCK_INVALID_ADDRESS_MSG
                Case GSM_INVALID_SESSIONHANDLE : msErrorMsg = GSM_INVALID_SESSIONHANDLE_MSG
                Case GSM_NOT_FOUND : msErrorMsg = GSM_NOT_FOUND_MSG
                Case GSM_TIMEOUT : msErrorMsg = GSM_TIMEOUT_MSG
                Case Else : msErrorMsg = teValue & msErrorMsg
            End Select
        End Set
    End Property

    Public WriteOnly Property GSMSessionIDByValChild() As String
        Set(ByVal Value As String)
            msGSMIDChild = Value
        End Set
    End Property

    Public WriteOnly Property GSMSessionHandleByValChild() As Integer Implements IUserAccessToken.GSMSessionHandleByValChild
        Set(ByVal Value As Integer)
            mlSessionHandleChild = Value
        End Set
    End Property

    Public WriteOnly Property GSMSessionIDByValParent() As String Implements IUserAccessToken.GSMSessionIDByValParent
        Set(ByVal Value As String)
            msGSMIDParent = Value
        End Set
    End Property

    Public WriteOnly Property GSMSessionHandleByValParent() As Integer Implements IUserAccessToken.GSMSessionHandleByValParent
        Set(ByVal Value As Integer)
            mlSessionHandleParent = Value
        End Set
    End Property

#End Region

    Public Function VerifyUserPINAndUserID(ByVal sPIN As String, ByVal sUserID As String) As USER_VALIDATION_ERROR_CODES _
                                        Implements IUserAccessToken.VerifyUserPINAndUserID

        Dim oHash As New GalraNo.[Shared].Crypto.SHA1
        Dim sHash As String = String.Empty
        msPinID = sPIN
        sHash = oHash.GetHash(String.Concat("nghash", sPIN.Trim), GalraNo.[Shared].Crypto.HashType.SHA1)
        WriteToLoginLogFile("Entering ZENREROUserAccessToken.VerifyUserPINAndUserID userID=" & sUserID)
        VerifyUserPINAndUserID = VerifyEncryptedUserPINAndUserID(sHash, sUserID)
        WriteToLoginLogFile("Returned ZENREROUserAccessToken.VerifyUserPINAndUserID code=" & VerifyUserPINAndUserID)
        oHash = Nothing
    End Function


    Public Function VerifyUserPIN(ByVal sPIN As String, Optional ByVal sPracticeID As String = "0001") As USER_VALIDATION_ERROR_CODES _
                                        Implements IUserAccessToken.VerifyUserPIN
        Return VerifyUserPIN(sPIN, sPracticeID, False)
    End Function

    Public Function VerifyUserPIN(ByVal sPIN As String, ByVal sPracticeID As String, ByVal AuthOnly As Boolean) As USER_VALIDATION_ERROR_CODES _
                                        Implements IUserAccessToken.VerifyUserPIN
        Dim oHash As New GalraNo.[Shared].Crypto.SHA1
        Dim sHash As String = String.Empty
        msPinID = sPIN

        sHash = oHash.GetHash(String.Concat("nghash", sPIN.Trim), GalraNo.[Shared].Crypto.HashType.SHA1)
        WriteToLoginLogFile("Entering ZENREROUserAccessToken.VerifyUserPIN prac=" & sPracticeID)

        VerifyUserPIN = VerifyEncryptedUserPIN(sHash, sPracticeID, AuthOnly)
        WriteToLoginLogFile("Returned ZENREROUserAccessToken.VerifyUserPIN code=" & VerifyUserPIN)
        oHash = Nothing
    End Function

    Public Function VerifyUser(ByVal sLoginID As String, ByVal sPassword As String, Optional ByVal sPracticeID As String = "0001") As USER_VALIDATION_ERROR_CODES _
                                        Implements IUserAccessToken.VerifyUser
        Return VerifyUser(sLoginID, sPassword, sPracticeID, False)
    End Function

    Public Function VerifyUser(ByVal sLoginID As String, ByVal sPassword As String, ByVal sPracticeID As String, ByVal AuthOnly As Boolean) As USER_VALIDATION_ERROR_CODES _
                                        Implements IUserAccessToken.VerifyUser
        Dim oHash As New GalraNo.[Shared].Crypto.SHA1
        Dim sHash As String = String.Empty
        msPassword = sPassword

        sHash = oHash.GetHash(String.Concat(LCase(sLoginID), "nghash", sPassword.Trim), GalraNo.[Shared].Crypto.HashType.SHA1)
        WriteToLoginLogFile("Entering ZENREROUserAccessToken.VerifyUser login_id=" & sLoginID & " prac=" & sPracticeID)
        VerifyUser = VerifyEncryptedUser(sLoginID, sHash, sPracticeID, AuthOnly)
        WriteToLoginLogFile("Returned ZENREROUserAccessToken.VerifyUser code=" & VerifyUser)
        oHash = Nothing

    End Function

    Public Property SSOUrl As String Implements IUserAccessToken.SSOUrl
        Set(value As String)
            mbSSOUrl = value
        End Set
        Get
            If (String.IsNullOrEmpty(mbSSOUrl)) Then
                Dim sSql As String = String.Empty
                Dim prms As New List(Of GalraNo.Data.SmartParam)

                sSql = "select url from ext_system_setup where description='GalraNo Gateway SSO - AMA'"

                Using oDBClient As Object = UserSecurityDBClient.GetDatabaseClient()
                    mbSSOUrl = oDBClient.ExecuteSmartValue(sSql, prms.ToArray).GetString
                End Using
            End If


            Return mbSSOUrl
        End Get

    End Property
End Class
