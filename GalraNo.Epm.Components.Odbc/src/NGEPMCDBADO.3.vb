' Translates SQL Server style statements into Oracle syntax, locates connection settings, opens
' and identifies the database connection, maps native error codes, logs errors and closes the
' connection. DBConnect builds a GalraNo database client and stores its connection in
' macConstants(meConnectionID). It then sets meDBMS, msDBServer and msDBName, which
' DBDescribeErrorCode and OutputToFile read later. InitDatabaseSettings re-derives the DBMS type
' from the ODBC driver name of that same stored connection. DBDisconnect releases the reader,
' command, transaction and connection held in shared fields and resets the Henv and Hdbc markers
' that DBConnect set to 1.
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.FloatingStatus
Imports VB = Microsoft.VisualBasic

Partial Public Class NGEPMCDBADO
    Implements INGEPMCDB

#Region "    DB connection variables"

#End Region

#Region "   DB Variables"
#End Region

#Region " Module connects to either the Warehouse database or the application database, not both "

#Region "    API Calls"


#End Region

#End Region 'Module connects to either the Warehouse database or the application database, not both 

    'TTP 5054 start
    Public Function DBCheckSQL(ByVal sSQL As String) As String Implements INGEPMCDB.DBCheckSQL
        Dim sStatement As String = String.Empty
        Dim sWork As String = String.Empty
        Dim bParsed As Boolean
        Dim iContinue As Short
        Dim iCounter As Short
        Dim iPos As Integer

        ' Any runtime error in the rewrite loop skips the failing statement and carries on with
        ' the partly rewritten text instead of raising.
        On Error Resume Next


        ' Each SQL check counts as activity and restarts the logout timer, unless logout tracking
        ' is bypassed.
        If gbLogoutBypassFlag = False Then glLogoutTimer = DateAndTime.Timer

        ' Only Oracle connections are rewritten; every other DBMS gets the input back unchanged.
        Select Case DBMS
            Case DBMSList.ngOracle
                sStatement = sSQL
                iContinue = -1
                iCounter = 0
                bParsed = False

                ' Each pass makes at most one substitution, then rescans an upper-cased copy of
                ' the statement. The loop ends only when no branch matches and iContinue becomes
                ' 0. Every replacement text must therefore not match its own search pattern again,
                ' or the loop would never end.
                Do
                    sWork = VB.UCase(sStatement)
                    ' The INSERT branch is skipped for names such as MY_INSERT or INSERT_LOG.
                    ' iCounter goes to -1 once "INSERT INTO " is present, so later passes fall
                    ' through to the other branches.
                    If VB.InStr(1, sWork, "INSERT ") > 0 And iCounter = 0 And VB.InStr(1, sWork, "INSERT_") = 0 And VB.InStr(1, sWork, "_INSERT") = 0 Then
                        If VB.InStr(1, sWork, "INSERT INTO ") = 0 Then
                            iPos = VB.InStr(1, sWork, "INSERT ")
                            ' Positions found in the upper-case copy index the original text,
                            ' because UCase keeps the length. Example: "insert t values(1)" has
                            ' length 18 and iPos 1, so Right keeps 18-1-6=11 characters, "t
                            ' values(1)", giving "INSERT INTO t values(1)".
                            sStatement = VB.Left(sStatement, iPos - 1) & "INSERT INTO " & VB.Right(sStatement, Len(sStatement) - iPos - 6)
                        Else
                            iCounter = -1
                        End If
                    ElseIf VB.InStr(1, sWork, "CREATE GLOBAL TEMPORARY TABLE ") > 0 And bParsed = False Then
                        If VB.InStr(1, sWork, " UNIQUEIDENTIFIER ") > 0 Then
                            iPos = VB.InStr(1, sWork, " UNIQUEIDENTIFIER ")
                            ' The Right length is Len minus iPos minus (token length - 1), and "
                            ' UNIQUEIDENTIFIER " is 18 characters. This keeps exactly the text
                            ' after the token, so each type keeps its following space, comma or
                            ' parenthesis.
                            sStatement = VB.Left(sStatement, iPos - 1) & " CHAR(36) " & VB.Right(sStatement, Len(sStatement) - iPos - 17)
                        ElseIf VB.InStr(1, sWork, " UNIQUEIDENTIFIER,") > 0 Then
                            iPos = VB.InStr(1, sWork, " UNIQUEIDENTIFIER,")
                            sStatement = VB.Left(sStatement, iPos - 1) & " CHAR(36), " & VB.Right(sStatement, Len(sStatement) - iPos - 17)
                        ElseIf VB.InStr(1, sWork, " UNIQUEIDENTIFIER)") > 0 Then
                            iPos = VB.InStr(1, sWork, " UNIQUEIDENTIFIER)")
                            sStatement = VB.Left(sStatement, iPos - 1) & " CHAR(36)) " & VB.Right(sStatement, Len(sStatement) - iPos - 17)
                        ElseIf VB.InStr(1, sWork, " DATETIME ") > 0 Then
                            iPos = VB.InStr(1, sWork, " DATETIME ")
                            ' " TIMESTAMP(3) " no longer contains " TIMESTAMP " followed by a
                            ' space or comma, so the TIMESTAMP branches below do not rewrite it
                            ' again.
                            sStatement = VB.Left(sStatement, iPos - 1) & " TIMESTAMP(3) " & VB.Right(sStatement, Len(sStatement) - iPos - 9)
                        ElseIf VB.InStr(1, sWork, " DATETIME,") > 0 Then
                            iPos = VB.InStr(1, sWork, " DATETIME,")
                            sStatement = VB.Left(sStatement, iPos - 1) & " TIMESTAMP(3), " & VB.Right(sStatement, Len(sStatement) - iPos - 9)
                        ElseIf VB.InStr(1, sWork, " TEXT ") > 0 Then
                            iPos = VB.InStr(1, sWork, " TEXT ")
                            sStatement = VB.Left(sStatement, iPos - 1) & " CLOB " & VB.Right(sStatement, Len(sStatement) - iPos - 5)
                        ElseIf VB.InStr(1, sWork, " TEXT,") > 0 Then
                            iPos = VB.InStr(1, sWork, " TEXT,")
                            sStatement = VB.Left(sStatement, iPos - 1) & " CLOB, " & VB.Right(sStatement, Len(sStatement) - iPos - 5)
                        ElseIf VB.InStr(1, sWork, " VARCHAR ") > 0 Then
                            iPos = VB.InStr(1, sWork, " VARCHAR ")
                            ' " VARCHAR2 " does not contain " VARCHAR " or " VARCHAR,", so this
                            ' substitution cannot repeat on the same column.
                            sStatement = VB.Left(sStatement, iPos - 1) & " VARCHAR2 " & VB.Right(sStatement, Len(sStatement) - iPos - 8)
                        ElseIf VB.InStr(1, sWork, " VARCHAR,") > 0 Then
                            iPos = VB.InStr(1, sWork, " VARCHAR,")
                            sStatement = VB.Left(sStatement, iPos - 1) & " VARCHAR2, " & VB.Right(sStatement, Len(sStatement) - iPos - 8)
                        ElseIf VB.InStr(1, sWork, " IMAGE ") > 0 Then
                            iPos = VB.InStr(1, sWork, " IMAGE ")
                            sStatement = VB.Left(sStatement, iPos - 1) & " BLOB " & VB.Right(sStatement, Len(sStatement) - iPos - 6)
                        ElseIf VB.InStr(1, sWork, " IMAGE,") > 0 Then
                            iPos = VB.InStr(1, sWork, " IMAGE,")
                            sStatement = VB.Left(sStatement, iPos - 1) & " BLOB, " & VB.Right(sStatement, Len(sStatement) - iPos - 6)
                        ElseIf VB.InStr(1, sWork, " TIMESTAMP ") > 0 Then
                            iPos = VB.InStr(1, sWork, " TIMESTAMP ")
                            ' The new "(9)" stops this column from matching " TIMESTAMP " again on
                            ' the next pass.
                            sStatement = VB.Left(sStatement, iPos - 1) & " TIMESTAMP(9) " & VB.Right(sStatement, Len(sStatement) - iPos - 10)
                        ElseIf VB.InStr(1, sWork, " TIMESTAMP,") > 0 Then
                            iPos = VB.InStr(1, sWork, " TIMESTAMP,")
                            sStatement = VB.Left(sStatement, iPos - 1) & " TIMESTAMP(9), " & VB.Right(sStatement, Len(sStatement) - iPos - 10)
                        ElseIf VB.InStr(1, sWork, " MONEY ") > 0 Then
                            iPos = VB.InStr(1, sWork, " MONEY ")
                            sStatement = VB.Left(sStatement, iPos - 1) & " NUMBER(19,2) " & VB.Right(sStatement, Len(sStatement) - iPos - 6)
                        ElseIf VB.InStr(1, sWork, " MONEY,") > 0 Then
                            iPos = VB.InStr(1, sWork, " MONEY,")
                            sStatement = VB.Left(sStatement, iPos - 1) & " NUMBER(19,2), " & VB.Right(sStatement, Len(sStatement) - iPos - 6)
                        Else
                            bParsed = True
                        End If
                    ElseIf VB.InStr(1, sWork, "GETDATE()") > 0 Then
                        iPos = VB.InStr(1, sWork, "GETDATE()")
                        ' A bare "SELECT GETDATE()" needs a FROM clause in Oracle. Example: iPos
                        ' is 8, Left keeps "SELECT ", and the result is "SELECT sysdate from
                        ' dual".
                        If sWork = "SELECT GETDATE()" Then
                            sStatement = VB.Left(sStatement, iPos - 1) & "sysdate from dual"
                        Else
                            ' The Right length subtracts 8 because "GETDATE()" is 9 characters, so
                            ' the text after the call is kept.
                            sStatement = VB.Left(sStatement, iPos - 1) & "sysdate" & VB.Right(sStatement, Len(sStatement) - iPos - 8)
                        End If
                    Else
                        iContinue = 0
                    End If
                Loop While iContinue <> 0
                DBCheckSQL = sStatement
            Case Else
                DBCheckSQL = sSQL
        End Select

    End Function
    'TTP 5054 end


    Public Function GetConnectionData(ByRef sDSN As String, ByRef sUserID As String, ByRef sPassword As String) As Short Implements INGEPMCDB.GetConnectionData
        Dim sSourceFile As String = String.Empty
        ' The fixed 255-character buffer receives the directory from the Windows API. Because the
        ' call is told the buffer holds 144, longer paths are not written.
        Dim sWinText As New FixedLengthString(255) 'TTP 2619
        On Error GoTo CatchAll

        If GetWindowsDirectory(sWinText.Value, 144) = 0 Then 'TTP 2619
            mcMisc.ShowMessageBox("Unable to determine the windows directory.", MsgBoxStyle.Exclamation)
        Else
            sSourceFile = mcMisc.QPTrim(sWinText.Value) & "\" & mcMisc.IniFileName 'TTP 2619
        End If

        ' Results are returned through the ByRef arguments, filled from the "Source1" section of
        ' the INI file.
        Call GetDataSourceInfo(sSourceFile, "Source1", sDSN, sUserID, sPassword)

        Exit Function
CatchAll:
        Call RaiseError(Err)
    End Function

    Private Function SetDatabaseClient(Optional ByVal sConnectionString As String = Nothing) As GalraNo.Data.DatabaseClient
        Dim oDatabaseClient As GalraNo.Data.DatabaseClient

        Try
            ' In VB, comparing a string with Nothing treats Nothing as an empty string. An empty
            ' connection string therefore also falls through to the DSN-based constructors.
            If sConnectionString <> Nothing Then
                oDatabaseClient = New GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance, GalraNo.Data.DatabaseDriver.Odbc, sConnectionString)
            ElseIf Not (macConstants(meConnectionID).DSN = String.Empty) And Not (macConstants(meConnectionID).DBUser = String.Empty) And Not (macConstants(meConnectionID).DBPassword = String.Empty) Then
                oDatabaseClient = New GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance, macConstants(meConnectionID).DSN, macConstants(meConnectionID).DBUser, macConstants(meConnectionID).DBPassword)
            Else
                oDatabaseClient = New GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance, macConstants(meConnectionID).DSN)
            End If
        Catch ex As Exception
            ' Any construction failure yields Nothing, which DBConnect treats as a failed connect.
            Return Nothing
        End Try

        Return oDatabaseClient
    End Function

#Region " DBConnect"

    Private Function DBConnect(ByVal hWnd As Object, ByVal sODBCSectionName As String, Optional ByVal bFirstPass As Boolean = False, Optional ByVal sConnectionString As String = Nothing) As Short
        ' -1 means success here. It is only replaced by the result of the Oracle session-id query.
        Dim iReturn As Short = -1
        Dim lRows As Integer
        Dim aryData(,) As String = Nothing
        Dim lRowsReturned As Integer
        Dim oSql As New MITAREXTransType
        Dim oDatabaseClient As GalraNo.Data.DatabaseClient

        ' Henv and Hdbc are set to 1 as markers that a connection exists; DBDisconnect sets them
        ' back to 0.
        macConstants(meConnectionID).Henv = 1

        If iReturn = -1 Then
            macConstants(meConnectionID).Hdbc = 1

            ' Distributed setups skip all of this and return -1 without opening a local
            ' connection.
            If iReturn = -1 AndAlso moParent.IsDistributed = False Then
                ' this is currently the 'fallback' code when one is not setup with local vs. distributed
                If GalraNo.Core.InstanceMgr.ProcessInstance Is Nothing Then
                    ' The DatabaseClient constructors take the process instance, so it must exist
                    ' before SetDatabaseClient runs.
                    GalraNo.Core.InstanceMgr.InitializeProcessInstance(New GalraNo.Core.InstanceMgr("GalraNo EPM"))
                End If
                oDatabaseClient = SetDatabaseClient(sConnectionString)
                ' Jumping to sysexit skips the assignment of the return value, so a failed client
                ' build returns 0, the default for Short.
                If oDatabaseClient Is Nothing Then GoTo sysexit

                macConstants(meConnectionID).DbConnection = oDatabaseClient.DBConnection
                macConstants(meConnectionID).DbCLient = oDatabaseClient

                msDBName = oDatabaseClient.NGDatabase

                ' Any database type other than Oracle is treated as SQL Server.
                meDBMS = CType(IIf(oDatabaseClient.DBType = GalraNo.Data.DatabaseType.Oracle, DBMSList.ngOracle, DBMSList.ngSqlServer), DBMSList)
                Dim dbCommand As Object
                dbCommand = oDatabaseClient.DBConnection.CreateCommand
                If meDBMS = DBMSList.ngSqlServer Then
                    dbCommand.CommandText = "SELECT @@SERVERNAME"
                Else ' Oracle
                    dbCommand.CommandText = "select INSTANCE_NAME from v$instance where INSTANCE_ROLE = 'PRIMARY_INSTANCE'"
                End If

                Dim result As Object = dbCommand.ExecuteScalar()
                ' A null server name shows a message and throws. DBConnect has no handler, so the
                ' exception reaches its caller and the connection stays stored in macConstants.
                If (System.DBNull.Value.Equals(result)) Then
                    iReturn = 0
                    MsgBox("Error: SQL call 'SELECT @@SERVERNAME' returned a null value. Please contact your system administrator.  Possible cause: server renaming.", MsgBoxStyle.Critical, "Database Configuration Error")
                    Throw New Exception("Error: SQL call 'SELECT @@SERVERNAME' returned a null value. Please contact your system administrator.  Possible cause: server renaming.")
                Else
                    msDBServer = result.ToString
                End If

                ' Only client-side Oracle connections read the session id. The 1-based aryData(1,
                ' 1) is the first column of the single expected row.
                If DBMS = DBMSList.ngOracle AndAlso moParent.IsServerSide = False Then  'TTP 2951 - ES-362
                    'TFS 17584
                    With oSql
                        .Init()
                        .Sql = "select sys_context('USERENV','SESSIONID') from dual"
                        .GenSQL = 2
                    End With
                    iReturn = DBLoadArray(oSql, aryData, lRows, lRowsReturned, Nothing)
                    If lRowsReturned = 1 Then
                        mlSessionID = UCase(Trim(aryData(1, 1)))
                    End If
                    'End TFS 17584
                End If

                ' Clearing the cached command and reader stops objects from an earlier connection
                ' being reused with the new one.
                mDbCommand = Nothing
                mDbReader = Nothing
                OpenConnection()    'Bug 19000



            End If
        End If

        oSql = Nothing  'TFS 17584
        aryData = Nothing

        DBConnect = iReturn
sysexit:
        Exit Function


    End Function

    Private Sub InitDatabaseSettings()
        Dim oSql As New MITAREXTransType
        Dim aryData(,) As String = Nothing
        Dim lRowReturn As Short
        Dim iReturn As Short
        Dim lRowsReturned As Integer

        ' Ensure that modODBC::geDBMS has the correct value
        If TypeOf macConstants(meConnectionID).DbConnection Is OdbcConnection Then
            'connection must be up.
            Try
                OpenConnection()    'Bug 19000

                Dim driver As String = CType(macConstants(meConnectionID).DbConnection, OdbcConnection).Driver
                ' Any driver name that does not begin with "sql" is treated as Oracle. For
                ' example, "SQLSRV32.DLL" gives SQL Server and any other name gives Oracle.
                If (driver.ToLower.IndexOf("sql") = 0) Then ' driver starts with "sql"
                    msDBMSName = "MICROSOFT SQL SERVER"
                Else
                    msDBMSName = "ORACLE"
                End If

                msDBMSVersion = macConstants(meConnectionID).DbConnection.ServerVersion

                Select Case msDBMSName
                    Case "ACCESS"
                        meDBMS = DBMSList.ngAccess
                    Case "MICROSOFT SQL SERVER"
                        meDBMS = DBMSList.ngSqlServer
                        msDBName = macConstants(meConnectionID).DbConnection.Database
                        Dim dbCommand As Object = macConstants(meConnectionID).DbConnection.CreateCommand
                        dbCommand.CommandText = "SELECT @@SERVERNAME"
                        Dim result As Object = dbCommand.ExecuteScalar()
                        If (System.DBNull.Value.Equals(result)) Then
                            iReturn = 0
                            MsgBox("Error: SQL call 'SELECT @@SERVERNAME' returned a null value. Please contact your system administrator.  Possible cause: server renaming.", MsgBoxStyle.Critical, "Database Configuration Error")
                            Throw New Exception("Error: SQL call 'SELECT @@SERVERNAME' returned a null value. Please contact your system administrator.  Possible cause: server renaming.")
                        Else
                            msDBServer = result.ToString
                        End If
                    Case "ORACLE"
                        ' The flag is raised only around the two Oracle lookups below and lowered
                        ' again before this case ends.
                        mbKeepSessionAlive = True   'THIS OPTION DOES NOTHING WHEN CREATING A CONNECTION.  THIS WILL KEEP THING OPEN IN .NET
                        meDBMS = DBMSList.ngOracle
                        With oSql
                            .Init()
                            .Sql = "select INSTANCE_NAME from v$instance where INSTANCE_ROLE = 'PRIMARY_INSTANCE'"
                            .GenSQL = 2
                        End With
                        iReturn = DBLoadArray(oSql, aryData, lRowReturn, lRowsReturned, Nothing)

                        If lRowsReturned = 1 Then
                            msDBServer = UCase(Trim(aryData(1, 1)))
                        End If

                        With oSql
                            .Init()
                            .Sql = "Select SCHEMANAME from V$SESSION where AUDSID = sys_context('userenv','SESSIONID')"
                            .GenSQL = 2
                        End With
                        ' aryData and lRowsReturned are reused from the instance query, so
                        ' msDBName is taken only when this query itself returns exactly one row.
                        iReturn = DBLoadArray(oSql, aryData, lRowReturn, lRowsReturned, Nothing)

                        If lRowsReturned = 1 Then
                            msDBName = Trim(aryData(1, 1))
                        End If

                        mbKeepSessionAlive = False  'TFS 15251
                End Select

                ' The module-level copy keeps modODBC in step with this instance's DBMS type.
                modODBC.geDBMS = meDBMS
                If (Not iReturn) And 0 Then
                    iReturn = mcMisc.ShowMessageBox(macConstants(meConnectionID).Conn, MsgBoxStyle.Exclamation, "")
                End If

            Finally
                ' The connection opened for inspection is always closed again, even when the
                ' server-name check throws.
                CloseConnection()
            End Try
        End If

        oSql = Nothing
        aryData = Nothing
    End Sub
#End Region 'DBConnect

#Region " DBDescribeError"

    Public Function DBDescribeError(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sError As String, ByRef lNative As Integer) As Short Implements INGEPMCDB.DBDescribeError
        ' The arguments are ignored; the result is always 0.
        DBDescribeError = 0
    End Function

    Public Function DBDescribeErrorCode(ByVal lError As Integer) As Integer
        ' Native codes are mapped to the component's own error numbers. Example: SQL Server 2601
        ' and -196 both become 9, 10054 becomes 0, and unlisted codes pass through unchanged.
        Select Case meDBMS
            Case DBMSList.ngOracle
                Select Case lError
                    Case 1 'Oracle does not support neither violation of unique index
                        ' Oracle error 1 shares code 9 with the SQL Server insert errors; every
                        ' other Oracle code is returned as given.
                        DBDescribeErrorCode = 9 'nor invalid insert therefore sharing same
                    Case Else
                        Return lError
                End Select
            Case Else
                Select Case lError
                    Case 10054 ' A transport-level error has occurred.
                        Return 0 'TTP #1727: Return TRANS_ERR
                    Case 2601
                        Return 9 'INSERT_ERR
                    Case -196
                        Return 9 'INSERT_ERR
                    Case 102
                        Return 10 'SYNTAX_ERR
                    Case 105
                        Return 11 'NO_QUOTE_ERR
                    Case 1205
                        Return 1205
                    Case -1500
                        Return -1500
                    Case Else
                        Return lError
                End Select
        End Select
    End Function

    Private Sub OutputToFile(ByVal lNative As Integer, ByVal sNativeDesc As String, ByVal sError As String)
        Dim iReturn As Short
        Dim sNativeError As String = String.Empty
        Dim sSQL As String
        Dim sPracticeName As String = String.Empty
        Dim sErrorMsg As String = String.Empty

        ' Example: native 2601 with description "dup key" gives "2601; dup key".
        sNativeError = Trim(Str(lNative)) & "; " & sNativeDesc

        If msSaveLastSQL <> String.Empty Then '12/23/2008 replaced msLastSQL w/ msSaveLastSQL
            sSQL = DBGetNativeSQL(msSaveLastSQL)  '12/23/2008 replaced msLastSQL w/ msSaveLastSQL
        Else
            sSQL = String.Empty
        End If

        sPracticeName = msAppName 'Case 18194 Core only uses as many characters as for header
        ' An empty application name falls back to the product name from the assembly information.
        If sPracticeName = String.Empty Then sPracticeName = My.Application.Info.ProductName

        ' An empty string also equals Nothing in VB. Without saved SQL, the error therefore goes
        ' to a message box instead of the log file.
        If sSQL <> Nothing Then    ' In all normal cases msLastSQL should never be NULL
            ' When translation left the SQL unchanged, the statement is not repeated. Otherwise
            ' the native form is appended after the "***** Native SQL = " marker.
            If msSaveLastSQL = sSQL Then  '12/23/2008 replaced msLastSQL w/ msSaveLastSQL
                sErrorMsg = sPracticeName & "; " & mcMisc.PracticeID & "; " & mcMisc.PracticeName & "; " & mcMisc.User & "; " & sNativeError & "; Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sError
            Else
                sErrorMsg = sPracticeName & "; " & mcMisc.PracticeID & "; " & mcMisc.PracticeName & "; " & mcMisc.User & "; " & sNativeError & "; Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sError & "     ***** Native SQL = " & sSQL
            End If
            iReturn = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, sErrorMsg)

        Else
            ' msLastSQL is NULL for some functions getting all rows from a table.
            ' The information written here would be useless because you can see
            ' in what function the error occured from the very next line which 
            ' contains what function called the error handler.
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::OutputToFile - Non SQL exception error: " & sError, MsgBoxStyle.Exclamation, "")
        End If

    End Sub

#End Region

#Region " DBDisconnect"

    Public Function DBDisconnect() As Short Implements INGEPMCDB.DBDisconnect

        ' A distributed client first asks the remote side to disconnect. If that fails, it
        ' switches to local mode, reinitialises the environment, and then closes whatever local
        ' connection exists.
        If moParent.IsDistributed AndAlso moParent.IsServerSide = False Then
            Try
                Return moParent.RemoteDB.DBDisconnect
            Catch ex As Exception
                CheckRemotingException(ex)
                moParent.IsDistributed = False
                moParent.DBInitEnvironment(Nothing, False)
            End Try
        End If

        ' With no stored connection there is nothing to close, so -1 is returned; a completed
        ' disconnect falls off the end and returns 0.
        If macConstants(meConnectionID) Is Nothing OrElse macConstants(meConnectionID).DbConnection Is Nothing Then
            Return -1
        End If

        ' The reader is closed before the connection and is then dropped together with the cached
        ' command and transaction, so none of them outlive the connection.
        If (mDbReader IsNot Nothing) Then
            If Not mDbReader.IsClosed Then mDbReader.Close()
            mDbReader = Nothing
        End If
        mDbCommand = Nothing
        mDbTransaction = Nothing

        macConstants(meConnectionID).DbConnection.Close()
        macConstants(meConnectionID).DbConnection.Dispose()
        ' Clearing the reference lets the earlier Nothing check in this method return -1 on a
        ' repeated call.
        macConstants(meConnectionID).DbConnection = Nothing

        GC.Collect()

        ' Resetting the markers undoes the values DBConnect set to 1.
        macConstants(meConnectionID).Hdbc = 0
        macConstants(meConnectionID).Henv = 0

    End Function

#End Region 'DBDisconnect
End Class
