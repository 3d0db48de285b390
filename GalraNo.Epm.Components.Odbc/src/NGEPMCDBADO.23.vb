Imports System.Windows.Forms

Partial Public Class NGEPMCDBADO
	Implements INGEPMCDB

	Private Enum ConnectionType
		ngConnectionPrimary
		ngConnectionImages
	End Enum
	Private Enum ImageStorageType
		ngImageStorageSameDSN
		ngImageStorageAlternateDSN
		ngImageStorageUNC
	End Enum
	Private Structure BindParmType
		Dim ayParm() As Byte
	End Structure

	Private Structure MasterIndexType
		Dim sName As String
		Dim iStart As Long
		Dim iEnd As Long
	End Structure

	Private Structure TableMaxLengthsType
		Dim sName As String
		Dim bLoaded As Boolean
	End Structure

	Public Function GetDBConvert( _
		ByVal sColName As String, _
		ByVal sToDataType As String, _
		Optional ByVal sDateFormat As String = "") As String Implements INGEPMCDB.GetDBConvert
		Dim sConvert As String = String.Empty

		sToDataType = LCase(sToDataType)
		' Every type starting with "date" becomes "datetime". That still matches the Oracle
		' "date" prefix tests below, and on SQL Server it becomes the convert target.
		If Left$(sToDataType, 4) = "date" Then sToDataType = "datetime"

		If DBMS = DBMSList.ngOracle Then ' return Oracle statement
			' Tests run in order, so char and varchar win before date. A type that matches
			' nothing, such as timestamp with no format, returns an empty string.
			If (Left$(sToDataType, 7) = "varchar" Or Left$(sToDataType, 4) = "char") And sDateFormat <> String.Empty Then
				sConvert = "to_char(" & sColName & ", '" & sDateFormat & "')"
			ElseIf (Left$(sToDataType, 7) = "varchar" Or Left$(sToDataType, 4) = "char") And sDateFormat = String.Empty Then
				sConvert = "to_char(" & sColName & ")"
			ElseIf Left$(sToDataType, 4) = "date" And sDateFormat <> String.Empty Then
				sConvert = "to_date(" & sColName & ", '" & sDateFormat & "')"
			ElseIf Left$(sToDataType, 4) = "date" And sDateFormat = String.Empty Then
				sConvert = "to_date(" & sColName & ", '" & "YYYYMMDD" & "')"
			ElseIf Left$(sToDataType, 9) = "timestamp" And sDateFormat <> String.Empty Then
				sConvert = "to_timestamp(" & sColName & ", '" & sDateFormat & "')"
			ElseIf Left$(sToDataType, 6) = "number" Or Left$(sToDataType, 7) = "integer" Or Left$(sToDataType, 7) = "numeric" Or Left$(sToDataType, 5) = "float" Then
				sConvert = "to_number(" & sColName & ")"
			ElseIf Left$(sToDataType, 16) = "uniqueidentifier" Then
				sConvert = "to_char(" & sColName & ")"
			End If

		Else ' return non-Oracle statement(s)
			Select Case sToDataType
				Case "timestamp"
					sToDataType = "datetime"
				Case "number"
					sToDataType = "int"
				Case "float"
					sToDataType = "float"
			End Select


			' The format is compared case-sensitively, and only three literals map to style
			' codes 112, 101 and 108. Example: ("c", "varchar(10)", "MM/DD/YYYY") gives
			' convert(varchar(10), c, 101). Any other format gives a plain convert.
			Select Case sDateFormat

				Case "YYYYMMDD"
					sConvert = "convert(" & sToDataType & ", " & sColName & ", 112)"
				Case "MM/DD/YYYY"
					sConvert = "convert(" & sToDataType & ", " & sColName & ", 101)"
				Case "MM/DD/YYYY HH:MM:SS"
					sConvert = "convert(" & sToDataType & ", " & sColName & ", 101)" & " + ' ' + " & _
					"convert(" & sToDataType & ", " & sColName & ", 108)"
				Case Else
					sConvert = "convert(" & sToDataType & ", " & sColName & ")"

			End Select

		End If
		GetDBConvert = sConvert

	End Function

	Public Function GetDBDateDiff( _
		ByVal sDatePart As String, _
		ByVal sStartDate As String, _
		ByVal sEndDate As String, _
		Optional ByVal sFormat As String = "") Implements INGEPMCDB.GetDBDateDiff ' As Variant
		On Error GoTo hError
		Dim vResult As Object = String.Empty

		If DBMS = DBMSList.ngOracle Then
			' On Oracle the part is passed as a quoted literal, such as 'dd'. On SQL Server it
			' stays a bare keyword. The function has no As type, so it returns Object, and
			' after an error it returns Nothing.
			sDatePart = "'" & sDatePart & "'"
		End If
		Return "datediff(" & sDatePart & "," & sStartDate & "," & sEndDate & ")"
		Exit Function
hError:

		Call mcMisc.MMErrorMsg(Err, "ODBC:", "GetDBDateDiff")
		Exit Function
	End Function

	''' <summary>
	''' Selects the appropriate character for an escape character for a SQL LIKE statement.
	''' If DBMS is oracle, return Oracle version of escape character.
	''' But, calling code must append " ESCAPE '!' " to the WHERE clause of the SQL statement. 
	''' </summary>
	Public Function GetDBLikeStmtUnderscoreEscapeChar( _
		ByVal sText As String) As String Implements INGEPMCDB.GetDBLikeStmtUnderscoreEscapeChar
		On Error GoTo hError

		If DBMS = DBMSList.ngOracle Then
			' Only underscores are escaped. Example: A_B gives A!_B on Oracle and A[_]B on SQL
			' Server.
			Return Replace(sText, "_", "!_")
		Else
			Return Replace(sText, "_", "[_]")
		End If

		Exit Function
hError:
		Call mcMisc.MMErrorMsg(Err, "ODBC:", "GetDBLikeStmtUnderscoreEscapeChar")
	End Function

	Public Function GetDBFunctionCall( _
	ByVal sFunctionName As String) As String Implements INGEPMCDB.GetDBFunctionCall

		If DBMS = DBMSList.ngOracle Then ' return Oracle statement
			GetDBFunctionCall = sFunctionName
		Else ' return non-Oracle statement(s)
			' SQL Server needs the schema prefix to call a scalar user function.
			GetDBFunctionCall = "dbo." & sFunctionName
		End If
		Exit Function

	End Function

	Public Function GetDBTopLimit( _
	ByVal ePref As GalraNo.Epm.Components.App.PreferenceKeyID) As String Implements INGEPMCDB.GetDBTopLimit
		Dim [sTop] As String = String.Empty
		Dim sTopLimit As String = String.Empty
		Dim iTop As Short

		' The limit is the preference plus one, so a preference of 50 gives "TOP 51 " or
		' "ROWNUM <= 51 ". A preference over 32766 overflows Short. There is no handler here,
		' so the exception reaches the caller.
		iTop = Val(GetUserPref(ePref, False)) + 1 ' Get top limit
		If iTop = 1 Then ' If 0, then return all rows
			[sTop] = String.Empty
		Else
			' The Oracle text is a WHERE condition, while the SQL Server text goes right after
			' SELECT. The caller must place each one accordingly.
			If DBMS = DBMSList.ngOracle Then ' Oracle
				[sTop] = "ROWNUM <= " & iTop & " "
			Else ' SQL Server
				[sTop] = "TOP " & iTop & " "
			End If
		End If
		GetDBTopLimit = [sTop]

	End Function
	Public Function GetDBDatePart( _
		ByVal sDatePart As String, _
		ByVal sDate As String, _
		ByVal sFormat As String) Implements INGEPMCDB.GetDBDatePart ' As Variant
		On Error GoTo hError
		Dim vResult As Object = String.Empty

		If DBMS = DBMSList.ngOracle Then
			' Oracle gets a TO_CHAR format model, so the result is text there and a number on
			' SQL Server. WEEKDAY maps to D, the day of the week.
			sDatePart = UCase(sDatePart)
			If sDatePart = "WEEKDAY" Then
				sDatePart = "D"
			End If
			sDatePart = "'" & sDatePart & "'"
			Return "TO_CHAR(" & sDate & ", " & sDatePart & ")"
		Else
			Return "DATEPART(" & sDatePart & "," & sDate & ")"
		End If
		Exit Function
hError:

		Call mcMisc.MMErrorMsg(Err, "ODBC:", "GetDBDatePart")
		Exit Function
	End Function

	Public Function GetDBDateAdd( _
		ByVal sDatePart As String, _
		ByVal iNum As Short, _
		ByVal sDate As String, _
		Optional ByVal sFormat As String = "") Implements INGEPMCDB.GetDBDateAdd ' As Variant
		On Error GoTo hError
		Dim vResult As Object = String.Empty

		If DBMS = DBMSList.ngOracle Then
			sDatePart = "'" & sDatePart & "'"
			' A format makes sDate be parsed with to_date first. Example: dateadd('dd',7,
			' to_date(x,'YYYYMMDD')). iNum is a Short.
			If sFormat = String.Empty Then
				Return "dateadd(" & sDatePart & "," & iNum & "," & sDate & ")"
			Else
				Return "dateadd(" & sDatePart & "," & iNum & ", to_date(" & sDate & ",'" & sFormat & "'))"
			End If
		Else
			Return "dateadd(" & sDatePart & "," & iNum & "," & sDate & ")"
		End If
		Exit Function
hError:

		Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetDBDateAdd")
		Exit Function
	End Function

	Public Function GetDBDateAddCol( _
		ByVal sDatePart As String, _
		ByVal sColName As String, _
		ByVal sDate As String, _
		Optional ByVal sFormat As String = "") Implements INGEPMCDB.GetDBDateAddCol ' As Variant
		On Error GoTo hError
		Dim vResult As Object = String.Empty

		If DBMS = DBMSList.ngOracle Then
			sDatePart = "'" & sDatePart & "'"
			If sFormat = String.Empty Then
				' This matches GetDBDateAdd, but the amount comes from a column instead of a
				' constant.
				Return "dateadd(" & sDatePart & "," & sColName & "," & sDate & ")"
			Else
				Return "dateadd(" & sDatePart & "," & sColName & ", to_date(" & sDate & ",'" & sFormat & "'))"
			End If
		Else
			Return "dateadd(" & sDatePart & "," & sColName & "," & sDate & ")"
		End If
		Exit Function
hError:

		Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetDBDateAddCol")
		Exit Function
	End Function

	Public Function GetLoggedOnEPMUsersCount() As Integer Implements INGEPMCDB.GetLoggedOnEPMUsersCount
		On Error GoTo hError
		Dim vArray(,) As String = Nothing
		Dim rTrans As New MITAREXTransType, iArrayStart As Short, iArrayCount As Integer, rc As Short
		Dim lCountLoggedOn As Integer = 0

		With rTrans
			.Init()
			.Trans = "select"
			If DBMS = DBMSList.ngOracle Then
				'-------------------------------------------------------------------------------------------------------------
				'Query to count logged-on users against the Oracle Schema. Adapted from Oracle DBA scripts 
				'v$session is a logon session data dictionary table.
				'The query limits the result set to the specified schema name 
				'from the session table for user sessions with the program name of GalraNoEPM.
				'The resulting count is the count of distinct Unix login IDs and Windows hosts 
				'that are active (logon) simultaneously for each session. 
				'1 concurrent session could equate to more than 1 user. However, this is the best possible calculation based 
				'on available system data and will not exactly represent all possible configurations of
				'users sharing the same Windows host and Unix login (rare).
				'-------------------------------------------------------------------------------------------------------------
				.Columns = "COUNT(DISTINCT OSUSER||MACHINE)"
				.Table = "v$session"
				' Single quotes in DBName are doubled so it stays a valid string literal.
				' Example: O'Neil becomes O''Neil.
				.Where = "WHERE UPPER(schemaname) = UPPER('" & Replace(DBName, "'", "''") & "') "
				.Where = .Where & "AND type = 'USER' "
				.Where = .Where & "AND UPPER(program) = UPPER('GalraNoEPM.exe') "
			Else
				'-----------------------------------------------------------------------------------------------------------------------------
				'Query to count users logged-on against SQL Server/Azure database. 
				'The query joins the session system table and data dictionary table so that the only session distinct hosts 
				'that connect to a database, with the specified name, can be returned in the count.
				'-----------------------------------------------------------------------------------------------------------------------------
				.Columns = "COUNT(DISTINCT(hostname))"
				.Table = "master.dbo.sysprocesses sp, master.dbo.sysdatabases sd"
				.Where = "WHERE sp.dbid = sd.dbid "
				.Where = .Where & "AND sd.name = '" & Replace(DBName, "'", "''") & "' "
				' Only program names made of the base name, a space, and a suffix are counted.
				' The bare name is excluded. Hosts are distinct, so several sessions from one
				' machine count once.
				.Where = .Where & "AND program_name <> 'GalraNo EPM' "
				.Where = .Where & "AND program_name LIKE 'GalraNo EPM %' "
			End If
		End With

		rc = DBLoadArray(rTrans, vArray, iArrayStart, iArrayCount, Nothing)

		' Any row count other than exactly one leaves the result at 0. After an error the
		' Integer result is also 0.
		If iArrayCount = 1 Then
			lCountLoggedOn = vArray(1, 1)
		End If

		Return lCountLoggedOn
		Exit Function

hError:
		Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetLoggedOnEpmUsersCount")
	End Function

	Public Function GetDBIsBlankOrNull( _
		ByVal sColumnName As String) As String Implements INGEPMCDB.GetDBIsBlankOrNull

		If DBMS = DBMSList.ngOracle Then ' Oracle
			' Oracle stores '' as NULL, so IS NULL covers blanks. SQL Server needs ISNULL to
			' treat NULL and '' alike.
			GetDBIsBlankOrNull = " ( " & sColumnName & " IS NULL ) "
		Else ' non-Oracle
			GetDBIsBlankOrNull = " ( ISNULL(" & sColumnName & ", '') = '') "
		End If
		Exit Function
	End Function

	Public Function GetDBIsNotBlankOrNull( _
		ByVal sColumnName As String) As String Implements INGEPMCDB.GetDBIsNotBlankOrNull

		If DBMS = DBMSList.ngOracle Then ' Oracle
			GetDBIsNotBlankOrNull = "( " & sColumnName & " IS NOT NULL ) "
		Else ' non-Oracle
			GetDBIsNotBlankOrNull = "( ISNULL(" & sColumnName & ", '') <> '') "
		End If
		Exit Function
	End Function

	Public Function GetSysInfoValue(ByVal sColumn As String) As String Implements INGEPMCDB.GetSysInfoValue
		On Error GoTo hError
		Dim sSysValue As String = String.Empty
		Dim vArray(,) As String = Nothing
		Dim rTrans As New MITAREXTransType, iArrayStart As Short, iArrayCount As Integer
		Dim rc As Short
		With rTrans
			.Init()
			.Trans = "select"
			' sColumn goes in unquoted, so it may be an expression. The first row's value is
			' returned, "" when there are no rows, and Nothing after an error.
			.Columns = sColumn
			.Table = "sys_info"
		End With
		rc = DBLoadArray(rTrans, vArray, iArrayStart, iArrayCount, Nothing)
		If iArrayCount > 0 Then
			sSysValue = vArray(1, 1)
		Else
			sSysValue = String.Empty
		End If
		Return sSysValue
		Exit Function
hError:
		Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSysInfoValue")
	End Function
	Private Function GetString(ByVal dr As Object, ByVal iCol As Integer, ByRef lOutLen As Integer) As String
		'This is to get string to handle null value in database
		Dim obj As Object
		Dim s As String = String.Empty
		' Callers pass a 1-based column, and it is converted to the 0-based reader index.
		' lOutLen is reset before the null check, so a null returns "" with length 0.
		iCol = iCol - 1
		lOutLen = 0
		If dr.IsDBNull(iCol) Then Return s
		obj = dr.GetValue(iCol)
		If TypeOf obj Is String Then
			s = CStr(obj)
		ElseIf TypeOf obj Is Array Then
			If obj.Length > 0 Then
				' Bytes become uppercase hex with the dashes removed. Example: {&H0A, &HFF}
				' gives "0AFF".
				s = BitConverter.ToString(CType(obj, Byte()))
				s = s.Replace("-", "")
			Else
				s = String.Empty
			End If
		ElseIf (TypeOf obj Is Guid) Then
			' Guid.Empty gives an empty string, not zeros.
			If Not obj.Equals(Guid.Empty) Then
				Dim g As Guid = CType(obj, Guid)
				s = g.ToString.ToUpper
			End If
		ElseIf TypeOf obj Is DateTime Then
			If Not obj.Equals("0") Then
				' The format is fixed and includes milliseconds, so the text sorts in time
				' order.
				s = CDate(obj).ToString("yyyy/MM/dd HH:mm:ss.fff")
			End If
		Else
			s = CStr(obj)
		End If
		lOutLen = s.Length
		Return s
	End Function

	''' <summary>
	''' Creates a document cache file key for caching the image file for viewing, printing, or emailing.
	''' </summary>
	''' <param name="sImageTable">The name of the image table from which data is selected to construct the cache key.</param>
	''' <param name="sKeyColName">The name of the column that has the Image ID.</param>
	''' <param name="sImageId">The Document Id that makes the cache key specify a document in the cache.</param>
	''' <returns>The string identifying an unique and retrievable cached document.</returns>
	''' <remarks>Normally, the cache key string is created by selecting data in SELECT statement that 
	''' constructs a string that includes document ID and a row_timestamp value. Doing so, makes the the cache key
	''' unique to the particular revision of the document in the database. Any time the document in the database is
	''' revised, the row_timestamp is expected to change for that document and a new cache key results. When the application
	''' checks for the existence of the cache key for that document, the check fails and then the latest revision 
	''' the document is extracted into the cache and can then be viewed, printed, or emailed.</remarks>
	Public Function GetCacheKey(ByVal sImageTable As String,
								ByVal sKeyColName As String,
								ByVal sImageId As String) As String Implements INGEPMCDB.GetCacheKey
		Dim vRow_ts As String = String.Empty
		Dim sTsKey As String = String.Empty
		Dim sSql As String = String.Empty
		Dim sSelectResult As String = String.Empty

		On Error GoTo hError
		'Limit to 1 record
		sSelectResult = DBGetCodeFileDesc("mf_" & sImageTable & ",row_timestamp," & sKeyColName, sImageId, 0, vbTab)
		' When the lookup returns exactly sImageId, Nothing is returned instead of a key.
		If sSelectResult = sImageId Then Return Nothing
		If DBMS = DBMSList.ngOracle Then
			' On Oracle the key text has no spaces or colons. Spaces become underscores and
			' colons become dots.
			sSelectResult = Replace(sSelectResult, " ", "_")
			sSelectResult = Replace(sSelectResult, ":", ".")
			vRow_ts = String_parse(sSelectResult, vbTab, 1, 1) 'Remove ID
		Else
			'Do Nothing; Time is already encoded as a string
			vRow_ts = String_parse(sSelectResult, vbTab, 1, 1)
		End If
		' The key is the ID followed by the timestamp text, so a changed row_timestamp gives a
		' new key.
		sTsKey = sImageId & vRow_ts
		On Error GoTo 0
		Return sTsKey
		Exit Function
hError:
		' Errors are re-raised to the caller, not shown through MMErrorMsg.
		Call RaiseError(Err)
	End Function

	Public Function GetDBFieldIsStringOrNull(
		ByVal sField As String,
		ByVal sValue As String) As String Implements INGEPMCDB.GetDBFieldIsStringOrNull
		If DBMS = DBMSList.ngOracle Then
			' In VB, "" also equals vbNullString, so an empty value on Oracle gives IS NULL.
			' On SQL Server an empty value matches both NULL and ''.
			If sValue = vbNullString Then
				GetDBFieldIsStringOrNull = sField & " IS NULL "
			Else
				GetDBFieldIsStringOrNull = sField & " = " & "'" & Replace(sValue, "'", "''") & "' "
			End If
		Else
			GetDBFieldIsStringOrNull = "isnull(" & sField & ",''" & ") = '" & Replace(sValue, "'", "''") & "' "
		End If
	End Function

	Public Function Attempt(
			ByVal iResultCode As Short,
			ByVal sError As String,
			ByVal iCritical As Short) As Short Implements INGEPMCDB.Attempt

	End Function

	Private Sub LogDBInfo(Optional sInfo As String = Nothing)
		Dim iFile As Integer = 0, sSql As String = String.Empty
		If gbLogSQLtoFile Then
			If String.IsNullOrEmpty(sInfo) Then
				' With no sInfo, the native form of msSaveLastSQL is logged. Each line is
				' prefixed with the version and build.
				sSql = DBGetNativeSQL(msSaveLastSQL)
				iFile = mcMisc.WriteToLogFile(GetSQLLogDirectory() & "allsql.log", "Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sSql)
			Else
				iFile = mcMisc.WriteToLogFile(GetSQLLogDirectory() & "allsql.log", "Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sInfo)
			End If
		End If
	End Sub
	''' <summary>
	''' This logs every time, unlike LogDBInfo, which depends on gbLogSQLtoFile. When sInfo is
	''' empty, the exception message and the native form of the last SQL are written.
	''' </summary>
	Private Sub LogDBError(ex As Exception, Optional sInfo As String = Nothing)
		Dim iFile As Integer = 0, sFolder As String = String.Empty, sSql As String = String.Empty
		If String.IsNullOrEmpty(sInfo) Then
			sSql = DBGetNativeSQL(msSaveLastSQL)
			Call OutputToFile(iFile, sFolder, ex.Message & "; " & sSql)
		Else
			Call OutputToFile(iFile, sFolder, sInfo)
		End If
		If CloseOnDisconnect Then
			Dim p As Process = Process.GetCurrentProcess
			' Only these two process names are closed on a lost connection. Any other host
			' process gets the log entry and keeps running.
			If System.String.Compare(p.ProcessName, "GalraNoEPM", True) = 0 Or System.String.Compare(p.ProcessName, "NGFileMaint", True) = 0 Then
				' The lost connection is detected by matching text in the exception message.
				' If the provider's wording changes, the application stays open.
				If ex.Message.Contains("A transport-level error has occurred") And (ex.Message.Contains("provider: TCP") Or ex.Message.Contains("provider: Shared Memory") Or ex.Message.Contains("provider: Named Pipes")) Then
					' The message box comes before CloseConnection, so the user is told first.
					' Kill afterwards ends the process even if Exit returned or threw.
					mcMisc.ShowMessageBox("Connection to the database has been lost." & vbNewLine & "The application will now close.", MsgBoxStyle.OkOnly, "")
					CloseConnection()
					Application.ExitThread()
					Application.Exit()
					'At this point on some systems Application.Exit will throw an exception so
					'just kill the app with a standard Kill command
					p.Kill()
				ElseIf ex.Message.Contains("The connection is closed.") Or Runtime.InteropServices.Marshal.GetHRForException(ex) = &H80131509 Then
					mcMisc.ShowMessageBox("Connection to the database has been lost." & vbNewLine & "The application will now close.", MsgBoxStyle.OkOnly, "")
					CloseConnection()
					Application.ExitThread()
					Application.Exit()
					'At this point on some systems Application.Exit will throw an exception so
					'just kill the app with a standard Kill command
					p.Kill()
				ElseIf ex.Message.Contains("A network-related or instance-specific error occurred") And ex.Message.Contains("provider: SQL Network Interfaces") Then
					mcMisc.ShowMessageBox("Connection to the database has been lost." & vbNewLine & "The application will now close.", MsgBoxStyle.OkOnly, "")
					CloseConnection()
					Application.ExitThread()
					Application.Exit()
					'At this point on some systems Application.Exit will throw an exception so
					'just kill the app with a standard Kill command
					p.Kill()
				End If
			End If
		End If
	End Sub
	Private Sub GetCloseOnDisconnectValue()
		Dim rTrans As New MITAREXTransType, vArray(,) As String = Nothing, iArrayStart As Short, iArrayCount As Integer, rc As Short

		With rTrans
			.Init()
			.Trans = "Select"
			.Table = "sys_info"
			.Columns = "enable_close_ind"
		End With

		rc = DBLoadArray(rTrans, vArray, iArrayStart, iArrayCount, Nothing)
		' Only "Y" in any case turns this on. With no rows, the current value is kept.
		If iArrayCount >= 1 Then
			If UCase(vArray(1, 1)) = "Y" Then
				CloseOnDisconnect = True
			Else
				CloseOnDisconnect = False
			End If
		End If
	End Sub
End Class
