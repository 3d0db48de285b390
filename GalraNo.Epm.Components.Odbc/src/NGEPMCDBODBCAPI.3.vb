' Runs SQL against an ODBC connection, ends transactions, counts affected rows and writes database
' error lines to the log file. DBExecManyTS is the main path. It checks row timestamps, adds
' signature columns to each statement and runs each one through DBExecDirect or
' DBExecStoredProcedure on one statement handle. Then it commits or rolls back the whole set and
' frees the handle. DBExecDirect keeps the running statement in msSaveLastSQL so that OutputToFile
' can report it. Shared state includes the handles in macConstants(meConnectionID), the lock
' object mobjLock and the mcMisc message-box and logging settings.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc

Partial Public Class NGEPMCDBODBCAPI
	Implements INGEPMCDB
	
	'Component References

	'Database Constants for DB code

    ' Reads from ngroot.ini DEFAULT KEY, ODBC section

    ' Reads from ngroot.ini

Private Sub OutputToFile(ByVal lNative As Integer, ByVal sNativeDesc As String, ByVal sError As String)

	Dim iRC As Short
	Dim sNative As String
	Dim sApplication As String
	Dim sOut As String
	Dim sNativeSQL As String

	sNative = String.Empty
	sOut = String.Empty
	sNativeSQL = String.Empty
	sApplication = String.Empty

	' The native code and its description become one field, for example 208 and "Invalid object
	' name" give "208; Invalid object name".
	sNative = Trim(Str(lNative)) & "; " & sNativeDesc

	' msSaveLastSQL is only non-empty while DBExecDirect is running a statement, so outside that
	' window no native SQL is looked up.
	If msSaveLastSQL <> String.Empty Then
		sNativeSQL = DBGetNativeSQL(msSaveLastSQL)
	Else
		sNativeSQL = String.Empty
	End If

	sApplication = msAppName
	If sApplication = String.Empty Then
		sApplication = My.Application.Info.ProductName
	End If

	' The native SQL suffix is added only when DBGetNativeSQL returned different text; with no
	' saved SQL both values are empty and the shorter line is written.
	If msSaveLastSQL = sNativeSQL Then
		sOut = sApplication & "; " & mcMisc.PracticeID & "; " & mcMisc.PracticeName & "; " & mcMisc.User & "; " & sNative & "; " & "Database " & msDBServer & "." & msDBName & "; " & "Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sError
	Else
		sOut = sApplication & "; " & mcMisc.PracticeID & "; " & mcMisc.PracticeName & "; " & mcMisc.User & "; " & sNative & "; " & "Database " & msDBServer & "." & msDBName & "; " & "Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sError & "     ***** Native SQL = " & sNativeSQL
	End If

	iRC = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, sOut)

End Sub

Public Function DBDisconnect() As Short Implements INGEPMCDB.DBDisconnect

	Dim iRC As Short

    Const ODBC_Name As String = "DBDisconnect"

    ' With no connection entry there are no handles to release, so SQL_ERROR is returned straight
    ' away.
    If macConstants(meConnectionID) Is Nothing Then
        DBDisconnect = SQL_ERROR
        Exit Function
    End If

    ' Drop Connection and Environment handles to existing connection
    iRC = Attempt(SQLDisconnect(macConstants(meConnectionID).Hdbc), ODBC_Name & " " & "SQLDisconnect", 1)
    ' Each later release step runs only when the step before it returned SQL_ERROR.
    If iRC = SQL_ERROR Then
        iRC = Attempt(SQLFreeConnect(macConstants(meConnectionID).Hdbc), ODBC_Name & " " & "SQLFreeConnect", 1)
        If iRC = SQL_ERROR Then
            iRC = Attempt(SQLFreeEnv(macConstants(meConnectionID).Henv), ODBC_Name & " " & "SQLFreeEnv", 1)
        End If
    End If
    ' The handles are cleared whatever the release calls returned, so later code sees this
    ' connection as closed.
    macConstants(meConnectionID).Hdbc = 0 : macConstants(meConnectionID).Henv = 0
    DBDisconnect = iRC

End Function

Public Function DBEndTrans(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sProc As String) As Short Implements INGEPMCDB.DBEndTrans

	Dim iRC As Short
	Dim iFreeRC As Short

	' The commit is attempted before the statement handle is closed and dropped, so an open cursor
	' does not block it.
	iRC = Attempt(SQLTransact(macConstants(meConnectionID).Henv, Hdbc, SQL_COMMIT), "DBEndTrans SQLTransact", 1)
	iFreeRC = Attempt(SQLFreeStmt(Hstmt, SQL_CLOSE), "DBEndTrans SQLFreeStmt SQL_CLOSE", 1)
	' Within this class -1 and 0 from Attempt count as success; the handle is dropped only after a
	' successful close.
	If iFreeRC = -1 Or iFreeRC = 0 Then
		iFreeRC = Attempt(SQLFreeStmt(Hstmt, SQL_DROP), "DBEndTrans SQLFreeStmt SQL_DROP", 1)
	End If
	' A successful commit takes on the free result, so a failed free still makes the call fail; a
	' failed commit keeps its own code.
	If iRC = -1 Or iRC = 0 Then iRC = iFreeRC

	' A result of 0 is turned into -1, so callers see a single success value.
	If iRC = 0 Then iRC = -1
	macConstants(meConnectionID).Hstmt = 0
	DBEndTrans = iRC

End Function

Public Function DBExecDirect(ByVal lHstmt As Integer, ByVal sSQL As String, ByVal sError As String) As Short Implements INGEPMCDB.DBExecDirect

	Dim iRC As Short

	' The checked SQL is stored before it runs so that OutputToFile can log it, and the field is
	' cleared once the call returns.
	sSQL = DBCheckSQL(sSQL)
	msSaveLastSQL = sSQL

	If Not mbAsync Then
		iRC = Attempt(SQLExecDirect(lHstmt, sSQL, Len(sSQL)), sError, 1)
	Else
		' In async mode SQLExecDirect is called again until it stops returning
		' SQL_STILL_EXECUTING. Thread.Sleep(0) gives up the rest of the time slice between polls,
		' and exceptions are swallowed so polling goes on with the last iRC.
		iRC = Attempt(SQLSetStmtAttr(lHstmt, SQL_ATTR_ASYNC_ENABLE, SQL_ASYNC_ENABLE_ON, 0), sError, 1)
		Do
			Try
				iRC = Attempt(SQLExecDirect(lHstmt, sSQL, Len(sSQL)), sError, 1)
                Threading.Thread.Sleep(0)
			Catch
			End Try
		Loop Until iRC <> SQL_STILL_EXECUTING
		' Async mode is switched back off, so later calls on this handle run synchronously again.
		iRC = Attempt(SQLSetStmtAttr(lHstmt, SQL_ATTR_ASYNC_ENABLE, SQL_ASYNC_ENABLE_OFF, 0), sError, 1)
	End If

	msSaveLastSQL = String.Empty
	DBExecDirect = iRC
End Function

Public Function DBRowCount(ByVal lHstmt As Integer) As Short Implements INGEPMCDB.DBRowCount

	Dim iRC As Short
	Dim lNumRows As Integer

	iRC = Attempt(SQLRowCount(lHstmt, lNumRows), "DBRowCount SQLRowCount", 1)

    ' This will very often fail
    On Error Resume Next
	' Resume Next handles a count that does not fit the Short return type: 40000 rows overflows,
	' Err is set and -1 is returned.
	DBRowCount = lNumRows
	If Err.Number <> 0 Then DBRowCount = -1
    On Error GoTo 0

    If gbLogSQLtoFile Then
        iRC = mcMisc.WriteToLogFile(GetSQLLogDirectory() & "allsql.log", "*** Rows affected = " & Trim(Str(lNumRows)) & "; iRC = " & iRC)
    End If

	If Err.Number <> 0 Then DBRowCount = -1

End Function

''' <summary>
''' Runs a 1-based array of statements or stored procedures as one transaction. Element 0 is skipped
''' and Nothing elements are passed over. Returns -1 on success, -1500 when a row timestamp no
''' longer matches, or the failing ODBC code. The array is ByRef, so signature rewrites and row
''' counts are written back to the caller.
''' </summary>
Public Function DBExecManyTS(ByRef acTransTS() As MITAREXTransTSType, Optional ByVal bShowStatus As Boolean = False, Optional ByVal bThrowEx As Boolean = False) As Short Implements INGEPMCDB.DBExecManyTS

	Dim bNothingExecuted As Boolean
	Dim bDeadlock As Boolean
	Dim bSaveSuppress As Boolean
	Dim bLocked As Boolean
	Dim cCheckTS As MITAREXTransTSType
	Dim iTSError As Short
	Dim iIndex As Short
	Dim iPos As Short
	Dim iLen As Short
	Dim iFromPos As Short
	Dim iInPos As Short
	Dim iSelectPos As Short
	Dim iDeadlockIndex As Short
	Dim iLastSigned As Short
	Dim iUpper As Short
	Dim iMousePointer As Short
	Dim iRC As Short
	Dim iLogRC As Short
	Dim iTSOk As Short
	Dim iAttempt As Short
	Dim lHstmt As Integer
	Dim sInsert As String
	Dim sUpperSQL As String
	Dim sVerb As String

	On Error GoTo DBExecManyTS_Error

	cCheckTS = New MITAREXTransTSType
	DBMousePointer(True, iMousePointer)

	iUpper = UBound(acTransTS, 1)
	iLastSigned = 0
	miLastExecManyErrorIndex = 0
	bSaveSuppress = mcMisc.SuppressMessageBox

	' Load the parameters of all stored procedures in the set
	For iIndex = 1 To iUpper
		' The parameters of every procedure are loaded before any statement runs.
		If acTransTS(iIndex) IsNot Nothing AndAlso acTransTS(iIndex).Procedure.ProcedureName <> String.Empty Then
			DBExecManyTS = DBLoadProcedureParms(acTransTS(iIndex).Procedure.ProcedureName)
		End If
	Next

	iAttempt = 1
	Do
		' Check the timestamps of the rows to be changed
		If gbTSEnableFlag Then
			iTSOk = -1
			For iIndex = 1 To iUpper
				If Not (acTransTS(iIndex) Is Nothing) And iTSOk = -1 Then
					If Trim(acTransTS(iIndex).Sql) <> String.Empty And iTSOk = -1 Then
						' Only DELETE, UPDATE and CHECK entries that carry a timestamp are
						' checked. The first check that fails sets iTSOk to 0 and stops any
						' further checks.
						sVerb = UCase(String_parse(acTransTS(iIndex).Sql, " ", 1, 1))
						If (sVerb = "DELETE" Or sVerb = "UPDATE" Or sVerb = "CHECK") And Trim(acTransTS(iIndex).Timestamp) <> String.Empty Then
							If Trim(acTransTS(iIndex).Table) = String.Empty Then
								If sVerb = "DELETE" Then
									' Without an explicit table, the table is the third word of
									' "DELETE FROM t ..." or the second word of "UPDATE t ...".
									cCheckTS.Table = Trim(String_parse(acTransTS(iIndex).Sql, " ", 3, 3))
								ElseIf sVerb = "UPDATE" Then
									cCheckTS.Table = Trim(String_parse(acTransTS(iIndex).Sql, " ", 2, 2))
								End If
							Else
								cCheckTS.Table = Trim(acTransTS(iIndex).Table)
							End If
							If Trim(acTransTS(iIndex).Where) = String.Empty Then
								iPos = InStr(1, UCase(acTransTS(iIndex).Sql), " WHERE ")
								' iPos points at the space before WHERE, so "UPDATE t SET a=1
								' WHERE id=5" gives "WHERE id=5". With no WHERE, iPos is 0 and the
								' whole statement is used.
								cCheckTS.Where = Right(acTransTS(iIndex).Sql, Len(acTransTS(iIndex).Sql) - iPos)
							Else
								cCheckTS.Where = Trim(acTransTS(iIndex).Where)
							End If
							DBExecManyTS = DBGetTimeStamp(cCheckTS, "EXECMANY")
							' When no row count was recorded, only the timestamp is compared;
							' otherwise the current row count must also match. TIMESTAMP_INIT
							' against an empty current timestamp counts as a match.
							If acTransTS(iIndex).Rows = 0 Then
								If Trim(acTransTS(iIndex).Timestamp) <> Trim(cCheckTS.Timestamp) Then
									If Not (Trim(acTransTS(iIndex).Timestamp) = TIMESTAMP_INIT And Trim(cCheckTS.Timestamp) = String.Empty) Then
										iTSOk = 0
									End If
								End If
							ElseIf Trim(acTransTS(iIndex).Timestamp) <> Trim(cCheckTS.Timestamp) Or acTransTS(iIndex).Rows <> cCheckTS.Rows Then
								If Not (Trim(acTransTS(iIndex).Timestamp) = TIMESTAMP_INIT And Trim(cCheckTS.Timestamp) = String.Empty) Then
									iTSOk = 0
								End If
							End If
							' A CHECK entry is cleared after it is checked, so the execute loop
							' does not run it.
							If Trim(acTransTS(iIndex).Sql) = "CHECK" Then
								acTransTS(iIndex).Sql = String.Empty
							End If
						End If
					End If
				ElseIf iTSOk = 0 Then
					' The entry after a mismatch lands here. The timestamp is read again as "USER"
					' when rows still exist, and the call leaves before anything runs.
					iTSError = -1500
					If cCheckTS.Rows >= 1 Then
						DBExecManyTS = DBGetTimeStamp(cCheckTS, "USER")
					End If
					DBExecManyTS = iTSError
					GoTo DBExecManyTS_Exit
				End If
			Next
			' This covers a mismatch on the last element, which no later element would report.
			If iTSOk = 0 Then
				iTSError = -1500
				DBExecManyTS = iTSError
				GoTo DBExecManyTS_Exit
			End If
		End If

		mcMisc.SuppressMessageBox = True
		If Not bLocked Then
			' The lock is taken once and kept across deadlock retries; it is released only at
			' DBExecManyTS_Exit.
			Threading.Monitor.Enter(mobjLock)
			bLocked = True
		End If
		DBExecManyTS = Attempt(SQLAllocStmt(macConstants(meConnectionID).Hdbc, lHstmt), "DBExecManyTS SQLAllocStmt", 1)
		macConstants(meConnectionID).Hstmt = lHstmt
		If DBExecManyTS = -1 Then
			If bShowStatus AndAlso Not mcMisc.SilentMode Then
				With mcFloatingStatus
					.FloatingCaption = "Executing Database Transactions..."
					.MaxRecValue = iUpper
					.Go()
				End With
			End If
			bNothingExecuted = True
			For iIndex = 1 To iUpper
				' While statements succeed, this tracks the index being run, so after a failure it
				' holds the failing entry; on success it is reset to 0.
				If DBExecManyTS = -1 Then miLastExecManyErrorIndex = iIndex
				If bShowStatus AndAlso Not mcMisc.SilentMode Then
					' Progress is scaled to 0–99, for example entry 3 of 10 gives CInt(29.7) = 30.
					mcFloatingStatus.FloatingStatus(CInt(iIndex / iUpper * 99), iIndex, "", False)
				End If
				If Not (acTransTS(iIndex) Is Nothing) And DBExecManyTS = -1 Then
					If (Trim(acTransTS(iIndex).Sql) <> String.Empty Or acTransTS(iIndex).Procedure.ProcedureName <> String.Empty) And UCase(Trim(acTransTS(iIndex).Sql)) <> "CHECK" Then
						' Add the signature columns once per statement
						If iIndex > iLastSigned Then
							If acTransTS(iIndex).Signature = SignatureFormat.mmSigPartial Then
								If Left(UCase(String_parse(acTransTS(iIndex).Sql, " ", 1, 1)), 6) = "INSERT" Then
									iPos = InStr(1, UCase(acTransTS(iIndex).Sql), ")")
									iLen = Len(Trim(acTransTS(iIndex).Sql))
									If iPos > 0 And iLen > 0 And iLen > iPos Then
										' For "INSERT INTO t (a,b) VALUES (1,2)" the columns go
										' before the first ")" and the user and getdate() values
										' replace the last character. This relies on the statement
										' ending with the closing parenthesis of the value list.
										sInsert = Left(acTransTS(iIndex).Sql, iPos - 1) & ",created_by,modified_by,modify_timestamp "
										acTransTS(iIndex).Sql = sInsert & Mid(acTransTS(iIndex).Sql, iPos, iLen - iPos) & "," & mcMisc.User & "," & mcMisc.User & ",getdate())"
									End If
								ElseIf Left(UCase(String_parse(acTransTS(iIndex).Sql, " ", 1, 1)), 6) = "UPDATE" Then
									iPos = InStr(1, UCase(acTransTS(iIndex).Sql), " WHERE ")
									iFromPos = InStr(1, UCase(acTransTS(iIndex).Sql), " FROM ")
									iInPos = InStr(1, UCase(acTransTS(iIndex).Sql), " IN ")
									' Signature assignments go before " WHERE " for a plain UPDATE
									' and before " FROM " for an UPDATE ... FROM. An UPDATE with
									' neither keyword is left as it is.
									If iPos > 0 And iFromPos = 0 Then
										acTransTS(iIndex).Sql = Left(acTransTS(iIndex).Sql, iPos - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid(acTransTS(iIndex).Sql, iPos, Len(acTransTS(iIndex).Sql) - iPos + 1)
									ElseIf iFromPos > 0 And iInPos = 0 Then
										If DBMS = DBMSList.ngOracle Then
											iSelectPos = InStr(1, UCase(acTransTS(iIndex).Sql), " = (SELECT ")
											' For Oracle the "(cols) = (SELECT ...)" form is
											' rewritten: the column names go before the ")" of the
											' column list and the values go before " FROM ".
											acTransTS(iIndex).Sql = Left(acTransTS(iIndex).Sql, iSelectPos - 2) & ", modified_by, modify_timestamp) " & Mid(acTransTS(iIndex).Sql, iSelectPos, iFromPos - iSelectPos) & ", " & mcMisc.User & ", getdate()" & Mid(acTransTS(iIndex).Sql, iFromPos, Len(acTransTS(iIndex).Sql) - iFromPos + 1)
										Else
											acTransTS(iIndex).Sql = Left(acTransTS(iIndex).Sql, iFromPos - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid(acTransTS(iIndex).Sql, iFromPos, Len(acTransTS(iIndex).Sql) - iFromPos + 1)
										End If
									ElseIf iInPos > 0 Then
										acTransTS(iIndex).Sql = Left(acTransTS(iIndex).Sql, iPos - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid(acTransTS(iIndex).Sql, iPos, Len(acTransTS(iIndex).Sql) - iPos + 1)
									End If
								End If
							ElseIf acTransTS(iIndex).Signature = SignatureFormat.mmSigFull Then
								If Left(UCase(String_parse(acTransTS(iIndex).Sql, " ", 1, 1)), 6) = "INSERT" Then
									iPos = InStr(1, UCase(acTransTS(iIndex).Sql), ")")
									iLen = Len(Trim(acTransTS(iIndex).Sql))
									If iPos > 0 And iLen > 0 And iLen > iPos Then
										' The full signature also fills create_timestamp, using
										' the same parenthesis rules as the partial INSERT.
										sInsert = Left(acTransTS(iIndex).Sql, iPos - 1) & ",created_by,create_timestamp,modified_by,modify_timestamp "
										acTransTS(iIndex).Sql = sInsert & Mid(acTransTS(iIndex).Sql, iPos, iLen - iPos) & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
									End If
								ElseIf Left(UCase(String_parse(acTransTS(iIndex).Sql, " ", 1, 1)), 6) = "UPDATE" Then
									iPos = InStr(1, UCase(acTransTS(iIndex).Sql), " WHERE ")
									iFromPos = InStr(1, UCase(acTransTS(iIndex).Sql), " FROM ")
									iInPos = InStr(1, UCase(acTransTS(iIndex).Sql), " IN ")
									If iPos > 0 And iFromPos = 0 Then
										acTransTS(iIndex).Sql = Left(acTransTS(iIndex).Sql, iPos - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=GETDATE()" & Mid(acTransTS(iIndex).Sql, iPos, Len(acTransTS(iIndex).Sql) - iPos + 1)
									ElseIf iFromPos > 0 And iInPos = 0 Then
										acTransTS(iIndex).Sql = Left(acTransTS(iIndex).Sql, iFromPos - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid(acTransTS(iIndex).Sql, iFromPos, Len(acTransTS(iIndex).Sql) - iFromPos + 1)
									ElseIf iInPos > 0 Then
										acTransTS(iIndex).Sql = Left(acTransTS(iIndex).Sql, iPos - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid(acTransTS(iIndex).Sql, iPos, Len(acTransTS(iIndex).Sql) - iPos + 1)
									End If
								End If
							End If
							iLastSigned = iIndex
						End If
						sUpperSQL = UCase(Trim(acTransTS(iIndex).Sql))
						If acTransTS(iIndex).Procedure.ProcedureName = String.Empty Then
							DBExecManyTS = DBExecDirect(lHstmt, acTransTS(iIndex).Sql, "DBExecManyTS SQlExecDirect acTransTS(" & Trim(Str(iIndex)) & ").SQL = " & acTransTS(iIndex).Sql)
							' Rows are stored only for successful UPDATE, INSERT or DELETE
							' statements, matched on the first six characters of the verb.
							If DBExecManyTS = -1 And InStr(1, "UPDATE,INSERT,DELETE", Left(String_parse(sUpperSQL, " ", 1, 1), 6)) > 0 Then
								acTransTS(iIndex).Rows = DBRowCount(lHstmt)
							Else
								acTransTS(iIndex).Rows = 0
							End If
						Else
							DBExecManyTS = DBExecStoredProcedure(lHstmt, acTransTS(iIndex).Procedure, False)
						End If
						bNothingExecuted = False
					End If
				ElseIf DBExecManyTS <> -1 Then
					' After a failure the next iteration leaves the loop, so iIndex is one past
					' the failing entry. A failure on the last entry ends the loop with iIndex =
					' iUpper + 1, and both cases give iDeadlockIndex = failing index.
					Exit For
				End If
			Next

			' 1205 = deadlock victim, resubmit the whole set
			If DBExecManyTS = 1205 Then
				bDeadlock = True
				iDeadlockIndex = iIndex - 1
			Else
				bDeadlock = False
			End If

			If DBExecManyTS = -1 Then
				miLastExecManyErrorIndex = 0
				' Commit happens only when every step succeeded and at least one statement ran;
				' any failure rolls the whole set back.
				If Not bNothingExecuted Then
					iRC = Attempt(SQLTransact(macConstants(meConnectionID).Henv, macConstants(meConnectionID).Hdbc, SQL_COMMIT), "DBExecManyTS SQlExecDirect Commit", 1)
				End If
			Else
				iRC = Attempt(SQLTransact(macConstants(meConnectionID).Henv, macConstants(meConnectionID).Hdbc, SQL_ROLLBACK), "DBExecManyTS SQlExecDirect Rollback", 1)
			End If
			iRC = Attempt(SQLFreeStmt(lHstmt, SQL_CLOSE), "DBEndTrans SQLFreeStmt SQL_CLOSE", 1)
			If iRC = -1 Then
				iRC = Attempt(SQLFreeStmt(lHstmt, SQL_DROP), "DBEndTrans SQLFreeStmt SQL_DROP", 1)
			End If
			' A failure while freeing the handle replaces the result, even after a successful
			' commit.
			If iRC <> -1 Then
				DBExecManyTS = iRC
			End If
			macConstants(meConnectionID).Hstmt = 0
			lHstmt = 0
		End If

		mcMisc.SuppressMessageBox = False
		If bShowStatus AndAlso Not mcMisc.SilentMode Then
			mcFloatingStatus.StopFloating()
		End If
		' Only a deadlock loops; the timestamp check runs again on each retry.
		If Not bDeadlock Then
			Exit Do
		End If
		iAttempt = iAttempt + 1
	Loop While iAttempt <= 3

	' An attempt count above 1 means at least one deadlock happened, so the outcome of the
	' resubmission is logged with the deadlocked statement.
	If iAttempt > 1 Then
		If DBExecManyTS = -1 Then
			iLogRC = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBExecManyTS: Successful resubmission of deadlocked transaction set after " & Trim(Str(iAttempt - 1)) & " failed attempt(s).  SQL(" & iDeadlockIndex & ") = " & acTransTS(iDeadlockIndex).Sql)
		Else
			iLogRC = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBExecManyTS: Failed resubmission of deadlocked transaction set after " & Trim(Str(iAttempt - 1)) & " failed attempt(s).  SQL(" & iDeadlockIndex & ") = " & acTransTS(iDeadlockIndex).Sql)
		End If
	End If

DBExecManyTS_Exit:
	' Every exit path comes through here, releasing the lock, restoring the mouse pointer and
	' restoring the caller's SuppressMessageBox setting.
	If bLocked Then
		Threading.Monitor.Exit(mobjLock)
		bLocked = False
	End If
	DBMousePointer(False, iMousePointer)
	cCheckTS = Nothing
	mcMisc.SuppressMessageBox = bSaveSuppress
	Exit Function

DBExecManyTS_Error:
	mcMisc.MMErrorMsg(Err, TypeName(Me), "DBExecManyTS")
	' A non-zero handle means a statement handle was allocated and not yet freed, so the
	' transaction is rolled back before the handle is dropped.
	If lHstmt <> 0 Then
		iRC = Attempt(SQLTransact(macConstants(meConnectionID).Henv, macConstants(meConnectionID).Hdbc, SQL_ROLLBACK), "DBExecManyTS Rollback", 1)
		iRC = Attempt(SQLFreeStmt(lHstmt, SQL_DROP), "DBExecManyTS SQLFreeStmt SQL_DROP", 1)
		macConstants(meConnectionID).Hstmt = 0
		lHstmt = 0
	End If
	GoTo DBExecManyTS_Exit

End Function

End Class
