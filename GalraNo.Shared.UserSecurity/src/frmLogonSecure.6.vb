Option Compare Binary

Option Explicit On
Option Strict Off


Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports GalraNo.Data
Imports GalraNo.[Shared].Crypto
Imports GalraNo.Epm.Components.SignificantEvents

Partial Friend Class frmLogonSecure
    Inherits System.Windows.Forms.Form

    Private Function GetLDAPUser(sDomain As String, sUsername As String, sPassword As String, Optional bSilentMode As Boolean = False) As String
        Dim lvAdded As Boolean = True
        Dim lsErrorDescription As String = ""
        Dim sGetUserID As String = String.Empty
        Dim sQuery As String = String.Empty


        Dim lcParams As List(Of SmartParam) = New List(Of SmartParam)
        Dim sProxyUsername As String = String.Empty
        Dim sProxyPassword As String = String.Empty

        'In Windows integrated mode, bypass the domain user account check. Otherwise perform a check.
        If mbAuthMode = AuthenticationMode.WindowsIntegrated Then
            ' Any active directory security check has been done by WebSynergy without Galrano's intervention
            lvAdded = True
        Else
            Try

                Dim PrincipalContextRef As PrincipalContext = Nothing
                Dim domainObject As UserPrincipal = Nothing

                ' Look up a proxy user account
                If GetProxyAccount(sDomain, sProxyUsername, sProxyPassword) Then
                    Try
                        ' Attempt to create a principal object using the proxy user account
                        PrincipalContextRef = New PrincipalContext(ContextType.Domain, sDomain, Nothing, System.DirectoryServices.AccountManagement.ContextOptions.Negotiate, sProxyUsername, sProxyPassword)
                        domainObject = New UserPrincipal(PrincipalContextRef)
                        domainObject.SamAccountName = sUsername
                    Catch ex As Exception
                        ' Failed to create a principal object using the proxy user account; return failure
                        lvAdded = False
                        lsErrorDescription += "Error authenticating LDAP proxy user account. " & ex.Message & Environment.NewLine

                    End Try
                Else
                    ' There isn't a proxy user account; assume attempting to bind to the LDAP object using the user's credentials

                    ' Create a principal context using the LDAP_Domain field as the PrincipalContext domain name
                    Dim dcParsed() As String = sDomain.Split("."c)
                    Dim sDC As String = String.Empty
                    For Each val As String In dcParsed
                        sDC += "dc=" & val & ","
                    Next
                    sDC = sDC.Substring(0, sDC.Length - 1)
                    PrincipalContextRef = New PrincipalContext(ContextType.Domain, sDomain, sDC)

                    ' Create a principal object using the sUsername parameter value as the user account to retrieve
                    domainObject = New UserPrincipal(PrincipalContextRef)
                    domainObject.SamAccountName = sUsername

                End If

                Using PrincipalContextRef
                Using ps As New PrincipalSearcher()
                ps.QueryFilter = domainObject
                Using psresult As PrincipalSearchResult(Of Principal) = ps.FindAll()
                If psresult.Count = 0 Then
                    ' Username not found.
                    lsErrorDescription += "Username not found." & Environment.NewLine
                    lvAdded = False
                    GoTo CheckLDAPDone
                ElseIf psresult.Count > 1 Then
                    ' Username not unique.
                    lsErrorDescription += "Username not unique." & Environment.NewLine
                    lvAdded = False
                    GoTo CheckLDAPDone
                End If

                Dim UserPrincipalRef As UserPrincipal = CType(psresult.First(), UserPrincipal)
                If UserPrincipalRef.Enabled = False Then
                    ' The account is disabled.
                    lsErrorDescription += "The account is disabled." & Environment.NewLine
                    lvAdded = False
                    GoTo CheckLDAPDone
                End If
                If UserPrincipalRef.IsAccountLockedOut = True Then
                    ' The account is locked.
                    lsErrorDescription += "The account is locked." & Environment.NewLine
                    lvAdded = False
                    GoTo CheckLDAPDone
                End If

                If UserPrincipalRef.PasswordNeverExpires = False Then


                    'work around for the fact that .NET differs with ADSI if < 1601
                    'if nulls set to 1/1/1601 date
                    If UserPrincipalRef.AccountExpirationDate IsNot Nothing Then
                        If (UserPrincipalRef.AccountExpirationDate < DateTime.Now) Then
                            ' The account password has expired.
                            lsErrorDescription += "The account password has expired." & Environment.NewLine
                            lvAdded = False
                        Else
                            'Check the account expiration date and password date. 
                            Dim dateDiff As TimeSpan = CType(UserPrincipalRef.AccountExpirationDate - DateTime.Now, TimeSpan)
                            If dateDiff.Days <= 10 Then
                                lsErrorDescription += "The account password will expire in " + dateDiff.Days.ToString + " days." + Environment.NewLine
                            End If
                        End If
                    End If

                    'Check PasswordLastSet
                    'WORK AROUND FOR THE FACT THAT .NET IS DIFFERENT THAN ADSI < 1601
                    'IF THEY ARE NULL THEN IT IS SET TO 1/1/1601 instead of nothing went use .net
                    If UserPrincipalRef.LastPasswordSet IsNot Nothing Then
                        Dim maxPasswordAge As Integer = GetMaxPwdAgeDays(sDomain, sProxyUsername, sProxyPassword)
                        If maxPasswordAge <> 0 Then
                            Dim daysSincePasswordChange As Integer = CInt(CType(DateTime.Now - UserPrincipalRef.LastPasswordSet, TimeSpan).Days)
                            Dim daysUntilPasswordExpires As Integer = maxPasswordAge - daysSincePasswordChange
                            If daysUntilPasswordExpires < 0 Then
                                lsErrorDescription += "The account password has expired." & Environment.NewLine
                                lvAdded = False
                            ElseIf daysUntilPasswordExpires < 10 Then
                                lsErrorDescription += "The account password will expire in " + daysUntilPasswordExpires.ToString + " days." + Environment.NewLine
                            End If
                        End If
                    End If
                End If
                End Using
                End Using
                End Using


            Catch ex As Exception
                lvAdded = False
                lsErrorDescription += "Error authenticating user. " & ex.Message & Environment.NewLine

            End Try

        End If

CheckLDAPDone:

        If lvAdded Then
            Dim dirEntry As System.DirectoryServices.DirectoryEntry = Nothing
            Dim oNative As Object

            Try

                ' In Windows integrated mode, bypass the following domain user account check. Otherwise perform a check.
                If mbAuthMode = AuthenticationMode.WindowsIntegrated Then
                    ' Any active directory security check has been done by WebSynergy without Galrano's intervention
                    lvAdded = True
                    GoTo LDAPCheckDone
                End If

                ' Create a directory entry object and apply the user credentials
                dirEntry = New DirectoryEntry("LDAP://" & sDomain, sDomain & "\" & sUsername, sPassword, AuthenticationTypes.Secure)

                ' a bind to obtain the native object of the directory entry will fail if the credentials are unauthenticated
                oNative = dirEntry.NativeObject

                'No need for further processing. If the bind to the active directory succeeded, authentication is successful
                lvAdded = True

            Catch ex As Exception
                lvAdded = False
                lsErrorDescription += "Error authenticating user. " & ex.Message & Environment.NewLine

            Finally
                If dirEntry IsNot Nothing Then dirEntry.Dispose()
            End Try

        End If

LDAPCheckDone:

        If lvAdded Then

            ' Open the NGUserSecurity Database

            Try

                lcParams.Add(New SmartParam("@LDAP_DOMAIN", sDomain, ParameterDirection.Input))
                lcParams.Add(New SmartParam("@LDAP_Username", sUsername, ParameterDirection.Input))

                sQuery = "SELECT user_id FROM user_mstr where LDAP_Domain = @LDAP_DOMAIN and LDAP_Username = @LDAP_Username and user_id >= 0"

                Using dbc As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                    Using lrsLogonData As SmartDataReader = New GalraNo.Data.SmartDataReader(sQuery.ToString, dbc, lcParams.ToArray)

                        'Saving the user id
                        If lrsLogonData.Read Then
                            sGetUserID = CType(lrsLogonData.Item("user_id"), GalraNo.Core.NGValue).GetString
                            If lrsLogonData.Read Then
                                sGetUserID = "" ' erases user id; user id will be null because of error below.
                                lsErrorDescription += "Multiple GalraNo user accounts found mapped to this directory account."

                                lvAdded = False
                            Else
                                lvAdded = True
                            End If
                        Else
                            lvAdded = False
                            lsErrorDescription += "No GalraNo user account found mapped to this directory account."

                        End If

                    End Using
                End Using


            Catch ex As Exception

                lvAdded = False
                lsErrorDescription += "Error retrieving a GalraNo user account for this directory account."

            Finally

            End Try

        End If

        If Len(lsErrorDescription) > 0 And Not bSilentMode Then
            MessageBox.Show(lsErrorDescription, MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        Return sGetUserID

    End Function    'GetLDAPUser

    Public Function GetProxyAccount(ByVal sDomain As String, ByRef sProxyUsername As String, ByRef sProxyPassword As String) As Boolean

        'Initialize
        Dim sQuery As String = String.Empty

        'Create Query
        Dim lcParams As List(Of SmartParam) = New List(Of SmartParam)

        ' if the domain is empty, there cannot be a proxy account
        If String.IsNullOrEmpty(sDomain) Then

            Return False

        Else

            ' search for a proxy account in the user_mstr table

            ' domain field value populated with the user-submitted domain value
            lcParams.Add(New SmartParam("@LDAP_DOMAIN", sDomain, ParameterDirection.Input))

            ' query the user_mstr table for domain match
            sQuery = "SELECT LDAP_Username, LDAP_Distinguished_Name FROM user_mstr where LDAP_Domain = @LDAP_DOMAIN and user_id <= -1000"

            Using dbc As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                Using lrsLogonData As SmartDataReader = New GalraNo.Data.SmartDataReader(sQuery.ToString, dbc, lcParams.ToArray)

                    'Saving the proxy credentials
                    If lrsLogonData.Read Then

                        Dim sDecrypt As String = CType(lrsLogonData.Item("LDAP_Username"), GalraNo.Core.NGValue).GetString()
                        Dim sOrigPassword As String = DecryptValue(CType(lrsLogonData.Item("LDAP_Distinguished_Name"), GalraNo.Core.NGValue).GetString(), sDecrypt)

                        sProxyUsername = sDecrypt
                        sProxyPassword = sOrigPassword

                        Return True

                    Else

                        Return False

                    End If

                End Using
            End Using

        End If

    End Function    'GetProxyAccount

    Private Function GetUser(sID As String, bMode As String, Optional sPassword As String = Nothing) As String

        'Initialize
        Dim lvReturn As String = String.Empty
        Dim sQuery As String = String.Empty
        Dim oHash As SHA1 = New SHA1
        Dim sHashPassword As String
        Dim sHashPIN As String
        WriteToLoginLogFile("Entering frmLogonSecure.ValidateFingerprint")

        Try


            Dim lcParams As List(Of SmartParam) = New List(Of SmartParam)

            sHashPIN = String.Empty
            sHashPassword = String.Empty


            If bMode = "GET_LOGIN_FROM_USERID" Then
                lcParams.Add(New SmartParam("@user_id", Convert.ToInt32(sID), ParameterDirection.Input))

                sQuery = "SELECT login_id FROM user_mstr where user_id = @user_id"
                Using dbc As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                    lvReturn = dbc.ExecuteSmartValue(sQuery.ToString, lcParams.ToArray).GetString
                End Using
                WriteToLoginLogFile("Returning frmLogonSecure.GetUser @user_id=" & sID & " login_id=" & lvReturn)

            ElseIf bMode = "GET_USER_FROM_LOGINID" Then


                sHashPassword = oHash.GetHash(LCase(sID) & "nghash" & sPassword.Trim)

                lcParams.Add(New SmartParam("@login_id", sID, ParameterDirection.Input))
                lcParams.Add(New SmartParam("@password", sHashPassword, ParameterDirection.Input))

                sQuery = "SELECT user_id FROM user_mstr where login_id = @login_id and password = @password "

                Using dbc As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                    lvReturn = dbc.ExecuteSmartValue(sQuery.ToString, lcParams.ToArray).GetString
                End Using
                WriteToLoginLogFile("Returning frmLogonSecure.GetUser @login_id=" & sID & " user_id=" & lvReturn)

            ElseIf bMode = "GET_USER_FROM_LOGINID_ONLY" Then

                lcParams.Add(New SmartParam("@login_id", sID, ParameterDirection.Input))
                sQuery = "SELECT user_id FROM user_mstr where login_id = @login_id"
                Using dbc As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                    lvReturn = dbc.ExecuteSmartValue(sQuery.ToString, lcParams.ToArray).GetString
                End Using
                WriteToLoginLogFile("Returning frmLogonSecure.GetUser @login_id=" & sID & " user_id=" & lvReturn)
            ElseIf bMode = "GET_USER_FROM_PIN" Then

                sHashPIN = oHash.GetHash("nghash" & sID.Trim)

                lcParams.Add(New SmartParam("@pin", sHashPIN, ParameterDirection.Input))
                sQuery = "SELECT user_id FROM user_mstr where pin_id = @pin "

                Using dbc As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                    Using lrsLoginData As New SmartDataReader(sQuery.ToString, dbc, lcParams.ToArray)
                        'If one and only one row return the data
                        If lrsLoginData.Read Then
                            lvReturn = CType(lrsLoginData.Item("user_id"), GalraNo.Core.NGValue).GetString
                        End If
                        WriteToLoginLogFile("Returning frmLogonSecure.GetUser user_id=" & lvReturn)
                        'if there is another row then return a null, which will produce an error
                        If lrsLoginData.Read Then
                            lvReturn = Nothing
                            WriteToLoginLogFile("Returning frmLogonSecure.GetUser duplicate PIN")
                            Dim strMsg As String = "New password requirements prevent you from using this PIN to log in." & Environment.NewLine &
                                "Please log in using your username/password and change your PIN or contact your System Administrator to reset your PIN."
                            MessageBox.Show(strMsg, MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End Using
                End Using
            End If

            GetUser = lvReturn

        Finally

        End Try

    End Function    'GetUser

    Private Function GetPreferenceValue(ByVal iPreferenceID As Integer, Optional ByVal sUserID As String = "") As String

        Dim sReturn As String = String.Empty
        Dim sbQuery As New System.Text.StringBuilder
        Dim lcParams As List(Of SmartParam) = New List(Of SmartParam)
        Dim oDatabaseClient As GalraNo.Data.DatabaseClient = Nothing
        Dim oSmartValueResult As GalraNo.Data.SmartValue = Nothing

        Try
            oDatabaseClient = UserSecurityDBClient.GetDatabaseClient

            If sUserID = Nothing Then
                lcParams.Add(New SmartParam("@preference_id", iPreferenceID, ParameterDirection.Input))
                sbQuery.Append("SELECT preference_value ")
                sbQuery.Append("FROM preference_list ")
                sbQuery.Append("WHERE preference_id = @preference_id ")
                sbQuery.Append("AND user_id = -1 ")

                oSmartValueResult = oDatabaseClient.ExecuteSmartValue(sbQuery.ToString(), lcParams.ToArray)

            Else
                lcParams.Add(New SmartParam("@preference_id", iPreferenceID, ParameterDirection.Input))
                lcParams.Add(New SmartParam("@user_id", sUserID, ParameterDirection.Input))
                sbQuery.Append("SELECT preference_value ")
                sbQuery.Append("FROM preference_list ")
                sbQuery.Append("WHERE preference_id = @preference_id ")
                sbQuery.Append("AND user_id = @user_id ")
                oSmartValueResult = oDatabaseClient.ExecuteSmartValue(sbQuery.ToString(), lcParams.ToArray)

            End If

            If oSmartValueResult.Value IsNot Nothing AndAlso Not oSmartValueResult.IsDBNull Then
                sReturn = oSmartValueResult.GetString()
            Else
                sReturn = "NULL"
            End If

        Finally
            oDatabaseClient.Dispose()
        End Try


        Return sReturn
    End Function
    Public Sub ToggleBiometric(ByVal bEnableNormalLogin As Boolean, ByVal sTextBoxBackgroundColor As String)
        'disable or enable user name password login sText back ground
        txtUserName.Enabled = bEnableNormalLogin
        txtPassword.Enabled = bEnableNormalLogin
        cboEnterprise.Enabled = bEnableNormalLogin
        cboPractice.Enabled = bEnableNormalLogin
        'turn on normal colors when they want to log in
        txtUserName.BackColor = System.Drawing.ColorTranslator.FromOle(Convert.ToInt32(sTextBoxBackgroundColor))
        txtPassword.BackColor = System.Drawing.ColorTranslator.FromOle(Convert.ToInt32(sTextBoxBackgroundColor))
        cboEnterprise.BackColor = System.Drawing.ColorTranslator.FromOle(Convert.ToInt32(sTextBoxBackgroundColor))
        cboPractice.BackColor = System.Drawing.ColorTranslator.FromOle(Convert.ToInt32(sTextBoxBackgroundColor))

        fraBio.Visible = Not bEnableNormalLogin

    End Sub

    Private Function CheckConcurrentLogon(ByVal sUserID As String, ByVal sPracticeID As String, ByVal sEnterpriseID As String) As Boolean

        ' This function checks to see if user has logged on with another user id
        ' Preferece 185 - Has a USER level and a DATABASE and determines whether a user is allowed to log on two
        '                 or more different user ids at the same time (user is using more than one workstation)
        '                 value 0 is no and value 1 is yes.  This can be set for the DATABASE level only to allow
        '                 a value for all users or can be set at the USER level.
        ' Preference 184 - Has a USER level and a DATABASE time and determines the maximum number of workstations a
        '                  user is allowed to log on with simultaneously.  This can be set for the DATABASE level only
        '                  which sets a threshold for all the users or can be set at the USER level.

        Dim bAllowMultipleStationLogon As Boolean
        Dim bSettingNotEnteredYet As Boolean
        Dim iStationsAlreadyLoggedIn As Integer
        Dim sActiveStationThreshold As String = String.Empty
        Dim sUserActiveStationThreshold As String = String.Empty

        On Error GoTo Error_Handler

        'Determine the value for this user for Preference 185 - Concurrent User ID Logon

        'Does department DATABASE have a preference for this user
        If GetPreferenceValue(185, sUserID) = "NULL" Then
            bSettingNotEnteredYet = True
        ElseIf GetPreferenceValue(185, sUserID) = "0" Then
            bAllowMultipleStationLogon = False
        Else
            bAllowMultipleStationLogon = True
        End If

        'If there is no value at the user level and no value at the department database level,
        'the logon is not restricted
        If bSettingNotEnteredYet Then
            If GetPreferenceValue(185, "") = "NULL" Then
                'This is not the feature that decided to use preference 185 in to turn on NGWebMobileSupport
                'In this case you should not disable multilogon just because the user is using ionic
                Return False
            End If
        End If

        If bSettingNotEnteredYet Then
            If GetPreferenceValue(185, "") = "0" Then
                bAllowMultipleStationLogon = False
            Else
                bAllowMultipleStationLogon = True
            End If
        End If

        'Does this user have more than one workstation logged on at this time
        iStationsAlreadyLoggedIn = NumStationsLoggedIn(sUserID)

        ' If user can log onto only 1 workstation. check if already logged in
        If bAllowMultipleStationLogon = False Then
            If iStationsAlreadyLoggedIn >= 1 Then
                MsgBox("You are trying to log on to more than one workstation or session and this is not allowed.  Please log off from the other workstation or session.", vbOKCancel + vbCritical + vbQuestion, "Multiple station logon error")
                LogSigEvents(CInt(EventIDConstants.mmSystemMultStaNotAllowed), sUserID, Nothing, sPracticeID, sEnterpriseID, miLoginAttempts, moUserAccessToken)
                ' already logged in
                Return True
            Else
                Return False
            End If
        End If

        ' Back to the 'user can log on several stations simultaneously' case

        ' Does this user have a threshold number of workstations limit (maximum number of simultaneous logons)
        sUserActiveStationThreshold = GetPreferenceValue(184, sUserID)

        'Department level threshold for active stations
        sActiveStationThreshold = GetPreferenceValue(184, "")

        If sUserActiveStationThreshold = "NULL" Then
            ' check that department base level for active station.
            If sActiveStationThreshold = "NULL" Then
                'No threshold has been entered
                Return False
            Else
                If iStationsAlreadyLoggedIn >= sActiveStationThreshold Then
                    MsgBox("You have hit the threshold for maximum workstation/session logons.  Please log off from on of the other workstations or sessions.", vbOKCancel + vbCritical + vbQuestion, "Multiple station logon error")
                    LogSigEvents(CInt(EventIDConstants.mmSystemMultStaLogonsExceeded), sUserID, Nothing, sPracticeID, sEnterpriseID, miLoginAttempts, moUserAccessToken)
                    'Already logged in this "simultaneous" time
                    Return True
                Else
                    Return False
                End If
            End If
        Else
            If iStationsAlreadyLoggedIn >= sUserActiveStationThreshold Then
                MsgBox("You have hit the threshold for maximum workstation/session logons.  Please log off from on of the other workstations or sessions.", vbOKCancel + vbCritical + vbQuestion, "Multiple station logon error")
                LogSigEvents(CInt(EventIDConstants.mmSystemMultStaLogonsExceeded), sUserID, Nothing, sPracticeID, sEnterpriseID, miLoginAttempts, moUserAccessToken)
                'Already logged in this "simultaneous" time
                Return True
            Else
                Return False
            End If
        End If

Error_Handler:

        MsgBox("Error in logon" & vbCrLf & Err.Description, vbOKOnly, Name & "CheckConcurrentLogon")

    End Function


    Private Function NumStationsLoggedIn(sUserID As String) As Integer

        ' This function counts the other workstations the user is logged on to

        Dim iNumStations As Integer
        Dim lcParams As List(Of SmartParam)
        Dim sbQuery As New Text.StringBuilder
        Dim iProductID As String = String.Empty

        'initialize variables
        iNumStations = 0

        ' Add Parameters
        lcParams = New List(Of SmartParam)
        Try

            Dim sStationID As String = moUserAccessToken.GetStationID

            iProductID = moUserAccessToken.ProductType

            lcParams.Add(New SmartParam("@product_id", iProductID, ParameterDirection.Input))

            lcParams.Add(New SmartParam("@user_id", sUserID, ParameterDirection.Input))
            lcParams.Add(New SmartParam("@station_id", sStationID, ParameterDirection.Input))

            sbQuery.Append("SELECT COUNT(*) AS count_station ")
            sbQuery.Append("FROM active_stations ")
            sbQuery.Append("WHERE product_id = @product_id ")
            sbQuery.Append("AND user_id = @user_id AND station_id <> @station_id ")

            Using dbc As DatabaseClient = UserSecurityDBClient.GetDatabaseClient

                Using lrsLoginData As New SmartDataReader(sbQuery.ToString, dbc, lcParams.ToArray)

                    'Read the count
                    If lrsLoginData.Read Then
                        iNumStations = CType(lrsLoginData.Item("count_station"), GalraNo.Core.NGValue).GetInt32Safe
                    End If

                End Using
            End Using

        Catch ex As Exception
            MsgBox("Error in logon" & vbCrLf & ex.Message, vbOKOnly, Name & "AlreadyLoggedIn")
        End Try

        NumStationsLoggedIn = iNumStations

    End Function

    Private Function GetCommandLineValue(ByRef sCommandline As String, ByRef sBegin As String, ByRef sEnd As String) As String

        Dim loReturn As String = ""
        Dim loBeginLocation As Integer = 0
        Dim loEndLocation As Integer = 0

        If Not String.IsNullOrEmpty(sCommandline) Then

            ' Find the location of the start of the key in the commandline string
            loBeginLocation = sCommandline.IndexOf(sBegin)
            Try
                If loBeginLocation >= 0 Then

                    ' Create a substring between the start of the Begin key and the end of the command line
                    loReturn = sCommandline.Substring(loBeginLocation + sBegin.Length, sCommandline.Length - loBeginLocation - sBegin.Length)
                    ' Find the end of the key in the substring
                    loEndLocation = loReturn.IndexOf(sEnd)

                    ' If the end key is found, create a substring between the beginning of the substring and the first occurance of the End key
                    If loEndLocation > 0 Then
                        loReturn = loReturn.Substring(0, loEndLocation)
                    Else
                        'If the end key is not found in the substring, returh blank
                        loReturn = ""
                    End If

                End If
            Catch ex As Exception

            End Try
        End If

        Return loReturn

    End Function

    Private Sub frmLogonSecure_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then
            If mbPINFocus And mbAllowPIN Then
                Application.DoEvents()
                txtPIN.Focus()
            Else
                txtUserName.Focus()
            End If
        End If
    End Sub

    Private Sub pnlBG_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlBG.MouseDown
        mbMouseDown = True
        mptOrig = e.Location
    End Sub

    Private Sub pnlBG_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlBG.MouseMove
        If mbMouseDown Then Me.Location = New Point(Me.Left + e.Location.X - mptOrig.X, Me.Top + e.Location.Y - mptOrig.Y)
    End Sub

    Private Sub pnlBG_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlBG.MouseUp
        mbMouseDown = False
    End Sub

    Private Sub imgCloseReg_Click(sender As System.Object, e As System.EventArgs) Handles imgCloseReg.Click
        imgCancelReg_Click(Nothing, Nothing)
    End Sub

    Private Sub frmLogonSecure_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Update()
        CenterToScreen()
    End Sub

End Class
