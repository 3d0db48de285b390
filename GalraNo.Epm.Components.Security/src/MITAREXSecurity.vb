' This class wraps a ZENREROUserAccessToken. It copies the configured product, license, caption,
' CCOW and connection settings onto the token, has the token log a user in by one of several
' paths, and then copies the resulting identity and group membership into its own fields. The
' access checks compare the stored user ID with two fixed service IDs, which LoginForBBP and
' LoginForChargeInterface assign. For those IDs most checks return True without asking the token;
' for any other user they pass the permission position to the token under the category "S" or "T".
' The password, sealing and override prompts log the token in again as the stored user and
' practice, so one of the login methods must run first. The token's LoginScreenDisplayed event is
' raised again as EPMLoginScreenDisplayed.
Imports GalraNo.Shared
Imports GalraNo.Shared.UserSecurity
Imports GalraNo.Shared.Licensing
Imports GalraNo.Ccow
Imports GalraNo.Shared.AppAccess

Public Class MITAREXSecurity

    ''' <summary>
    ''' Fixed negative user IDs for the two service identities. Every access check and
    ''' GetPracticesByOperation compares a user ID against these, so changing a value changes which
    ''' logins get the shortcut.
    ''' </summary>
    Private Const BBP_USER_ID As Integer = -98
    Private Const Rosetta_USER_ID As Integer = -101
    ''' <summary>
    ''' Set only by LoginForBBP and LoginForChargeInterface. GetPracticesByOperation returns it for
    ''' the service IDs when it is not blank.
    ''' </summary>
    Private msPracticesByOperation As String = String.Empty
    ''' <summary>
    ''' Created in New and never replaced by any method here, so every delegated call and every
    ''' re-login in this class works on the same token.
    ''' </summary>
    Private mobjUserAccessToken As ZENREROUserAccessToken
    ''' <summary>
    ''' Holds the real user ID after Login, LaunchFileMaintenance or LoginByPass, or a service ID
    ''' after the two fixed logins. Every Check method branches on it.
    ''' </summary>
    Private mlUserID As Integer
    Private msLoginID As String = String.Empty
    Private msPracticeID As String = String.Empty
    Private msPracticeName As String = String.Empty
    Private msEnterpriseID As String = String.Empty
    Private msLogonCaption As String = String.Empty
    Private msEnterpriseName As String = String.Empty
    Private mbShowDisclaimer As Boolean
    Private mbDisableUser As Boolean
    ''' <summary>
    ''' Cast from -1 in New and stays there until ProductID is set. Login, LaunchFileMaintenance and
    ''' the launch methods copy it onto the token's ProductType.
    ''' </summary>
    Private meProductID As License.Product
    Private mbCoreLicenseCheck As Boolean
    Private mbNoteSealed As Boolean
    Private mbConflictOverrided As Boolean
    Private mbDupePersonOverrided As Boolean
    Private miSupervisorUserID As Integer
    ''' <summary>
    ''' The three group arrays are re-dimensioned with ReDim(miGroupCount). In VB that value is the
    ''' upper bound, so each array gets miGroupCount + 1 slots and the last slot stays at its
    ''' default.
    ''' </summary>
    Private maiGroupID() As Integer
    Private masGroupName() As String
    ''' <summary>
    ''' A comma-separated list rebuilt on each login. It is reset to Nothing first, and Len(Nothing)
    ''' is 0, so the first group name starts the list.
    ''' </summary>
    Private msGroupNames As String = String.Empty
    Private masGroupDescription() As String
    Private miGroupCount As Integer
    Private mobjLicense As License.ZENREROLicense
    ''' <summary>
    ''' Set to True whenever NGLicense is assigned.
    ''' </summary>
    Private mbSetLicense As Boolean
    Private msCaption2 As String = String.Empty
    Private msCaption1 As String = String.Empty
    ''' <summary>
    ''' These three connection values are forwarded to the token only by LoginByPass.
    ''' </summary>
    Private msDBPwd As String = String.Empty
    Private msDBUser As String = String.Empty
    Private msDSN As String = String.Empty
    Private mobjCCOWHelper As CcowHelper
    Private msPersonID As String = String.Empty
    ''' <summary>
    ''' Assigned from AALayer._jsessionId just before the login screen is requested in Login.
    ''' </summary>
    Private msSamlLoginToken As String = String.Empty

    ''' <summary>
    ''' Raised again for this class's subscribers each time the wrapped token raises
    ''' LoginScreenDisplayed.
    ''' </summary>
    Public Event EPMLoginScreenDisplayed(ByVal sender As Object, ByVal e As System.EventArgs)


    ''' <summary>
    ''' Passes the token's sender and event arguments through unchanged. Subscribers never see this
    ''' class as the sender.
    ''' </summary>
    Public Sub UserAccessToken_LoginScreenDisplayed(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent EPMLoginScreenDisplayed(sender,e)
    End Sub

    ''' <summary>
    ''' The handler is attached here, once per instance, so the login screen notice reaches
    ''' subscribers on every later Login call. By default the core license check is off and the
    ''' disclaimer flag is on.
    ''' </summary>
    Public Sub New()
        mobjUserAccessToken = New ZENREROUserAccessToken
        meProductID = CType(-1, License.Product)
        mbCoreLicenseCheck = False
        mbShowDisclaimer = True
        mbDisableUser = False
        AddHandler mobjUserAccessToken.LoginScreenDisplayed, AddressOf UserAccessToken_LoginScreenDisplayed
    End Sub

    ''' <summary>
    ''' Requires the settings to be set on the token before GetLoginScreen, which runs the login
    ''' screen. If the login fails, the identity and group fields keep their values from any earlier
    ''' login. The function returns what GetLoginScreen returned.
    ''' </summary>
    Public Function Login(Optional ByVal initialEPMLogon As Boolean = False) As Boolean

        Dim lbSuccess As Boolean
        Dim laGroups() As ZENREROUserSec_SecurityGroup
        Dim liCount As Integer

        With mobjUserAccessToken
            .ProductType = meProductID
            .CoreLicenseCheck = mbCoreLicenseCheck
            .LogonCaption = msLogonCaption
            .NGLicense = mobjLicense
            .CCOWHelper = mobjCCOWHelper
            ' The session ID is captured before the screen is shown, so it reflects the state at
            ' login time.
            msSamlLoginToken = AALayer._jsessionId
            lbSuccess = .GetLoginScreen(initialEPMLogon)
        End With

        If lbSuccess = True Then

                mlUserID = mobjUserAccessToken.UserID
                msLoginID = mobjUserAccessToken.LoginID
                msPracticeID = mobjUserAccessToken.PracticeID
                msPracticeName = mobjUserAccessToken.PracticeName
                msEnterpriseID = mobjUserAccessToken.EnterpriseID
                msEnterpriseName = mobjUserAccessToken.EnterpriseName
                msGroupNames = Nothing
                ' Example: with UserGroupCount 3, each ReDim below creates indices 0 to 3. The
                ' loop fills 0 to 2, and index 3 stays 0 or Nothing.
                miGroupCount = mobjUserAccessToken.UserGroupCount
                ReDim maiGroupID(miGroupCount)
                ReDim masGroupName(miGroupCount)
                ReDim masGroupDescription(miGroupCount)

                ReDim laGroups(miGroupCount)
                ' This assignment replaces the array created by the ReDim above. The loop then
                ' expects the returned array to hold at least miGroupCount elements.
                laGroups = mobjUserAccessToken.GetUserGroups
                For liCount = 0 To miGroupCount - 1
                    maiGroupID(liCount) = laGroups(liCount).GroupID
                    masGroupName(liCount) = laGroups(liCount).GroupName
                    masGroupDescription(liCount) = laGroups(liCount).GroupDescription
                    ' Example: with groups "Front", "Billing", the first pass gives "Front" and
                    ' the second gives "Front, Billing".
                    If Len(msGroupNames) = 0 Then
                        msGroupNames = masGroupName(liCount)
                    Else
                        msGroupNames = msGroupNames & ", " & masGroupName(liCount)
                    End If
                Next

        End If

        ' Runs on both the success and failure paths. It drops the local reference to the token's
        ' group array.
        Erase laGroups
        Login = lbSuccess

    End Function

    ''' <summary>
    ''' Sets up the token exactly as Login does, but calls LoginUserTemp with the given IDs instead
    ''' of showing a screen. lbSuccess is set to True without checking, so the copy block always
    ''' runs and the function returns True unless a call throws. The stored identity is read back
    ''' from the token, not taken from the arguments.
    ''' </summary>
    Public Function LaunchFileMaintenance(ByVal sUserID As Integer, ByVal sLoginID As String, ByVal sPracticeID As String, ByVal sEnterPriseID As String) As Boolean

        Dim lbSuccess As Boolean
        Dim laGroups() As ZENREROUserSec_SecurityGroup
        Dim liCount As Integer

        With mobjUserAccessToken
            .ProductType = meProductID
            .CoreLicenseCheck = mbCoreLicenseCheck
            .LogonCaption = msLogonCaption
            .NGLicense = mobjLicense
            .CCOWHelper = mobjCCOWHelper
            .LoginUserTemp(sUserID, sLoginID, sPracticeID, sEnterPriseID)
            lbSuccess = True
        End With

        If lbSuccess = True Then

            mlUserID = mobjUserAccessToken.UserID
            msLoginID = mobjUserAccessToken.LoginID
            msPracticeID = mobjUserAccessToken.PracticeID
            msPracticeName = mobjUserAccessToken.PracticeName
            msEnterpriseID = mobjUserAccessToken.EnterpriseID
            msEnterpriseName = mobjUserAccessToken.EnterpriseName
            msGroupNames = Nothing
            miGroupCount = mobjUserAccessToken.UserGroupCount
            ReDim maiGroupID(miGroupCount)
            ReDim masGroupName(miGroupCount)
            ReDim masGroupDescription(miGroupCount)

            ReDim laGroups(miGroupCount)
            laGroups = mobjUserAccessToken.GetUserGroups
            For liCount = 0 To miGroupCount - 1
                maiGroupID(liCount) = laGroups(liCount).GroupID
                masGroupName(liCount) = laGroups(liCount).GroupName
                masGroupDescription(liCount) = laGroups(liCount).GroupDescription
                If Len(msGroupNames) = 0 Then
                    msGroupNames = masGroupName(liCount)
                Else
                    msGroupNames = msGroupNames & ", " & masGroupName(liCount)
                End If
            Next

        End If

        Erase laGroups
        LaunchFileMaintenance = lbSuccess

    End Function

    ''' <summary>
    ''' Logs in as the fixed BBP service identity without calling the token. The group arrays get a
    ''' single empty slot and GroupCount is 0. The token's own state is left as it was, so
    ''' token-backed properties such as the Limit flags still reflect the token.
    ''' </summary>
    Public Function LoginForBBP(ByVal sPracticeID As String, ByVal sPracticeName As String, ByVal sEnterpriseID As String, ByVal sEnterpriseName As String, ByVal sPracticesByOperation As String) As Boolean
        mlUserID = BBP_USER_ID
        msLoginID = "BBP"
        msPracticeID = sPracticeID
        msPracticeName = sPracticeName
        msEnterpriseID = sEnterpriseID
        msEnterpriseName = sEnterpriseName
        msGroupNames = Nothing
        miGroupCount = 0
        ReDim maiGroupID(miGroupCount)
        ReDim masGroupName(miGroupCount)
        ReDim masGroupDescription(miGroupCount)
        msPracticesByOperation = sPracticesByOperation
        LoginForBBP = True
    End Function

    ''' <summary>
    ''' Logs the token in for the given user and practice without a login screen, first passing the
    ''' stored DSN, database user and password. On success, the user and practice IDs are kept from
    ''' the arguments, while the login, practice name and enterprise come from the token.
    ''' </summary>
    Public Function LoginByPass(ByVal iUserID As Integer, ByVal sPracticeID As String) As Boolean

        Dim lbSuccess As Boolean
        Dim laGroups() As ZENREROUserSec_SecurityGroup
        Dim liCount As Integer
        mobjUserAccessToken.ProductType = 0 'Don't need license for webservice=0
        mobjUserAccessToken.LogonCaption = msLogonCaption
        mobjUserAccessToken.DBPwd = msDBPwd
        mobjUserAccessToken.DBUser = msDBUser
        mobjUserAccessToken.DSN = msDSN

        lbSuccess = mobjUserAccessToken.LoginUser(iUserID, sPracticeID)

        If lbSuccess = True Then

            mlUserID = iUserID
            msLoginID = mobjUserAccessToken.LoginID
            msPracticeID = sPracticeID
            msPracticeName = mobjUserAccessToken.PracticeName
            msEnterpriseID = mobjUserAccessToken.EnterpriseID
            msEnterpriseName = mobjUserAccessToken.EnterpriseName
            msGroupNames = Nothing
            miGroupCount = mobjUserAccessToken.UserGroupCount
            ReDim maiGroupID(miGroupCount)
            ReDim masGroupName(miGroupCount)
            ReDim masGroupDescription(miGroupCount)

            ReDim laGroups(miGroupCount)
            laGroups = mobjUserAccessToken.GetUserGroups
            For liCount = 0 To miGroupCount - 1
                maiGroupID(liCount) = laGroups(liCount).GroupID
                masGroupName(liCount) = laGroups(liCount).GroupName
                masGroupDescription(liCount) = laGroups(liCount).GroupDescription
                If Len(msGroupNames) = 0 Then
                    msGroupNames = masGroupName(liCount)
                Else
                    msGroupNames = msGroupNames & ", " & masGroupName(liCount)
                End If
            Next

        End If

        Erase laGroups
        LoginByPass = lbSuccess

    End Function

    ''' <summary>
    ''' Read directly from the token, so the value reflects the user the token last logged in.
    ''' </summary>
    Public ReadOnly Property AllowPasswordChange() As Boolean
        Get
            AllowPasswordChange = mobjUserAccessToken.AllowPasswordChange
        End Get
    End Property

    ''' <summary>
    ''' Logs the token in again as the stored user and practice so that the password screen applies
    ''' to that user. The result of the screen is discarded.
    ''' </summary>
    Public Sub ChangePassword()

        With mobjUserAccessToken
            .LoginUser(mlUserID, msPracticeID)
            .PasswordMode = "Self"
            .GetPasswordScreen("", "")
        End With

    End Sub

    ''' <summary>
    ''' Prompts for authentication only while the note is not yet sealed. Once AuthenticateUser
    ''' returns True, later calls do nothing until NoteSealed is set back to False.
    ''' </summary>
    Public Sub SealNote()

        If Not mbNoteSealed Then
            With mobjUserAccessToken
                .LoginUser(mlUserID, msPracticeID)
                mbNoteSealed = .AuthenticateUser()
            End With
        End If

    End Sub

    ''' <summary>
    ''' The mode string tells the token which password screen to show. The screen's result becomes
    ''' ConflictOverrided. The token's SupervisorUserID is copied whether or not the override
    ''' succeeded.
    ''' </summary>
    Public Sub OverrideConflict()
        With mobjUserAccessToken
            .LoginUser(mlUserID, msPracticeID)
            .PasswordMode = "OverrideConflict"
            mbConflictOverrided = .GetPasswordScreen("", "")
            miSupervisorUserID = .SupervisorUserID
        End With
    End Sub

    ''' <summary>
    ''' Works like OverrideConflict with the "OverrideDupePerson" mode. It stores its result in
    ''' DupePersonOverrided and also overwrites the shared SupervisorUserID.
    ''' </summary>
    Public Sub OverrideCreateDupePerson()
        With mobjUserAccessToken
            .LoginUser(mlUserID, msPracticeID)
            .PasswordMode = "OverrideDupePerson"
            mbDupePersonOverrided = .GetPasswordScreen("", "")
            miSupervisorUserID = .SupervisorUserID
        End With
    End Sub

    ''' <summary>
    ''' Works like LoginForBBP but with the ID -101 and the login "interface". The token is not
    ''' called, and the group arrays are left with one empty slot.
    ''' </summary>
    Public Function LoginForChargeInterface(ByVal sPracticeID As String, ByVal sPracticeName As String, ByVal sEnterpriseID As String, ByVal sEnterpriseName As String, ByVal sPracticesByOperation As String) As Boolean
        mlUserID = Rosetta_USER_ID
        msLoginID = "interface"
        msPracticeID = sPracticeID
        msPracticeName = sPracticeName
        msEnterpriseID = sEnterpriseID
        msEnterpriseName = sEnterpriseName
        msGroupNames = Nothing
        miGroupCount = 0
        ReDim maiGroupID(miGroupCount)
        ReDim masGroupName(miGroupCount)
        ReDim masGroupDescription(miGroupCount)
        msPracticesByOperation = sPracticesByOperation
        LoginForChargeInterface = True
    End Function

    ''' <summary>
    ''' Returns the wrapped token itself, so callers share its state. A fresh, unconfigured token is
    ''' returned only if the field is Nothing, and the shown code never clears it.
    ''' </summary>
    Public ReadOnly Property UserAccessTokenInterface() As IUserAccessToken
        Get
            If Not mobjUserAccessToken Is Nothing Then
                UserAccessTokenInterface = mobjUserAccessToken
            Else
                UserAccessTokenInterface = New ZENREROUserAccessToken
            End If
        End Get
    End Property

    Public Property Caption1() As String
        Get
            Caption1 = msCaption1
        End Get
        Set(ByVal Value As String)
            msCaption1 = Value
        End Set
    End Property

    Public Property Caption2() As String
        Get
            Caption2 = msCaption2
        End Get
        Set(ByVal Value As String)
            msCaption2 = Value
        End Set
    End Property

    ''' <summary>
    ''' The three write-only connection properties take effect only on the next LoginByPass.
    ''' </summary>
    Public WriteOnly Property DBPwd() As String
        Set(ByVal Value As String)
            msDBPwd = Value
        End Set
    End Property

    Public WriteOnly Property DBUser() As String
        Set(ByVal Value As String)
            msDBUser = Value
        End Set
    End Property

    Public WriteOnly Property DSN() As String
        Set(ByVal Value As String)
            msDSN = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this to False lets SealNote prompt for authentication again.
    ''' </summary>
    Public Property NoteSealed() As Boolean
        Get
            NoteSealed = mbNoteSealed
        End Get
        Set(ByVal Value As Boolean)
            mbNoteSealed = Value
        End Set
    End Property

    Public Property ConflictOverrided() As Boolean
        Get
            ConflictOverrided = mbConflictOverrided
        End Get
        Set(ByVal Value As Boolean)
            mbConflictOverrided = Value
        End Set
    End Property

    Public Property DupePersonOverrided() As Boolean
        Get
            DupePersonOverrided = mbDupePersonOverrided
        End Get
        Set(ByVal Value As Boolean)
            mbDupePersonOverrided = Value
        End Set
    End Property

    ''' <summary>
    ''' Last written by OverrideConflict or OverrideCreateDupePerson, whichever ran most recently.
    ''' </summary>
    Public Property SupervisorUserID() As Integer
        Get
            SupervisorUserID = miSupervisorUserID
        End Get
        Set(ByVal Value As Integer)
            miSupervisorUserID = Value
        End Set
    End Property

    ''' <summary>
    ''' Takes effect on the token only at the next Login, LaunchFileMaintenance or launch call,
    ''' which copy it across.
    ''' </summary>
    Public Property ProductID() As License.Product
        Get
            ProductID = meProductID
        End Get
        Set(ByVal Value As License.Product)
            meProductID = Value
        End Set
    End Property

    Public Property CoreLicenseCheck() As Boolean
        Get
            CoreLicenseCheck = mbCoreLicenseCheck
        End Get
        Set(ByVal Value As Boolean)
            mbCoreLicenseCheck = Value
        End Set
    End Property

    Public ReadOnly Property LoginID() As String
        Get
            LoginID = msLoginID
        End Get
    End Property

    ''' <summary>
    ''' Setting -1 also assigns Nothing to the token's UserID. Any other value changes only the
    ''' local field, so the token keeps its previous user until a method logs it in again.
    ''' </summary>
    Public Property UserID() As Integer
        Get
            UserID = mlUserID
        End Get
        Set(ByVal Value As Integer)
            mlUserID = Value
            If Value = -1 Then
                mobjUserAccessToken.UserID = Nothing
            End If
        End Set
    End Property

    Public WriteOnly Property DisableUser() As Boolean
        Set(ByVal Value As Boolean)
            mbDisableUser = Value
        End Set
    End Property

    Public ReadOnly Property PracticeID() As String
        Get
            PracticeID = msPracticeID
        End Get
    End Property

    Public ReadOnly Property PracticeName() As String
        Get
            PracticeName = msPracticeName
        End Get
    End Property

    Public ReadOnly Property EnterpriseID() As String
        Get
            EnterpriseID = msEnterpriseID
        End Get
    End Property

    Public ReadOnly Property EnterpriseName() As String
        Get
            EnterpriseName = msEnterpriseName
        End Get
    End Property

    Public WriteOnly Property ShowDisclaimer() As Boolean
        Set(ByVal Value As Boolean)
            mbShowDisclaimer = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the integer group ID converted to a String. Valid indices run from 0 to GroupCount.
    ''' The index equal to GroupCount gives "0", and a higher index throws.
    ''' </summary>
    Default Public ReadOnly Property GroupID(ByVal i As Integer) As String
        Get
            GroupID = maiGroupID(i)
        End Get
    End Property

    ''' <summary>
    ''' Empty after the fixed service logins, and Nothing after a real login that returned no
    ''' groups.
    ''' </summary>
    Public ReadOnly Property GroupNames() As String
        Get
            GroupNames = msGroupNames
        End Get
    End Property

    Public ReadOnly Property GroupCount() As Integer
        Get
            GroupCount = miGroupCount
        End Get
    End Property

    ''' <summary>
    ''' Valid indices run from 0 to GroupCount. The slot at GroupCount holds Nothing.
    ''' </summary>
    Public ReadOnly Property GroupName(ByVal i As Integer) As String
        Get
            GroupName = masGroupName(i)
        End Get
    End Property

    Public ReadOnly Property GroupDescription(ByVal i As Integer) As String
        Get
            GroupDescription = masGroupDescription(i)
        End Get
    End Property

    Public Property LogonCaption() As String
        Get
            LogonCaption = msLogonCaption
        End Get
        Set(ByVal Value As String)
            msLogonCaption = Value
        End Set
    End Property

    ''' <summary>
    ''' The value reaches the token at the next Login or LaunchFileMaintenance.
    ''' </summary>
    Public Property NGLicense() As License.ZENREROLicense
        Get
            NGLicense = mobjLicense
        End Get
        Set(ByVal Value As License.ZENREROLicense)
            mobjLicense = Value
            mbSetLicense = True
        End Set
    End Property
    Public Property CCOWHelper() As CcowHelper
        Get
            CCOWHelper = mobjCCOWHelper
        End Get
        Set(ByVal Value As CcowHelper)
            mobjCCOWHelper = Value
        End Set
    End Property

    Public Property PersonID() As String
        Get
            PersonID = msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by msLoginToken, which is separate from the session ID that Login captures.
    ''' </summary>
    Public Property LoginToken() As String
        Get
            LoginToken = msLoginToken
        End Get
        Set(ByVal Value As String)
            msLoginToken = Value
        End Set
    End Property

    Private msLoginToken As String = String.Empty
    ''' <summary>
    ''' The values are single bits, so a combination can be stored in one Integer and tested with
    ''' And. Example: view plus update is 1 + 4 = 5, and 5 And 4 is nonzero.
    ''' </summary>
    Public Enum TokenBits
        ngViewBit = 1
        ngAddBit = 2
        ngUpdateBit = 4
        ngDeleteBit = 8
        ngPrintBit = 16
    End Enum

    ''' <summary>
    ''' The four Limit flags are read from the token on each call. No service-ID shortcut applies to
    ''' them.
    ''' </summary>
    Public ReadOnly Property LimitEPMPrefLocations As Boolean
        Get
            Return mobjUserAccessToken.LimitEPMPrefLocations
        End Get
    End Property
    Public ReadOnly Property LimitEHRPrefLocations As Boolean
        Get
            Return mobjUserAccessToken.LimitEHRPrefLocations
        End Get
    End Property
    Public ReadOnly Property LimitEPMReportLocations As Boolean
        Get
            Return mobjUserAccessToken.LimitEPMReportLocations
        End Get
    End Property
    Public ReadOnly Property LimitEHRReportLocations As Boolean
        Get
            Return mobjUserAccessToken.LimitEHRReportLocations
        End Get
    End Property

    ''' <summary>
    ''' Sets the person on the token before asking for the practice list, because GetPracticeList
    ''' runs after that assignment. The boolean it returns is the result.
    ''' </summary>
    Public Function CheckPatientExistsInPractice(ByVal sPersonID As String, ByVal sPracticeID As String, ByVal sEnterpriseID As String) As Boolean
        mobjUserAccessToken.GSMNGPersonID = sPersonID
        CheckPatientExistsInPractice = mobjUserAccessToken.GetPracticeList(sEnterpriseID, sPracticeID, 0)
    End Function
    ''' <summary>
    ''' Tests the lUserID argument, not the stored user. Example: after LoginForBBP with an empty
    ''' practices string, a call with -98 falls through to UserPermissionReport(-98, iPermPos). With
    ''' a non-blank string, that string is returned as it stands.
    ''' </summary>
    Public Function GetPracticesByOperation(ByVal iPermPos As Integer, ByVal lUserID As Integer) As String
        If lUserID = BBP_USER_ID Or lUserID = Rosetta_USER_ID Then
            If String.IsNullOrWhiteSpace(msPracticesByOperation) Then
                GetPracticesByOperation = mobjUserAccessToken.UserPermissionReport(lUserID, iPermPos)
            Else
                GetPracticesByOperation = msPracticesByOperation
            End If
            Exit Function
        Else
            GetPracticesByOperation = mobjUserAccessToken.UserPermissionReport(lUserID, iPermPos)
        End If
    End Function

    Public Function GetStationID() As String
        GetStationID = mobjUserAccessToken.GetStationID()
    End Function

    Public Function FoundAppInProcessList(ByVal eProduct As License.Product) As Boolean
        FoundAppInProcessList = mobjUserAccessToken.FoundAppInProcessList(eProduct)
    End Function

    Public Sub BringAppInFocus(ByVal eProduct As License.Product, ByVal sStationID As String, ByVal iUserID As Integer)
        mobjUserAccessToken.BringAppInFocus(eProduct, sStationID, iUserID)
    End Sub

    ''' <summary>
    ''' Refreshes the token's ProductType from ProductID before each launch, since another call may
    ''' have changed it. LoginByPass sets it to 0, for example.
    ''' </summary>
    Public Sub LaunchApp(ByVal sPath As String)

        mobjUserAccessToken.ProductType = ProductID
        mobjUserAccessToken.LaunchApp(sPath)

    End Sub


    Public Sub LaunchExternalApp(ByVal sPath As String)

        mobjUserAccessToken.ProductType = ProductID
        mobjUserAccessToken.LaunchExternalApp(sPath)

    End Sub

    ''' <summary>
    ''' An empty or Nothing product name passes "" to the token. Otherwise, the name is first
    ''' resolved to an executable name by the token.
    ''' </summary>
    Public Sub LaunchWebURI(Optional ByVal productName As String = "")
        If (String.IsNullOrEmpty(productName)) Then
            mobjUserAccessToken.ProductType = ProductID
            mobjUserAccessToken.LaunchWebURI("")
        Else
            mobjUserAccessToken.ProductType = ProductID
            Dim exeName As String = String.Empty
            exeName = mobjUserAccessToken.GetApplicationExeByProductName(productName)
            mobjUserAccessToken.LaunchWebURI(exeName)
        End If
    End Sub

    Public Sub GetUriForProductId(ByVal productId As String)
    End Sub

    ''' <summary>
    ''' The token fills alUsers through the ByRef parameter. Note that the practice ID comes before
    ''' the permission position in the token call.
    ''' </summary>
    Public Sub GetUsersByOperation(ByVal lPermPos As Integer, ByVal sPracticeID As String, ByRef alUsers() As Integer)
        mobjUserAccessToken.PracticePermissionReport(sPracticeID, lPermPos, alUsers)
    End Sub

    Public Function CheckPracticeOperation(ByVal sPracticeID As String, ByVal lPermPos As Integer) As Boolean
        CheckPracticeOperation = True
    End Function

    ''' <summary>
    ''' Both service IDs are allowed every operation. Any other user is checked through the token's
    ''' OperationAllowed.
    ''' </summary>
    Public Function CheckOperation(ByVal ePermPos As PermPosOperation) As Boolean
        If mlUserID = BBP_USER_ID Or mlUserID = Rosetta_USER_ID Then
            CheckOperation = True
        Else
            CheckOperation = mobjUserAccessToken.OperationAllowed(ePermPos)
        End If
    End Function

    ''' <summary>
    ''' There is no service-ID shortcut here, so the token is always asked under the "S" category,
    ''' even after a fixed service login.
    ''' </summary>
    Public Function GetModuleAccessToken(ByVal ePermPos As PermPosModule) As Integer
        GetModuleAccessToken = mobjUserAccessToken.GetToken("S", ePermPos)
    End Function

    Public Function CheckModuleViewAccess(ByVal ePermPos As PermPosModule) As Boolean
        If mlUserID = BBP_USER_ID Or mlUserID = Rosetta_USER_ID Then
            CheckModuleViewAccess = True
        Else
            CheckModuleViewAccess = mobjUserAccessToken.ViewAccess("S", ePermPos)
        End If
    End Function

    ''' <summary>
    ''' Only the BBP ID is let through here. A charge-interface login (-101) is still checked by the
    ''' token under the "T" category.
    ''' </summary>
    Public Function CheckTemplateViewAccess(ByVal nPermPos As Integer) As Boolean
        If mlUserID = BBP_USER_ID Then
            CheckTemplateViewAccess = True
        Else
            CheckTemplateViewAccess = mobjUserAccessToken.ViewAccess("T", nPermPos)
        End If
    End Function

    ''' <summary>
    ''' Works like the view check: both service IDs pass, and other users are checked by the token's
    ''' PrintAccess under "S".
    ''' </summary>
    Public Function CheckModulePrintAccess(ByVal ePermPos As PermPosModule) As Boolean
        If mlUserID = BBP_USER_ID Or mlUserID = Rosetta_USER_ID Then
            CheckModulePrintAccess = True
        Else
            CheckModulePrintAccess = mobjUserAccessToken.PrintAccess("S", ePermPos)
        End If
    End Function

    Public Function CheckModuleUpdateAccess(ByVal ePermPos As PermPosModule) As Boolean
        If mlUserID = BBP_USER_ID Or mlUserID = Rosetta_USER_ID Then
            CheckModuleUpdateAccess = True
        Else
            CheckModuleUpdateAccess = mobjUserAccessToken.UpdateAccess("S", ePermPos)
        End If
    End Function

    Public Function CheckModuleDeleteAccess(ByVal ePermPos As PermPosModule) As Boolean
        If mlUserID = BBP_USER_ID Or mlUserID = Rosetta_USER_ID Then
            CheckModuleDeleteAccess = True
        Else
            CheckModuleDeleteAccess = mobjUserAccessToken.DeleteAccess("S", ePermPos)
        End If
    End Function

    Public Function CheckModuleAddAccess(ByVal ePermPos As PermPosModule) As Boolean
        If mlUserID = BBP_USER_ID Or mlUserID = Rosetta_USER_ID Then
            CheckModuleAddAccess = True
        Else
            CheckModuleAddAccess = mobjUserAccessToken.AddAccess("S", ePermPos)
        End If
    End Function
    ''' <summary>
    ''' The location-string overloads follow the same pattern, with the location ID passed to the
    ''' token. VB picks this overload over the Boolean one when the second argument is a String.
    ''' </summary>
    Public Function CheckModuleUpdateAccess(ByVal ePermPos As PermPosModule, ByVal sLocationId As String) As Boolean
        If mlUserID = BBP_USER_ID Or mlUserID = Rosetta_USER_ID Then
            CheckModuleUpdateAccess = True
        Else
            CheckModuleUpdateAccess = mobjUserAccessToken.UpdateAccess("S", ePermPos, sLocationId)
        End If
    End Function
    Public Function CheckModuleDeleteAccess(ByVal ePermPos As PermPosModule, ByVal sLocationId As String) As Boolean
        If mlUserID = BBP_USER_ID Or mlUserID = Rosetta_USER_ID Then
            CheckModuleDeleteAccess = True
        Else
            CheckModuleDeleteAccess = mobjUserAccessToken.DeleteAccess("S", ePermPos, sLocationId)
        End If
    End Function
    Public Function CheckModuleAddAccess(ByVal ePermPos As PermPosModule, ByVal sLocationId As String) As Boolean
        If mlUserID = BBP_USER_ID Or mlUserID = Rosetta_USER_ID Then
            CheckModuleAddAccess = True
        Else
            CheckModuleAddAccess = mobjUserAccessToken.AddAccess("S", ePermPos, sLocationId)
        End If
    End Function
    ''' <summary>
    ''' In the overloads with two arguments, the token's IsOperationAllowed is called, not
    ''' OperationAllowed.
    ''' </summary>
    Public Function CheckOperation(ByVal ePermPos As PermPosOperation, ByVal sLocationId As String) As Boolean
        If mlUserID = BBP_USER_ID Or mlUserID = Rosetta_USER_ID Then
            CheckOperation = True
        Else
            CheckOperation = mobjUserAccessToken.IsOperationAllowed(ePermPos, sLocationId)
        End If
    End Function

    ''' <summary>
    ''' The Boolean overloads pass a preferred-location flag to the token instead of a location ID.
    ''' The service-ID shortcut is unchanged.
    ''' </summary>
    Public Function CheckModuleUpdateAccess(ByVal ePermPos As PermPosModule, ByVal bPrefLocation As Boolean) As Boolean
        If mlUserID = BBP_USER_ID Or mlUserID = Rosetta_USER_ID Then
            CheckModuleUpdateAccess = True
        Else
            CheckModuleUpdateAccess = mobjUserAccessToken.UpdateAccess("S", ePermPos, bPrefLocation)
        End If
    End Function
    Public Function CheckModuleDeleteAccess(ByVal ePermPos As PermPosModule, ByVal bPrefLocation As Boolean) As Boolean
        If mlUserID = BBP_USER_ID Or mlUserID = Rosetta_USER_ID Then
            CheckModuleDeleteAccess = True
        Else
            CheckModuleDeleteAccess = mobjUserAccessToken.DeleteAccess("S", ePermPos, bPrefLocation)
        End If
    End Function
    Public Function CheckModuleAddAccess(ByVal ePermPos As PermPosModule, ByVal bPrefLocation As Boolean) As Boolean
        If mlUserID = BBP_USER_ID Or mlUserID = Rosetta_USER_ID Then
            CheckModuleAddAccess = True
        Else
            CheckModuleAddAccess = mobjUserAccessToken.AddAccess("S", ePermPos, bPrefLocation)
        End If
    End Function
    ''' <summary>
    ''' Both service IDs return True. Other users are checked by IsOperationAllowed with the
    ''' preferred-location flag.
    ''' </summary>
    Public Function CheckOperation(ByVal ePermPos As PermPosOperation, ByVal bPrefLocation As Boolean) As Boolean
        If mlUserID = BBP_USER_ID Or mlUserID = Rosetta_USER_ID Then
            CheckOperation = True
        Else
            CheckOperation = mobjUserAccessToken.IsOperationAllowed(ePermPos, bPrefLocation)
        End If
    End Function
End Class
