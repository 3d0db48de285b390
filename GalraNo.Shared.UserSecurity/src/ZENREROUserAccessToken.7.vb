' Restores a single sign-on session for this workstation, verifies users by encrypted PIN, removes
' active_stations rows whose applications no longer run in this Windows session, decides
' inactivity deactivation and builds permission reports from group permission strings. The sign-on
' check and the full PIN check fill the shared msEnterpriseID, msPracticeID, msUserID and related
' fields and run ValidateLicense before calling LoadSecurityAndPermissions. The PIN checks call
' ClearSecurity before querying. Each database step opens its own client from UserSecurityDBClient
' inside a Using block, so the client is released even when a query throws.
Imports GalraNo.Data
Imports GalraNo.Shared.AppAccess
Imports GalraNo.Shared.Licensing
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class ZENREROUserAccessToken

    ''' <summary>
    ''' Returns True only when the station has an SSO session with a user, the license check passes
    ''' and the SSO service answers OK for a session ID. A stored session ID is reused when present;
    ''' otherwise a new SAML token is requested. Every other path, including a service exception,
    ''' returns False.
    ''' </summary>
    Private Function CheckSingleSignOnForJSessionID() As Boolean
        Dim prodPref As String = ""
        Dim sStationID As String = ""
        Dim bSSOSessionExist As Boolean = False
        Dim bJsessionIdExist As Boolean = False
        Dim sSamlToken As String = ""
        Dim jSessionId As String = ""
        Dim returnMessage As String = ""
        Dim invalidSsoAndJSession As Boolean = False
        Dim statusInfo As New Dictionary(Of String, String)
        sStationID = GetStationID()
        Dim ssoInfo As Dictionary(Of String, String) = AALayer.DoesSSOSessionExist(sStationID)

        If ssoInfo.ContainsKey("sessionUserId") Then
            prodPref = ssoInfo("sessionUserId")
        End If
        If ssoInfo.ContainsKey("jsessionId") Then
            jSessionId = ssoInfo("jsessionId")
        ElseIf jSessionId = String.Empty And ssoInfo.Count = 0 Then
            SamlToken = String.Empty
            AALayer.SetJSessionId(jSessionId)
        End If

        ' The SSO user ID becomes the token's user ID even when it is empty, which makes the
        ' Nothing test below end the method.
        msUserID = prodPref

        If prodPref <> "" Then bSSOSessionExist = True
        If jSessionId <> "" Then bJsessionIdExist = True
        If bSSOSessionExist Then
            ' Only the first row of the session record is read, and the login, practice and
            ' enterprise fields all come from it.
            Dim sessionInfoRecord As SmartDataTable = AALayer.GetExistingSSOSessionInformation(msUserID)
            msLoginID = sessionInfoRecord(0)("login_id").GetString
            msPracticeID = sessionInfoRecord(0)("practice_id").GetString
            msPracticeName = sessionInfoRecord(0)("practice_name").GetString
            msEnterpriseID = sessionInfoRecord(0)("enterprise_id").GetString
            msEnterpriseName = sessionInfoRecord(0)("enterprise_name").GetString
        End If
        ' In Visual Basic a String compared with Nothing is also equal to an empty string, so an
        ' empty ID returns False here; with no SSO session msUserID is empty and the method stops
        ' at this line.
        If msEnterpriseID = Nothing Or msPracticeID = Nothing Or msUserID = Nothing Then Return False

        ' The license is checked before the SSO service is contacted. Convert.ToInt32 needs a
        ' numeric user ID, and this call sits outside the Try blocks below.
        If Not ValidateLicense(msEnterpriseID, msPracticeID, Convert.ToInt32(msUserID)) Then Return False
        If bSSOSessionExist And bJsessionIdExist Then
            Try
                SamlToken = jSessionId
                ' Three outcomes follow: OK adopts the stored session ID; any other code leaves
                ' this If and reaches the final Return False; a reply without HttpResponseCode
                ' removes the session ID through CleanUpInvalidJSessionId.
                statusInfo = AALayer.JSessionIdIsValid(SamlToken)
                If statusInfo.ContainsKey("HttpResponseCode") Then
                    If statusInfo("HttpResponseCode").ToUpper = "OK" Then
                        SamlToken = jSessionId
                        AALayer.SetJSessionId(jSessionId)
                        ' After OK, AALayer receives the session ID and every session for this
                        ' station and user is updated with it before permissions load. SamlToken
                        ' ends up holding the session ID itself.
                        AALayer.UpdatedAllSessionsWithSamlToken(sStationID, prodPref, jSessionId)
                        LoadSecurityAndPermissions()
                        Return True
                    End If
                Else
                    AALayer.CleanUpInvalidJSessionId(jSessionId)
                    Return False
                End If
            Catch ex As Exception
                ' Any exception from the service calls, including one raised inside
                ' LoadSecurityAndPermissions, shows a message box and returns False.
                MsgBox("Single Sign On Service is offline...", MsgBoxStyle.Critical)
                Return False
            End Try
        End If

        ' This branch runs when the SSO session has a user but no session ID was stored for it.
        If bSSOSessionExist And Not bJsessionIdExist Then
            Dim getSamlToken As Boolean = False
            Try
                If jSessionId = "" Then 'No valid jsessionId from Browser (IIS gets the info and correct timeout from web.config)
                    ' jSessionId is empty whenever this branch runs, so a new SAML token is
                    ' requested for the user under the fixed application name.
                    SamlToken = AALayer.RequestSamlToken("GalraNo Legacy", msUserID, "", "", "", "", "")
                    jSessionId = AALayer.GetJessionIdFromSamlToken(SamlToken) 'get the jsessionId from the saml Token and write it to shared memory and cookie
                End If
                statusInfo = AALayer.JSessionIdIsValid(jSessionId)
                If statusInfo.ContainsKey("HttpResponseCode") Then
                    If statusInfo("HttpResponseCode").ToUpper = "OK" Then
                        SamlToken = jSessionId
                        AALayer.SetJSessionId(jSessionId)
                        AALayer.UpdatedAllSessionsWithSamlToken(sStationID, prodPref, jSessionId)
                        LoadSecurityAndPermissions()
                        Return True
                    End If
                Else
                    ' A reply without HttpResponseCode clears both the SAML token and the stored
                    ' session ID. The first branch only calls CleanUpInvalidJSessionId.
                    AALayer.CleanUpInvalidJSessionId(jSessionId)
                    SamlToken = String.Empty
                    jSessionId = String.Empty
                    AALayer.SetJSessionId(jSessionId)
                    Return False
                End If
            Catch ex As Exception
                MsgBox("Single Sign On Service is offline...", MsgBoxStyle.Critical, "GalraNo")
                Return False
            End Try
        End If
        Return False
    End Function

    ''' <summary>
    ''' Scans this station's active_stations rows for products other than productID that still carry
    ''' a user, newest first. It deletes the rows of each listed product whose process is no longer
    ''' found in this Windows session. Nothing is deleted unless GSMMode is 0.
    ''' </summary>
    Private Sub DeleteOrphanedRecords(productID As String, stationID As String)
        Dim sqlParams As List(Of SmartParam) = New List(Of SmartParam)()
        Dim iHwnd As Integer
        Dim sProductID As String
        Dim sSQL As New Text.StringBuilder
        sqlParams.Clear()
        sqlParams.Add(New SmartParam("@station_id", stationID, ParameterDirection.Input))
        sqlParams.Add(New SmartParam("@product_id", productID, ParameterDirection.Input))
        sSQL = sSQL.Clear()
        sSQL.Append("SELECT active_stations.station_id, active_stations.product_id, ")
        sSQL.Append("active_stations.enterprise_id, active_stations.practice_id, active_stations.user_id, ")
        sSQL.Append("enterprise.enterprise_name, practice.practice_name, active_stations.hwnd ")
        sSQL.Append("FROM active_stations, enterprise, practice ")
        sSQL.Append("WHERE active_stations.station_id = @station_id ")
        ' Rows for productID itself are never considered for deletion.
        sSQL.Append("AND active_stations.product_id <> @product_id ")
        sSQL.Append("AND active_stations.user_id IS NOT NULL ")
        ' The inner joins drop rows whose enterprise or practice has no match, so such rows are
        ' never cleaned up here.
        sSQL.Append("AND active_stations.enterprise_id = enterprise.enterprise_id ")
        sSQL.Append("AND active_stations.practice_id = practice.practice_id ")
        sSQL.Append("ORDER BY active_stations.create_timestamp DESC ")

        Using dbClient = UserSecurityDBClient.GetDatabaseClient()
            Using dataReader As New SmartDataReader(sSQL.ToString(), dbClient, sqlParams.ToArray)
                While dataReader.Read
                    sProductID = dataReader("product_id").GetString().Trim
                    ' The stored window handle is passed on, so products matched by handle count
                    ' as running only while that handle still matches.
                    iHwnd = dataReader("hwnd").GetInt32Safe
                    If GSMMode = 0 Then
                        ' sProductID is a String compared with numbers, so Visual Basic compares
                        ' it numerically; "01", for example, matches 1.
                        If sProductID = 1 Or sProductID = 0 Or sProductID = 11 Or sProductID = 44 Then
                            If Not FoundAppInProcessList(CType(sProductID, License.Product), iHwnd) Then
                                ' DeleteActiveStationRecords opens its own client while this
                                ' reader is still open. It removes every row for that station and
                                ' product, not only the current row.
                                DeleteActiveStationRecords(sProductID, stationID)
                                WriteToLoginLogFile("Returning NGCuserAccessToken.CheckSingleSignOnPref - " & "Product=" & sProductID & " ent=" & msEnterpriseID & " prac=" & msPracticeID & " user=" & msUserID)
                            End If
                        End If
                    End If
                End While
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Deletes all active_stations rows for the station and product pair; when none exist, no rows
    ''' are affected.
    ''' </summary>
    Private Sub DeleteActiveStationRecords(productID As String, stationID As String)
        Dim sSQL As New Text.StringBuilder
        Dim sqlParams As List(Of SmartParam) = New List(Of SmartParam)()
        sqlParams.Add(New SmartParam("@station_id", stationID, ParameterDirection.Input))
        sqlParams.Add(New SmartParam("@product_id", productID, ParameterDirection.Input))

        sSQL.Append("DELETE FROM active_stations ")
        sSQL.Append("WHERE station_id = @station_id ")
        sSQL.Append("AND product_id = @product_id ")

        Using dbClient = UserSecurityDBClient.GetDatabaseClient()
            dbClient.ExecuteNonQuery(sSQL.ToString, sqlParams.ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' Returns True when the sys_info inactivity rule is on and more days than the configured limit
    ''' have passed since the user's last logon. An indicator of "N" on a sys_info row returns False
    ''' at once, before the user is looked up.
    ''' </summary>
    Private Function UserDeactivatedFromInactivity(ByVal userID As Int32) As Boolean
        Dim sSQL As New Text.StringBuilder
        Dim sqlParams As List(Of SmartParam) = New List(Of SmartParam)()
        Dim inactiveUserDaysCount As String = String.Empty
        Dim lastLogOnDate As String = String.Empty
        Dim isUserDeactivated As Boolean = False

        'Get the # days before deactivating if user isn't used inside a enterprise
        sSQL.Append("SELECT inactive_user_days, inactive_user_days_ind ")
        sSQL.Append("FROM sys_info ")

        Using dbClient = UserSecurityDBClient.GetDatabaseClient()
            Using dataReader As New SmartDataReader(sSQL.ToString(), dbClient, sqlParams.ToArray())
                While dataReader.Read
                    If dataReader("inactive_user_days_ind").GetString = "N" Then
                        isUserDeactivated = False
                        Return isUserDeactivated
                    Else
                        ' When several sys_info rows are read and none is "N", the last row's day
                        ' count wins.
                        inactiveUserDaysCount = dataReader("inactive_user_days").GetString
                    End If
                End While
            End Using
        End Using

        'Get the last log on date for the user trying to login
        sqlParams.Add(New SmartParam("@user_id", userID, ParameterDirection.Input))
        sSQL = sSQL.Clear
        sSQL.Append("SELECT last_logon_date ")
        sSQL.Append("FROM user_mstr ")
        sSQL.Append("WHERE user_id = @user_id ")
        Using dbClient = UserSecurityDBClient.GetDatabaseClient()
            Using dataReader As New SmartDataReader(sSQL.ToString(), dbClient, sqlParams.ToArray())
                While dataReader.Read
                    ' If several rows match, the last one read wins; when no row matches, the date
                    ' stays empty.
                    lastLogOnDate = dataReader("last_logon_date").GetString
                End While
            End Using
        End Using
        ' The stored date is yyyyMMdd: characters 5-6 are the month, 7-8 the day and 1-4 the year,
        ' so this rebuilds it as MM/dd/yyyy, read in the invariant culture.
        If String.IsNullOrWhiteSpace(lastLogOnDate) Then lastLogOnDate = DateTime.Now.ToString("yyyyMMdd")
        lastLogOnDate = Mid(lastLogOnDate, 5, 2) & "/" & Mid(lastLogOnDate, 7, 2) & "/" & Mid(lastLogOnDate, 1, 4)
        'Determine if the user should be deactivated
        If CInt(inactiveUserDaysCount) > 0 And CInt(inactiveUserDaysCount) < (DateDiff(DateInterval.Day, DateTime.ParseExact(lastLogOnDate, "MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture), DateTime.Today)) Then
            isUserDeactivated = True
        End If
        Return isUserDeactivated
    End Function

    '   Purpose:     This procedure will determine if the executable
    '                is currently running.
    '   Inputs:         eProductToLookFor   - enum above to test
    '   Returns:        True if the specified EXE is running
    '                   False if the executable is NOT running

    Public Function FoundAppInProcessList(ByRef eProductToLookFor As License.Product) As Boolean
        Dim bFoundApp As Boolean = False
        Dim iSessionId As Integer
        Dim iMySessionID As Integer
        Dim sExeName As String
        Dim p As System.Diagnostics.Process
        Dim aProcesses As System.Diagnostics.Process()
        Dim p2 As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
        ' The current process's session ID is the reference, so processes in other logon sessions
        ' are skipped.
        ProcessIdToSessionId(p2.Id, iMySessionID)

        aProcesses = System.Diagnostics.Process.GetProcesses()

        For Each p In aProcesses
            ProcessIdToSessionId(p.Id, iSessionId)    'change for 64bit
            ' The value compared is Process.SessionId, which replaces the output of the call
            ' above.
            iSessionId = p.SessionId
            If iSessionId = iMySessionID Then
                ' A product whose enum value is past the end of msaExecutableNames is never
                ' matched.
                If Convert.ToInt32(eProductToLookFor) <= UBound(msaExecutableNames) Then
                    sExeName = msaExecutableNames(eProductToLookFor)
                    If sExeName.IndexOf(".") > -1 Then
                        ' An entry such as "app.exe" becomes "app", matching Process.ProcessName,
                        ' which carries no extension.
                        sExeName = sExeName.Substring(0, sExeName.IndexOf("."))
                    End If
                    If Not String.IsNullOrEmpty(sExeName) Then
                        ' The launcher entry is looked up under the process name qsi_cps instead.
                        If sExeName.ToLower = "cpslauncher" Then
                            sExeName = "qsi_cps"
                        End If
                    End If
                    If sExeName.Equals(p.ProcessName, StringComparison.CurrentCultureIgnoreCase) Then
                        bFoundApp = True
                    End If
                End If
            End If
            ' Each process examined is disposed before the loop moves on or exits.
            p.Dispose()
            If bFoundApp Then Exit For
        Next p
        p = Nothing
        p2.Dispose()
        Return bFoundApp
    End Function

    ''' <summary>
    ''' Performs the same search as the public overload, but for ADMN, ADTR and SCAN a name match
    ''' counts only when that process's main window handle equals iHwnd. With two such processes in
    ''' the session, only the one whose handle equals the recorded hwnd is reported as running.
    ''' </summary>
    Private Function FoundAppInProcessList(ByRef eProductToLookFor As License.Product, ByRef iHwnd As Integer) As Boolean
        Dim bFoundApp As Boolean = False
        Dim iSessionId As Integer
        Dim iMySessionID As Integer
        Dim sExeName As String
        Dim p As System.Diagnostics.Process
        Dim aProcesses As System.Diagnostics.Process()
        Dim p2 As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
        ProcessIdToSessionId(p2.Id, iMySessionID)

        aProcesses = System.Diagnostics.Process.GetProcesses()

        For Each p In aProcesses
            ProcessIdToSessionId(p.Id, iSessionId)    'change for 64bit
            iSessionId = p.SessionId
            If iSessionId = iMySessionID Then
                If Convert.ToInt32(eProductToLookFor) <= UBound(msaExecutableNames) Then
                    sExeName = msaExecutableNames(eProductToLookFor)
                    If sExeName.IndexOf(".") > -1 Then
                        sExeName = sExeName.Substring(0, sExeName.IndexOf("."))
                    End If
                    If Not String.IsNullOrEmpty(sExeName) Then
                        If sExeName.ToLower = "cpslauncher" Then
                            sExeName = "qsi_cps"
                        End If
                    End If
                    If sExeName.Equals(p.ProcessName, StringComparison.CurrentCultureIgnoreCase) Then
                        ' All other products match by name alone.
                        If Not (eProductToLookFor = License.Product.ADMN) And Not (eProductToLookFor = License.Product.ADTR) And Not (eProductToLookFor = License.Product.SCAN) Then
                            bFoundApp = True
                        Else
                            If p.MainWindowHandle.ToInt32() = iHwnd Then
                                bFoundApp = True
                            End If
                        End If
                    End If
                End If
            End If
            p.Dispose()
            If bFoundApp Then Exit For
        Next p
        p = Nothing
        p2.Dispose()
        Return bFoundApp
    End Function

    Public Function GetAllowedOperPerPractice(ByRef iPermPos As Short, ByRef asPractices() As String, ByRef iGroupId As Short) As Boolean
        Return Nothing
    End Function

    ''' <summary>
    ''' Lists the distinct practice IDs, comma-separated and in ascending order, where any of the
    ''' user's security groups has '_' at the given permission position. Returns an empty string
    ''' when nothing matches.
    ''' </summary>
    Public Function UserPermissionReport(iUserID As Int32, iPermPos As Integer) As String
        Dim sSqlToExecute As New Text.StringBuilder
        Dim permTest As Integer
        Dim seqno As Integer
        Dim practiceList As String = String.Empty
        Dim param As New List(Of SmartParam)
        Try
            ' Permissions are stored 250 characters per gperms row: seqno picks the row and
            ' seq_index the 1-based character within it. Position 260 gives seqno 2 and index 11;
            ' 249 gives seqno 1 and index 250; 250 gives seqno 2 and index 1.
            permTest = iPermPos Mod 250 + 1
            seqno = Int(iPermPos / 250) + 1
            param.Add(New SmartParam("@user_id", iUserID, ParameterDirection.Input))
            param.Add(New SmartParam("@seqno", seqno, ParameterDirection.Input))
            param.Add(New SmartParam("@seq_index", permTest, ParameterDirection.Input))
            sSqlToExecute.Append("SELECT DISTINCT security_groups.practice_id ")
            sSqlToExecute.Append("FROM enterprise, practice, security_groups, user_group_xref, gperms ")
            sSqlToExecute.Append("WHERE user_group_xref.user_id = @user_id ")
            sSqlToExecute.Append("AND security_groups.group_id = user_group_xref.group_id ")
            sSqlToExecute.Append("AND enterprise.enterprise_id = security_groups.enterprise_id ")
            sSqlToExecute.Append("AND practice.practice_id = security_groups.practice_id ")
            sSqlToExecute.Append("AND gperms.group_id = security_groups.group_id ")
            sSqlToExecute.Append("AND gperms.seqno = @seqno ")
            sSqlToExecute.Append("AND SUBSTRING(gperms.info, @seq_index, 1) = '_' ")
            sSqlToExecute.Append("ORDER BY security_groups.practice_id ")

            Using dbClient = UserSecurityDBClient.GetDatabaseClient()
                Using dataReader As New SmartDataReader(sSqlToExecute.ToString(), dbClient, param.ToArray())
                    While dataReader.Read
                        ' CStr(Nothing) compares equal to the empty starting list, so the first ID
                        ' is taken as it is and later IDs are joined with ", ".
                        If practiceList = CStr(Nothing) Then
                            practiceList = dataReader("practice_id").GetString
                        Else
                            practiceList = practiceList & ", " & dataReader("practice_id").GetString
                        End If
                    End While
                End Using
            End Using
        Finally
        End Try
        Return practiceList
    End Function

    ''' <summary>
    ''' Fills iUserList with the IDs of users who hold the given permission in a practice. The IDs
    ''' come from the ng_get_users_perm_in_practice procedure, and each result is kept per practice
    ''' and position.
    ''' </summary>
    Public Sub PracticePermissionReport(ByVal sPracticeID As String, ByVal iPermPos As Integer, ByRef iUserList() As Integer)

        Dim i As Integer = 1
        Dim sParam As New List(Of SmartParam)
        Dim col As New Collection
        Dim sKey As String = CStr(Nothing)
        ' Practice "0001" with position 260, for example, gives the key "0001-260".
        sKey = sPracticeID & "-" & iPermPos
        'See if we've already generated this report.
        If maPracticePermissionReport.ContainsKey(sKey) Then
            ' A later call with the same key gets the stored array back without running the query
            ' again.
            iUserList = maPracticePermissionReport(sKey)
            Exit Sub
        End If
        Try
            'Get the list of users
            sParam.Add(New SmartParam("perm_pos", iPermPos, ParameterDirection.Input))
            sParam.Add(New SmartParam("item_type", "S", ParameterDirection.Input))
            sParam.Add(New SmartParam("practice_id", sPracticeID, ParameterDirection.Input))
            sParam.Add(New SmartParam("perm_token_compare", "_", ParameterDirection.Input))
            '  datset is passed back from procedure.
            Using dbClient = UserSecurityDBClient.GetDatabaseClient()
                Using dataAdapter As New GalraNo.Data.SmartDataTable("ng_get_users_perm_in_practice", dbClient, sParam.ToArray())
                    With dataAdapter.DataTable
                        ' ReDim to Rows.Count gives Count + 1 slots. Users fill indexes 1 to Count
                        ' and index 0 stays 0, so with no rows the array is a single 0.
                        ReDim iUserList(.Rows.Count)
                        For Each dr As DataRow In .Rows
                            iUserList(i) = dr("user_id")
                            i = i + 1
                        Next
                    End With
                End Using
            End Using

            ' This line is reached only when the query completes, so a failed query stores
            ' nothing.
            maPracticePermissionReport.Add(sKey, iUserList)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Succeeds only when a non-deleted user with this ID and encrypted PIN belongs to at least one
    ''' security group, because of the inner joins. It checks for a match only and loads no user
    ''' fields or permissions.
    ''' </summary>
    Public Function VerifyEncryptedUserPINAndUserID(ByVal sEncryptedPIN As String, ByVal sUserID As String) As USER_VALIDATION_ERROR_CODES

        Dim sSqlToExecute As New Text.StringBuilder

        Dim sParam As New List(Of SmartParam)
        Dim bUserVerified As Boolean = False
        Dim ekErrorCode As USER_VALIDATION_ERROR_CODES
        Try
            ekErrorCode = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
            ClearSecurity()

            sParam.Add(New SmartParam("@user_id", sUserID, ParameterDirection.Input))
            sParam.Add(New SmartParam("@pin_id", sEncryptedPIN, ParameterDirection.Input))

            sSqlToExecute.Append("SELECT um.user_id, um.pin_id, sg.group_id ")

            sSqlToExecute.Append("FROM user_mstr um ")
            sSqlToExecute.Append("INNER JOIN user_group_xref ugx ON ugx.user_id = um.user_id ")
            sSqlToExecute.Append("INNER JOIN security_groups sg ON sg.group_id = ugx.group_id ")
            sSqlToExecute.Append("WHERE um.user_id = @user_id ")
            sSqlToExecute.Append("AND um.pin_id = @pin_id ")
            sSqlToExecute.Append("AND um.delete_ind = 'N' ")

            Using dbClient = UserSecurityDBClient.GetDatabaseClient()
                Dim result As SmartValue = dbClient.ExecuteSmartValue(sSqlToExecute.ToString(), sParam.ToArray)
                If (result.Value IsNot Nothing) Then
                    ekErrorCode = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                Else
                    ekErrorCode = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                End If
            End Using

        Finally
        End Try
        Return ekErrorCode

    End Function


    ''' <summary>
    ''' Added for TP testing for checking a encrypted user pin
    ''' </summary>
    ''' <param name="sEncryptedPIN"></param>
    ''' <param name="sPracticeID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function VerifyEncryptedUserPIN(ByVal sEncryptedPIN As String, Optional ByVal sPracticeID As String = "0001") As USER_VALIDATION_ERROR_CODES Implements UserSecurity.IUserAccessToken.VerifyEncryptedUserPIN
        ' Runs the full check, with license validation and permission loading, by passing False
        ' for AuthOnly.
        Return VerifyEncryptedUserPIN(sEncryptedPIN, sPracticeID, False)
    End Function
    ''' <summary>
    ''' After a first lookup by PIN alone, the second lookup finds that PIN's non-deleted user in a
    ''' security group of the given practice. On success the token's enterprise, practice, user,
    ''' group, login, password and PIN fields come from the first matching row. AuthOnly True skips
    ''' both the license check and LoadSecurityAndPermissions.
    ''' </summary>
    Public Function VerifyEncryptedUserPIN(ByVal sEncryptedPIN As String, ByVal sPracticeID As String, ByVal AuthOnly As Boolean) As USER_VALIDATION_ERROR_CODES Implements UserSecurity.IUserAccessToken.VerifyEncryptedUserPIN
        Dim sEnterpriseID As String = String.Empty
        Dim sSqlToExecute As New Text.StringBuilder
        Dim sParam As New List(Of SmartParam)
        Dim bUserVerified As Boolean = False
        Dim lActualUserID As Integer
        Dim ekErrorCode As USER_VALIDATION_ERROR_CODES

        Try
            WriteToLoginLogFile("Entering ZENREROUserAccessToken.VerifyEncryptedUserPIN prac=" & sPracticeID)
            ' VALIDATION_FAILED is what is returned when either lookup finds nothing.
            ekErrorCode = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED

            ClearSecurity()

            'Validate the PinID in the user_mstr table
            sParam.Add(New SmartParam("@pin", sEncryptedPIN, ParameterDirection.Input))
            ' This lookup does not filter on delete_ind, so a deleted user's PIN passes it but
            ' then fails the second lookup.
            sSqlToExecute.Append("SELECT user_id FROM user_mstr where pin_id = @pin ")
            Using dbClient = UserSecurityDBClient.GetDatabaseClient()
                Dim result As SmartValue = dbClient.ExecuteSmartValue(sSqlToExecute.ToString(), sParam.ToArray)
                If result.Value IsNot Nothing Then
                    bUserVerified = True
                End If
            End Using

            ' The practice-scoped lookup runs only when the first lookup finds a user with this
            ' PIN.
            If bUserVerified Then
                'The PIN ID is in the user table - load its details for this practice
                sParam.Add(New SmartParam("@practice_id", sPracticeID, ParameterDirection.Input))
                sParam.Add(New SmartParam("@pin_id", sEncryptedPIN, ParameterDirection.Input))

                sSqlToExecute.Clear()
                sSqlToExecute.Append("SELECT sg.enterprise_id, sg.practice_id, um.user_id, ug.group_id, ")
                sSqlToExecute.Append("um.pin_id, um.login_id, um.password, um.privacy_level, um.last_logon_date, deact_invalid_login_user_ind ")
                sSqlToExecute.Append("FROM security_groups sg, user_group_xref ug, user_mstr um ")
                sSqlToExecute.Append("WHERE sg.group_id = ug.group_id ")
                sSqlToExecute.Append("AND um.user_id = ug.user_id ")
                sSqlToExecute.Append("AND sg.practice_id = @practice_id ")
                sSqlToExecute.Append("AND um.pin_id = @pin_id ")
                sSqlToExecute.Append("AND um.delete_ind = 'N' ")

                Using dbClient = UserSecurityDBClient.GetDatabaseClient()
                    Using dataReader As New SmartDataReader(sSqlToExecute.ToString(), dbClient, sParam.ToArray)
                        ' Only the first row is used when the user is in several groups of the
                        ' practice, so row order decides which group becomes msGroupID.
                        If dataReader.Read Then
                            sEnterpriseID = dataReader("enterprise_id").GetString.Trim
                            lActualUserID = dataReader("user_id").GetInt32Safe()
                            ' PRANA-3884 handle the new Audioencoder scenario
                            If AuthOnly Then
                                ekErrorCode = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                            Else
                                If Not ValidateLicense(sEnterpriseID, sPracticeID, lActualUserID) Then
                                    ekErrorCode = USER_VALIDATION_ERROR_CODES.LICENSE_ERROR
                                Else
                                    ekErrorCode = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                                End If
                            End If
                            If ekErrorCode <> USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL Then
                                ' Exit Try leaves the token fields unset and goes straight to the
                                ' log line, returning LICENSE_ERROR.
                                Exit Try
                            End If
                            ' A "Y" flag only sets mbUserDeactivated; validation still counts as
                            ' successful.
                            If dataReader("deact_invalid_login_user_ind").GetString.Trim = "Y" Then 'Rally Defect DE5999 - Inactive user timeout
                                mbUserDeactivated = True
                            End If

                            mlPrivacyLevel = dataReader("privacy_level").GetInt32Safe()
                            msEnterpriseID = sEnterpriseID
                            ' The requested practice is stored, and it equals the row's practice
                            ' because of the query filter.
                            msPracticeID = sPracticeID
                            msUserID = Convert.ToString(lActualUserID)

                            If Not dataReader("group_id").IsDBNull Then
                                msGroupID = dataReader("group_id").GetString
                            End If


                            msLoginID = dataReader("login_id").GetString
                            msEncryptedPassword = dataReader("password").GetString
                            msEncryptedPinID = sEncryptedPIN
                            If dataReader("last_logon_date").GetString.Trim.Length > 0 Then
                                ' gsLastLogonDate keeps the yyyyMMdd form, and a blank stored date
                                ' is replaced with today in the same form.
                                gsLastLogonDate = dataReader("last_logon_date").GetString.Trim()
                            Else
                                Dim dt As DateTime = DateTime.Now
                                gsLastLogonDate = dt.ToString("yyyyMMdd")

                            End If

'When gateway.exe is going to validate the pin passed in, only authentication is required.
'Do NOT perform CPS security logic.
                            If Not AuthOnly Then
                                LoadSecurityAndPermissions()
                            End If

                        Else
                            ' Reached when the PIN exists but not for a non-deleted user in a
                            ' security group of this practice.
                            ekErrorCode = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                        End If
                    End Using
                End Using
            End If
        Finally
        End Try

        ' Logged on every path, failures included, with the result code as a number.
        WriteToLoginLogFile("Returned ZENREROUserAccessToken.VerifyEncryptedUserPIN ent=" & msEnterpriseID & " prac=" & msPracticeID & "user=" & msUserID & " code=" & CInt(ekErrorCode))
        Return ekErrorCode
    End Function

    ''' <summary>
    ''' Added for TP testing for checking a encrypted user ID and password
    ''' </summary>
    ''' <param name="sLoginID"></param>
    ''' <param name="sEncryptedPassword"></param>
    ''' <param name="sPracticeID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function VerifyEncryptedUser(ByVal sLoginID As String, ByVal sEncryptedPassword As String, Optional ByVal sPracticeID As String = "0001") As USER_VALIDATION_ERROR_CODES Implements UserSecurity.IUserAccessToken.VerifyEncryptedUser
        ' Forwards to the four-argument overload with False as the last argument.
        Return VerifyEncryptedUser(sLoginID, sEncryptedPassword, sPracticeID, False)
    End Function
End Class
