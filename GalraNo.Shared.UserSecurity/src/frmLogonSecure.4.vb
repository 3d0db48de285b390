' Prepares and backs a secure logon form. The load handler reads preferences and INI settings to
' choose an authentication mode, set up the login message and control visibility, and fill the
' enterprise list, and the form keeps the chosen mode so that FillEnterpriseInfo runs after it. A
' single SQL dispatcher runs named queries and leaves its results in shared fields (the gs/gi/gb
' globals and mb flags), which the validation functions read right after calling it.
' FillPracticeInfo reloads practices for one enterprise using the enterprise collection filled
' earlier. Each database helper opens its own client and disposes it before returning.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Images
Imports System.Text
Imports GalraNo.[Shared].Licensing
Imports GalraNo.Data

Partial Friend Class frmLogonSecure
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the setup steps in a fixed order: the authentication mode must be settled before
    ''' FillEnterpriseInfo, which reads mbAuthMode to decide whether to prefill the user name. The
    ''' Finally block clears mbLoading, disposes the client and restores the cursor even when a step
    ''' throws. IsBioAuthEnabled sits outside the Try, so it runs only when the whole load
    ''' succeeded.
    ''' </summary>
    Private Sub frmLogonSecure_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim sSystemMessage As String = String.Empty
        Dim sPrefBypassEntPract As String = String.Empty
        Dim dbClient As DatabaseClient = Nothing
        Dim parameters As List(Of SmartParam) = New List(Of SmartParam)
        Dim sSqlQuery As String

		Try
            mbLoading = True

            ' The disclaimer is an RTF file embedded in this assembly, and the stream is closed as
            ' soon as the rich text box has read it.
            Dim txtStream As IO.Stream = Me.GetType().Assembly.GetManifestResourceStream("GalraNo.Shared.UserSecurity.Disclaimer4.rtf")
            txtDisclaimer.LoadFile(txtStream, RichTextBoxStreamType.RichText)
            txtStream.Close()

            mbValidUser = False

			mcolEnterprises = New ZENREROEnterprises
			mcolPractices = New ZENREROPractices

			mbAllowPIN = False

			''Get preference 1719 - Active directory authentication
			If GetPreferenceValue(1719, "") = "1" Then
				mbAllowADAuth = True
            Else
                mbAllowADAuth = False
            End If

            SetAllowWIAAuthPref()

            'Setup authentication method.
            If mbAllowADAuth Or mbAllowWIAuth Then
                ' In VB a String compared with Nothing is also equal when empty, so an empty path
                ' set through SetINIFile also falls back to GetIniFileName.
                If msIniFile = Nothing Then msIniFile = GetIniFileName()
                'Set last authentication mode used.
                Dim sLastAuthModeUsed As String = String.Empty
                Dim iLastAuthModeUsed As Integer
                sLastAuthModeUsed = Epm.Utilities.IniHelper.ReadString("LOGON", "Last_Auth_Mode", "", msIniFile)
                If String.IsNullOrEmpty(sLastAuthModeUsed) Then
                    sLastAuthModeUsed = "-1"
                End If

                ' If parsing fails, TryParse leaves iLastAuthModeUsed at 0, so a non-numeric entry
                ' selects GalraNoClientDb. Only an empty entry becomes -1 and reaches the default
                ' branch.
                Integer.TryParse(sLastAuthModeUsed, iLastAuthModeUsed)
                ' A stored mode is honoured only if it is still allowed. For example, a stored 2
                ' with Windows integrated auth now off falls to the default branch and picks
                ' Active Directory, because the outer If guarantees that one is allowed; a stored
                ' 1 with AD off picks Windows integrated in the same way.
                If iLastAuthModeUsed = 2 And mbAllowWIAuth Then
                    mbAuthMode = AuthenticationMode.WindowsIntegrated
                ElseIf iLastAuthModeUsed = 1 And mbAllowADAuth Then
                    mbAuthMode = AuthenticationMode.ActiveDirectory
                ElseIf iLastAuthModeUsed = 0 Then
                    mbAuthMode = AuthenticationMode.GalraNoClientDb
                Else
                    If mbAllowWIAuth Then
                        mbAuthMode = AuthenticationMode.WindowsIntegrated
                    Else
                        mbAuthMode = AuthenticationMode.ActiveDirectory
                    End If
                End If

                'Set authentication mode in combo box
                PopulateAuthModeList()
                cboAuthMode.Visible = True
            Else
                mbAuthMode = AuthenticationMode.GalraNoClientDb
                cboAuthMode.Visible = False
            End If

            'Get preference 189 - Bypass Enterprise and practice selection
            sPrefBypassEntPract = GetPreferenceValue(189, "")
            ' "NULL" is the text this preference lookup returns when no value exists and is
            ' treated as off.
            If sPrefBypassEntPract = "NULL" Then
                mbBypassEntPract = False
            Else
                ' AndAlso ensures the string is compared with 1 only after IsNumeric passes,
                ' because under Option Strict Off a non-numeric string such as "abc" would throw
                ' on conversion. Any numeric text equal to 1, such as "1.0", also turns the bypass
                ' on.
                If IsNumeric(sPrefBypassEntPract) AndAlso sPrefBypassEntPract = 1 Then
                    mbBypassEntPract = True
                Else
                    mbBypassEntPract = False
                End If
            End If

            'Get preference 1505 - System Login Message
            sSystemMessage = GetPreferenceValue(1505, "")
            ' When the preference is "NULL" the label keeps its designer text, and the CCHIT flag
            ' is not queried at all.
            If sSystemMessage <> "NULL" Then

                SQL("SELECT CCHIT IND")

                ' A non-empty configured message always wins; the CCHIT flag only decides between
                ' a fixed warning and hiding the label when the message is empty.
                If sSystemMessage <> String.Empty Then

                    lblSystemMessage.Text = sSystemMessage
                Else
                    'If preference value is not found, check if CCHIT is enabled.
                    'If enabled, then display text in lblSystemMessage.
                    If mbCCHITEnabled Then
                        lblSystemMessage.Text = "This system should only be accessed by authorized users"

                    Else
                        lblSystemMessage.Visible = False
                    End If
                End If
            End If

            LoadImages()
            PositionImages()

            ' For Windows integrated logons the domain box is seeded with this machine's domain
            ' name, so the user does not have to type it.
            If mbAuthMode = AuthenticationMode.WindowsIntegrated Then
                cboDomain.SelectedText = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().DomainName
            End If

            FillEnterpriseInfo()

            ' Loads the invalid-login limits into the globals before any logon attempt can be
            ' counted against them.
            SQL("SELECT INVALID LOGON REQS")

            'If PIN autologon is possible, then set focus to PIN box
            If mbPINFocus And mbAllowPIN Then
                Epm.Utilities.FormHelper.SetToTopTabIndex(Me, txtPIN)
            Else
                ' Both branches put the user name first. When a name was prefilled from the INI
                ' file, the following calls run in this order, with txtPassword handled last.
                If txtUserName.Text = Nothing Then
                    Epm.Utilities.FormHelper.SetToTopTabIndex(Me, txtUserName)
                Else
                    Epm.Utilities.FormHelper.SetToTopTabIndex(Me, txtUserName)
                    Epm.Utilities.FormHelper.SetToTopTabIndex(Me, txtPIN)
                    Epm.Utilities.FormHelper.SetToTopTabIndex(Me, cboPractice)
                    Epm.Utilities.FormHelper.SetToTopTabIndex(Me, cboEnterprise)
                    Epm.Utilities.FormHelper.SetToTopTabIndex(Me, txtPassword)
                End If
            End If

            ' Hides the enterprise and practice selectors when preference 189 resolved to bypass;
            ' they are still filled, so their selections remain available.
            If mbBypassEntPract = True Then
                cboPractice.Visible = False
                cboEnterprise.Visible = False
            End If

            ' Picks the product logo from the licence product type. In the Case Else branch, when
            ' no caption or executable name matches, picProduct keeps whatever image it already
            ' had.
            Select Case moUserAccessToken.ProductType
                Case License.Product.GalraNoPLSR
                    picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.loginlogopsr)
                Case License.Product.ngTemplateEditor
                    picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.TemplateEditor)
                Case License.Product.GalraNoDX
                    picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.loginlogogalranodx)
                Case License.Product.MobileNG1stEndeavor
                    picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.MobileNG1stEndeavor)
                Case License.Product.Enterprise
                    picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.GalraNoEnterprise)
                Case License.Product.ngFileMaintenance
                    ' File Maintenance can run under several hosts, so the caption and then the
                    ' entry executable's path decide which logo is used.
                    If moUserAccessToken.LogonCaption = "GalraNo File Maintenance" Then
                        picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.loginlogoub)
                    ElseIf InStr(System.Reflection.Assembly.GetEntryAssembly.Location.ToLower(), "galranoepmrptsvr.exe", CompareMethod.Text) > 0 Then
                        'Use Report Server logo when running from the report server executable
                        picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.loginlogorptsvr)
                    Else
                        picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.LOGINLOGO)
                    End If
                Case License.Product.EnterpriseAdmin
                    picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.EnterpriseAdmin)
                Case License.Product.GalraNoEnterpriseDx
                    picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.GalraNoEnterpriseDx)
                Case License.Product.ngReportSvr
                    picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.loginlogorptsvr)
                Case License.Product.GalraNoFamilyHealthMaintenance
                    picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.NgfhmMaint)
                Case License.Product.GalraNoFamilyHealthMobile
                    picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.NgfhmMobil)
                Case License.Product.GalraNoFamilyHealthDx
                    picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.NgfhmDx)
                Case Else
                    If moUserAccessToken.LogonCaption = "GalraNo File Maintenance" Then
                        picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.loginlogoub)
                    ElseIf AppDomain.CurrentDomain.SetupInformation.ApplicationName IsNot Nothing AndAlso AppDomain.CurrentDomain.SetupInformation.ApplicationName.ToLower.Equals("ngsystemadmin.exe") Then
                        picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.GalraNoSystemAdmin)
                    Else
                        If AppDomain.CurrentDomain.FriendlyName.ToLower().Equals("templateeditor.exe") Then
                            picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.TemplateEditor)

                        ElseIf AppDomain.CurrentDomain.FriendlyName.ToLower().Equals("bbpmanager.exe") Then
                            picProduct.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.BBPManager)
                        End If

                    End If
            End Select

            picProduct.BackgroundImageLayout = ImageLayout.None
            picProduct.BringToFront()
            txtDisclaimer.BringToFront()

            lblVersion.Text = "Version: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision

            'Display database name
            dbClient = UserSecurityDBClient.GetDatabaseClient()
            ' db_name() returns the name of the database the client is connected to, so the label
            ' shows where the logon will be checked.
            sSqlQuery = "SELECT db_name() AS database_name "
            lblDatabase.Text = "Database: " & dbClient.ExecuteSmartValue(sSqlQuery, parameters.ToArray()).GetString()
        Finally
            mbLoading = False
            If dbClient IsNot Nothing Then dbClient.Dispose()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
        IsBioAuthEnabled()
    End Sub

    ''' <summary>
    ''' Bit value 2 of miUseBioAuth marks a loaded plugin. For example, 3 And 2 = 2 unloads it,
    ''' while 1 And 2 = 0 skips the unload.
    ''' </summary>
    Private Sub frmLogonSecure_FormClosed(eventSender As Object, eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        'Unload BioAuth plugin to allow processes to shut down.
        If (miUseBioAuth And 2) <> 0 Then BioAuth1.Unload()
    End Sub

    ''' <summary>
    ''' Returns False only when entity inactivity checking is on and the user's last logon is older
    ''' than the allowed number of days. It refreshes gsEntityInactiveDays through SQL first, so it
    ''' does not depend on an earlier query.
    ''' </summary>
    Private Function ValidateLoginActivity() As Boolean
        Dim dtLastLogon As String
        Dim bLoginOK As Boolean = True

        SQL("SELECT ENTITY INACTIVITY")

        ' When the inactivity indicator is not "Y", SQL leaves the value empty, which is not
        ' numeric, so the check passes.
        If Not IsNumeric((gsEntityInactiveDays)) Then Return bLoginOK

        ' The stored last logon date is eight-character yyyyMMdd text, the same format the "UPDATE
        ' LAST LOGON DATE" action writes; anything shorter is ignored and the login is allowed.
        If Len(Trim(gsLastLogonDate)) < 8 Then Return bLoginOK


        dtLastLogon = gsLastLogonDate 'convert text date to datetype 
        ' Rearranges yyyyMMdd into MM/dd/yyyy so that ParseExact with the invariant culture can
        ' read it regardless of regional settings.
        dtLastLogon = Mid(dtLastLogon, 5, 2) & "/" & Mid(dtLastLogon, 7, 2) & "/" & Mid(dtLastLogon, 1, 4) ' format data to date format
        'UPGRADE_WARNING: Couldn't resolve default property of object Microsoft.VisualBasic.Compatibility.VB6.Support.Format().
        If CShort(gsEntityInactiveDays) > 0 And CShort(gsEntityInactiveDays) < DateDiff(Microsoft.VisualBasic.DateInterval.Day, DateTime.ParseExact(dtLastLogon, "MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture), DateTime.Today) Then
            bLoginOK = False
        End If

        Return bLoginOK

    End Function

    ''' <summary>
    ''' Returns True only when the user behind the current logon attempt has already been
    ''' deactivated for too many invalid logins.
    ''' </summary>
    Private Function ValidateLoginInactiveUser() As Boolean
        Dim sPIN As String = String.Empty
        Dim sUserID As String
        Dim sLoginID As String = String.Empty
        Dim sPassword As String = String.Empty
        Dim bValidate As Boolean = False

        sPIN = txtPIN.Text.Trim()
        sLoginID = txtUserName.Text.Trim().ToLower()
        sPassword = txtPassword.Text.Trim()

        'Get user based on login method used.
        If moUserAccessToken.UserID <> String.Empty Then
            sUserID = moUserAccessToken.UserID
        ElseIf sLoginID.Length > 0 AndAlso sPassword.Length > 0 Then
            sUserID = GetUser(sLoginID, "GET_USER_FROM_LOGINID", sPassword)
        ElseIf sPIN.Length > 0 Then
            sUserID = GetUser(sPIN, "GET_USER_FROM_PIN", Nothing)
        Else
            GoTo skipOnError
        End If

        'Validate user if it is found
        If sUserID <> Nothing Then
            'Check if login attempt user was deactivated due to invalid login attempts.
            SQL("SELECT INACTIVE USER", sUserID)
            If mbInactiveLoginAttemptUser Then
                bValidate = True
            End If
        End If
skipOnError:
        Return bValidate
    End Function

    ''' <summary>
    ''' Dispatches on an action string and stores each query's result in shared fields rather than
    ''' returning it. An unrecognised action just opens and disposes a client. sUserID is used only
    ''' by the two actions that target one user and must be numeric text for Convert.ToInt32.
    ''' </summary>
    Private Sub SQL(ByVal sAction As String, Optional ByVal sUserID As String = "")

        Dim sSQL As StringBuilder = New StringBuilder()
        Dim parameters As List(Of SmartParam) = New List(Of SmartParam)
        Dim dbClient As DatabaseClient = Nothing

        Try
            dbClient = UserSecurityDBClient.GetDatabaseClient()

            Select Case sAction
                Case "SELECT ENTITY INACTIVITY"
                    '' prefill data
                    gsEntityInactiveDays = String.Empty
                    gsEntityPasswordExpDays = String.Empty

                    sSQL.Append("SELECT inactive_user_days, inactive_user_days_ind, password_expiration_days, ")
                    sSQL.Append("password_expiration_days_ind FROM sys_info ")

                    Using oData As SmartDataReader = New SmartDataReader(sSQL.ToString, dbClient, parameters.ToArray())
                        If oData.Read() Then
                            If oData("inactive_user_days_ind").GetString() = "Y" Then _
                                gsEntityInactiveDays = oData("inactive_user_days").GetString()

                            If oData("password_expiration_days_ind").GetString() = "Y" Then _
                                gsEntityPasswordExpDays = oData("password_expiration_days").GetString()
                        End If
                    End Using

                Case "SELECT INVALID LOGON REQS"
                    '' prefill data
                    sSQL = sSQL.Clear
                    sSQL.Append("SELECT nbr_invalid_login, deactivate_invalid_login_ind FROM sys_info")

                    Using oData As SmartDataReader = New SmartDataReader(sSQL.ToString, dbClient, parameters.ToArray())
                        If oData.Read() Then
                            ' GetInt32Safe keeps a NULL column from throwing; the count is stored
                            ' as a Short for later comparison with failed attempts.
                            giInvalidLoginAttempts = CShort(oData("nbr_invalid_login").GetInt32Safe())
                            gbInvalidLoginDeactivate = If(oData("deactivate_invalid_login_ind").GetString() = "Y", 1, 0)
                        End If
                    End Using

                Case "UPDATE LAST LOGON DATE"
                    ' Convert.ToInt32 throws if the token's UserID is not numeric text, so this
                    ' action must run only after a user has been resolved.
                    parameters.Add(New SmartParam("@user_id", Convert.ToInt32(moUserAccessToken.UserID), ParameterDirection.Input))

                    sSQL = sSQL.Clear
                    sSQL.Append("UPDATE user_mstr SET last_logon_date = '")
                    ' The date is written as yyyyMMdd text, matching what ValidateLoginActivity
                    ' later parses.
                    sSQL.Append(DateTime.Now.ToString("yyyyMMdd"))
                    sSQL.Append("' ")
                    sSQL.Append("WHERE user_id = @user_id ")

                    dbClient.ExecuteNonQuery(sSQL.ToString(), parameters.ToArray())

                Case "UPDATE INACTIVE INVALID LOGON USER"

                    parameters.Add(New SmartParam("@user_id", Convert.ToInt32(sUserID), ParameterDirection.Input))

                    sSQL = sSQL.Clear
                    ' Sets the flag that the "SELECT INACTIVE USER" action later counts.
                    sSQL.Append("UPDATE user_mstr SET deact_invalid_login_user_ind = 'Y' ")
                    sSQL.Append("WHERE user_id = @user_id ")

                    dbClient.ExecuteNonQuery(sSQL.ToString(), parameters.ToArray())

                Case "SELECT INACTIVE USER"

                    parameters.Add(New SmartParam("@user_id", Convert.ToInt32(sUserID), ParameterDirection.Input))

                    sSQL = sSQL.Clear
                    sSQL.Append("SELECT COUNT(*) AS record_count FROM user_mstr ")
                    sSQL.Append("WHERE deact_invalid_login_user_ind = 'Y' ")
                    sSQL.Append("AND user_id = @user_id ")

                    Using oData As SmartDataReader = New SmartDataReader(sSQL.ToString, dbClient, parameters.ToArray())
                        ' A count above zero means the user carries the deactivation flag. This
                        ' action only ever sets mbInactiveLoginAttemptUser to True.
                        If oData.Read() AndAlso oData("record_count").GetInt32Safe() > 0 Then
                            mbInactiveLoginAttemptUser = True
                        End If
                    End Using

                Case "SELECT CCHIT IND"
                    'Check if CCHIT flag is enabled in sys_info table.
                    sSQL = sSQL.Clear
                    sSQL.Append("SELECT cchit_ind FROM sys_info")
                    ' A single scalar read; only "Y" enables CCHIT, so an empty or other value is
                    ' treated as off.
                    mbCCHITEnabled = If(dbClient.ExecuteSmartValue(sSQL.ToString(), parameters.ToArray()).GetString() = "Y", 1, 0)
            End Select
        Finally
            dbClient.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Lets the host supply the INI path before the form loads; Load and FillEnterpriseInfo look up
    ''' a default only when it is still empty.
    ''' </summary>
    Public Sub SetINIFile(ByVal sIniFile As String)
        msIniFile = sIniFile
    End Sub

    ''' <summary>
    ''' Fills the enterprise combo and mcolEnterprises in parallel, then selects one entry.
    ''' Preference 117 is read here, and the flag it sets decides whether the user name is prefilled
    ''' and, back in Load, where focus goes.
    ''' </summary>
    Private Sub FillEnterpriseInfo()
        Dim sSQLQuery As StringBuilder = New StringBuilder()
        Dim parameters As List(Of SmartParam) = New List(Of SmartParam)
        Dim iEnterpriceSelectedIndex As Short
        Dim iLastEnterpriseSelectIndex As Short
        Dim sEnterpriseID As String = String.Empty
        Dim sEnterpriseName As String = String.Empty
        Dim dbClient As DatabaseClient = Nothing

        Try
            'Get pin focus preference
            If GetPreferenceValue(117, "") = "0" Then
                mbPINFocus = False
            Else
                mbPINFocus = True
            End If

            'Get ini file
            If msIniFile = Nothing Then msIniFile = GetIniFileName()
            ' The last enterprise, practice and user name come from the INI file only when no
            ' connection string is set; otherwise they stay as they were, and both branches open
            ' the same kind of client.
            If DBConnectionString = String.Empty Then
                'Retrieve last enterprise to which successful login
                msLastEnterprise = Epm.Utilities.IniHelper.ReadString("LOGON", "Last_Enterprise", "", msIniFile)

                'Retrieve last Practice that the user logged on successfully
                msLastPractice = Epm.Utilities.IniHelper.ReadString("LOGON", "Last_Provider", "", msIniFile)

                ' The user name is not prefilled when the PIN box takes focus or when Windows
                ' integrated logons supply the identity.
                If mbPINFocus = False And Not (mbAuthMode = AuthenticationMode.WindowsIntegrated) Then
                    txtUserName.Text = Epm.Utilities.IniHelper.ReadString("LOGON", "Last_UserName", "", msIniFile)
                End If

                dbClient = UserSecurityDBClient.GetDatabaseClient()
            Else
                dbClient = UserSecurityDBClient.GetDatabaseClient()
            End If

            iLastEnterpriseSelectIndex = -1
            iEnterpriceSelectedIndex = -1

            sSQLQuery.Append("SELECT enterprise_id, enterprise_name ")
            sSQLQuery.Append("FROM enterprise ")
            sSQLQuery.Append("WHERE delete_ind = 'N' ")
            sSQLQuery.Append("ORDER BY enterprise_name ")

            ' An enterprise passed on the command line as /ent:<id> overrides the remembered one.
            Dim currentEntID As String = GetCommandLineValue(System.Environment.CommandLine, "/ent:", "/").Trim
            Dim newEntIndex As Integer = -1

            Using rs As SmartDataReader = New SmartDataReader(sSQLQuery.ToString(), dbClient, parameters.ToArray())
                While rs.Read()
                    ' Blank names are skipped without advancing the counter, so the counter stays
                    ' equal to the combo index of the item just added.
                    If rs("enterprise_name").GetString().Trim().Length > 0 Then
                        iEnterpriceSelectedIndex = iEnterpriceSelectedIndex + 1

                        cboEnterprise.Items.Add(rs("enterprise_name").GetString().Trim())
                        sEnterpriseID = rs("enterprise_id").GetString().Trim()
                        sEnterpriseName = rs("enterprise_name").GetString().Trim()

                        If Not String.IsNullOrEmpty(currentEntID) AndAlso currentEntID = sEnterpriseID Then
                            newEntIndex = iEnterpriceSelectedIndex
                        End If

                        mcolEnterprises.Add(sEnterpriseID, New ZENREROEnterprise(sEnterpriseID, sEnterpriseName))
                        ' Matches either the token's enterprise or the INI value. Rows come in
                        ' name order and later matches overwrite earlier ones, so the last
                        ' matching enterprise in that order is selected.
                        If sEnterpriseID = moUserAccessToken.EnterpriseID OrElse sEnterpriseID = msLastEnterprise Then
                            iLastEnterpriseSelectIndex = iEnterpriceSelectedIndex
                        End If
                    End If
                End While
            End Using

            iEnterpriceSelectedIndex = -1
            ' Selection priority: a single enterprise is always chosen; otherwise the command-line
            ' ID; otherwise the remembered match. For example, with rows A, B, C and /ent:
            ' matching B, index 1 is selected. If nothing matches, -1 leaves the combo without a
            ' selection.
            If cboEnterprise.Items.Count = 1 Then
                cboEnterprise.SelectedIndex = 0
            ElseIf newEntIndex <> -1 Then
                cboEnterprise.SelectedIndex = newEntIndex
            Else
                cboEnterprise.SelectedIndex = iLastEnterpriseSelectIndex
            End If
        Finally
            If dbClient IsNot Nothing Then dbClient.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the practice combo and mcolPractices for one enterprise. Without an argument it
    ''' resolves the enterprise from the combo's display text, which requires mcolEnterprises to
    ''' have been filled by FillEnterpriseInfo.
    ''' </summary>
    Private Sub FillPracticeInfo(Optional ByVal selectedEnterpriseID As String = "")
        Dim sSQLQuery As StringBuilder = New StringBuilder()
        Dim parameters As List(Of SmartParam) = New List(Of SmartParam)
        Dim bEnterpriseFound As Boolean
        Dim iPracticeSelectedIndex As Short
        Dim iLastPracticeSelectedIndex As Short
        Dim oEnterprise As ZENREROEnterprise
        Dim sEnterpriseID As String = String.Empty
        Dim sEnterpriseName As String = String.Empty
        Dim sPracticeID As String = String.Empty
        Dim sPracticeName As String = String.Empty

        Try
            ' Clearing first ensures that switching enterprises never leaves practices of the
            ' previous one behind.
            cboPractice.Items.Clear()
            mcolPractices.Clear()

            If String.IsNullOrEmpty(selectedEnterpriseID) Then
                ' With no enterprise selected the practice list is left empty.
                If cboEnterprise.SelectedIndex = -1 Then
                    Exit Sub
                End If

                sEnterpriseName = cboEnterprise.Text

                bEnterpriseFound = False
                ' The ID is found by comparing trimmed names, and the flag keeps the first match
                ' if two enterprises share a name. If none matches, the ID stays empty and the
                ' query returns practices for an empty enterprise ID.
                For Each oEnterprise In mcolEnterprises.Values
                    If Trim(oEnterprise.EnterpriseName) = Trim(sEnterpriseName) And Not bEnterpriseFound Then
                        sEnterpriseID = oEnterprise.EnterpriseID
                        bEnterpriseFound = True
                    End If
                Next oEnterprise
                oEnterprise = Nothing

            Else
                sEnterpriseID = selectedEnterpriseID
            End If

            iLastPracticeSelectedIndex = -1
            iPracticeSelectedIndex = -1

            parameters.Add(New SmartParam("@enterprise_id", sEnterpriseID, ParameterDirection.Input))

            sSQLQuery.Append("SELECT practice_name, practice_id ")
            sSQLQuery.Append("FROM practice ")
            sSQLQuery.Append("WHERE enterprise_id = @enterprise_id ")
            sSQLQuery.Append("AND delete_ind = 'N' ")
            sSQLQuery.Append("ORDER BY practice_name ")

            ' A practice passed as /prac:<id> on the command line takes priority over the
            ' remembered one, just as /ent: does for enterprises.
            Dim currentPracID As String = GetCommandLineValue(System.Environment.CommandLine, "/prac:", "/").Trim()
            Dim newPracIndex As Integer = -1

            Using dbClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                Using rs As SmartDataReader = New SmartDataReader(sSQLQuery.ToString(), dbClient, parameters.ToArray())
                    'Set the controls
                    While rs.Read()
                        ' As with enterprises, blank names are skipped without advancing the
                        ' counter, so the indexes stay aligned with the combo items.
                        If rs("practice_name").GetString().Trim().Length > 0 Then
                            iPracticeSelectedIndex = iPracticeSelectedIndex + 1

                            cboPractice.Items.Add(rs("practice_name").GetString().Trim())
                            sPracticeID = rs("practice_id").GetString().Trim()
                            sPracticeName = rs("practice_name").GetString().Trim()
                            mcolPractices.Add(sPracticeID, New ZENREROPractice(sPracticeID, sPracticeName))

                            If Not String.IsNullOrEmpty(currentPracID) AndAlso currentPracID = sPracticeID Then
                                newPracIndex = iPracticeSelectedIndex
                            End If

                            ' Matches the token's practice or the INI value; the last match in
                            ' name order is the one kept.
                            If sPracticeID = moUserAccessToken.PracticeID OrElse sPracticeID = msLastPractice Then
                                iLastPracticeSelectedIndex = iPracticeSelectedIndex
                            End If
                        End If
                    End While
                End Using
            End Using
            iPracticeSelectedIndex = -1

            ' Uses the same priority as for enterprises: a single practice, then the command-line
            ' ID, then the remembered match, else -1 for no selection.
            If cboPractice.Items.Count = 1 Then
                cboPractice.SelectedIndex = 0
            ElseIf newPracIndex <> -1 Then
                cboPractice.SelectedIndex = newPracIndex
            Else
                cboPractice.SelectedIndex = iLastPracticeSelectedIndex
            End If
        Finally
        End Try

    End Sub
End Class
