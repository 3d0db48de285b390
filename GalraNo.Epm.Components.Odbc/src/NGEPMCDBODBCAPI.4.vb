' Runs SQL statements and small lookups over the ODBC connection picked by meConnectionID, keeping
' the current statement handle in macConstants so that DBRowCount, DBEndTrans and the fetch calls
' all act on the statement just run. The methods that allocate a statement take mobjLock around
' the whole allocate, execute, read and DBEndTrans sequence, because that shared Hstmt slot is
' overwritten on each allocation. A status of -1 is treated as success throughout. Code
' descriptions come either from preloaded arrays located through DBGetMasterIndex or from a query
' through DBLoadArray. DBGetKey2 builds short keys from the server time that DBGetDateTime
' returns.
Option Strict Off


Imports GalraNo
Imports GalraNo.Data
Imports GalraNo.Data.Filter
Imports GalraNo.DataInfo
Imports GalraNo.DataInfoEnums
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc.NGEPMCDBODBCAPI
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Utilities.Shared
Imports GalraNo.Shared.Compression
Imports GalraNo.Shared.CopyFile
Imports GalraNo.Shared.Crypto
Imports System.Data.Odbc
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Images


Partial Public Class NGEPMCDBODBCAPI
    Implements INGEPMCDB




    '************************************************************************************
    '  The following are globals specific to DBCodeTables, DBMasterLists, and DBMaxLengths
    '************************************************************************************

    Public Function DBExecAsync(sSQL As String, ByRef lRows As Integer, bInProgress As Boolean) As Short Implements INGEPMCDB.DBExecAsync
        ' Polling entry point: the first call (bInProgress False) allocates and starts the
        ' statement, and the caller repeats with bInProgress True while the result is 2, reusing
        ' the Hstmt stored in macConstants by that first call.
        System.Threading.Monitor.Enter(mobjLock)
        Try
            Dim iStatus As Short
            Dim lHstmt As Integer
            Dim lBytesAvailable As Integer
            Dim iOverallStatus As Short

            If Not bInProgress Then
                iStatus = Attempt(GalraNo.Epm.Components.Odbc.SQLAllocStmt(macConstants(meConnectionID).Hdbc, lHstmt), "DBExecOne SQLAllocStmt", 1)
                macConstants(meConnectionID).Hstmt = lHstmt
            Else
                ' On a repeat call no new statement is allocated, so the existing handle must
                ' still be the one from the first call.
                iStatus = -1
            End If

            If iStatus = -1 Then
                sSQL = DBCheckSQL(sSQL)
                iStatus = DBExecDirectAsync(bInProgress, macConstants(meConnectionID).Hstmt, sSQL, "DBExecOneAsync SQlExecDirect sSQL = " & sSQL)

            End If
            ' A status of 2 means the statement is still running, so row counting and DBEndTrans
            ' are skipped; the statement must not be ended until a later poll returns something
            ' else.
            If iStatus <> 2 Then
                If iStatus = -1 Then
                    ' Only the first six characters are compared, so "UPDATE", "INSERT" and
                    ' "DELETE" must start the text with no leading spaces or comments, unlike
                    ' DBExecOne, which parses the first word.
                    If InStr(1, "UPDATE,INSERT,DELETE", Left(UCase(sSQL), 6)) > 0 Then
                        lRows = DBRowCount(macConstants(meConnectionID).Hstmt)
                    ElseIf Left(UCase(sSQL), 12) = "SELECT COUNT" Then
                        ' A SELECT COUNT result is read as text from column 1 into the shared
                        ' gsBuff buffer, up to 256 characters, and then converted into lRows by
                        ' implicit conversion under Option Strict Off.
                        If GalraNo.Epm.Components.Odbc.SQLFetch(macConstants(meConnectionID).Hstmt) = 0 Then
                            'SQLGetData Normal.  column 1 type SQL_C_CHAR, data length is SQL_NULL_DATA (-1)
                            iStatus = Attempt(GalraNo.Epm.Components.Odbc.SQLGetData(macConstants(meConnectionID).Hstmt, 1, SQL_CHAR, gsBuff.Value, 256, lBytesAvailable), "DBGetDateTime SQLGetData", 1)
                            ' A negative length means the column is NULL. Only the buffer is
                            ' cleared here, so lRows keeps whatever value the caller passed in.
                            If lBytesAvailable < 0 Then
                                lBytesAvailable = 0
                                gsBuff.Value = String.Empty
                            Else
                                lRows = Trim$(Left(gsBuff.Value, lBytesAvailable))
                            End If
                        Else
                            ' No row could be fetched, so the call reports status 0 and a count of
                            ' 0.
                            iStatus = 0
                            lRows = 0
                        End If
                    End If
                Else
                    lRows = 0
                End If

                ' The statement is ended only when execution has finished, whether it succeeded or
                ' failed, so that a still-running statement is never released early.
                iOverallStatus = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBExecOne")
            End If

            DBExecAsync = iStatus
        Finally
            ' Releasing in Finally keeps mobjLock balanced even when an ODBC call raises an
            ' exception.
            System.Threading.Monitor.Exit(mobjLock)
        End Try

    End Function


    ''' <summary>
    ''' sError is not written here; its text is only passed to Attempt as the label for any failure.
    ''' </summary>
    Public Function DBExecDirectAsync(bInProgress As Boolean, lHstmt As Integer, sSQL As String, ByRef sError As String) As Short Implements INGEPMCDB.DBExecDirectAsync
        System.Threading.Monitor.Enter(mobjLock)
        Dim iStatus As Short
        Try
            If Not bInProgress Then
                ' Statement attribute 4 is set to 1 only on the first call. Repeat polls call
                ' SQLExecDirect again on the same handle with the setting already in place.
                iStatus = Attempt(GalraNo.Epm.Components.Odbc.SQLSetStmtAttr(lHstmt, 4, 1, 0), sError, 1)
            End If

            iStatus = Attempt(GalraNo.Epm.Components.Odbc.SQLExecDirect(lHstmt, sSQL, Len(sSQL)), sError, 1)

            ' Once execution is no longer running (status other than 2), the attribute is set back
            ' to 0 so that later synchronous use of this handle is not affected.
            If Not (iStatus = 2) Then
                Dim iResetStatus As Short
                iResetStatus = Attempt(GalraNo.Epm.Components.Odbc.SQLSetStmtAttr(lHstmt, 4, 0, 0), sError, 1)
            End If

            If iStatus <> 2 Then
                ' The saved last statement is cleared only after the asynchronous run completes,
                ' never while it is still in progress.
                msSaveLastSQL = String.Empty
            End If
            DBExecDirectAsync = iStatus
        Finally
            System.Threading.Monitor.Exit(mobjLock)
        End Try

    End Function

    ''' <summary>
    ''' With bAllocateStatement False, the statement runs on the existing Hstmt and DBEndTrans is
    ''' skipped, so the caller owns that handle and must end the transaction itself.
    ''' </summary>
    Public Function DBExecOne(sSQL As String, ByRef lRows As Integer, Optional bAllocateStatement As Boolean = True) As Short Implements INGEPMCDB.DBExecOne
        Dim bWithinMPTransaction As Integer
        Dim iCount As Short
        Dim iStatus As Short
        Dim iEndStatus As Short
        Dim iStatusResub As Short
        Dim lHstmt As Integer

        ' The pointer change is done outside the lock and is reversed by the matching call with
        ' False before returning.
        DBMousePointer((True), bWithinMPTransaction)

        System.Threading.Monitor.Enter(mobjLock)
        Try
            ' iCount numbers the attempts. The loop allows at most three: a 1205 on attempts 1 and
            ' 2 retries, and a third 1205 leaves iCount at 4 and stops.
            iCount = 1

            Do
                If bAllocateStatement Then
                    iStatus = Attempt(GalraNo.Epm.Components.Odbc.SQLAllocStmt(macConstants(meConnectionID).Hdbc, lHstmt), "DBExecOne SQLAllocStmt", 1)
                    macConstants(meConnectionID).Hstmt = lHstmt
                Else
                    iStatus = -1
                End If

                If iStatus = -1 Then
                    ' On a retry with bAllocateStatement True, a fresh statement is allocated each
                    ' time, because DBEndTrans has already ended the previous one.
                    iStatus = DBExecDirect(macConstants(meConnectionID).Hstmt, sSQL, "DBExecOne SQlExecDirect sSQL = " & sSQL)
                End If

                ' The first word is taken with String_parse before the six-character test, so for
                ' example "delete from t" becomes "DELETE" and its affected rows are counted.
                ' Every other statement reports 0 rows.
                If iStatus = -1 And InStr(1, "UPDATE,INSERT,DELETE", Left(UCase(String_parse(sSQL, " ", 1, 1)), 6)) > 0 Then
                    lRows = DBRowCount(macConstants(meConnectionID).Hstmt)
                Else
                    lRows = 0
                End If

                If bAllocateStatement Then
                    iEndStatus = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBExecOne")
                Else
                    iEndStatus = -1
                End If

                ' A failing DBEndTrans result replaces the execution status. This is how a
                ' deadlock reported when the transaction ends (1205) reaches the retry test below.
                If iEndStatus <> -1 Then
                    iStatus = iEndStatus
                End If

                ' 1205 is the case the log messages below describe as a deadlocked transaction.
                ' Any other status, success included, ends the loop.
                If iStatus = 1205 Then
                    iCount = iCount + 1
                Else
                    Exit Do
                End If
            Loop While iCount < 4
        Finally
            System.Threading.Monitor.Exit(mobjLock)
        End Try

        ' Logging happens only when a retry took place. For example, two deadlocks followed by
        ' success leave iCount at 3 and log a success after 2 failed attempts, while three
        ' deadlocks leave iCount at 4 and log a failure after 3.
        If iStatus = -1 And iCount > 1 Then
            iStatusResub = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBStartTrans: Successful resubmission of deadlocked transaction after " & Trim$(Str(iCount - 1)) & " failed attempt(s).  sSQL = " & sSQL)
        ElseIf Not iStatus = -1 And iCount > 1 Then
            iStatusResub = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBStartTrans: Failed resubmission of deadlocked transaction after " & Trim$(Str(iCount - 1)) & " failed attempt(s).  SQL = " & sSQL)
        End If

        DBMousePointer((False), bWithinMPTransaction)

        DBExecOne = iStatus

    End Function

    ''' <summary>
    ''' Passes straight through to FormatBase with the same three arguments.
    ''' </summary>
    Public Function DBFormat(sItem As String, iType As TransTypeFormat, bSwitch As Boolean) As String Implements INGEPMCDB.DBFormat


        DBFormat = GalraNo.Epm.Components.Odbc.FormatBase(sItem, iType, bSwitch)

    End Function

    ''' <summary>
    ''' sCodeListFile starts with a two-letter kind followed by one separator character, and the
    ''' table or file name starts at the fourth character. The code value itself is returned
    ''' whenever no description is found.
    ''' </summary>
    Public Function DBGetCodeFileDesc(sCodeListFile As String, sCodeValue As String, iFormat As Short, Optional ByVal vDelim As Object = Nothing) As String Implements INGEPMCDB.DBGetCodeFileDesc
        Dim i As Short

        Dim sTable As String ' Stores the extracting table name out of sCodeListFile
        Dim sCodeDesc As String ' The returning code description
        Dim sRetVal As String ' The extracted master list
        Dim iIndex As Short ' The index which indicates the start and the end of a table
        Dim iStatus As Short ' The status of the method
        Dim iCount As Short
        Dim sCodeListFileType As String ' Stores the code type value
        Dim tTrans As New MITAREXTransType ' The structure used to query the code table entries
        Dim asItemArray(,) As String ' The array that stores the columns
        Dim iDimArray As Integer

        sTable = String.Empty
        ReDim asItemArray(1, 1)
        sRetVal = String.Empty
        sCodeDesc = sCodeValue ' default return the number

        ' Unknown prefixes match no Case, so the code value comes back unchanged.
        sCodeListFileType = UCase(Left(sCodeListFile, 2))

        ' An empty code value is returned at once, skipping any lookup or query.
        If sCodeValue = String.Empty Then
            DBGetCodeFileDesc = sCodeDesc
            Exit Function
        End If

        Select Case sCodeListFileType
            Case "CT" ' Common use Codes, master lists from PRMF
                ' Parse the table out of the sCodeListFile
                sTable = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)

                ' Get the index
                iIndex = DBGetMasterIndex(sTable, "CT")

                ' The index requested exists
                If iIndex > 0 Then
                    ' matCTIndex gives the first and last rows of this table within masCodeTables,
                    ' so only that slice is searched. Column 3 holds the code and column 2 its
                    ' description, and both sides are trimmed before comparing.
                    For i = matCTIndex(iIndex).iStart To matCTIndex(iIndex).iEnd
                        ' Loop through the table and find the code value in the column 3, inside the masCodeTables
                        If QPTrim(sCodeValue) = QPTrim(masCodeTables(3, i)) Then
                            sCodeDesc = QPTrim(masCodeTables(2, i))
                            Exit For
                        End If
                    Next i
                End If

                iStatus = -1
            Case "ML"
                ' Parse the table out of the sCodeListFile
                sTable = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)

                ' Get the index
                iIndex = DBGetMasterIndex(sTable, "ML")

                ' The index requested exists
                If iIndex > 0 Then
                    ' Same slice search as the CT branch, but over masMasterLists using the
                    ' matMLIndex ranges.
                    For i = matMLIndex(iIndex).iStart To matMLIndex(iIndex).iEnd
                        ' Loop through the table and find the code value in the column 3
                        If QPTrim(sCodeValue) = QPTrim(masMasterLists(3, i)) Then
                            sCodeDesc = QPTrim(masMasterLists(2, i))
                            Exit For
                        End If
                    Next i
                End If

                iStatus = -1
            ' For these kinds, the text after the prefix is a comma list: the table name, then the
            ' columns to return, then the key column last. For example "MF table,a,b,key" selects
            ' from table where key equals the code value.
            Case "MF", "PM"
                'QUASI MASTER FILES
                ' Parse the table out of the sCodeListFile
                sTable = Mid(sCodeListFile, 4, InStr(1, Trim(sCodeListFile), ",") - 4)

                ' For the table name, the length passed to Mid is the position of the first comma
                ' minus 4, which ends the name just before that comma.
                tTrans.Trans = "Select"
                tTrans.Table = sTable

                ' Parse all the columns out of the sCodeListFile
                iCount = ParseCount(sCodeListFile, ",") - 1

                ' iCount is the field count less one. Fields 2 through iCount form the column
                ' list, and field iCount+1 is the key column used in the where clause.
                tTrans.Columns = Trim$(String_parse(sCodeListFile, ",", 2, iCount))

                ' Parse the where clause
                If UCase(sCodeListFileType) = "MF" Then
                    ' Add a where statement 
                    tTrans.Where = "where " & Trim$(String_parse(sCodeListFile, ",", iCount + 1, iCount + 1)) & " = '" & Replace(sCodeValue, "'", "''") & "'"
                ElseIf UCase(sCodeListFileType) = "PM" Then
                    ' PM queries are also limited to the current practice taken from
                    ' mcMisc.PracticeID. In both branches single quotes in the code value are
                    ' doubled so the value stays inside its SQL literal.
                    tTrans.Where = "where practice_id = '" & mcMisc.PracticeID & "' and " & Trim$(String_parse(sCodeListFile, ",", iCount + 1, iCount + 1)) & " = '" & Replace(sCodeValue, "'", "''") & "'"
                End If

                'Set the formatting type to the number field (2nd col)
                tTrans.FormatCol(1) = iFormat

                ' iCount and iDimArray are read after this call as the column and row counts, and
                ' the returned status itself is not checked.
                iStatus = DBLoadArray(tTrans, asItemArray, iCount, iDimArray, Nothing)

                If iCount > 0 And iDimArray > 0 Then
                    ' Only the first returned row is used. Without vDelim only its first column
                    ' becomes the description; with vDelim all its columns are joined with that
                    ' delimiter.
                    sRetVal = QPTrim(asItemArray(1, 1))

                    If Not IsNothing(vDelim) Then
                        For i = 2 To iCount
                            sRetVal = sRetVal & vDelim & QPTrim(asItemArray(i, 1))
                        Next
                    End If

                    sCodeDesc = sRetVal
                End If


        End Select

        'UPGRADE_NOTE: Object tTrans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        tTrans = Nothing
        DBGetCodeFileDesc = sCodeDesc

    End Function

    ''' <summary>
    ''' Returns column 5 of the matching code-table row, falling back to the code value itself when
    ''' the type or the code is not found.
    ''' </summary>
    Public Function DBGetCodeTableAttribute1(sCodeType As String, sCodeValue As String) As String Implements INGEPMCDB.DBGetCodeTableAttribute1
        Dim i As Integer

        Dim iIndex As Integer ' The index which indicates the start and the end of a table

        ' VB's string = treats Nothing and an empty string as equal, so both exit here with the
        ' code value as the result.
        DBGetCodeTableAttribute1 = sCodeValue

        ' Default to code_value if not found.  This keeps constants from being hard coded
        If sCodeValue = Nothing Then Exit Function

        iIndex = DBGetMasterIndex(sCodeType, "CT")

        ' The index requested exists
        If iIndex > 0 Then
            With matCTIndex(iIndex)
                For i = .iStart To .iEnd
                    ' Loop through the table and find the code value in the column 3, inside the masCodeTables
                    If QPTrim(sCodeValue) = QPTrim(masCodeTables(3, i)) Then
                        DBGetCodeTableAttribute1 = QPTrim(masCodeTables(5, i))
                        Exit For ' If it's found, then break the loop
                    End If
                Next i
            End With
        End If


    End Function

    ''' <summary>
    ''' Date-only formats can be answered from the cached gsCurrentDate without a query. Every other
    ''' format queries the server and slices the returned text, which is expected to follow the
    ''' layout yyyy-mm-dd hh:mm:ss.fff.
    ''' </summary>
    Public Function DBGetDateTime(sFormat As String) As String Implements INGEPMCDB.DBGetDateTime

        Dim iStatus As Short
        Dim lHstmt As Integer
        Dim lBytesAvailable As Integer
        Dim sSQL As String = String.Empty
        Dim sServerDateTime As String
        Dim sReturn As String
        Dim bUseGlobalDateTime As Boolean
        Dim oTimeZoneDb As GalraNo.Data.TimeZoneDbHelper.Instance = Nothing
        Dim oServerDateTimeOld As GalraNo.Data.ServerDateTime

        sServerDateTime = String.Empty
        sReturn = String.Empty

        sFormat = UCase(sFormat)

        ' The cache is used when the last server time, moved forward by the local minutes since
        ' the previous call plus 10, still falls on the same day. For example, a cached 23:40 with
        ' 5 local minutes elapsed projects to 23:55 and uses the cache, while 15 minutes projects
        ' to 00:05 and forces a query. The format test is a substring match against the list.
        If DateDiff(DateInterval.Day, CDate(msDBLastDateTime), DateAdd(DateInterval.Minute, Math.Abs(DateDiff(DateInterval.Minute, CDate(msNowLastDateTime), DateAdd(DateInterval.Minute, 10, Now))), CDate(msDBLastDateTime))) = 0 And
        InStr(1, "MM/DD/YYYY,YYYYMMDD,MM/DD/YY,DD,MM,YY,YYYY", sFormat) > 0 Then 'Query for Date only.  This query will run a Minimum of 96 times a day. i.e. per user/workstation

            bUseGlobalDateTime = True
        Else
            bUseGlobalDateTime = False
            'SQL Server Change

            Select Case meDBMS
                ' DBMS value 99 has its own query against the practices table, while Oracle reads
                ' from DUAL.
                Case CType(99, DBMSList)
                    sSQL = "Select getdate() from practices where practice_id = '01'"
                Case Else
                    If DBMS = DBMSList.ngOracle Then
                        sSQL = "Select GETDATE() from DUAL"
                    Else
                        sSQL = "Select GETDATE()"
                    End If
            End Select
            System.Threading.Monitor.Enter(mobjLock)
            Try
            iStatus = Attempt(GalraNo.Epm.Components.Odbc.SQLAllocStmt(macConstants(meConnectionID).Hdbc, lHstmt), "DBGetDateTime SQLAllocStmt", 1)
            macConstants(meConnectionID).Hstmt = lHstmt

            If iStatus = -1 Then
                iStatus = DBExecDirect(lHstmt, sSQL, "DBGetDateTime SQlExecDirect sSQL = " & sSQL)
            End If

            ' Any status other than -1 makes Not iStatus nonzero, so the call returns "ERROR".
            ' Exit Function inside Try still runs the Finally below, so the lock is released.
            If Not iStatus Then
                DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBGetDateTime")
                DBGetDateTime = "ERROR"
                Exit Function
            End If

            If GalraNo.Epm.Components.Odbc.SQLFetch(lHstmt) = 0 Then
                'SQLGetData Normal.  column 1 type SQL_C_CHAR, data length is SQL_NULL_DATA (-1)
                iStatus = Attempt(GalraNo.Epm.Components.Odbc.SQLGetData(lHstmt, 1, SQL_CHAR, gsBuff.Value, 256, lBytesAvailable), "DBGetDateTime SQLGetData", 1)

                ' A zero or negative length (empty or NULL) leaves the server time empty, and the
                ' slices below then produce empty pieces.
                If lBytesAvailable >= 1 Then
                    sServerDateTime = Left(gsBuff.Value, lBytesAvailable)
                Else
                    sServerDateTime = String.Empty
                End If

            End If

            iStatus = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBGetDateTime")
            ' Refreshes both caches used by the date-only path: gsCurrentDate as yyyymmdd, and
            ' msDBLastDateTime as mm/dd/yy followed by the DBFormat time and an appended "M".
            gsCurrentDate = Left(sServerDateTime, 4) & Mid(sServerDateTime, 6, 2) & Mid(sServerDateTime, 9, 2)
            msDBLastDateTime = Mid(sServerDateTime, 6, 2) & "/" & Mid(sServerDateTime, 9, 2) & "/" & Mid(sServerDateTime, 3, 2) & " " & DBFormat(sServerDateTime, TransTypeFormat.mmFormatDateTimeTime, True) & "M"
            Finally
                System.Threading.Monitor.Exit(mobjLock)
            End Try
        End If

        ' Reset on every call, including cached ones, so the elapsed minutes in the cache test
        ' count from the previous call rather than from the last query.
        msNowLastDateTime = Now

        Select Case sFormat
            Case "KEY"
                sReturn = sServerDateTime
            Case "NOW"
                sReturn = Mid(sServerDateTime, 6, 2) & "/" & Mid(sServerDateTime, 9, 2) & "/" & Mid(sServerDateTime, 3, 2) & " " & DBFormat(sServerDateTime, TransTypeFormat.mmFormatDateTimeTime, True) & "M"
            Case "NOWTZ"
                ' TimeZoneEnabled may hand back a helper in oTimeZoneDb. Without one, the
                ' ServerDateTime is built from the value alone, and either way it is formatted
                ' with a zone marker.
                If TimeZoneEnabled(macConstants(meConnectionID).DSN, macConstants(meConnectionID).DBUser, macConstants(meConnectionID).DBPassword, oTimeZoneDb) Then
                    If oTimeZoneDb Is Nothing Then
                        oServerDateTimeOld = New GalraNo.Data.ServerDateTime(CDate(sServerDateTime))
                    Else
                        oServerDateTimeOld = New GalraNo.Data.ServerDateTime(oTimeZoneDb, CDate(sServerDateTime))
                    End If
                    sReturn = oServerDateTimeOld.ToString("MM/dd/yy hh:mm t Z")
                    oServerDateTimeOld = Nothing
                Else
                    sReturn = Mid(sServerDateTime, 6, 2) & "/" & Mid(sServerDateTime, 9, 2) & "/" & Mid(sServerDateTime, 3, 2) & " " & DBFormat(sServerDateTime, TransTypeFormat.mmFormatDateTimeTime, True) & "M"
                End If


            ' Date formats slice positions 1-4 (year), 6-7 (month) and 9-10 (day) of the server
            ' text, or the matching positions 1-4, 5-6 and 7-8 of the cached yyyymmdd value.
            Case "MM/DD/YYYY"
                If bUseGlobalDateTime = True Then
                    sReturn = Mid(gsCurrentDate, 5, 2) & "/" & Mid(gsCurrentDate, 7, 2) & "/" & Left(gsCurrentDate, 4)
                Else
                    sReturn = Mid(sServerDateTime, 6, 2) & "/" & Mid(sServerDateTime, 9, 2) & "/" & Left(sServerDateTime, 4)
                End If
            Case "MM/DD/YYYY HH:MM:SS"
                ' Formats that include a time never have a cached value, so they always come from
                ' a fresh query.
                sReturn = Mid(sServerDateTime, 6, 2) & "/" & Mid(sServerDateTime, 9, 2) & "/" & Left(sServerDateTime, 4) & " " & Mid(sServerDateTime, 12, 2) & ":" & Mid(sServerDateTime, 15, 2) & ":" & Mid(sServerDateTime, 18, 2)
            Case "YYYYMMDD"
                If bUseGlobalDateTime = True Then
                    sReturn = gsCurrentDate
                Else
                    sReturn = Left(sServerDateTime, 4) & Mid(sServerDateTime, 6, 2) & Mid(sServerDateTime, 9, 2)
                End If
            Case "MM/DD/YY"
                If bUseGlobalDateTime = True Then
                    sReturn = Mid(gsCurrentDate, 5, 2) & "/" & Mid(gsCurrentDate, 7, 2) & "/" & Mid(gsCurrentDate, 3, 2)
                Else
                    sReturn = Mid(sServerDateTime, 6, 2) & "/" & Mid(sServerDateTime, 9, 2) & "/" & Mid(sServerDateTime, 3, 2)
                End If

            Case "24TIME"
                sReturn = Mid(sServerDateTime, 12, 2) & ":" & Mid(sServerDateTime, 15, 2)
            Case "TIME"
                sReturn = DBFormat(sServerDateTime, TransTypeFormat.mmFormatDateTimeTime, True)
            Case "FULL"
                sReturn = sServerDateTime
            Case "DD"
                If bUseGlobalDateTime = True Then
                    sReturn = Mid(gsCurrentDate, 7, 2)
                Else
                    sReturn = Mid(sServerDateTime, 9, 2)
                End If
            Case "MM"
                If bUseGlobalDateTime = True Then
                    sReturn = Mid(gsCurrentDate, 5, 2)
                Else
                    sReturn = Mid(sServerDateTime, 6, 2)
                End If
            Case "YY"
                If bUseGlobalDateTime = True Then
                    sReturn = Mid(gsCurrentDate, 3, 2)
                Else
                    sReturn = Mid(sServerDateTime, 3, 2)
                End If
            Case "YYYY"
                If bUseGlobalDateTime Then
                    sReturn = Left(gsCurrentDate, 4)
                Else
                    sReturn = Left(sServerDateTime, 4)
                End If
            ' "KEY", "FULL" and any unrecognised format return the raw server text.
            Case Else
                sReturn = sServerDateTime
        End Select

        DBGetDateTime = sReturn

    End Function

    ''' <summary>
    ''' Builds a 10-character key from the server time, prefixed with sKeyID, and keeps the last 100
    ''' issued keys in masAssignedKeys to avoid handing out a duplicate.
    ''' </summary>
    Public Function DBGetKey2(sKeyID As String) As String Implements INGEPMCDB.DBGetKey2
        Dim bOK As Boolean
        Dim sKey As String
        Dim iPos, iValue1, iValue2 As Short
        Dim sServerDateTime As String
        Dim sKeyOK As String

        sServerDateTime = String.Empty
        sKey = String.Empty
        sKeyOK = String.Empty

        sKeyOK = DBGetDateTime("KEY")
        ' The "ERROR" result from DBGetDateTime is passed straight on to the caller.
        If sKeyOK = "ERROR" Then
            DBGetKey2 = "ERROR"
            Exit Function
        End If

        bOK = True
        ' Loop until the key generated is not found in the last 100 service calls.
        Do While bOK
            sServerDateTime = sKeyOK
            ' The text is reduced to 15 digits: two each for year, month, day, hour, minute and
            ' second, plus three millisecond digits. These are read below as five 3-digit groups.
            sServerDateTime = Mid(sServerDateTime, 3, 2) & Mid(sServerDateTime, 6, 2) & Mid(sServerDateTime, 9, 2) & Mid(sServerDateTime, 12, 2) & Mid(sServerDateTime, 15, 2) & Mid(sServerDateTime, 18, 2) & Mid(sServerDateTime, 21, 3)
            sKey = String.Empty
            For iPos = 0 To 3
                ' Each group g gives two characters, g \ 36 and g Mod 36, with 0-9 mapped to
                ' '0'-'9' and 10 upward to 'A' onward. For example, 123 gives 3 and 15, which
                ' is "3F".
                iValue2 = Val(Mid(sServerDateTime, (1 + (iPos * 3)), 3)) \ 36
                If iValue2 <= 9 Then
                    iValue2 = iValue2 + 48
                Else
                    iValue2 = iValue2 + 55
                End If
                iValue1 = Val(Mid(sServerDateTime, (1 + (iPos * 3)), 3)) Mod 36

                If iValue1 <= 9 Then
                    iValue1 = iValue1 + 48
                Else
                    iValue1 = iValue1 + 55
                End If

                sKey = sKey & Chr(iValue2) & Chr(iValue1)
            Next iPos

            ' The loop leaves iPos at 4, so this reads the fifth group, made up of the last two
            ' second digits and the milliseconds.
            iValue2 = Val(Mid(sServerDateTime, (1 + (iPos * 3)), 3)) \ 36

            If iValue2 <= 9 Then
                iValue2 = iValue2 + 48
            Else
                iValue2 = iValue2 + 55
            End If

            ' The final character adds up to 20 random units before Mod 35. On a repeat pass this
            ' is the only part that changes, because the time string is reused unchanged.
            iValue1 = (Rnd() * 20 + Val(Mid(sServerDateTime, (1 + (iPos * 3)), 3))) Mod 35

            If iValue1 <= 9 Then
                iValue1 = iValue1 + 48
            Else
                iValue1 = iValue1 + 55
            End If

            sKey = sKey & Chr(iValue2) & Chr(iValue1)

            If iValue2 = 91 Or iValue1 = 91 Then Stop

            bOK = False

            ' The new key is compared against all 100 slots with the sKeyID prefix included, so
            ' the same characters under a different prefix count as distinct.
            For iPos = 1 To 100
                If (sKeyID & sKey) = masAssignedKeys(iPos) Then
                    bOK = True
                    Exit For
                End If
            Next iPos
        Loop

        ' miLastKeyPosition cycles through 1 to 100, overwriting the oldest slot once all are
        ' full.
        If miLastKeyPosition = 100 Then
            miLastKeyPosition = 1
        Else
            miLastKeyPosition = miLastKeyPosition + 1
        End If

        masAssignedKeys(miLastKeyPosition) = sKeyID & sKey
        DBGetKey2 = sKeyID & sKey

    End Function

    ''' <summary>
    ''' Returns the 1-based position of the named table in the CT, ML or MX index, or 0 when the
    ''' name or the type is not found. Input is trimmed and upper-cased, but stored names are
    ''' compared exactly, so they must already be stored in that form.
    ''' </summary>
    Public Function DBGetMasterIndex(sCodeKey As String, sTableType As String) As Short Implements INGEPMCDB.DBGetMasterIndex
        Dim iCount As Short
        Dim sCode As String
        Dim sType As String
        DBGetMasterIndex = 0
        sCode = sCodeKey.Trim().ToUpper()
        sType = sTableType.Trim().ToUpper()

        Select Case sType
            Case "CT"
                ' Loop through the table
                For iCount = 1 To UBound(matCTIndex)
                    ' Test if the table name is matched
                    If matCTIndex(iCount).sName = sCode Then
                        DBGetMasterIndex = iCount
                        Exit For
                    End If
                Next iCount
            Case "ML"
                ' Loop through the table
                For iCount = 1 To UBound(matMLIndex)
                    ' Test if the table name is matched
                    If matMLIndex(iCount).sName = sCode Then
                        DBGetMasterIndex = iCount
                        Exit For
                    End If
                Next iCount
            Case "MX"
                ' The max-length table is searched over a fixed 35 entries rather than its upper
                ' bound.
                For iCount = 1 To 35
                    ' Test if the table name is matched
                    If matTableMaxLengths(iCount).sName = sCode Then
                        DBGetMasterIndex = iCount
                        Exit For
                    End If
                Next iCount
        End Select

    End Function

    ''' <summary>
    ''' Asks the ODBC driver to translate the statement into its native SQL form, and returns the
    ''' input unchanged if the driver reports failure.
    ''' </summary>
    Public Function DBGetNativeSQL(sInput As String) As String Implements INGEPMCDB.DBGetNativeSQL
        Dim iStatus As Short

        Const iSQL_MAXLEN As Integer = 10000

        Dim lbytesAvailable As Integer
        Dim sSQL As String
        ' The output buffer is pre-sized to 10000 characters. Left then trims it to the length the
        ' driver reports, or returns the whole buffer if that length is larger.
        sSQL = New String(ChrW(0), iSQL_MAXLEN)

        iStatus = GalraNo.Epm.Components.Odbc.SQLNativeSql(macConstants(meConnectionID).Hdbc, sInput, Len(sInput), sSQL, iSQL_MAXLEN, lbytesAvailable)

        If (iStatus = SQL_SUCCESS) Or (iStatus = SQL_SUCCESS_WITH_INFO) Then
            If lbytesAvailable > 0 Then
                DBGetNativeSQL = Left(sSQL, lbytesAvailable)
            Else
                DBGetNativeSQL = String.Empty
            End If
        Else
            DBGetNativeSQL = sInput
        End If

    End Function

End Class
