Imports GalraNo.Data
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports System.Windows.Forms
Imports GalraNo.[Shared].Licensing
Imports GalraNo.Core
Imports System.Text
Imports GalraNo.Audit.Client
Imports GalraNo.[Shared].PermissionSets
Imports System.Security.Principal
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices
Imports GalraNo.Ccow.Basic
Imports GalraNo.Ccow
Imports GalraNo.Mobile.PLSR.ClientProxy
Imports GalraNo.[Shared].AppAccess
Imports System.ServiceModel
Imports GalraNo.Epm.Utilities

Partial Public Class ZENREROUserAccessToken



    ''' <summary>
    '''check if user can have access to a record for cross practice application.
    ''' </summary>
    ''' <param name="sPracticeID">Record practice requiring access </param>
    ''' <param name="sType"> Code or Codes</param>
    ''' <param name="nPermPos">Permission position within the code such as field selection.</param>
    ''' <returns>Boolean</returns>
    Public Function CheckCrossPracticeAccess(ByVal sPracticeID As String, ByVal sType As String, ByVal nPermPos As Integer) As Boolean
        Return 0
    End Function

    Public Function HasPasswordExpired() As Boolean

        Dim bReturnValue = False
        Dim nDays As Int32

        If Len(msDayPwdExpires) Then
            nDays = DateDiff(DateInterval.Day, CDate(msDayPwdExpires), mdtDateNow)

            If nDays > mlDaysPwdExpires And mbPasswordExpires Then
                If mbAllowPasswordChange = False Then
                    MsgBox("Your password has expired." & vbCr & _
                                "You do not have permission to change it." & vbCr & _
                                 "Please contact your system administrator.", _
                                             MsgBoxStyle.Exclamation, MESSAGE_BOX_TITLE)
                    bReturnValue = True
                Else
                    miDaysSincePwdExpired = nDays - mlDaysPwdExpires
                    bReturnValue = True
                End If
            End If
        End If

        Return bReturnValue
    End Function

    Public Function AuthenticateUser() As Boolean
        Dim result As Boolean

        Dim frmUserAuth As New GalraNo.Epm.Components.UserAuthentication.UserAuthentication()
        With frmUserAuth
            .AuthorizationMode = miAuthMode
            .PracticeID = PracticeID
            .load()
            result = .Authentic
        End With
        frmUserAuth.Close()
        frmUserAuth = Nothing

        Return result
    End Function

    Public Function GetPasswordScreen(Optional ByVal sOldPassword As String = "", Optional ByVal sOldPinID As String = "") As Boolean
        Dim bReturnValue = False

        If GetUserInfo() = False Then
            bReturnValue = False
        Else
            If PasswordMode = "Self" And mbAllowPasswordChange = False Then
                MsgBox("Current user does not have permission to change password")
            Else
                Dim frm_chg_pwd As New frmChangePassword()
                With frm_chg_pwd
                    .Mode = PasswordMode
                    .Caption1 = Caption1
                    .Caption2 = Caption2
                    .UserAccessToken = Me
                    .InitializeForm(sOldPassword, sOldPinID)
                    .ShowDialog()
                End With
                miSupervisorUserID = frm_chg_pwd.SupervisorUserID
                If frm_chg_pwd.m_bPwdChanged = True Then
                    bReturnValue = True
                Else
                    frm_chg_pwd.Close()
                    frm_chg_pwd = Nothing
                End If
            End If
        End If
        Return bReturnValue
    End Function

    Public Function GetEMailPasswordScreen() As Boolean
        ''This function will be used to set the email password
        ''if it is blank when the administrator needs to send email from NDBMaint
        Dim bReturnValue = False
        If mbAllowPasswordChange = False Then
            MessageBox.Show("Current user does not have permission to change email password.", MESSAGE_BOX_TITLE, _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            bReturnValue = False
        Else
            Dim frm_chg_eml_pwd As New frmChangeEmail
            frm_chg_eml_pwd.UserAccessToken = Me
            frm_chg_eml_pwd.ShowDialog()
            bReturnValue = frm_chg_eml_pwd.EmailPwdChanged
            frm_chg_eml_pwd.Dispose()
            frm_chg_eml_pwd = Nothing
        End If

        Return bReturnValue
    End Function

    Public Sub LoadSecurityGroupInfo()
        Dim sb As New StringBuilder
        Dim params As New List(Of SmartParam)
        Dim nCount As Int32
        Try
            For nCount = 0 To Math.Min(miUserGroupCount, MAX_USER_GROUP_MEMBERSHIP)
                maobjUserGroups(nCount) = Nothing
            Next

            miUserGroupCount = 0

            params.Add(New SmartParam("@user_id", Convert.ToInt32(msUserID), ParameterDirection.Input))

            sb.Append("SELECT security_groups.group_id, security_groups.group_name, security_groups.description ")
            sb.Append("FROM user_group_xref, security_groups ")
            sb.Append("WHERE user_group_xref.user_id = @user_id ")
            sb.Append("AND user_group_xref.group_id = security_groups.group_id ")

            Using clientConnection = UserSecurityDBClient.GetDatabaseClient()
                Using obj = New SmartDataReader(sb.ToString(), clientConnection, params.ToArray())
                    While obj.Read() AndAlso (miUserGroupCount <= MAX_USER_GROUP_MEMBERSHIP)
                        maobjUserGroups(miUserGroupCount) = New ZENREROUserSec_SecurityGroup
                        If Not obj("group_id").IsDBNull Then maobjUserGroups(miUserGroupCount).GroupID = obj("group_id").GetInt32Safe()
                        maobjUserGroups(miUserGroupCount).GroupName = obj("group_name").GetString().Trim()
                        maobjUserGroups(miUserGroupCount).GroupDescription = obj("description").GetString().Trim()
                        miUserGroupCount = miUserGroupCount + 1
                    End While
                End Using
            End Using
        Finally
        End Try

    End Sub
    Private Function SingleSignOn() As Boolean
        WriteToLoginLogFile("Entering NGCuserAccessToken.SingleSignOn")
        Dim bReturnValue = False
        mbSingleSignOn = CheckSingleSignOnPref()
        If mbSingleSignOn Then
            If LoginUser(msUserID, msPracticeID) Then

                PasswordMode = "Self"

                If GetUserInfo() = False Then
                    Return False
                End If

                bReturnValue = True

                Try
                    AuditLog.ApplicationAccess.SuccessfulLogOn(ProductDescription, msEnterpriseID, msPracticeID, Convert.ToInt32(msUserID), 0, msUserName)
                    WriteToLoginLogFile("Returning ZENREROUserAccessToken.SingleSignOn meProduct=" & meProduct & " ProductDescription=" & ProductDescription & " msUserID=" & msUserID & " msUserName=" & msUserName & " msPracticeID=" & msPracticeID)
                Catch
                End Try
            End If
        End If
        Return bReturnValue
    End Function

    Private Function CheckSingleSignOnPref() As Boolean

        Dim nLen As Int32
        Dim nChar As Int32
        Dim sPreference As String = String.Empty
        Dim sQuery As String = String.Empty
        Dim nValue As Int32
        Dim i As Int32
        Dim sName As String = String.Empty
        Dim sValue As String = String.Empty
        Dim sStationID As String = String.Empty
        Dim lHwnd As Int32
        Dim sProductID As String = String.Empty
        Dim lDaysToExpired As Int32
        Dim sb As New StringBuilder
        Dim params As New List(Of SmartParam)
        Dim INIPath As String = String.Empty
        Dim Last_Enterprise As String = String.Empty
        Dim Last_Practice As String = String.Empty
        Dim userID As String = Nothing
        Dim goodID As Boolean = True
        Dim result As Integer
        Dim ccowValidated As Boolean
        Dim retVals As New Dictionary(Of String, String)
        Dim ccowFound As Boolean = False

        Select Case True
            Case meProduct = License.Product.Galrano,
                meProduct = License.Product.NGA,
                 meProduct = License.Product.ngEPM,
                 meProduct = License.Product.PP,
                 meProduct = License.Product.EO
            Case Else
                Return False
        End Select
        mbUseCCOW = False
        If mobjCCOWHelper IsNot Nothing Then mbUseCCOW = mobjCCOWHelper.UseCCOW
        'If MNS is turned on then we are checking for SS Logon, if it has already been done in a browser session we dont care

        If GalraNo.[Shared].AppAccess.AALayer.IsSSOEnabled() And mbUseCCOW = False Then

            If Not (AALayer.clJsessionId = "" Or AALayer.clJsessionId = Nothing) Then
                SamlToken = AALayer.clJsessionId
                retVals = AALayer.JSessionIdIsValid(AALayer.clJsessionId)

                If retVals.Count = 0 Then
                    ' Not Yet Identified for Land in Login Screen
                    AALayer.clJsessionId = ""
                    Return False
                End If
            End If
        End If

        If Not mbIgnoreSingleSignOnPref Then

            'Delete any orphaned records
            sStationID = GetStationID()

            DeleteOrphanedRecords(meProduct.ToString, sStationID)

            If GalraNo.[Shared].AppAccess.AALayer.IsSSOEnabled() And mbUseCCOW = False Then
                Return CheckSingleSignOnForJSessionID()
            End If



            Try

                mbUseCCOW = False
                If mobjCCOWHelper IsNot Nothing Then mbUseCCOW = mobjCCOWHelper.UseCCOW
                If mbUseCCOW = True Then
                    WriteToLoginLogFile("Entering NGCuserAccessToken.CheckSingleSignOnPref - mbUseCCOW=True")
                    'If CCOW is on don't do single sign-on for CCOW products if we already have an open connection
                    If mobjCCOWHelper.ConnectionState = enumCcowConnectionState.None Then 'i.e. stand alone or first starting up in ccow mode
                        'do not want to do the galrano single-signon if we've connected to one application in ccow mode
                        'but this round was a different application connecting.

                        If mobjCCOWHelper.User IsNot Nothing Then
                            'Check if the user is valid
                            If mobjCCOWHelper.User.IdValue Is Nothing Then
                                userID = Nothing
                            Else
                                userID = mobjCCOWHelper.User.UserId
                            End If
                            If userID IsNot Nothing Then
                                Dim str As String = userID
                                Dim intLen As Integer = userID.Length
                                If userID.Length > 0 Then
                                    For i = 0 To userID.Length - 1
                                        If Char.IsNumber(CChar(userID.Substring(i, 1))) = False Then
                                            goodID = False
                                            Exit For
                                        End If
                                    Next
                                    msUserID = userID
                                End If
                            End If
                            If msUserID = Nothing Then
                                Return False
                            ElseIf msUserID.Trim.Length = 0 Then
                                Return False
                            End If
                        End If

                        INIPath = modUtilityModule.GetIniFileName()
                        Last_Enterprise = IniHelper.ReadString("LOGON", "Last_Enterprise", "", INIPath)
                        Last_Practice = IniHelper.ReadString("LOGON", "Last_Provider", "", INIPath)

                        If goodID AndAlso GetPracticeList(Last_Enterprise, Last_Practice, CInt(msUserID)) = False Then

                            ccowValidated = False
                            result = MsgBox("User does not exist in default enterprise/practice.  " & vbCrLf & "Would you like to continue and not participate in CCOW with other applications?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "GalraNo CCOW Single Sign-On")
                            Select Case result
                                Case MsgBoxResult.Yes
                                    mobjCCOWHelper.Suspend()
                                    Return False
                                Case MsgBoxResult.No
                                    mobjCCOWHelper.Suspend()
                                    mbCCOWTerminateAppLogon = True
                                    Return False
                                Case Else
                                    mobjCCOWHelper.Suspend()
                                    mbCCOWTerminateAppLogon = True
                                    Return False
                            End Select
                        ElseIf goodID Then
                            msEnterpriseID = msGSMEnterpriseID
                            msPracticeID = msGSMPracticeID
                        End If
                        'Validate the user
                        ccowValidated = True
                        If goodID = False Then

                            If mbUseCCOW Then
                                result = MsgBox("User ID in CCOW context is not a valid user in Galrano.  " & vbCrLf & "Would you like to continue and not participate in CCOW with other applications?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "GalraNo CCOW Single Sign-On")
                                Select Case result
                                    Case MsgBoxResult.Yes
                                        mobjCCOWHelper.Suspend()
                                        mbCCOWContinueAppLogonInBrokenState = True
                                        ccowValidated = False
                                    Case MsgBoxResult.No
                                        mobjCCOWHelper.Suspend()
                                        mbCCOWTerminateAppLogon = True
                                        ccowValidated = False
                                End Select
                            End If
                            Return False
                        Else
                            'now verify the license
                            If ValidateLicense(msEnterpriseID, msPracticeID, Convert.ToInt32(msUserID)) = False Then
                                If mbUseCCOW Then
                                    result = MsgBox("User is not licensed for current application.  " & vbCrLf & "Would you like to continue and not participate in CCOW with other applications?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "GalraNo CCOW Single Sign-On")
                                    Select Case result
                                        Case MsgBoxResult.Yes
                                            mobjCCOWHelper.Suspend()
                                            ccowValidated = False
                                        Case MsgBoxResult.No
                                            mobjCCOWHelper.Suspend()
                                            mbCCOWTerminateAppLogon = True
                                            ccowValidated = False
                                    End Select
                                End If
                                Return False
                            End If

                        End If

                        If ccowValidated = True Then
                            Return True
                        End If

                    Else
                        Return False
                    End If
                Else
                    'Check for Single Sign on
                    CheckSingleSignOnPref = True
                    If meProduct = License.Product.Terminaltrack Or meProduct = License.Product.Voice Or
                    meProduct = License.Product.Prelude Or meProduct = License.Product.EOLite Then
                        'Single sign on not supported for these products
                        Return False
                    End If
                    'if this is an web application Single Sign On is not enabled
                    If sStationID = Nothing Then
                        Return False
                    End If

                    ' Check if we are already logged into the same product in a different window on the same machine
                    With params
                        .Add(New SmartParam("@station_id", sStationID, ParameterDirection.Input))
                        .Add(New SmartParam("@product_id", Convert.ToString(CInt(meProduct)), ParameterDirection.Input))
                    End With

                    sb.Append("SELECT product_id ")
                    sb.Append("FROM active_stations ")
                    sb.Append("WHERE station_id = @station_id ")
                    sb.Append("AND product_id = @product_id ")
                    sb.Append("AND user_id IS NOT NULL ")

                    Using clientConnection = UserSecurityDBClient.GetDatabaseClient()
                        Using obj = New SmartDataReader(sb.ToString(), clientConnection, params.ToArray())
                            While obj.Read() AndAlso ccowFound = False
                                If obj("product_id").GetString() = Convert.ToString(CInt(meProduct)) Then
                                    'process running
                                    Return False
                                End If
                            End While
                        End Using
                    End Using

                    '-------------------------------------------------------------------------------
                    'Check if we are already logged into another GalraNo product on this machine
                    '-------------------------------------------------------------------------------

                    WriteToLoginLogFile("Entering NGCuserAccessToken.CheckSingleSignOnPref - active_stations check @station_id=" & sStationID & " @product_id=" & Convert.ToString(CInt(meProduct)))

                    params.Clear()

                    With params
                        .Add(New SmartParam("@station_id", sStationID, ParameterDirection.Input))
                        .Add(New SmartParam("@product_id", Convert.ToString(CInt(meProduct)), ParameterDirection.Input))
                    End With

                    sb = sb.Clear()

                    sb.Append("SELECT active_stations.station_id, active_stations.product_id, ")
                    sb.Append("active_stations.enterprise_id, active_stations.practice_id, active_stations.user_id, ")
                    sb.Append("enterprise.enterprise_name, practice.practice_name, active_stations.hwnd ")
                    sb.Append("FROM active_stations, enterprise, practice ")
                    sb.Append("WHERE active_stations.station_id = @station_id ")
                    sb.Append("AND active_stations.product_id <> @product_id ")
                    sb.Append("AND active_stations.user_id IS NOT NULL ")
                    sb.Append("AND active_stations.enterprise_id = enterprise.enterprise_id ")
                    sb.Append("AND active_stations.practice_id = practice.practice_id ")
                    sb.Append("ORDER BY active_stations.create_timestamp DESC ")

                    Using clientConnection = UserSecurityDBClient.GetDatabaseClient()
                        Using obj = New SmartDataReader(sb.ToString(), clientConnection, params.ToArray())
                            While obj.Read() AndAlso ccowFound = False
                                '-----------------------------------------------------------------
                                ' Checking if site is in GSM or NOT
                                ' If Site is NOT in GSM
                                ' then check to see if process is running on this machine
                                ' If an orphaned row exists, then it is deleted
                                'If Site is in GSM, then the process is not checked for being active on this machine
                                ' Last site that is returned and has validated license is used for SSO
                                '-----------------------------------------------------------------
                                ' Logic changed for CR# 6407
                                sProductID = obj("product_id").GetString().Trim
                                lHwnd = obj("hwnd").GetInt32Safe()

                                If GSMMode = 0 Then
                                    If FoundAppInProcessList(CInt(sProductID), lHwnd) Then
                                        msEnterpriseID = obj("enterprise_id").GetString()
                                        msPracticeID = obj("practice_id").GetString()
                                        msEnterpriseName = obj("enterprise_name").GetString()
                                        msPracticeName = obj("practice_name").GetString()
                                        msUserID = obj("user_id").GetString()
                                        ccowFound = True
                                        WriteToLoginLogFile("Returning NGCuserAccessToken.CheckSingleSignOnPref - Product=" & sProductID & " ent=" & msEnterpriseID & " prac=" & msPracticeID & " user=" & msUserID)
                                    Else
                                        ' Delete row as orphaned
                                        DeleteActiveStationRecords(sProductID, sStationID)
                                        WriteToLoginLogFile("NGCuserAccessToken.CheckSingleSignOnPref - orphaned session Product=" & sProductID & " ent=" & obj("enterprise_id").GetString() & " prac=" & obj("practice_id").GetString() & " user=" & obj("user_id").GetString())
                                        'Continue to Loop around
                                    End If
                                Else
                                    'Multi-Practice Mode
                                    msEnterpriseID = obj("enterprise_id").GetString()
                                    msPracticeID = obj("practice_id").GetString()
                                    msEnterpriseName = obj("enterprise_name").GetString()
                                    msPracticeName = obj("practice_name").GetString()
                                    msUserID = obj("user_id").GetString()
                                    ccowFound = True

                                    WriteToLoginLogFile("Returning NGCuserAccessToken.CheckSingleSignOnPref - GSMMode on ent=" & msEnterpriseID & " prac=" & msPracticeID & " user=" & msUserID)

                                End If

                            End While
                        End Using
                    End Using
                    If msUserID = Nothing Then
                        Return False
                    ElseIf msEnterpriseID = Nothing Or msPracticeID = Nothing Then
                        Return ccowFound
                    Else
                        If ValidateLicense(msEnterpriseID, msPracticeID, Convert.ToInt32(msUserID)) = False Then
                            Return False
                        End If
                    End If

                    '----------------------------------------------------------------------
                    'Check if Single Sign On preference is on (Preference Id 120)
                    'User Id = -1 is global security setting
                    '----------------------------------------------------------------------

                    params.Clear()

                    With params
                        .Add(New SmartParam("@preference_id", CInt(USE_SINGLE_SIGN_ON), ParameterDirection.Input))
                        .Add(New SmartParam("@user_id", CInt(-1), ParameterDirection.Input))
                    End With

                    sb = sb.Clear()

                    sb.Append("SELECT preference_value FROM preference_list ")
                    sb.Append("WHERE preference_id = @preference_id ")
                    sb.Append("AND user_id = @user_id ")

                    Using clientConnection = UserSecurityDBClient.GetDatabaseClient()
                        Using obj = New SmartDataReader(sb.ToString(), clientConnection, params.ToArray())
                            If obj.Read() Then
                                sPreference = obj("preference_value").GetString()
                                If sPreference <> "1" Then
                                    CheckSingleSignOnPref = False
                                End If
                            End If
                        End Using
                    End Using

                    ' Check for user preference
                    ' Preference Id 120, user_id = user_id


                    params.Clear()

                    With params
                        .Add(New SmartParam("@preference_id", CInt(USE_SINGLE_SIGN_ON), ParameterDirection.Input))
                        .Add(New SmartParam("@user_id", Convert.ToInt32(msUserID), ParameterDirection.Input))
                    End With

                    sb = sb.Clear()

                    sb.Append("SELECT preference_value FROM preference_list ")
                    sb.Append("WHERE preference_id = @preference_id ")
                    sb.Append("AND user_id = @user_id ")

                    Using clientConnection = UserSecurityDBClient.GetDatabaseClient()
                        Using obj = New SmartDataReader(sb.ToString(), clientConnection, params.ToArray())
                            If obj.Read() Then
                                sPreference = obj("preference_value").GetString()
                                If sPreference <> "1" Then
                                    CheckSingleSignOnPref = False
                                Else
                                    CheckSingleSignOnPref = True
                                End If
                            End If
                        End Using
                    End Using

                    '---------------------------------------------------------------------------------------------
                    'Check if the user is invalid
                    'Check if the user is "de-activated"
                    'Check if the user needs to change his password
                    'Check if the user's password has expires
                    '---------------------------------------------------------------------------------------------

                    params.Clear()

                    params.Add(New SmartParam("@user_id", Convert.ToInt32(msUserID), ParameterDirection.Input))

                    sb = sb.Clear()

                    sb.Append("SELECT null FROM user_mstr ")
                    sb.Append("WHERE user_id = @user_id ")
                    sb.Append("AND (delete_ind = 'Y' ")
                    sb.Append("OR deact_invalid_login_user_ind = 'Y' OR force_new_pwd_ind = 'Y') ")

                    Using clientConnection = UserSecurityDBClient.GetDatabaseClient()
                        Using obj = New SmartDataReader(sb.ToString(), clientConnection, params.ToArray())
                            If (obj.Read()) Then
                                'User has been deleted or de-activated
                                'force Change on next logon
                                Return False
                            End If
                        End Using
                    End Using

                    ' check if user has been deactivated due to inactivity

                    If UserDeactivatedFromInactivity(Convert.ToInt32(msUserID)) Then
                        ccowFound = False
                    End If

                    '' Check if the user needs to change his password
                    '' Check if the user's password has expires


                    params.Clear()

                    params.Add(New SmartParam("@user_id", Convert.ToInt32(msUserID), ParameterDirection.Input))

                    sb = sb.Clear()

                    sb.Append("SELECT date_pwd_expires, GETDATE() AS current_datetime FROM user_mstr ")
                    sb.Append("WHERE user_id = @user_id ")
                    sb.Append("AND password_expires_ind = 'Y' ")

                    Using clientConnection = UserSecurityDBClient.GetDatabaseClient()
                        Using obj = New SmartDataReader(sb.ToString(), clientConnection, params.ToArray())
                            If obj.Read() Then
                                lDaysToExpired = DateDiff(DateInterval.Day, CDate(obj("date_pwd_expires").GetString()), CDate(obj("current_datetime").GetString()))
                                If lDaysToExpired > 0 Then
                                    ' Password Expired
                                    ccowFound = False
                                End If
                            End If
                        End Using
                    End Using

                    If CheckSingleSignOnPref = False Then
                        ccowFound = False
                    End If

                End If
            Catch ex As Exception
                If mbUseCCOW Then
                    MessageBox.Show("Error starting CCOW:" & vbCrLf & vbCrLf & "Error: " & ex.Message & vbCrLf & vbCrLf & "Please contact technical support", "GalraNo Login", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    MessageBox.Show("Error starting application:" & vbCrLf & vbCrLf & "Error: " & ex.Message & vbCrLf & vbCrLf & "Please contact technical support", "GalraNo Login", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Finally
            End Try

            WriteToLoginLogFile("Returning NGCuserAccessToken.CheckSingleSignOnPref - CheckSingleSignOnPref=" & ccowFound)
        End If

        Return ccowFound

    End Function

End Class
