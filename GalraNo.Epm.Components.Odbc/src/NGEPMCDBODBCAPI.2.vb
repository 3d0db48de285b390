' Provides the ODBC-backed implementation of the database interface: connection settings and
' handles, fixed error codes and limits, connecting and detecting which DBMS is on the other end,
' rewriting SQL Server style SQL for Oracle, and turning driver error records into application
' error codes. DBConnect allocates the environment and connection handles into
' macConstants(meConnectionID) and, for the primary connection, calls InitDatabaseSettings, which
' fills msDBMSName, msDBMSVersion, msDBName, msDBServer and meDBMS. DBCheckSQL and DBDescribeError
' both branch on meDBMS, so their results depend on a connect having run first. DBDescribeError
' leaves its message text in msError, which LastSQLError returns.
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.Misc
Partial Public Class NGEPMCDBODBCAPI
    Implements INGEPMCDB

#Region "Variables"

    ''' <summary>
    ''' Sentinel text values handed out through mmTimestampInit and mmTimestampNone.
    ''' </summary>
    Private Const TIMESTAMP_INIT As String = "INIT"
    Private Const TIMESTAMP_NONE As String = "NONE"

#End Region
#Region "Properties"
    ''' <summary>
    ''' Uppercased version text read from the driver in InitDatabaseSettings; empty until a primary
    ''' connection has succeeded.
    ''' </summary>
    Public ReadOnly Property DBMSVersion() As String Implements INGEPMCDB.DBMSVersion
        Get
            Return msDBMSVersion
        End Get
    End Property

    Public ReadOnly Property DBMSName() As String Implements INGEPMCDB.DBMSName
        Get
            Return msDBMSName
        End Get
    End Property

    ''' <summary>
    ''' Brand detected at connect time; DBCheckSQL and DBDescribeError branch on it.
    ''' </summary>
    Public ReadOnly Property DBMS() As DBMSList Implements INGEPMCDB.DBMS
        Get
            Return meDBMS
        End Get
    End Property

    Public Property ApptNbrLastModified() As String Implements INGEPMCDB.ApptNbrLastModified
        Get
            Return msApptNbrLastModified
        End Get
        Set(ByVal Value As String)
            msApptNbrLastModified = Value
        End Set
    End Property

    Public Property BatchNbrLastModified() As String Implements INGEPMCDB.BatchNbrLastModified
        Get
            Return msBatchNbrLastModified
        End Get
        Set(ByVal Value As String)
            msBatchNbrLastModified = Value
        End Set
    End Property

    Public Property DocumentNbrLastModified() As String Implements INGEPMCDB.DocumentNbrLastModified
        Get
            Return msDocumentNbrLastModified
        End Get
        Set(ByVal value As String)
            msDocumentNbrLastModified = value
        End Set
    End Property

    Public ReadOnly Property DBServer() As String Implements INGEPMCDB.DBServer
        Get
            Return msDBServer
        End Get
    End Property

    Public ReadOnly Property DBProcessing() As Boolean Implements INGEPMCDB.DBProcessing
        Get
            ' Reports the shared gbDBProcessing flag, not state owned by this instance.
            Return gbDBProcessing
        End Get
    End Property

    Public ReadOnly Property DBSubsetMode() As Boolean Implements INGEPMCDB.DBSubsetMode
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property TimeStampUser() As Boolean Implements INGEPMCDB.TimeStampUser
        Get
            ' gsTSUser is text, so CBool accepts only "True"/"False" or numeric text (nonzero is
            ' True); any other content raises a conversion error here.
            Return CBool(gsTSUser)
        End Get
    End Property

    Public Property LogoutBypassFlag() As Boolean Implements INGEPMCDB.LogoutBypassFlag
        Get
            ' The flag is kept as a Short: True is stored as -1 and False as 0, and the getter
            ' turns it back into a Boolean.
            Return CBool(gbLogoutBypassFlag)
        End Get
        Set(ByVal Value As Boolean)
            gbLogoutBypassFlag = CShort(CBool(Value))
        End Set
    End Property

    Public Property EnableAutoCommit() As Boolean Implements INGEPMCDB.EnableAutoCommit
        Get
            Return mbEnableAutoCommit
        End Get
        Set(ByVal Value As Boolean)
            ' The new value is always stored; it is sent to the driver only when a connection
            ' handle exists, otherwise DBConnect applies it when it connects.
            Dim iRet As Short
            mbEnableAutoCommit = Value
            ' A zero Hdbc means no connection is open (DBConnect zeroes it after a failed primary
            ' connect).
            If macConstants(meConnectionID).Hdbc = 0 Then
                Exit Property
            End If
            If mbEnableAutoCommit Then
                iRet = Attempt(SQLSetConnectOption(macConstants(meConnectionID).Hdbc, SQL_AUTOCOMMIT, SQL_AUTOCOMMIT_ON), "EnableAutoCommit SQLSetConnectOption", 0)
            Else
                iRet = Attempt(SQLSetConnectOption(macConstants(meConnectionID).Hdbc, SQL_AUTOCOMMIT, SQL_AUTOCOMMIT_OFF), "EnableAutoCommit SQLSetConnectOption", 0)
            End If
        End Set
    End Property

    Public Property ShowDBMousePointer() As Boolean Implements INGEPMCDB.ShowDBMousePointer
        Get
            Return gbShowDBMousePointer
        End Get
        Set(ByVal Value As Boolean)
            gbShowDBMousePointer = Value
        End Set
    End Property

    Public WriteOnly Property PreActionSelectedCount() As Short Implements INGEPMCDB.PreActionSelectedCount
        Set(ByVal Value As Short)
            miPreActionSelectedCount = Value
        End Set
    End Property


    Public ReadOnly Property LastSQL() As String Implements INGEPMCDB.LastSQL
        Get
            ' The saved SQL is returned as converted by DBGetNativeSQL, so it may differ from the
            ' text the caller passed in.
            Return DBGetNativeSQL(msSaveLastSQL)
        End Get
    End Property

    Public ReadOnly Property LastSQLError() As String Implements INGEPMCDB.LastSQLError
        Get
            ' Filled by DBDescribeError; holds either the first or the second-to-last driver
            ' message, depending on the error code.
            Return msError
        End Get
    End Property

    Public Property MMMisc() As Epm.Components.Misc.MITAREXMisc Implements INGEPMCDB.MMMisc
        Get
            Return mcMisc
        End Get
        Set(ByVal Value As Epm.Components.Misc.MITAREXMisc)
            mcMisc = Value
        End Set
    End Property

    Public WriteOnly Property MMApp() As Object Implements INGEPMCDB.MMApp
        Set(value As Object)
            ' The value must be a MITAREXApp; any other type raises an invalid cast exception.
            mcApp = CType(value, GalraNo.Epm.Components.App.MITAREXApp)
        End Set
    End Property
    Public Property mmTSEnableFlag() As Boolean Implements INGEPMCDB.mmTSEnableFlag
        Get
            Return gbTSEnableFlag
        End Get
        Set(value As Boolean)
            gbTSEnableFlag = value
        End Set
    End Property

    Public ReadOnly Property mmComboDeselectText() As String Implements INGEPMCDB.mmComboDeselectText
        Get
            ' Comes from the shared ngComboDeselectItem value.
            Return ngComboDeselectItem
        End Get
    End Property

    Public ReadOnly Property mmTempFilePrefix() As String Implements INGEPMCDB.mmTempFilePrefix
        Get
            Return ngNonCacheTempFilePrefix
        End Get
    End Property

    Public ReadOnly Property mmDBMaxControls() As Short Implements INGEPMCDB.mmDBMaxControls
        Get
            Return 410
        End Get
    End Property

    Private ReadOnly Property mmSpecialInsertListbox() As Short
        Get
            Return 10000
        End Get
    End Property

    Public ReadOnly Property mmTimestampInit() As String Implements INGEPMCDB.mmTimestampInit
        Get
            Return TIMESTAMP_INIT
        End Get
    End Property

    Public ReadOnly Property mmTimestampNone() As String Implements INGEPMCDB.mmTimestampNone
        Get
            Return TIMESTAMP_NONE
        End Get
    End Property


    Public ReadOnly Property mmUseSQL() As Short Implements INGEPMCDB.mmUseSQL
        Get
            ' Same value that InitDatabaseSettings puts in GenSQL for its own queries.
            Return 2
        End Get
    End Property

    Public ReadOnly Property ngErrorSP() As Short Implements INGEPMCDB.ngErrorSP
        Get
            ' Error code for a stored procedure; DBDescribeError maps native 50000 to this value.
            Return 30000
        End Get
    End Property

    Public ReadOnly Property ngSQLStillExecuting() As Short Implements INGEPMCDB.ngSQLStillExecuting
        Get
            Return 2
        End Get
    End Property

    Public ReadOnly Property mmErrorDupeKey() As Short Implements INGEPMCDB.mmErrorDupeKey
        Get
            ' Duplicate-key code that DBDescribeError returns for Oracle native 1 and SQL Server
            ' natives 2601 and -196.
            Return 9
        End Get
    End Property

    Public ReadOnly Property mmErrorTimestamp() As Short Implements INGEPMCDB.mmErrorTimestamp
        Get
            ' Returned by DBDescribeError when the native code is -1500.
            Return -1500
        End Get
    End Property

    Public ReadOnly Property mmErrorDeadlock() As Short Implements INGEPMCDB.mmErrorDeadlock
        Get
            ' Equals the SQL Server deadlock native code, so DBDescribeError passes 1205 through
            ' under this name.
            Return 1205
        End Get
    End Property

    Public ReadOnly Property mmDBSysSkipMaxLen() As Short Implements INGEPMCDB.mmDBSysSkipMaxLen
        Get
            Return 10
        End Get
    End Property

    Public ReadOnly Property mmSQLFunctionNow() As String Implements INGEPMCDB.mmSQLFunctionNow
        Get
            ' SQL Server's current-time function; for Oracle, DBCheckSQL rewrites it to sysdate.
            Return "getdate()"
        End Get
    End Property

    Public Property ReportServer() As Boolean Implements INGEPMCDB.ReportServer
        Get
            Return mbReportServer
        End Get
        Set(ByVal Value As Boolean)
            mbReportServer = Value
        End Set
    End Property

    Public Property ReportServerSite() As Boolean Implements INGEPMCDB.ReportServerSite
        Get
            Return mbReportServerSite
        End Get
        Set(ByVal Value As Boolean)
            mbReportServerSite = Value
        End Set
    End Property

    Public Property SourceApp() As SourceApplication Implements INGEPMCDB.SourceApp
        Get
            Return GeSourceApp
        End Get
        Set(ByVal value As SourceApplication)
            GeSourceApp = value
        End Set
    End Property

    Public Property Async() As Boolean Implements INGEPMCDB.Async
        Get
            Return mbAsync
        End Get
        Set(ByVal Value As Boolean)
            mbAsync = Value
        End Set
    End Property

    Public WriteOnly Property AppBuild() As String Implements INGEPMCDB.AppBuild
        Set(ByVal Value As String)
            msAppBuild = Value
        End Set
    End Property

    Public WriteOnly Property AppName() As String Implements INGEPMCDB.AppName
        Set(ByVal Value As String)
            msAppName = Value
        End Set
    End Property

    Public Property Henv() As Integer Implements INGEPMCDB.Henv
        Get
            ' Both handle properties read and write the slot of macConstants chosen by
            ' meConnectionID, so changing meConnectionID switches which connection they expose.
            Return macConstants(meConnectionID).Henv
        End Get
        Set(ByVal Value As Integer)
            macConstants(meConnectionID).Henv = Value
        End Set
    End Property

    Public Property Hdbc() As Integer Implements INGEPMCDB.Hdbc
        Get
            Return macConstants(meConnectionID).Hdbc
        End Get
        Set(ByVal Value As Integer)
            macConstants(meConnectionID).Hdbc = Value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Parses the first two characters of the version as a number: "06.50.0201" gives 6 and the
    ''' dump statement is returned, while "09.00.1399" gives 9 and an empty string is returned.
    ''' Version text that does not start with digits makes CShort raise an error.
    ''' </summary>
    Private Function DumpTransactionLog() As String

        If CShort(Left(msDBMSVersion, 2)) > 6 Then
            DumpTransactionLog = String.Empty 'Remove DUMP TRAN ...WITH NO_LOG which is only valid for SQL 6
            Exit Function
        End If

        DumpTransactionLog = "dump transaction tempdb with no_log"
    End Function

    ''' <summary>
    ''' For Oracle only, rewrites the statement in repeated passes, one substitution per pass, until
    ''' a pass finds nothing left to change; any other DBMS gets the text back unchanged.
    ''' </summary>
    Public Function DBCheckSQL(ByVal sSQL As String) As String Implements INGEPMCDB.DBCheckSQL
        Dim bInsertHasInsert, bCreateTempTableNoQuote As Boolean
        Dim sRet, sUpper As String
        Dim iCount As Short, iPos As Integer
        'SBEG - 1.116
        sRet = String.Empty
        sUpper = String.Empty
        'SEND - 1.116
        On Error Resume Next
        ' Checking SQL counts as activity: unless bypassed, the logout timer is reset to the
        ' current seconds-since-midnight value.
        If gbLogoutBypassFlag = False Then
            glLogoutTimer = DateAndTime.Timer
        End If
        Select Case meDBMS
            Case DBMSList.ngOracle 'UPG-1287 oracle-odbc
                sRet = sSQL
                ' iCount stays -1 as long as passes keep making changes; only the final GETDATE
                ' check sets it to 0 and ends the loop.
                iCount = -1
                bInsertHasInsert = False
                bCreateTempTableNoQuote = False
                Do
                    sUpper = UCase(sRet)
                    ' Matches only a bare INSERT keyword; names containing INSERT_ or _INSERT are
                    ' excluded. After INTO is present, bInsertHasInsert stops this test from
                    ' firing again.
                    If InStr(1, sUpper, "INSERT ") > 0 And bInsertHasInsert = False And
                            (InStr(1, sUpper, "INSERT_") = 0) And (InStr(1, sUpper, "_INSERT") = 0) Then
                        If InStr(1, sUpper, "INSERT INTO ") = 0 Then
                            iPos = InStr(1, sUpper, "INSERT ")
                            ' Swaps the 7 characters "INSERT " for "INSERT INTO ". For example,
                            ' "INSERT t VALUES(1)" (length 18, iPos 1) keeps Right$(…, 18-1-6=11)
                            ' = "t VALUES(1)", giving "INSERT INTO t VALUES(1)". The next pass
                            ' then sees INTO and sets the flag.
                            sRet = Left$(sRet, iPos - 1) & "INSERT INTO " & Right$(sRet, Len(sRet) - iPos - 6)
                        Else
                            bInsertHasInsert = True
                        End If
                        GoTo DBCheckSQLNextPass
                    End If
                    ' Each type check below matches the type name with a space on both sides, or
                    ' followed by a comma or a closing parenthesis, and the Right$ count removes
                    ' exactly the matched length. For " UNIQUEIDENTIFIER " that is 18 characters,
                    ' so the code subtracts iPos+17.
                    If InStr(1, sUpper, "CREATE GLOBAL TEMPORARY TABLE ") > 0 And bCreateTempTableNoQuote = False Then
                        If InStr(1, sUpper, " UNIQUEIDENTIFIER ") > 0 Then
                            iPos = InStr(1, sUpper, " UNIQUEIDENTIFIER ")
                            sRet = Left$(sRet, iPos - 1) & " CHAR(36) " & Right$(sRet, Len(sRet) - iPos - 17)
                            GoTo DBCheckSQLNextPass
                        End If
                        If InStr(1, sUpper, " UNIQUEIDENTIFIER,") > 0 Then
                            iPos = InStr(1, sUpper, " UNIQUEIDENTIFIER,")
                            sRet = Left$(sRet, iPos - 1) & " CHAR(36), " & Right$(sRet, Len(sRet) - iPos - 17)
                            GoTo DBCheckSQLNextPass
                        End If
                        If InStr(1, sUpper, " UNIQUEIDENTIFIER)") > 0 Then
                            iPos = InStr(1, sUpper, " UNIQUEIDENTIFIER)")
                            sRet = Left$(sRet, iPos - 1) & " CHAR(36)) " & Right$(sRet, Len(sRet) - iPos - 17)
                            GoTo DBCheckSQLNextPass
                        End If
                        ' DATETIME becomes TIMESTAMP(3) before the bare TIMESTAMP check runs. The
                        ' result is followed by "(", not a space or comma, so it is not widened
                        ' again to TIMESTAMP(9).
                        If InStr(1, sUpper, " DATETIME ") > 0 Then
                            iPos = InStr(1, sUpper, " DATETIME ")
                            sRet = Left$(sRet, iPos - 1) & " TIMESTAMP(3) " & Right$(sRet, Len(sRet) - iPos - 9)
                            GoTo DBCheckSQLNextPass
                        End If
                        If InStr(1, sUpper, " DATETIME,") > 0 Then
                            iPos = InStr(1, sUpper, " DATETIME,")
                            sRet = Left$(sRet, iPos - 1) & " TIMESTAMP(3), " & Right$(sRet, Len(sRet) - iPos - 9)
                            GoTo DBCheckSQLNextPass
                        End If
                        If InStr(1, sUpper, " TEXT ") > 0 Then
                            iPos = InStr(1, sUpper, " TEXT ")
                            ' " TEXT " is 6 characters, hence Len-iPos-5.
                            sRet = Left$(sRet, iPos - 1) & " CLOB " & Right$(sRet, Len(sRet) - iPos - 5)
                            GoTo DBCheckSQLNextPass
                        End If
                        If InStr(1, sUpper, " TEXT,") > 0 Then
                            iPos = InStr(1, sUpper, " TEXT,")
                            sRet = Left$(sRet, iPos - 1) & " CLOB, " & Right$(sRet, Len(sRet) - iPos - 5)
                            GoTo DBCheckSQLNextPass
                        End If
                        If InStr(1, sUpper, " VARCHAR ") > 0 Then
                            iPos = InStr(1, sUpper, " VARCHAR ")
                            ' The output " VARCHAR2 " no longer matches " VARCHAR ", so this rule
                            ' cannot loop on its own output.
                            sRet = Left$(sRet, iPos - 1) & " VARCHAR2 " & Right$(sRet, Len(sRet) - iPos - 8)
                            GoTo DBCheckSQLNextPass
                        End If
                        If InStr(1, sUpper, " VARCHAR,") > 0 Then
                            iPos = InStr(1, sUpper, " VARCHAR,")
                            sRet = Left$(sRet, iPos - 1) & " VARCHAR2, " & Right$(sRet, Len(sRet) - iPos - 8)
                            GoTo DBCheckSQLNextPass
                        End If
                        If InStr(1, sUpper, " IMAGE ") > 0 Then
                            iPos = InStr(1, sUpper, " IMAGE ")
                            sRet = Left$(sRet, iPos - 1) & " BLOB " & Right$(sRet, Len(sRet) - iPos - 6)
                            GoTo DBCheckSQLNextPass
                        End If
                        If InStr(1, sUpper, " IMAGE,") > 0 Then
                            iPos = InStr(1, sUpper, " IMAGE,")
                            sRet = Left$(sRet, iPos - 1) & " BLOB, " & Right$(sRet, Len(sRet) - iPos - 6)
                            GoTo DBCheckSQLNextPass
                        End If
                        'UPG-3666
                        If InStr(1, sUpper, " TIMESTAMP ") > 0 Then
                            iPos = InStr(1, sUpper, " TIMESTAMP ")
                            ' " TIMESTAMP " is 11 characters, hence Len-iPos-10. The produced "
                            ' TIMESTAMP(9) " is not matched again.
                            sRet = Left$(sRet, iPos - 1) & " TIMESTAMP(9) " & Right$(sRet, Len(sRet) - iPos - 10)
                            GoTo DBCheckSQLNextPass
                        End If
                        If InStr(1, sUpper, " TIMESTAMP,") > 0 Then
                            iPos = InStr(1, sUpper, " TIMESTAMP,")
                            sRet = Left$(sRet, iPos - 1) & " TIMESTAMP(9), " & Right$(sRet, Len(sRet) - iPos - 10)
                            GoTo DBCheckSQLNextPass
                        End If
                        If InStr(1, sUpper, " MONEY ") > 0 Then
                            iPos = InStr(1, sUpper, " MONEY ")
                            ' " MONEY " is 7 characters, hence Len-iPos-6.
                            sRet = Left$(sRet, iPos - 1) & " NUMBER(19,2) " & Right$(sRet, Len(sRet) - iPos - 6)
                            GoTo DBCheckSQLNextPass
                        End If
                        If InStr(1, sUpper, " MONEY,") > 0 Then
                            iPos = InStr(1, sUpper, " MONEY,")
                            sRet = Left$(sRet, iPos - 1) & " NUMBER(19,2), " & Right$(sRet, Len(sRet) - iPos - 6)
                            GoTo DBCheckSQLNextPass
                        End If
                        ' No type names are left, so the flag ends conversion. iCount is still -1,
                        ' so another pass runs and reaches the GETDATE handling below.
                        bCreateTempTableNoQuote = True
                    Else
                        ' This branch is reached only for statements that do not create a global
                        ' temporary table, or once the type conversion has finished.
                        If InStr(1, sUpper, "GETDATE()") > 0 Then
                            iPos = InStr(1, sUpper, "GETDATE()")
                            ' Only the exact statement "SELECT GETDATE()" gets "from dual".
                            ' Otherwise the 9-character "GETDATE()" is replaced in place and the
                            ' rest of the text is kept with Len-iPos-8.
                            If sUpper = "SELECT GETDATE()" Then
                                sRet = Left$(sRet, iPos - 1) & "sysdate from dual"
                            Else
                                sRet = Left$(sRet, iPos - 1) & "sysdate" & Right$(sRet, Len(sRet) - iPos - 8)
                            End If
                        Else
                            iCount = 0
                        End If
                    End If
DBCheckSQLNextPass:
                Loop Until iCount = 0
                DBCheckSQL = sRet
            Case Else
                DBCheckSQL = sSQL
        End Select
    End Function

    ''' <summary>
    ''' Reads DSN, user and password from the "Source1" section of the ini file in the Windows
    ''' directory, returning them through the ByRef arguments. Errors are passed to RaiseError.
    ''' </summary>
    Public Function GetConnectionData(ByRef sDSN As String, _
                                      ByRef sUserID As String, _
                                      ByRef sPassword As String) As Short Implements INGEPMCDB.GetConnectionData
        Dim sBuff As String = String.Empty
        Dim sIniStr As New FixedLengthString(255)
        On Error GoTo GetConnectionData_Error

        ' GetWindowsDirectory returns 0 on failure. In that case a message is shown and sBuff
        ' stays empty, but GetDataSourceInfo is still called with it.
        If GetWindowsDirectory(sIniStr.Value, 144) = 0 Then
            mcMisc.ShowMessageBox("Unable to determine the windows directory.", MsgBoxStyle.Exclamation, "")
        Else
            sBuff = mcMisc.QPTrim(sIniStr.Value) & "\" & mcMisc.IniFileName
        End If

        GetDataSourceInfo(sBuff, "Source1", sDSN, sUserID, sPassword)
        Exit Function
GetConnectionData_Error:
        RaiseError(Err())
    End Function


    ''' <summary>
    ''' Allocates the ODBC environment and connection handles, sets autocommit, and connects with a
    ''' DSN string. Attempt's result of -1 counts as success; any other value is returned to the
    ''' caller at once. A successful primary connection then detects the DBMS.
    ''' </summary>
    Private Function DBConnect(ByVal hWnd As Object, ByVal sODBCSectionName As String, ByVal bFirstPass As Boolean) As Short
        Const MODULE_NAME As String = "DBConnect"
        Dim sResultDictionary(,) As String
        Dim iRet As Short
        Dim iMessageType As Short
        Dim ngTransType As New MITAREXTransType
        Dim iHenv, iHdbc, iDisconnect, iDisconnect1 As Integer

        iRet = Attempt(SQLAllocEnv(iHenv), MODULE_NAME & " SQLAllocEnv", 0)
        ' The handle is stored even if allocation failed, so the slot reflects the last attempt.
        macConstants(meConnectionID).Henv = iHenv
        If iRet <> -1 Then
            DBConnect = iRet
            GoTo DBConnect_Quit
        End If

        iRet = Attempt(SQLAllocConnect(macConstants(meConnectionID).Henv, iHdbc), MODULE_NAME & " SQLAllocConnect", 0)
        macConstants(meConnectionID).Hdbc = iHdbc
        If iRet <> -1 Then
            DBConnect = iRet
            GoTo DBConnect_Quit
        End If

        ' When autocommit is enabled the driver default is left in place. iRet still holds the
        ' SQLAllocConnect result, which passes the check below.
        If mbEnableAutoCommit Then
            'Don't set
        Else
            iRet = Attempt(SQLSetConnectOption(macConstants(meConnectionID).Hdbc, SQL_AUTOCOMMIT, SQL_AUTOCOMMIT_OFF), MODULE_NAME & " SQLConnectOption", 0)
        End If

        If iRet <> -1 Then
            DBConnect = iRet
            GoTo DBConnect_Quit
        End If

        ' In silent mode the driver must not show a dialog. Otherwise SQL_DRIVER_COMPLETE lets it
        ' prompt for any missing connection fields.
        If mcMisc.SilentMode Then
            iMessageType = SQL_DRIVER_NOPROMPT
        Else
            iMessageType = SQL_DRIVER_COMPLETE
        End If

        ' The connection string is built only on the first pass; later passes reuse the text
        ' already stored in macConstants.
        If bFirstPass Then
            ' APP carries the application name and build, and WSID carries the computer name with
            ' the user name in parentheses.
            macConstants(meConnectionID).Conn = "DSN=" & sODBCSectionName & ";" & _
                    "UID=" & macConstants(meConnectionID).DBUser & ";" & _
                    "PWD=" & macConstants(meConnectionID).DBPassword & ";" & _
                    "APP=" & msAppName & " " & msAppBuild & ";" & _
                    "WSID=" & gsComputerName & " (" & _
                    gsUserName & ");"
        End If

        iRet = Attempt(SQLDriverConnect(macConstants(meConnectionID).Hdbc, _
                                        hWnd, _
                                        Trim(macConstants(meConnectionID).Conn), _
                                        CShort(Len(Trim(macConstants(meConnectionID).Conn))), _
                                        gsBuff.Value, _
                                        255, _
                                        256, _
                                        iMessageType), _
                       MODULE_NAME & " SQLDriverConnect", 0)
        ' Only the primary connection triggers DBMS detection. A failed primary connect frees the
        ' connection handle, frees the environment only if that succeeded, then zeroes both. A
        ' non-primary connection keeps its handles either way.
        If iRet = -1 And meConnectionID = ConnectionType.ngConnectionPrimary Then
            Call InitDatabaseSettings() 'UPG-744
        Else
            If meConnectionID = ConnectionType.ngConnectionPrimary Then 'UPG-1203
                iDisconnect = Attempt(SQLFreeConnect(macConstants(meConnectionID).Hdbc), "DBDisconnect SQLFreeConnect", 1)
                If iDisconnect = -1 Then
                    iDisconnect1 = Attempt(SQLFreeEnv(macConstants(meConnectionID).Henv), "DBDisconnect SQLFreeEnv", 1)
                End If
                macConstants(meConnectionID).Hdbc = 0
                macConstants(meConnectionID).Henv = 0
            End If
        End If

DBConnect_Quit:
        ngTransType = Nothing
        sResultDictionary = Nothing
        DBConnect = iRet
    End Function
    ''' <summary>
    ''' Asks the driver for the DBMS name and version, maps the name to meDBMS, and reads the
    ''' database and server names. Oracle needs SQL queries for these, while SQL Server reports them
    ''' through SQLGetInfo. A name that matches none of the cases leaves meDBMS unchanged.
    ''' </summary>
    Private Sub InitDatabaseSettings()
        Const MODULE_NAME As String = "DBConnect"
        '/*IF/ELSE strings must be constant and updated in reverse order - UPG-1791*/
        Dim ngTransType As New MITAREXTransType
        Dim iRet, iNameLen As Short
        Dim iResultCount As Integer
        Dim sResultDictionary(,) As String = Nothing

        'Determine which DBMS/brand we are connecting to
        iRet = Attempt(SQLGetInfo(macConstants(meConnectionID).Hdbc, SQL_DBMS_NAME, gsBuff.Value, Len(gsBuff.Value), iNameLen), MODULE_NAME & " SQLGetInfo", 0)
        ' The buffer is cut to the length the driver reported before trimming and uppercasing, so
        ' the text left in gsBuff by earlier calls is ignored.
        msDBMSName = UCase(Trim(Left$(gsBuff.Value, iNameLen)))
        iRet = Attempt(SQLGetInfo(macConstants(meConnectionID).Hdbc, SQL_DBMS_VER, gsBuff.Value, Len(gsBuff.Value), iNameLen), MODULE_NAME & " SQLGetInfo", 0)
        msDBMSVersion = UCase(Trim(Left$(gsBuff.Value, iNameLen)))
        Select Case msDBMSName 'UPG-521
            Case "ACCESS"
                meDBMS = DBMSList.ngAccess
            Case "MICROSOFT SQL SERVER"
                meDBMS = DBMSList.ngSqlServer
                'Get the database name associated with this connection
                iRet = Attempt(SQLGetInfo(macConstants(meConnectionID).Hdbc, SQL_DATABASE_NAME, gsBuff.Value, Len(gsBuff.Value), iNameLen), MODULE_NAME & " SQLGetInfo", 0)
                msDBName = Trim(Left$(gsBuff.Value, iNameLen))
                'Get the complete server name
                iRet = Attempt(SQLGetInfo(macConstants(meConnectionID).Hdbc, SQL_SERVER_NAME, gsBuff.Value, Len(gsBuff.Value), iNameLen), MODULE_NAME & " SQLGetInfo", 0)
                'Extract just the server name
                msDBServer = UCase(Trim(Left$(gsBuff.Value, iNameLen)))
            Case "ORACLE"
                Dim iTranCount As Short 'UPG-1338 - Use local variables instead of globals, since wil be needed in startup before globals are initialized
                ' meDBMS is already Oracle when the queries below run through DBLoadArray.
                meDBMS = DBMSList.ngOracle
                'Retrieve the database instance for this connection
                With ngTransType
                    .Init()
                    .Sql = "select INSTANCE_NAME from v$instance where INSTANCE_ROLE = 'PRIMARY_INSTANCE'"
                    .GenSQL = 2
                End With
                iRet = DBLoadArray(ngTransType, sResultDictionary, iTranCount, iResultCount, Nothing)
                ' Each query result is used only when exactly one row came back, read from cell
                ' (1,1); otherwise the field keeps its earlier value.
                If iResultCount = 1 Then msDBServer = UCase(Trim(sResultDictionary(1, 1)))
                'Retrieve the session id for this connection
                With ngTransType
                    .Init()
                    .Sql = "select sys_context('USERENV','SESSIONID') from dual"
                    .GenSQL = 2
                End With
                iRet = DBLoadArray(ngTransType, sResultDictionary, iTranCount, iResultCount, Nothing)
                ' CInt raises an error if the session id text is not numeric.
                If iResultCount = 1 Then mlSessionID = CInt(UCase(Trim(sResultDictionary(1, 1))))
                'Retrieve the schema which this connection is looking at
                With ngTransType
                    .Init()
                    .Sql = "Select SCHEMANAME from V$SESSION where AUDSID = sys_context('userenv','SESSIONID')"
                    .GenSQL = 2
                End With
                iRet = DBLoadArray(ngTransType, sResultDictionary, iTranCount, iResultCount, Nothing)
                If iResultCount = 1 Then msDBName = Trim(sResultDictionary(1, 1))
        End Select
        ' Copies the detected brand into the shared GeDBMS.
        GeDBMS = meDBMS
        If Not iRet And 0 Then 'UPG-521
            iRet = mcMisc.ShowMessageBox(macConstants(meConnectionID).Conn, MsgBoxStyle.Exclamation, "") 'UPG-521 'UPG-744
        End If
        ngTransType = Nothing
        sResultDictionary = Nothing

    End Sub
#End Region

#Region "Methods"

#Region "No DTC String Usage"

    ''' <summary>
    ''' Reads driver error records in a loop, maps native codes to the application's codes, and sets
    ''' msError. lNative is both input and output: on return it holds the last code kept from the
    ''' loop.
    ''' </summary>
    Public Function DBDescribeError(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sError As String, ByRef lNative As Integer) As Short Implements INGEPMCDB.DBDescribeError
        '/*IF/ELSE strings must be constant and updated in reverse order - UPG-1791*/
        Dim bFirst, bSilent As Boolean
        Dim iRetCode As Short
        Dim iErr, iNativeT As Integer
        Dim sStateRC, sError1, sError2 As String, sMessageIDT As String
        Dim iRet As Short
        Dim sSQLState As New FixedLengthString(16)
        Dim String1 As New FixedLengthString(256)

        sStateRC = String.Empty 'SBEG/SEND UPG-878
        sError1 = String.Empty 'SBEG/SEND UPG-878
        sError2 = String.Empty 'SBEG/SEND UPG-878

        msError = String.Empty
        sMessageIDT = String.Empty
        ' Both buffers are filled with null characters before SQLError writes into them.
        sSQLState.Value = New String(vbNullChar, 16)
        String1.Value = New String(vbNullChar, 256)
        bFirst = True
        bSilent = False
        On Error Resume Next
        Do
            ' Before each call the previous message is saved. After the loop, sError2 therefore
            ' holds the message from the pass before the final call.
            sError2 = sStateRC
            iNativeT = lNative
            ' SQLError returns 0 while records remain. The loop runs while it keeps returning 0,
            ' so a return of 1, -1, -2 or no-data ends it.
            iRet = SQLError(macConstants(meConnectionID).Henv, Hdbc, Hstmt, sSQLState.Value, lNative, String1.Value, 256, iRetCode)
            sStateRC = Left$(String1.Value, iRetCode)
            Select Case iRet
                Case 0, 1
                    Select Case meDBMS
                        Case DBMSList.ngOracle
                            ' Oracle 942 is recorded as -1. Any other code replaces iErr unless an
                            ' earlier lost-connection result made the loop silent, and is always
                            ' written out.
                            Select Case lNative
                                Case 942 '(table not found or master not in sync)
                                    iErr = -1
                                Case Else
                                    If bSilent = False Then
                                        iErr = lNative
                                    End If
                                    OutputToFile(lNative, sStateRC, sError)
                            End Select
                        Case Else
                            Select Case lNative
                                Case 3701   ' object does not exist
                                    iErr = -1
                                ' These codes leave iErr at whatever an earlier record set and are
                                ' not written out.
                                Case -141, 3621
                                Case 1708    ' maximum columns exceeded
                                    iErr = -1
                                Case Else
                                    If bSilent = False Then
                                        iErr = lNative
                                    End If
                                    OutputToFile(lNative, sStateRC, sError)
                            End Select
                        End Select
                ' A -1 from SQLError means the description could not be read: iErr becomes 0 and
                ' later records can no longer change it.
                Case -1
                    sStateRC = "Unable to get Native DB error description.  Lost DB connection!"
                    lNative = 0
                    OutputToFile(lNative, sStateRC, sError)
                    iErr = lNative
                    bSilent = True
                Case -2
                    mcMisc.ShowMessageBox("Warning: Invalid statement handle: " & Hstmt, MsgBoxStyle.Exclamation, "")
                    sStateRC = "Warning: Invalid statement handle.  Processing will not be interrupted."
                    OutputToFile(lNative, sStateRC, sError)
                    iErr = -1
            End Select
            ' The first record's text and native code are kept for the 30000 check at the end.
            If bFirst Then
                sError1 = sStateRC
                sMessageIDT = CStr(lNative)
                bFirst = False
            End If
        Loop While iRet = 0
        lNative = iErr

        'return error from child code if that's the original cause
        If lNative = 50000 Then
            lNative = 30000
        End If
        Select Case meDBMS
            Case DBMSList.ngAccess
                DBDescribeError = CShort(lNative)
            Case DBMSList.ngOracle 'UPG-1287 oracle-odbc
                Select Case lNative
                    Case 1
                        DBDescribeError = mmErrorDupeKey
                    Case Else
                        DBDescribeError = CShort(lNative)
                End Select
            Case Else
                Select Case lNative
                    Case 10054  'raiserror from dynamic sql within sp
                        DBDescribeError = 0
                    Case 2601
                        DBDescribeError = mmErrorDupeKey
                    Case -196
                        DBDescribeError = mmErrorDupeKey
                    Case 102
                        ' SQL Server 102 maps to 10 and 105 maps to 11.
                        DBDescribeError = 10
                    Case 105
                        DBDescribeError = 11
                    Case 1205
                        DBDescribeError = mmErrorDeadlock 'UPG-1409 - DB "slam into" feature
                    Case -1500
                        DBDescribeError = mmErrorTimestamp
                    Case Else
                        DBDescribeError = CShort(lNative)
                End Select

        End Select

        ' For a stored procedure error whose first record had a different native code, that first
        ' code and message are returned. For example, records 547 then 50000 give lNative 30000,
        ' so the result is 547 with the first message. In every other case msError gets the
        ' second-to-last message.
        If lNative = 30000 AndAlso sMessageIDT <> 30000 Then
            ' Replace application error to Actual Database Error details. This check helps in troubleshooting the actual DB error
            msError = sError1

            ' Assigning the actual Database Error returned in Native Error Variable. 
            ' This is sent to other methods that are called only after DBDescribeError function call.
            DBDescribeError = CShort(sMessageIDT)

        Else
            ' Replace actual database error to application error
            msError = sError2

        End If

    End Function

#End Region

#End Region

End Class
