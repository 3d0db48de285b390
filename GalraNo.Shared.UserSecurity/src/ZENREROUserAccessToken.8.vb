' Authenticates a user against the security group, membership and user tables, either by login ID
' plus an already-encrypted password or by numeric user ID. Unless only authentication is
' requested, it checks the license and, on success, copies the matched row into the token's fields
' before loading group security items and permissions. Those fields are later read by the INI
' writer, the audit context and the login log. Other members work out a station ID for the current
' Windows session, find and bring forward a running product window, start executables or URIs, and
' delete leftover QR_ log files when the login form is shown. The session-manager wrappers pass
' strings to native functions as null-terminated UTF-16 byte buffers or fixed null-filled strings,
' and cut returned text at its first null character.
#Region "Option Statements"
Option Explicit On
Imports System.Text
Imports System.Windows.Forms
Imports GalraNo.Epm.Utilities
Imports System.IO
Imports GalraNo.Shared.UserSecurity.GM_GMP
Imports GalraNo.Shared.UserSecurity.modSecurity
Imports GalraNo.Shared.UserSecurity.modUserManagement
Imports GalraNo.Shared.UserSecurity.modUtilityModule
Imports GalraNo.Shared.UserSecurity.modGlobalVariables
Imports GalraNo.Data
Imports GalraNo.Shared.Licensing
Imports GalraNo.Shared.PermissionSets
Imports GalraNo.Epm.Components.Misc
#End Region

Partial Public Class ZENREROUserAccessToken
    Implements IUserAccessToken

#Region "Active Directory"

    ''' <summary>
    ''' Returns VALIDATION_FAILED when no row matches the practice, login and stored password value,
    ''' and LICENSE_ERROR when a row matches but ValidateLicense rejects it; that check is skipped
    ''' when AuthOnly is set. Otherwise it returns VALIDATION_SUCCESSFUL. The password is compared
    ''' to the column exactly as passed, so callers must already hold it in its stored form. Only
    ''' the first reader row is used, so a user who belongs to several groups of the practice gets
    ''' whichever group row the database returns first.
    ''' </summary>
    Public Function VerifyEncryptedUser(ByVal sLoginID As String, ByVal sEncryptedPassword As String, ByVal sPracticeID As String, ByVal AuthOnly As Boolean _
                              ) As USER_VALIDATION_ERROR_CODES Implements IUserAccessToken.VerifyEncryptedUser

        Dim sEnterpriseID As String = String.Empty
        Dim sQuery As New StringBuilder
        Dim params = New List(Of SmartParam)()
        Dim iUserID As Integer

        Try
            WriteToLoginLogFile("Entering ZENREROUserAccessToken.VerifyEncryptedUser login=" & sLoginID & " prac=" & sPracticeID)

            ' Failure is the default, so any path that never assigns a code reports a failed
            ' validation.
            VerifyEncryptedUser = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED

            'clear out previous user data
            ClearSecurity()

            ' Values are bound as named parameters rather than concatenated into the query text.
            params.Add(New SmartParam("@practice_id", sPracticeID, ParameterDirection.Input))
            params.Add(New SmartParam("@login_id", sLoginID, ParameterDirection.Input))
            params.Add(New SmartParam("@password", sEncryptedPassword, ParameterDirection.Input))

            ' The three-way join yields a row only when the user belongs to a group of the
            ' requested practice and is not flagged as deleted.
            sQuery.Append("SELECT sg.enterprise_id, sg.practice_id, um.user_id, ugx.group_id, um.pin_id, um.login_id, ")
            sQuery.Append("um.password, um.privacy_level, um.last_logon_date ")
            sQuery.Append("FROM security_groups sg, user_group_xref ugx, user_mstr um ")
            sQuery.Append("WHERE sg.group_id = ugx.group_id ")
            sQuery.Append("AND um.user_id = ugx.user_id ")
            sQuery.Append("AND sg.practice_id = @practice_id ")
            sQuery.Append("AND um.login_id = @login_id ")
            sQuery.Append("AND um.password = @password ")
            sQuery.Append("AND um.delete_ind = 'N' ")

            Using db = UserSecurityDBClient.GetDatabaseClient(),
                  iDR = New SmartDataReader(sQuery.ToString(), db, params.ToArray)

                If iDR.Read() Then

                    'Get Enterprise ID
                    sEnterpriseID = iDR("enterprise_id").GetString.Trim

                    'Get User ID
                    iUserID = iDR("user_id").GetInt32Safe

                    ' AuthOnly skips both the license check and, further down, permission loading,
                    ' but the token fields are still filled on a match.
                    If AuthOnly Then
                        VerifyEncryptedUser = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                    Else
                        If Not ValidateLicense(sEnterpriseID, sPracticeID, iUserID) Then
                            VerifyEncryptedUser = USER_VALIDATION_ERROR_CODES.LICENSE_ERROR
                        Else
                            VerifyEncryptedUser = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                        End If
                    End If

                    ' Token fields are only assigned on success, so a license failure leaves them
                    ' as ClearSecurity left them.
                    If VerifyEncryptedUser = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL Then

                        'User security object properties
                        mlPrivacyLevel = iDR("privacy_level").GetInt32Safe
                        msEnterpriseID = sEnterpriseID
                        msPracticeID = sPracticeID
                        msUserID = Convert.ToString(iUserID)

                        ' A NULL group_id leaves msGroupID as it was instead of reading a null
                        ' column.
                        If Not iDR("group_id").IsDBNull Then
                            msGroupID = iDR("group_id").GetString()
                        End If
                        msLoginID = sLoginID
                        ' Keeps the caller's password value, not the column, although the two are
                        ' equal because the query matched on it.
                        msEncryptedPassword = sEncryptedPassword
                        msEncryptedPinID = iDR("pin_id").GetString.Trim

                        'Set gsLastLogonDate in UserSecurityModule2
                        If Not iDR("last_logon_date").GetString.Trim.Length > 0 Then
                            ' A blank last logon date falls back to today's date as an eight-digit
                            ' year-month-day string.
                            gsLastLogonDate = Date.Now.ToString("yyyyMMdd")
                        Else
                            gsLastLogonDate = iDR("last_logon_date").GetString.Trim
                        End If

                        'ask the core apps session to load their security and permissions
                        If Not AuthOnly Then
                            ' Permissions are only loaded for a full login, never for an
                            ' authentication-only check.
                            LoadSecurityAndPermissions()
                        End If
                    End If

                Else
                    VerifyEncryptedUser = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                End If
            End Using

            ' Runs after the reader is disposed and logs the token fields, so on failure it shows
            ' whatever values those fields held.
            WriteToLoginLogFile("Returned ZENREROUserAccessToken.VerifyEncryptedUser ent=" & msEnterpriseID & " prac=" & msPracticeID & "user=" & msUserID & " code=" & VerifyEncryptedUser)

        Finally
        End Try

    End Function
    ''' <summary>
    ''' Looks the user up by numeric ID with no password, always runs the license check, and on
    ''' success fills the token from the row and loads permissions. The practice defaults to "0001".
    ''' A non-numeric sUserID makes CInt throw before the Try. An empty one leaves intUserID at 0,
    ''' and that 0 is what the license check and msUserID receive.
    ''' </summary>
    Public Function VerifyLDAPUser(sUserID As String, Optional ByVal sPracticeID As String = "0001") As USER_VALIDATION_ERROR_CODES Implements IUserAccessToken.VerifyLDAPUser
        Dim sEnterpriseID As String = String.Empty
        Dim sQuery As New StringBuilder
        Dim params = New List(Of SmartParam)()
        Dim intUserID As Integer

        If Not String.IsNullOrEmpty(sUserID) Then
            intUserID = CInt(sUserID)
        End If
        Try
            ' Failure is the default result, so a path that never assigns a code reports failure.
            VerifyLDAPUser = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED

            'clear out previous user data
            ClearSecurity()

            ' The string form of the user ID goes to the query, while the integer form goes to
            ' ValidateLicense.
            params.Add(New SmartParam("@practice_id", sPracticeID, ParameterDirection.Input))
            params.Add(New SmartParam("@user_id", sUserID, ParameterDirection.Input))

            sQuery.Append("SELECT sg.enterprise_id, sg.practice_id, ugx.group_id, um.pin_id, um.login_id, um.password, um.privacy_level, um.last_logon_date ")
            sQuery.Append("FROM security_groups sg, user_group_xref ugx, user_mstr um ")
            sQuery.Append("WHERE sg.group_id = ugx.group_id ")
            sQuery.Append("AND um.user_id = ugx.user_id ")
            sQuery.Append("AND sg.practice_id = @practice_id ")
            sQuery.Append("AND um.user_id = @user_id ")
            sQuery.Append("AND um.delete_ind = 'N' ")

            Using db = UserSecurityDBClient.GetDatabaseClient(),
                  iDR = New SmartDataReader(sQuery.ToString(), db, params.ToArray)

                ' Only the first matching row is read; with no row the method returns
                ' VALIDATION_FAILED.
                If iDR.Read() Then
                    'Get Enterprise ID
                    sEnterpriseID = iDR("enterprise_id").GetString.Trim

                    ' On a license failure, Exit Try returns LICENSE_ERROR before any token field
                    ' is set, and leaving the Using block still disposes the reader and client.
                    If Not ValidateLicense(sEnterpriseID, sPracticeID, intUserID) Then
                        VerifyLDAPUser = USER_VALIDATION_ERROR_CODES.LICENSE_ERROR
                        Exit Try
                    Else
                        VerifyLDAPUser = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                    End If

                    'User security object properties
                    mlPrivacyLevel = iDR("privacy_level").GetInt32Safe
                    msEnterpriseID = sEnterpriseID
                    msPracticeID = sPracticeID
                    msUserID = Convert.ToString(intUserID)
                    'This check prevents msGroupID to be set to an empty string. 
                    If Not iDR("group_id").IsDBNull Then
                        msGroupID = iDR("group_id").GetString()
                    End If
                    ' Login, password and pin come from the row because the caller supplies only
                    ' the user ID.
                    msLoginID = iDR("login_id").GetString()
                    msEncryptedPassword = iDR("password").GetString.Trim
                    msEncryptedPinID = iDR("pin_id").GetString.Trim

                    'Set gsLastLogonDate in UserSecurityModule2
                    If Not iDR("last_logon_date").GetString().Trim().Length > 0 Then
                        ' A blank last logon date falls back to today's date in yyyyMMdd form.
                        gsLastLogonDate = Date.Now.ToString("yyyyMMdd")
                    Else
                        gsLastLogonDate = iDR("last_logon_date").GetString.Trim
                    End If

                    'ask the core apps session to load there security and permissions
                    LoadSecurityAndPermissions()
                Else
                    VerifyLDAPUser = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                    Exit Try
                End If
            End Using
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Clears and reloads security items, then empties the permission set before loading group
    ''' permissions, so nothing from a previous user remains. Finally it sets the audit context from
    ''' the token fields. CInt(msUserID) relies on msUserID having been set from an integer by both
    ''' verify methods.
    ''' </summary>
    Private Sub LoadSecurityAndPermissions()
        ClearSecurity()
        LoadZENREROSecurityItems()
        Me.moPermissionSet.ClearPermissions()
        LoadGroupPermissions()
        GalraNo.Audit.Client.AuditLog.SetContext(ProductDescription, msEnterpriseID, msPracticeID, CInt(msUserID), msUserName)
    End Sub

#End Region


#Region "Session Handling, GetSessionId, GetComputerName, GetSessionName, OS Version"

    ''' <summary>
    ''' Returns a cached station ID when one exists. Otherwise, on a desktop session (no
    ''' SESSIONNAME) or a console session, it tries the ActiveStations/Station_id profile value;
    ''' remote sessions skip that cache. When no non-blank value is found, the stored procedure
    ''' ng_get_station_id is called with the machine name, Win32 session ID, session name and OS
    ''' major version. Exceptions are rethrown unchanged.
    ''' </summary>
    Public Function GetStationID() As String
        Dim iSessionId As Integer = 0
        Dim sSessionName As String = String.Empty
        Dim sStationID As String = String.Empty
        Dim sMachineName As String = String.Empty
        ' The Static local keeps its value between calls on this instance and hides any field of
        ' the same name inside this method.
        Static msStationID As String = String.Empty
        Dim iOSVersionMajor As Integer
        Dim params As New List(Of SmartParam)

        Try
            ' A non-empty cached value is returned at once without logging.
            If Not String.IsNullOrEmpty(msStationID) Then
                Return msStationID
            Else

                ' get a name that identifies current session - Console, RDP-Tcp#, ICA-Citrix#, to bypass call to registry
                sSessionName = Environment.GetEnvironmentVariable("SESSIONNAME")

                ' if running on terminal server, check cache of stationID based on Win32API session Id
                If String.IsNullOrEmpty(sSessionName) Then
                    ' running on win desktop - get cache 
                    msStationID = NGGetProfileString("ActiveStations", "Station_id", "", "")
                    ' A blank profile value is ignored, so the database lookup below still runs.
                    If msStationID.Trim().Length > 0 Then
                        sStationID = msStationID
                    End If
                Else
                    ' running on w2k30 TS
                    If sSessionName.Equals("Console", StringComparison.CurrentCultureIgnoreCase) Then
                        ' running on terminal server console - get cache
                        msStationID = NGGetProfileString("ActiveStations", "Station_id", "", "")
                        If msStationID.Trim().Length > 0 Then
                            sStationID = msStationID
                        End If
                    Else
                        ' running over RDP or ICA on w2k30 TS, fall through to unique station ID code, by-passing cache
                    End If

                End If

                ' This is reached for remote sessions, or when no usable cached value was found.
                If String.IsNullOrEmpty(sStationID) Then

                    sMachineName = Environment.MachineName
                    ' Machine name falls back to the literal "Unknown" so the procedure never
                    ' receives an empty name.
                    If String.IsNullOrEmpty(sMachineName) Then
                        sMachineName = "Unknown"
                    End If

                    iOSVersionMajor = Environment.OSVersion.Version.Major
                    'Major Version of Windows (5 for Windows 2000 - Windows XP, 6 for Windows Vista - Windows 8.1/Windows Server 2012 R2, 10 for Windows 10 / Windows Server TP - Windows Srver 2016

                    Dim currentpProcess As Process = Process.GetCurrentProcess()
                    ' ProcessIdToSessionId fills iSessionId by reference with the Windows session
                    ' that owns this process.
                    ProcessIdToSessionId(currentpProcess.Id, iSessionId)

                    Try
                        params.Add(New SmartParam("pi_MachineName", sMachineName, ParameterDirection.Input))
                        params.Add(New SmartParam("pi_SessionId", iSessionId.ToString, ParameterDirection.Input))
                        params.Add(New SmartParam("pi_SessionName", sSessionName, ParameterDirection.Input))
                        params.Add(New SmartParam("pi_OSVersionMajor", iOSVersionMajor, ParameterDirection.Input))

                        Using db = UserSecurityDBClient.GetDatabaseClient()
                            ' The procedure returns a single value that becomes the station ID; it
                            ' is returned but not written into the static cache.
                            sStationID = db.ExecuteSmartValue("ng_get_station_id", params.ToArray).GetString()
                        End Using
                    Finally
                    End Try

                End If
            End If

        Catch ex As Exception
            ' Throw without an argument rethrows the exception and keeps its original stack trace.
            Throw
        End Try

        ' Logs the static cached value, which can differ from the value returned below.
        WriteToLoginLogFile("GetStationID: " & msStationID)

        Return sStationID

    End Function
    ''' <summary>
    ''' Looks for a process whose name matches the product, runs in the same Windows session as the
    ''' caller and has a main window, then shows it and makes it the foreground window. A product
    ''' not listed in the Select leaves the name empty, so no process matches. With no match, iHwnd
    ''' stays 0 and that 0 is passed to both window calls.
    ''' </summary>
    Public Sub BringAppInFocus(ByVal eProduct As GalraNo.Shared.Licensing.License.Product, ByVal sStationID As String, ByVal iUserID As Integer) Implements IUserAccessToken.BringAppInFocus
        ' This function is used by General Launch to activate the application window if already running and allow this application
        ' to gain foreground focus. Allow only one instance of the running application because of single-instance access to the database.
        ' The application window must be brought to the foreground so the newly launched application can detect the running instance
        ' and send the command line options as open links in the running application.
        Dim iHwnd As Integer = 0
        Dim aProcs() As Process = System.Diagnostics.Process.GetProcesses()
        Dim sProcName As String = ""

        Select Case eProduct
            Case GalraNo.Shared.Licensing.License.Product.ngEPM
                sProcName = "GalraNoEPM"
            Case GalraNo.Shared.Licensing.License.Product.ngEMR
                sProcName = "GalraNoEMR"
            Case GalraNo.Shared.Licensing.License.Product.ngICS
                sProcName = "GalraNoICS"
            Case GalraNo.Shared.Licensing.License.Product.ngOptik
                sProcName = "NGOptikClient"
            Case GalraNo.Shared.Licensing.License.Product.ngDashboard
                sProcName = "NGDashboard"
            Case GalraNo.Shared.Licensing.License.Product.ngPopHealth
                sProcName = "MeasureBuilder"
        End Select

        Try
            ' The first matching process wins and the loop stops.
            For Each proc As Process In aProcs
                'User Session (User launching command) and Station Session must be the same
                If proc.SessionId = System.Diagnostics.Process.GetCurrentProcess.SessionId And proc.ProcessName = sProcName And proc.MainWindowHandle.ToInt32() <> 0 Then
                    iHwnd = CInt(proc.MainWindowHandle)
                    Exit For
                End If
            Next
        Catch ex As Exception
            'For VS 2003 (.Net 1.1) the following exceptions may be thrown
            '   System.ComponentModel.Win32Exception: 'The system cannot find the file specified at System.Diagnostics.Process.GetProcessHandle(Int32 access)'
            '   System.ComponentModel.Win32Exception: 'A 64 bit processes cannot access modules of a 32 bit process'
            'Must ignore these issues with the Win32 API and the handling is NOT necessary. The active process exists,
            ' but it cannot be handled by our methods of bringing into focus.  See http://msdn.microsoft.com/en-us/library/System.Diagnostics.Process.GetProcessHandle.aspx:
            ' "Calling this method access to all processes will automatically acquire PROCESS_QUERY_INFORMATION rights. It is possible to 
            ' get a handle to a process (through the Handle property or the Id property used by the Process(Int32) constructor) and still 
            ' get an access denied error when using this method.  The process is also in a privileged mode,"
        End Try

        ' The window calls run whether or not a handle was found.
        ShowWindow(iHwnd, 3)
        SetForegroundWindow(iHwnd)

    End Sub
    ''' <summary>
    ''' Launches the product executable from sPath, which must end with a path separator because the
    ''' file name is appended directly. Dir returns the file name when it exists, and an exact
    ''' mismatch (including an empty result) throws before launching. The launch layer's return
    ''' value is treated as an error indicator: any non-empty string is reported as a failed start.
    ''' </summary>
    Sub LaunchApp(ByRef sPath As String) Implements IUserAccessToken.LaunchApp

        Dim sCopyTo As String = ""
        Dim sStationID As String
        Dim sModuleName As String

        sStationID = GetStationID()
        sModuleName = msaExecutableNames(ProductType)

        If Dir(sPath & sModuleName) <> sModuleName Then
            Throw New ApplicationException("Failed to start " & sPath & sModuleName)
        Else
            sCopyTo = GalraNo.Shared.AppAccess.AppLaunchLayer.LaunchApplication(sPath & sModuleName, sStationID, "", "", "", "", "")

            If sCopyTo <> "" Then
                Throw New ApplicationException("Failed to start " & sPath & sModuleName)
            End If

        End If

    End Sub
    ''' <summary>
    ''' With no path, the executable name comes from the application table by product description
    ''' and is run as stored. Otherwise the configured executable name is appended to sPath. Shell
    ''' starts it minimized with focus and does not wait; a return of 0 means no process was started
    ''' and becomes an ApplicationException.
    ''' </summary>
    Public Sub LaunchExternalApp(Optional ByRef sPath As String = "") Implements IUserAccessToken.LaunchExternalApp

        Dim iRetval As Double
        Dim sModuleName As String

        If String.IsNullOrEmpty(sPath) Then
            sModuleName = GetApplicationExeByProductName(ProductDescription)
        Else
            sModuleName = msaExecutableNames(ProductType)
            sModuleName = sPath & sModuleName
        End If

        iRetval = Shell(sModuleName, AppWinStyle.MinimizedFocus, False, -1)

        If iRetval = 0 Then
            Throw New ApplicationException("Failed to start " & sPath & sModuleName)
        End If

    End Sub
    ''' <summary>
    ''' Starts either the configured executable for the product or the given URI, always passing "1"
    ''' as the argument. Any exception is replaced by an ApplicationException naming the target, so
    ''' the original exception is not passed on.
    ''' </summary>
    Sub LaunchWebURI(Optional ByVal sUri As String = "") Implements IUserAccessToken.LaunchWebURI

        Dim sModuleName As String = String.Empty

        Try

            If String.IsNullOrEmpty(sUri) Then
                sModuleName = CType(msaExecutableNames(ProductType), String)
            Else
                sModuleName = sUri
            End If

            System.Diagnostics.Process.Start(sModuleName, "1")

        Catch ex As Exception
            Throw New ApplicationException("Failed to start " & sModuleName)
        End Try

    End Sub

    ''' <summary>
    ''' Reads app_exe for the given app_name from the application table. When no row comes back the
    ''' value is Nothing and an empty string is returned. With several distinct rows, the value the
    ''' client returns is the one used.
    ''' </summary>
    Public Function GetApplicationExeByProductName(productName As String) As String
        Dim additionalSQLTextForAppName As String = String.Empty
        Dim params As New List(Of SmartParam)
        Dim appAssocExeName As SmartValue
        Dim strExeName As String

        Try
            params.Add(New SmartParam("@productName", productName, ParameterDirection.Input))
            additionalSQLTextForAppName = "SELECT DISTINCT a.app_exe FROM application a WHERE a.app_name=@productName"
            Using db = UserSecurityDBClient.GetDatabaseClient()
                appAssocExeName = db.ExecuteSmartValue(additionalSQLTextForAppName, params.ToArray)
                If appAssocExeName.Value IsNot Nothing Then
                    strExeName = appAssocExeName.GetString
                Else
                    strExeName = String.Empty
                End If

            End Using
        Finally
        End Try

        Return strExeName
    End Function

#End Region

    ''' <summary>
    ''' Each key is written only when its field is non-empty, so after a failed login the INI keeps
    ''' the previous enterprise, practice and user values.
    ''' </summary>
    Public Sub WriteLoginInfoToINI() Implements IUserAccessToken.WriteLoginInfoToINI
        If Not String.IsNullOrEmpty(msEnterpriseID) Then
            IniHelper.WriteString("LOGON", "Last_Enterprise", Trim(msEnterpriseID), GetIniFileName)
        End If

        If Not String.IsNullOrEmpty(msPracticeID) Then
            IniHelper.WriteString("LOGON", "Last_Provider", Trim(msPracticeID), GetIniFileName)
        End If

        If Not String.IsNullOrEmpty(msUserID) Then
            IniHelper.WriteString("LOGON", "Last_Operator", Trim(msUserID), GetIniFileName)
        End If

    End Sub

    ''' <summary>
    ''' The event is raised before leftover QR log files are deleted.
    ''' </summary>
    Public Sub frmLogin_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Implements IUserAccessToken.frmLogin_Shown
        RaiseEvent LoginScreenDisplayed(sender, e)
        DeleteQRFiles()
    End Sub

    ''' <summary>
    ''' Deletes every *.log file in the application's startup folder whose name starts with QR_,
    ''' matched case-sensitively. An exception from File.Delete, for example on a locked file, stops
    ''' the loop and propagates.
    ''' </summary>
    Public Sub DeleteQRFiles() Implements IUserAccessToken.DeleteQRFiles
        Dim sFileName As String
        Dim fileEntries As String() = Directory.GetFiles(Application.StartupPath, "*.log")
        For Each fileName In fileEntries
            ' Strips the directory part by cutting after the last backslash.
            sFileName = fileName.Substring(fileName.LastIndexOf("\") + 1)
            If sFileName.StartsWith("QR_") Then
                System.IO.File.Delete(fileName)
            End If
        Next
    End Sub

#Region "Session Manager wrapper classes"
    ''' <summary>
    ''' Appends a null character and encodes the address as UTF-16 so the native side receives a
    ''' null-terminated wide string. The first byte is passed by reference as the start of that
    ''' buffer.
    ''' </summary>
    Public Function GsmOpenSessionManagerW(ByVal smAddress As String, ByVal ConnectionType As Byte, ByRef smHandle As Integer _
                                          ) As Integer Implements IUserAccessToken.GsmOpenSessionManagerW

        Dim bytArray() As Byte = System.Text.Encoding.Unicode.GetBytes(smAddress & vbNullChar)

        GsmOpenSessionManagerW = GsmOpenSessionManagerVBW(bytArray(0), ConnectionType, smHandle)

    End Function
    ''' <summary>
    ''' Both the address and the signature key are turned into null-terminated UTF-16 buffers the
    ''' same way before the native call.
    ''' </summary>
    Public Function GsmOpenSessionManager2W(ByVal smAddress As String, ByVal ConnectionType As Byte, ByVal flags As Integer, ByVal digitalSignatureKey As String, _
                                           ByRef smHandle As Integer) As Integer Implements IUserAccessToken.GsmOpenSessionManager2W

        Dim bytSmAddress() As Byte = System.Text.Encoding.Unicode.GetBytes(smAddress & vbNullChar)
        Dim bytDigitalSignatureKey() As Byte
        bytDigitalSignatureKey = System.Text.Encoding.Unicode.GetBytes(digitalSignatureKey & vbNullChar)
        GsmOpenSessionManager2W = GsmOpenSessionManager2VBW(bytSmAddress(0), ConnectionType, flags, bytDigitalSignatureKey(0), smHandle)

    End Function

    ''' <summary>
    ''' Fills the session ID and key buffers with 256 null characters so the native call has room to
    ''' write. When the call returns 0, each value is cut at its first null character. If a buffer
    ''' comes back with no null at all, InStr returns 0 and Left receives -1, which throws. On a
    ''' nonzero code, the ByRef session outputs keep the caller's values.
    ''' </summary>
    Public Function GsmStartSession(ByRef smHandle As Integer, ByRef AuthServType As String, ByRef AuthServName As String, ByRef language As String, ByRef logoffUrl As String, _
                                   ByRef logoffTargetFrame As String, ByRef timeout As Integer, ByRef sUserID As String, ByRef sessionId As String, ByRef sessionKey As String) As Integer Implements IUserAccessToken.GsmStartSession

        Dim NgErr As Integer
        Dim sSessionID As String
        Dim sSessionKey As String

        ' Set up Return Buffers
        sSessionID = New String(vbNullChar, 256)
        sSessionKey = New String(vbNullChar, 256)

        'Default timeout
        If timeout = 0 Then
            ' A zero timeout is replaced by the MAX_USER_GROUP_MEMBERSHIP constant, and the change
            ' reaches the caller through ByRef.
            timeout = MAX_USER_GROUP_MEMBERSHIP
        End If

        ' In VB a Nothing string compares equal to vbNullString, so each Nothing input is replaced
        ' by an empty string before the native call.
        If AuthServType = vbNullString Then AuthServType = ""
        If AuthServName = vbNullString Then AuthServName = ""
        If language = vbNullString Then language = ""
        If logoffUrl = vbNullString Then logoffUrl = ""
        If logoffTargetFrame = vbNullString Then logoffTargetFrame = ""
        If sUserID = vbNullString Then sUserID = ""
        If sSessionID = vbNullString Then sSessionID = ""
        If sSessionKey = vbNullString Then sSessionKey = ""

        NgErr = GsmStartSessionVB(smHandle, AuthServType, AuthServName, language, logoffUrl, logoffTargetFrame, timeout, sUserID, sSessionID, sSessionKey)

        If NgErr = 0 Then
            sessionId = Left(sSessionID, InStr(sSessionID, vbNullChar) - 1)
            sessionKey = Left(sSessionKey, InStr(sSessionKey, vbNullChar) - 1)
        End If

        GsmStartSession = NgErr

    End Function
    ''' <summary>
    ''' Wide-character variant: inputs become null-terminated UTF-16 byte arrays, and outputs are
    ''' read back from fixed byte buffers. On success each buffer is decoded as UTF-16, cut to
    ''' GSM_MAX_INPUT_STRING characters, then cut again at the first null.
    ''' </summary>
    Public Function GsmStartSessionW(ByRef smHandle As Integer, ByRef AuthServType As String, ByRef AuthServName As String, ByRef language As String, ByRef logoffUrl As String, _
                                  ByRef logoffTargetFrame As String, ByRef timeout As Integer, ByRef sUserID As String, ByRef sessionId As String, ByRef sessionKey As String) As Integer Implements IUserAccessToken.GsmStartSessionW

        Dim bytAuthServType() As Byte = System.Text.Encoding.Unicode.GetBytes(AuthServType & vbNullChar)
        Dim bytAuthServName() As Byte = System.Text.Encoding.Unicode.GetBytes(AuthServName & vbNullChar)
        Dim bytLanguage() As Byte = System.Text.Encoding.Unicode.GetBytes(language & vbNullChar)
        Dim bytUserId() As Byte = System.Text.Encoding.Unicode.GetBytes(sUserID & vbNullChar)
        Dim bytLogoffURL() As Byte = System.Text.Encoding.Unicode.GetBytes(logoffUrl & vbNullChar)
        Dim bytLogoffTargetFrame() As Byte = System.Text.Encoding.Unicode.GetBytes(logoffTargetFrame & vbNullChar)

        Dim NgErr As Integer
        ' An upper bound of 1024 gives 1025 bytes, which decode to 512 UTF-16 characters with the
        ' final odd byte ignored.
        Dim bytSessionID(1024) As Byte
        Dim bytSessionKey(1024) As Byte

        NgErr = GsmStartSessionVBW(smHandle, bytAuthServType(0), bytAuthServName(0), bytLanguage(0), bytLogoffURL(0), bytLogoffTargetFrame(0), timeout, bytUserId(0), bytSessionID(0), bytSessionKey(0))

        If NgErr = 0 Then
            Dim sReturnSessionID As String = Left(System.Text.Encoding.Unicode.GetString(bytSessionID), GSM_MAX_INPUT_STRING)
            Dim sReturnSessionKey As String = Left(System.Text.Encoding.Unicode.GetString(bytSessionKey), GSM_MAX_INPUT_STRING)
            sessionId = Left(sReturnSessionID, InStr(sReturnSessionID, vbNullChar) - 1)
            sessionKey = Left(sReturnSessionKey, InStr(sReturnSessionKey, vbNullChar) - 1)
        End If

        GsmStartSessionW = NgErr

    End Function

    ''' <summary>
    ''' Passes the session ID as a null-terminated UTF-16 buffer and returns the native result code
    ''' unchanged.
    ''' </summary>
    Public Function GsmEndSessionW(ByRef smHandle As Integer, ByRef sessionId As String) As Integer Implements IUserAccessToken.GsmEndSessionW

        Dim bytSessionID() As Byte = System.Text.Encoding.Unicode.GetBytes(sessionId & vbNullChar)
        GsmEndSessionW = GsmEndSessionVBW(smHandle, bytSessionID(0))

    End Function

    ''' <summary>
    ''' The activity interval and timeout are filled by the native call through ByRef; the result
    ''' code is returned as is.
    ''' </summary>
    Public Function GsmGetSessionStateW(ByVal smHandle As Integer, ByVal sessionId As String, ByRef ActivityInterval As Integer, ByRef timeout As Integer) As Integer Implements IUserAccessToken.GsmGetSessionStateW

        Dim bytSessionID() As Byte = System.Text.Encoding.Unicode.GetBytes(sessionId & vbNullChar)
        GsmGetSessionStateW = GsmGetSessionStateVBW(smHandle, bytSessionID(0), ActivityInterval, timeout)

    End Function

    ''' <summary>
    ''' Same conversion as the end-session wrapper, used to notify the session manager for this
    ''' session.
    ''' </summary>
    Public Function GsmNotifySessionW(ByRef smHandle As Integer, ByRef sessionId As String) As Integer Implements IUserAccessToken.GsmNotifySessionW

        Dim bytSessionID() As Byte = System.Text.Encoding.Unicode.GetBytes(sessionId & vbNullChar)
        GsmNotifySessionW = GsmNotifySessionVBW(smHandle, bytSessionID(0))

    End Function

    ''' <summary>
    ''' Passes the arguments straight to GsmNotifySession with no string conversion.
    ''' </summary>
    Public Function GsmNotifySessionVB(ByRef smHandle As Integer, ByRef sessionId As String) As Integer Implements IUserAccessToken.GsmNotifySessionVB

        GsmNotifySessionVB = GsmNotifySession(smHandle, sessionId)

    End Function

    ''' <summary>
    ''' Preallocates null-filled return buffers of 256 characters each, except the logoff URL at
    ''' 512, and passes timeout straight through ByRef. Only when the native call returns 0 are the
    ''' outputs cut at their first null and copied to the caller; otherwise they keep their incoming
    ''' values.
    ''' </summary>
    Public Function GsmGetSession(ByRef smHandle As Integer, ByRef sessionId As String, ByRef AuthServType As String, ByRef AuthServName As String, ByRef language As String, _
                                     ByRef logoffUrl As String, ByRef logoffTargetFrame As String, ByRef timeout As Integer, ByRef sUserID As String, ByRef sessionKey As String) As Integer Implements IUserAccessToken.GsmGetSession

        Dim NgErr As Integer
        Dim sAuthServType As String
        Dim sAuthServName As String
        Dim sLanguage As String
        Dim sLogoffURL As String
        Dim sLogoffTargetFrame As String
        Dim sNgUserId As String
        Dim sSessionKey As String

        ' Set up Return Buffers
        sAuthServType = New String(vbNullChar, 256)
        sAuthServName = New String(vbNullChar, 256)
        sLanguage = New String(vbNullChar, 256)
        sLogoffURL = New String(vbNullChar, 512)
        sLogoffTargetFrame = New String(vbNullChar, 256)
        sNgUserId = New String(vbNullChar, 256)
        sSessionKey = New String(vbNullChar, 256)

        NgErr = GsmGetSessionVB(smHandle, sessionId, sAuthServType, sAuthServName, sLanguage, sLogoffURL, sLogoffTargetFrame, timeout, sNgUserId, sSessionKey)

        If NgErr = 0 Then
            AuthServType = Left(sAuthServType, InStr(sAuthServType, vbNullChar) - 1)
            AuthServName = Left(sAuthServName, InStr(sAuthServName, vbNullChar) - 1)
            language = Left(sLanguage, InStr(sLanguage, vbNullChar) - 1)
            logoffUrl = Left(sLogoffURL, InStr(sLogoffURL, vbNullChar) - 1)
            logoffTargetFrame = Left(sLogoffTargetFrame, InStr(sLogoffTargetFrame, vbNullChar) - 1)
            sUserID = Left(sNgUserId, InStr(sNgUserId, vbNullChar) - 1)
            sessionKey = Left(sSessionKey, InStr(sSessionKey, vbNullChar) - 1)
        End If

        GsmGetSession = NgErr

    End Function


#End Region

End Class
