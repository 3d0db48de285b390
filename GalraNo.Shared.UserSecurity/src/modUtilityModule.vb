' Shared helpers for the user security layer. It reads ini settings and a cached sys_info flag,
' decrypts stored AES values and strips a username-bound prefix, records significant events, looks
' up a user's "Last, First" name, and appends timestamped lines to log files. InitiLoginLog sets
' the module state that WriteToLoginLogFile reads: the mode flag, the log folder and the DSN.
' Until it runs with logging enabled, every login log call returns without writing. LogSigEvents
' calls GetUserLastNameFirstName to fill in the event's user name, and that lookup writes to the
' login log itself. Ini reads go through NGGetProfileString, which falls back to the cached file
' name from GetIniFileName.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.UI
Imports System.Security.Permissions
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports System.Security.Cryptography
Imports GalraNo.Epm.Utilities
Imports GalraNo.Core
Imports GalraNo.Ccow
Imports Microsoft.Win32
Imports System.ServiceModel
Imports System.Reflection
Imports GalraNo.Core.Cryptography
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.[Shared].Crypto
Imports System.Security.AccessControl

Module modUtilityModule

    Public Const ngDefaultPracticeID As String = "0001"
    Private Const ngUserKey As String = "AUUMLSUMSUAUA"
    Private Const ngPasswordKey As String = "UFUTUSCVUUKUGA"
    ''' <summary>
    ''' Salt text placed before the login ID or PIN when GetUserLastNameFirstName hashes
    ''' credentials. It must match whatever produced the stored hashes, or lookups find no row.
    ''' </summary>
    Public Const ngHash As String = "nghash"
    ''' <summary>
    ''' Marker text used by RemoveAESSalt. Because it ends in a dash, the search pattern contains a
    ''' double dash, for example "-AES128--jdoe-".
    ''' </summary>
    Public Const _sAES128 As String = "AES128-"
#Region "API Declarations"
    ''' <summary>
    ''' WriteToLoginLogFile uses this Win32 call to turn the current process ID into the session ID
    ''' written in each log header.
    ''' </summary>
    Private Declare Function ProcessIdToSessionId Lib "kernel32" _
    (ByVal dwProcessId As Integer, ByRef pSessionId As Integer) As Integer
    Public Declare Function LockWindowUpdate Lib "user32" _
    (ByVal hwnd As Integer) As Integer

#End Region

#Region "Private constants"


#End Region

#Region "Public variables"
    ''' <summary>
    ''' Cache for GetIniFileName. Empty means "not resolved yet".
    ''' </summary>
    Private msIniFile As String = String.Empty
    Public gsLastLogonDate As String
    Public gsEntityInactiveDays As String
    Public gsEntityPasswordExpDays As String
    Public giInvalidLoginAttempts As Short
    Public gbInvalidLoginDeactivate As Boolean
#End Region

#Region "Private variables"
    Private mbIsLoginLogMode As Boolean = False
    Private msLoginLogPath As String = String.Empty
    Private msUtilDSN As String = String.Empty
    Private msUtilProductType As String = String.Empty
#End Region

#Region "Module properties"
    ''' <summary>
    ''' Set by InitiLoginLog. When it is False, WriteToLoginLogFile returns at once without writing.
    ''' </summary>
    Public Property IsLoginLogMode() As Boolean
        Get
            IsLoginLogMode = mbIsLoginLogMode
        End Get
        Set(ByVal bNewValue As Boolean)
            mbIsLoginLogMode = bNewValue
        End Set
    End Property

    ''' <summary>
    ''' Always ends in a backslash after InitiLoginLog, so the log file name can be appended
    ''' directly.
    ''' </summary>
    Public Property LoginLogPath() As String
        Get
            LoginLogPath = msLoginLogPath
        End Get
        Set(ByVal sNewValue As String)
            msLoginLogPath = sNewValue
        End Set
    End Property

    ''' <summary>
    ''' Written into the [DSN:] field of every login log line. InitiLoginLog fills it only when
    ''' login logging is on.
    ''' </summary>
    Public Property UtilDSN() As String
        Get
            UtilDSN = msUtilDSN
        End Get
        Set(ByVal sNewValue As String)
            msUtilDSN = sNewValue
        End Set
    End Property

    Public Property UtilProductType() As String
        Get
            UtilProductType = msUtilProductType
        End Get
        Set(ByVal sNewValue As String)
            msUtilProductType = sNewValue
        End Set
    End Property
    ''' <summary>
    ''' Holds the cached sys_info value. Empty means not read yet, and "NULL" means read but empty
    ''' or failed.
    ''' </summary>
    Private sSysInfoHideEncVoidInd As String
    ''' <summary>
    ''' Determine if the hide encounter void flag in sys_info is set to Y, read once per session.
    ''' </summary>
    Public ReadOnly Property IsSysInfoHideEncVoidIndSet() As Boolean
        Get
            ' Runs the query only on the first access. After that, the cached value, or the "NULL"
            ' sentinel, answers every later call.
            If String.IsNullOrEmpty(sSysInfoHideEncVoidInd) Then
                Dim sSQL As String = String.Empty
                Dim params As New List(Of GalraNo.Data.SmartParam)()

                Try
                    sSQL = "SELECT hide_enc_void_ind FROM sys_info"
                    Using DB As Object = UserSecurityDBClient.GetDatabaseClient()
                        sSysInfoHideEncVoidInd = DB.ExecuteSmartValue(sSQL, params.ToArray()).GetString()
                    End Using
                Catch ex As Exception
                    Throw ex
                Finally
                    ' This runs even when the query throws. The exception still reaches the
                    ' caller, but later calls find "NULL" and return False without querying again.
                    If String.IsNullOrEmpty(sSysInfoHideEncVoidInd) Then sSysInfoHideEncVoidInd = "NULL"
                End Try
            End If
            ' The comparison is exact and case-sensitive. Lowercase "y" or "Y " both give False.
            If sSysInfoHideEncVoidInd = "Y" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#End Region

#Region " Function to decrypt keys "
    ''' <summary>
    ''' Function to decrypt encrypted passwords or PIN corresponding to the keys.
    ''' </summary>
    Public Function DecryptValue(ByVal sEncryptedValue As String, ByVal sUsername As String) As String
        ' Returns an empty string in two cases: decryption throws, or the decrypted text lacks the
        ' username marker. Callers cannot tell these apart.
        Dim sPWValue As String
        Dim sKey As String = GalraNo.Core.Cryptography.NGEncrypt.sNG_USER_KEY
        Try
            sPWValue = GalraNo.Core.Cryptography.NGEncrypt.DecryptAES(sEncryptedValue, sKey)
            sPWValue = RemoveAESSalt(sPWValue, sUsername)
            Return sPWValue
        Catch ex As Exception
            sPWValue = ""
            Return sPWValue
        End Try
    End Function

    ''' <summary>
    ''' The input is expected to look like "XX-AES128--jdoe-secret". The search string is
    ''' "-AES128--jdoe-". The cut length is the length of "XX-AES128--jdoe-", which is 16, so the
    ''' call returns "secret". The cut is fixed-length, so the marker must follow exactly two
    ''' leading characters. If the marker is missing, the result is empty.
    ''' </summary>
    Public Function RemoveAESSalt(ByVal sWithSalt As String, ByVal sUsername As String) As String
        Dim slookFor As String = String.Format("-{0}-{1}-", _sAES128, sUsername)
        If (sWithSalt.Contains(slookFor)) Then
            Dim prefix As String = String.Format("XX-{0}-{1}-", _sAES128, sUsername)
            Dim startAt As Integer = prefix.Length
            Return sWithSalt.Substring(startAt)
        End If
        Return String.Empty
    End Function

#End Region

#Region "Public procedures"

    Public Enum AuthenticationMode
        GalraNoClientDb = 0
        ActiveDirectory = 1
        WindowsIntegrated = 2
    End Enum


    ''' <summary>
    ''' Writes one significant event. It builds a misc object from ngconfig.ini and reuses the
    ''' AppDomain's "gcODBC" connection, or creates one from the token. It then adds a layer holding
    ''' one event, saves it, and removes the layer again. If the token has no user ID, sPreMod and
    ''' sPostMod are treated as credentials to look up the user's name.
    ''' </summary>
    Public Sub LogSigEvents(ByVal eEventID As GalraNo.Epm.Components.SignificantEvents.EventIDConstants, ByVal sPreMod As String, ByVal sPostMod As String, ByVal sPracticeID As String, ByVal sEnterpriseID As String, Optional ByVal iLoginAttempts As Integer = 1, Optional ByVal oUserAccessToken As ZENREROUserAccessToken = Nothing)
        Dim oSigEvents As MITAREXSigEvents = New MITAREXSigEvents
        Dim oSigEvent As MITAREXEvent
        Dim oSigEventsBase As MITAREXEvents
        Dim oSigLayer As MITAREXLayer
        Dim oMisc As MITAREXMisc = New MITAREXMisc
        Dim oODBC As NGEPMCDB

        With oMisc
            .IniFileName = "ngconfig.ini"
            .LoadMicroMedINICache()
        End With

        ' Publishes the misc object under "gcMisc" so other components in this AppDomain can read
        ' it. Each call replaces the previous one.
        System.AppDomain.CurrentDomain.SetData("gcMisc", oMisc)

        oMisc.EnterpriseID = sEnterpriseID
        oMisc.PracticeID = sPracticeID

        oODBC = System.AppDomain.CurrentDomain.GetData("gcODBC")

        If oODBC Is Nothing Then

            ' A new connection is set up from the token. The token's DSN, user and password are
            ' used when a DSN is present; otherwise its connection string is used.
            oODBC = New NGEPMCDB

            oODBC.MMMisc = oMisc

            If oUserAccessToken.DSN <> Nothing Then
                oODBC.DBInitDSN(oUserAccessToken.DSN, oUserAccessToken.DBUser, oUserAccessToken.DBPwd)
            Else
                oODBC.DBConnectionString = oUserAccessToken.DBConnectionString
                oODBC.DBInitEnvironment(Nothing)
            End If
        End If

        ' Stores the connection, new or reused, back into the AppDomain slot.
        System.AppDomain.CurrentDomain.SetData("gcODBC", oODBC)

        oODBC.MMMisc = oMisc

        oSigEvents.MMODBC = oODBC

        ' An empty or blank user ID is recorded as user "0". Otherwise CShort requires a number
        ' within the Short range, or it throws.
        If oUserAccessToken.UserID Is Nothing Then
            oMisc.User = "0"
        Else
            If oUserAccessToken.UserID.Trim.Length = 0 Then
                oMisc.User = "0"
            Else
                oMisc.User = CShort(oUserAccessToken.UserID)
            End If
        End If

        oSigEvents.MMMisc = oMisc

        oSigLayer = oSigEvents.MMLayers.Add()
        oSigEventsBase = oSigLayer.MMEvents
        oSigEvent = oSigEventsBase.Add()
        oSigEvent.ID = eEventID
        oSigEvent.PracticeID = sPracticeID
        oSigEvent.EnterpriseID = sEnterpriseID
        oSigEvent.OldData = sPreMod
        oSigEvent.NewData = sPostMod
        ' With no user ID, the name lookup depends on sPostMod. If sPostMod is Nothing, sPreMod is
        ' treated as a PIN. Otherwise sPreMod is the login ID and sPostMod the password to hash.
        If oUserAccessToken.UserID = Nothing Then
            If sPostMod = Nothing Then
                oSigEvent.UserFullName = modUtilityModule.GetUserLastNameFirstName(sPreMod, "GET_USERNAME_FROM_PIN")
            Else
                oSigEvent.UserFullName = modUtilityModule.GetUserLastNameFirstName(sPreMod, "GET_USERNAME_FROM_LOGINID", sPostMod)
            End If
        Else
            oSigEvent.UserFullName = modUtilityModule.GetUserLastNameFirstName(oUserAccessToken.UserID, "GET_USERNAME_FROM_USERID")
        End If

        oSigEvent.Product = oUserAccessToken.ProductDescription
        oSigEvent.NumberofLogonAttempts = iLoginAttempts
        oSigEventsBase.DBConnectionString = oUserAccessToken.DBConnectionString
        oSigEventsBase.DSN = oUserAccessToken.DSN
        oSigEventsBase.DBUser = oUserAccessToken.DBUser
        oSigEventsBase.DBPassword = oUserAccessToken.DBPwd
        ' Save writes the event, and Clear plus Remove undo the layer and event added above, so
        ' oSigEvents is left without them.
        oSigEventsBase.Save()
        oSigEventsBase.Clear()
        oSigEvents.MMLayers.Remove(oSigLayer.Index)

        oSigEvents = Nothing
        oSigEvent = Nothing
        oSigEventsBase = Nothing
        oSigLayer = Nothing
        ' This disconnects the same connection object that is still stored in the "gcODBC" slot.
        oODBC.DBDisconnect()
        oODBC = Nothing
        oMisc = Nothing

    End Sub

    ''' <summary>
    ''' Returns -1 after a line is appended and 0 if the file could not be opened. On Error Resume
    ''' Next hides every runtime error, so failures show up only through Err.Number after FileOpen.
    ''' </summary>
    Public Function WriteToLogFile(ByVal sFileName As String, ByVal sMessage As String) As Short
        On Error Resume Next
        Dim iRetryCount As Short
        Dim iFileNum As Short
        Dim iErrNum As Short
        Dim nonSecs As String
        Dim tmpStr As String
        WriteToLogFile = 0
        ' The file number is reserved once and reused for every retry.
        iFileNum = FreeFile()
        iRetryCount = 0
        Do
            Err.Clear()
            FileOpen(iFileNum, sFileName, OpenMode.Append, OpenAccess.Write, OpenShare.LockWrite)
            iErrNum = Err.Number
            If iErrNum = 0 Then
                ' Timer is the number of seconds since midnight. Its fractional digits become the
                ' sub-second part, so "45296.25" gives "25". If there is no dot, or the dot is the
                ' last character, "0" is used.
                tmpStr = Trim(DateAndTime.Timer)
                If 0 < InStr(1, tmpStr, ".") And InStr(1, tmpStr, ".") < Len(tmpStr) Then
                    nonSecs = Mid(tmpStr, InStr(1, tmpStr, ".") + 1)
                Else
                    nonSecs = "0"
                End If
                PrintLine(iFileNum, VB6.Format(Now, "mm-dd-yyyy") & "; " & VB6.Format(Now, "hh:mm:ss") & "." & nonSecs & "; " & sMessage)
                FileClose(iFileNum)
                WriteToLogFile = -1
                Exit Function
            Else
                iRetryCount = iRetryCount + 1
            End If
        Loop Until iErrNum = 0 Or iRetryCount > 3 Or iErrNum = 53 Or iErrNum = 75 Or iErrNum = 76
    End Function

    ''' <summary>
    ''' The "/loginlog" command-line switch, matched without regard to case, turns logging on
    ''' whatever the ini says. Otherwise only an exact "Y" in LOGON/Login_Log enables it.
    ''' </summary>
    Public Sub InitiLoginLog()
        Dim sLoginLogMode As String = String.Empty
        If InStr(1, Command(), "/loginlog", CompareMethod.Text) > 0 Then
            IsLoginLogMode = True
        Else
            sLoginLogMode = NGGetProfileString("LOGON", "Login_Log", String.Empty)
            If sLoginLogMode = "Y" Then
                IsLoginLogMode = True
            Else
                IsLoginLogMode = False
            End If
        End If
        If IsLoginLogMode Then
            LoginLogPath = NGGetProfileString("ENVIRONMENT", "LocalDirectory", String.Empty)
            ' If no LocalDirectory is set, logs go to the application folder. A trailing backslash
            ' is then added, so "C:\Temp" becomes "C:\Temp\".
            If Len(Trim(LoginLogPath)) = 0 Then
                LoginLogPath = My.Application.Info.DirectoryPath
            Else
                LoginLogPath = Trim(LoginLogPath)
            End If
            If Right(LoginLogPath, 1) <> "\" Then LoginLogPath = LoginLogPath & "\"
            UtilDSN = NGGetProfileString("Data Sources", "Source1", String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Same open, retry and timestamp scheme as WriteToLogFile, written to GalraNoLoginLog.txt in
    ''' LoginLogPath. Each line also carries a header with the machine, process, session, Windows
    ''' user, OS major version, DSN and product type.
    ''' </summary>
    Public Function WriteToLoginLogFile(ByVal sMessage As String) As Short
        ' The function returns 0, the Short default, when logging is off.
        If Not IsLoginLogMode Then Exit Function
        Dim iRetryCount As Short
        Dim iFileNum As Short
        Dim iErrNum As Short
        Dim nonSecs As String
        Dim tmpStr As String
        'Header Information
        Dim HostOSVersion As Integer
        Static SharedID As String = String.Empty
        Dim processes As Process
        Dim sessionId As Integer
        Dim localMachine As String = String.Empty
        Dim userName As String = String.Empty
        Dim sessionName As String = String.Empty
        ' The error handler is enabled only from here on. Header lookups that fail leave their
        ' fields empty or zero instead of stopping the write.
        On Error Resume Next

        'Get Header Information
        HostOSVersion = Environment.OSVersion.Version.Major
        'get the current process id so we can determine the session id below
        processes = Process.GetCurrentProcess()
        ProcessIdToSessionId(processes.Id, sessionId)
        'get the session name from environment
        sessionName = Environment.GetEnvironmentVariable("SESSIONNAME")
        'store the machine that this instance is running on
        localMachine = Environment.MachineName
        'store the user name executing the process
        userName = Environment.UserName

        WriteToLoginLogFile = 0
        iFileNum = FreeFile()
        iRetryCount = 0
        Do
            Err.Clear()
            FileOpen(iFileNum, LoginLogPath & "GalraNoLoginLog.txt", OpenMode.Append, OpenAccess.Write, OpenShare.LockWrite)
            iErrNum = Err.Number
            If iErrNum = 0 Then
                tmpStr = Trim(DateAndTime.Timer)
                If 0 < InStr(1, tmpStr, ".") And InStr(1, tmpStr, ".") < Len(tmpStr) Then
                    nonSecs = Mid(tmpStr, InStr(1, tmpStr, ".") + 1)
                Else
                    nonSecs = "0"
                End If
                PrintLine(iFileNum, "[" & VB6.Format(Now, "mm-dd-yyyy") & "; " & VB6.Format(Now, "hh:mm:ss") & "] [Machine:" & localMachine & "] [PID:" & processes.Id.ToString() & "] [SID:" & sessionId & "] [SN:" & sessionName & "] [User:" & userName & "] [OS:" & HostOSVersion & "] [DSN:" & UtilDSN & "] [Product:" & UtilProductType & "] " & sMessage)
                FileClose(iFileNum)
                WriteToLoginLogFile = -1
                Exit Function
            Else
                iRetryCount = iRetryCount + 1
            End If
        Loop Until iErrNum = 0 Or iRetryCount > 3 Or iErrNum = 53 Or iErrNum = 75 Or iErrNum = 76
    End Function

    ''' <summary>
    ''' Returns "Last, First" from user_mstr, or an empty string when no row matches or bMode is not
    ''' recognised. Exceptions, such as a non-numeric ID in user-ID mode, reach the caller; the
    ''' Finally block only releases the hasher.
    ''' </summary>
    Public Function GetUserLastNameFirstName(ByVal sID As String, ByVal bMode As String, Optional ByVal sPassword As String = Nothing) As String
        Dim sUsername As String = String.Empty
        Dim sSQL As String = String.Empty
        Dim params As New List(Of GalraNo.Data.SmartParam)()
        Dim oCrypt As New GalraNo.[Shared].Crypto.SHA1
        Dim sPin As String = String.Empty
        Dim sPassword_Renamed As String = String.Empty

        Try
            WriteToLoginLogFile("Entering modUtilityModule.GetUserLastNameFirstName bMode=" & bMode)

            ' In LDAP mode, sPassword carries the domain rather than a password.
            If bMode = "GET_USERNAME_FROM_LDAP" Then
                params.Add(New GalraNo.Data.SmartParam("@ldap_username", sID, ParameterDirection.Input))
                params.Add(New GalraNo.Data.SmartParam("@ldap_domain", sPassword, ParameterDirection.Input))

                sSQL = "SELECT last_name + ', ' + first_name as name FROM user_mstr where ldap_username = @ldap_username and ldap_domain = @ldap_domain"
                Using DB As Object = UserSecurityDBClient.GetDatabaseClient()
                    Using DR As GalraNo.Data.SmartDataReader = New GalraNo.Data.SmartDataReader(sSQL, DB, params.ToArray())
                        If DR.Read() Then
                            sUsername = DR("name").GetString()
                            WriteToLoginLogFile("Returning frmLogonSecure.GetUser @user_id=" & sID & " USERNAME=" & sUsername)
                        End If
                    End Using
                End Using


            ElseIf bMode = "GET_USERNAME_FROM_USERID" Then

                params.Add(New GalraNo.Data.SmartParam("@user_id", Convert.ToInt32(sID), ParameterDirection.Input))

                sSQL = "SELECT last_name + ', ' + first_name as name FROM user_mstr where user_id = @user_id"
                Using DB As Object = UserSecurityDBClient.GetDatabaseClient()
                    Using DR As GalraNo.Data.SmartDataReader = New GalraNo.Data.SmartDataReader(sSQL, DB, params.ToArray())
                        If DR.Read() Then
                            sUsername = DR("name").GetString()
                            WriteToLoginLogFile("Returning frmLogonSecure.GetUser @login_id=" & sID & " @encpwd=" & sPassword_Renamed & " USERNAME=" & sUsername)
                        End If
                    End Using
                End Using


            ElseIf bMode = "GET_USERNAME_FROM_LOGINID" Then

                ' The hash input is the lowercased login ID, then ngHash, then the trimmed
                ' password. Stored hashes must have been built in the same order and with the same
                ' casing.
                sPassword_Renamed = oCrypt.GetHash(LCase(sID) & ngHash & sPassword.Trim(), HashType.SHA1)

                params.Add(New GalraNo.Data.SmartParam("@login_id", sID, ParameterDirection.Input))
                params.Add(New GalraNo.Data.SmartParam("@password", sPassword_Renamed, ParameterDirection.Input))

                sSQL = "SELECT last_name + ', ' + first_name as name FROM user_mstr where login_id = @login_id and password = @password "
                Using DB As Object = UserSecurityDBClient.GetDatabaseClient()
                    Using DR As New GalraNo.Data.SmartDataReader(sSQL, DB, params.ToArray())
                        If DR.Read() Then
                            sUsername = DR("name").GetString()
                            WriteToLoginLogFile("Returning frmLogonSecure.GetUser @encpin=" & sPin & " USERNAME=" & sUsername)
                        End If
                    End Using
                End Using

            ElseIf bMode = "GET_USERNAME_FROM_PIN" Then

                ' A PIN is hashed as ngHash followed by the trimmed PIN, with no login ID mixed
                ' in. A single scalar query then returns the name.
                sPin = oCrypt.GetHash(ngHash & sID.Trim(), HashType.SHA1)

                params.Add(New GalraNo.Data.SmartParam("@pin", sPin, ParameterDirection.Input))

                sSQL = "SELECT last_name + ', ' + first_name as name FROM user_mstr where pin_id = @pin "
                Using DB As Object = UserSecurityDBClient.GetDatabaseClient()
                    sUsername = DB.ExecuteSmartValue(sSQL, params.ToArray()).GetString()

                End Using

            End If
        Finally
            oCrypt = Nothing
        End Try
        Return sUsername

    End Function

    ' Return the file name of the NG ini file
    Public Function GetIniFileName() As String
        ' Check for cache value, set if it's null or empty
        If String.IsNullOrEmpty(msIniFile) Then msIniFile = GalraNo.Epm.Utilities.IniHelper.GetNgConfigIniFileName()
        ' Send back the cache value
        Return msIniFile
    End Function

    ''' <summary>
    ''' Reads and trims an ini value, using the cached ngconfig file when sFileName is empty. A
    ''' value of three or more characters wrapped in % gets the SESSIONNAME environment variable
    ''' appended. For example, "%LOG%" in session "Console" becomes "%LOG%Console".
    ''' </summary>
    Public Function NGGetProfileString(ByVal sSectionName As String, ByVal sKeyName As String, ByVal sDefault As String, Optional ByVal sFileName As String = "") As String
        Dim name As String
        Dim processName As String = String.Empty
        If String.IsNullOrEmpty(sFileName) Then sFileName = GetIniFileName()

        name = GalraNo.Epm.Utilities.IniHelper.ReadString(sSectionName, sKeyName, sDefault, sFileName).Trim
        If (name.Length >= 3) Then
            If name.StartsWith("%") AndAlso name.EndsWith("%") Then
                processName = Environment.GetEnvironmentVariable("SESSIONNAME")
                If String.IsNullOrEmpty(processName) Then
                    ' This throws when the variable is missing or empty, so a %-wrapped value
                    ' never comes back without a session suffix.
                    Throw New ApplicationException("Unable to find SESSIONNAME environment variable value")
                End If
                name &= processName
            End If
        End If
        Return name
    End Function

#End Region


End Module
