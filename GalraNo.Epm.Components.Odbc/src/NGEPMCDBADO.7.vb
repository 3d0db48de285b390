Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.FloatingStatus
Imports System.Data.Common
Imports System.Data.SqlClient
Imports GalraNo.Epm.DateTimeSupport
Imports System.Collections.Generic
Imports GalraNo.Data.Helpers

Partial Public Class NGEPMCDBADO : Implements INGEPMCDB


	'needed for  ado from Working Storage section

	'mDbReader can assumes two types of values, one of which is SqlClient.SqlDbReader
	'The SqlDbReader class is not fully decoupled and requires System.Data.SqlClient
	'in order to extend (inherit) it. Defining it as an object limits the use of
	'reader functions without casting.

#Region " Public Database Functions "

	'----------------------------------------------------------------------------------
	Public Function DBGetDateTime(ByVal sFormat As String) As String Implements INGEPMCDB.DBGetDateTime
		'----------------------------------------------------------------------------------
		'Description: Returns the internal database date/time in the requested format
		'Parameters: sFormat - String format to use in format
		'Returns: DB Date/Time in string format
		'Modification history:
		'
		' Date		Reason
		' 01/02/98	Optimize performance by using DBDateTime function instead of sql command
		' 04/21/05	Performance optimization - don't select every time.
		'----------------------------------------------------------------------------------
		'iHstmt is an int to be compliant with code modules
		Dim iHstmt As Integer
		Dim iRetcode As Short = -1
		Dim lCol1Len As Integer
		Dim bFastRetrieve As Boolean
		Dim vm_retval As String
		Dim sTSKey As String = String.Empty
		Dim sCurrentDateTime As String = String.Empty
		Dim sRetval As String = String.Empty

		Try
			If Me.moParent.IsDistributed AndAlso Not Me.moParent.IsServerSide Then
				Try
					vm_retval = moParent.RemoteDB.DBGetDateTime(sFormat)

					'save current date in global variable
					If vm_retval.Length > 0 Then
						If sFormat = "MM/DD/YYYY" Then
							' Positions 7-10 are the year, 1-2 the month and 4-5 the day, giving
							' YYYYMMDD.
							gsCurrentDate = Mid(vm_retval, 7, 4) & Left(vm_retval, 2) & Mid(vm_retval, 4, 2)
						ElseIf sFormat = "YYYY/MM/DD" Then
							gsCurrentDate = Left(vm_retval, 4) & Mid(vm_retval, 6, 2) & Mid(vm_retval, 9, 2)
						ElseIf sFormat = "YYYYMMDD" Then
							gsCurrentDate = vm_retval
						Else
							' For any other format, gsCurrentDate takes the returned text
							' unchanged. It holds YYYYMMDD only for the three formats above.
							gsCurrentDate = vm_retval
						End If
					End If
					DBGetDateTime = vm_retval
					Exit Function
				Catch ex As Exception
					' After a remoting failure, this instance stops using the remote server and
					' falls through to read the database directly.
					CheckRemotingException(ex)
					moParent.IsDistributed = False
					moParent.DBInitEnvironment(Nothing, False)
				End Try
			End If


			' The remote branch above compares sFormat before upper-casing, so only there is the
			' format match case-sensitive.
			sFormat = UCase(sFormat)
			'NOTE This function should perform only ONE Call to the DB server per day

			'If constants have already been calculated for today then skip DB access and grab from constants
			'Otherwise grab from db
			'Check # of days since the dates were grabbed from the db (assume # of days = 0 if db date grabbed yesterday b/4 midnight but current time is 00:05 next day)
			If (DateDiff(DateInterval.Day, CDate(msDBLastDateTime), DateAdd(DateInterval.Minute, Math.Abs(DateDiff(DateInterval.Minute, CDate(msNowLastDateTime), DateAdd(DateInterval.Minute, 10.0, Now))), CDate(msDBLastDateTime))) <> 0) Or _
			(InStr(1, "MM/DD/YYYY,YYYYMMDD,MM/DD/YY,DD,MM,YY,YYYY", sFormat) <= 0) Then
				' Reached when the cached server date may belong to another day, or the format
				' needs more than the date. The check adds the local minutes since
				' msNowLastDateTime, plus a 10-minute lead, to msDBLastDateTime and compares the
				' day. For example, a cached server time of 11:52 PM with no local time elapsed
				' gives 12:02 AM the next day, so the server is queried. Within 10 minutes of
				' server midnight, every call therefore goes to the server.
				bFastRetrieve = False
				Select Case meDBMS
					Case DBMSList.ngSybase
						' On Sybase, the server time is read through the practices table. A row
						' with practice_id '01' must exist, or no time comes back.
						sTSKey = "Select getdate() from practices where practice_id = '01'"
					Case Else
						If DBMS = DBMSList.ngOracle Then
							' Oracle needs a FROM clause, hence DUAL.
							sTSKey = "Select GETDATE() from DUAL"
						Else
							sTSKey = "Select GETDATE()"
						End If
				End Select

				macConstants(meConnectionID).Hstmt = iHstmt
				If iRetcode = -1 Then
					iRetcode = DBExecDirect(iHstmt, sTSKey, "DBGetDateTime SQlExecDirect sSQL = " & sTSKey)
					If mDbCommand.CommandType = CommandType.Text Then
						mDbCommand.Prepare()
					End If
					mDbReader = mDbCommand.ExecuteReader

					Me.LogDBInfo(Nothing)
				End If


				If (Not iRetcode) Then
					vm_retval = "ERROR"
					If mDbReader IsNot Nothing Then mDbReader.Close() : mDbReader = Nothing
					DBGetDateTime = vm_retval 'UPGRADE_WARNING: Couldn't resolve default property of object DBGetDateTime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					Exit Function
				End If

				If (DbDataReaderRead()) Then
					' gsBuff is fixed-length and padded, so only the first lCol1Len characters are
					' the value.
					gsBuff.Value = GetString(mDbReader, 1, lCol1Len)
					If (lCol1Len >= 1) Then
						sCurrentDateTime = Microsoft.VisualBasic.Left(gsBuff.Value, lCol1Len)
					Else
						sCurrentDateTime = String.Empty
					End If
				End If

				mDbReader.Close()
				mDbReader = Nothing
				' The reader is closed first, because an open SqlDataReader blocks other commands
				' on the same connection.
				iRetcode = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBGetDateTime")
				' All slicing of sCurrentDateTime assumes the server text is laid out as
				' yyyy-mm-dd hh:mm:ss.fff. The year is at 1-4, month 6-7, day 9-10, hour 12-13,
				' minute 15-16, second 18-19 and milliseconds 21-23.
				gsCurrentDate = Microsoft.VisualBasic.Left(sCurrentDateTime, 4) & Mid(sCurrentDateTime, 6, 2) & Mid(sCurrentDateTime, 9, 2)
				' Kept in the same text layout as the NOW format, so CDate can read it back in the
				' day check.
				msDBLastDateTime = Mid(sCurrentDateTime, 6, 2) & "/" & Mid(sCurrentDateTime, 9, 2) & "/" & Mid(sCurrentDateTime, 3, 2) & " " & DBFormat(sCurrentDateTime, TransTypeFormat.mmFormatDateTimeTime, True) & "M"
			Else
				bFastRetrieve = True
			End If
			' This is reset on every call, cached or not, so the elapsed time in the day check
			' above counts from the previous call.
			msNowLastDateTime = Now
			Select Case sFormat
				Case "KEY"
					' KEY is not in the cached format list, so it always carries a fresh server
					' read. DBGetKey2 depends on this.
					sRetval = sCurrentDateTime
				Case "NOW"
					sRetval = Mid(sCurrentDateTime, 6, 2) & "/" & Mid(sCurrentDateTime, 9, 2) & "/" & Mid(sCurrentDateTime, 3, 2) & " " & DBFormat(sCurrentDateTime, TransTypeFormat.mmFormatDateTimeTime, True) & "M"
				Case "NOWTZ"
					If GalraNo.Data.TimeZoneDbHelper.TimeZonesEnabled Then
						If sCurrentDateTime <> String.Empty Then
							Dim dtm As New GalraNo.Data.ServerDateTime(CDate(sCurrentDateTime))
							sRetval = dtm.ToString("MM/dd/yy hh:mm t Z")
							dtm = Nothing
						Else
							sRetval = ""
						End If
					Else
						sRetval = Mid(sCurrentDateTime, 6, 2) & "/" & Mid(sCurrentDateTime, 9, 2) & "/" & Mid(sCurrentDateTime, 3, 2) & " " & DBFormat(sCurrentDateTime, TransTypeFormat.mmFormatDateTimeTime, True) & "M"
					End If
				Case "MM/DD/YYYY"
					If bFastRetrieve Then
						sRetval = Mid(gsCurrentDate, 5, 2) & "/" & Mid(gsCurrentDate, 7, 2) & "/" & Left(gsCurrentDate, 4)
					Else
						sRetval = Mid(sCurrentDateTime, 6, 2) & "/" & Mid(sCurrentDateTime, 9, 2) & "/" & Left(sCurrentDateTime, 4)
					End If
				Case "MM/DD/YYYY HH:MM:SS"
					sRetval = Mid(sCurrentDateTime, 6, 2) & "/" & Mid(sCurrentDateTime, 9, 2) & "/" & Left(sCurrentDateTime, 4) & " " & Mid(sCurrentDateTime, 12, 2) & ":" & Mid(sCurrentDateTime, 15, 2) & ":" & Mid(sCurrentDateTime, 18, 2)
				Case "YYYYMMDD"
					If bFastRetrieve Then
						sRetval = gsCurrentDate
					Else
						sRetval = Microsoft.VisualBasic.Left(sCurrentDateTime, 4) & Mid(sCurrentDateTime, 6, 2) & Mid(sCurrentDateTime, 9, 2)
					End If
				Case "MM/DD/YY"
					If bFastRetrieve Then
						sRetval = Mid(gsCurrentDate, 5, 2) & "/" & Mid(gsCurrentDate, 7, 2) & "/" & Mid(gsCurrentDate, 3, 2)
					Else
						sRetval = Mid(sCurrentDateTime, 6, 2) & "/" & Mid(sCurrentDateTime, 9, 2) & "/" & Mid(sCurrentDateTime, 3, 2)
					End If
				Case "24TIME"
					sRetval = Mid(sCurrentDateTime, 12, 2) & ":" & Mid(sCurrentDateTime, 15, 2)
				Case "TIME"
					sRetval = DBFormat(sCurrentDateTime, TransTypeFormat.mmFormatDateTimeTime, True)
				Case "TIMETZ"
					If GalraNo.Data.TimeZoneDbHelper.TimeZonesEnabled Then
						sRetval = DBFormat(sCurrentDateTime, TransTypeFormat.mmFormatDateTimeTimeTZ, True)
					Else
						sRetval = DBFormat(sCurrentDateTime, TransTypeFormat.mmFormatDateTimeTime, True)
					End If
				Case "FULL"
					sRetval = sCurrentDateTime
				Case "DD"
					If bFastRetrieve Then
						sRetval = Mid(gsCurrentDate, 7, 2)
					Else
						sRetval = Mid(sCurrentDateTime, 9, 2)
					End If
				Case "MM"
					If bFastRetrieve Then
						sRetval = Mid(gsCurrentDate, 5, 2)
					Else
						sRetval = Mid(sCurrentDateTime, 6, 2)
					End If
				Case "YY"
					If bFastRetrieve Then
						sRetval = Mid(gsCurrentDate, 3, 2)
					Else
						sRetval = Mid(sCurrentDateTime, 3, 2)
					End If
				Case "YYYY"
					If bFastRetrieve Then
						sRetval = Left(gsCurrentDate, 4)
					Else
						sRetval = Microsoft.VisualBasic.Left(sCurrentDateTime, 4)
					End If
				Case Else
					sRetval = sCurrentDateTime
			End Select
			vm_retval = sRetval

		Catch ex As Exception
			' Errors are logged, not rethrown. The caller then gets ERROR.
			LogDBError(ex, Nothing)
			sRetval = "ERROR"
			If mDbReader IsNot Nothing Then mDbReader.Close() : mDbReader = Nothing
		End Try


		Return sRetval

	End Function

	'----------------------------------------------------------------------------------
	Public Function DBGetKey2(ByVal sKeyID As String) As String Implements INGEPMCDB.DBGetKey2
		'----------------------------------------------------------------------------------
		'Description: Get a semi-unique key based on passed in ID and current date/time
		'             This routine is designed to get a key for data entry of unique identifiers
		'             It will be unique based on current user and current time.  Also note that
		'             it must retry until it gets a unique value to assure uniqueness.

		'Parameters: sKeyID - any non numeric value
		'Returns: 10 char string concat'd with sKeyID - uniqueness is non-nil
		'Modification history:
		'
		' Date		By		Reason
		'
		'----------------------------------------------------------------------------------
		Dim iCount As Short
		Dim bFound As Boolean
		Dim sTimeString, sKey, sDateTime As String
		Dim iTimePart As Short
		Dim iModVal As Short


		bFound = True
		sTimeString = String.Empty
		sKey = String.Empty
		sDateTime = String.Empty
		sDateTime = DBGetDateTime("KEY")
		' Only the literal ERROR counts as failure here.
		If sDateTime = "ERROR" Then
			DBGetKey2 = "ERROR"
			Exit Function
		End If
		While bFound 'make sure its unique
			sTimeString = sDateTime
			' The result is a 15-digit YYMMDDHHMMSSddd string, read below as five 3-digit groups.
			sTimeString = Microsoft.VisualBasic.Mid(sTimeString, 3, 2) & Microsoft.VisualBasic.Mid(sTimeString, 6, 2) & Microsoft.VisualBasic.Mid(sTimeString, 9, 2) & Microsoft.VisualBasic.Mid(sTimeString, 12, 2) & Microsoft.VisualBasic.Mid(sTimeString, 15, 2) & Microsoft.VisualBasic.Mid(sTimeString, 18, 2) & Microsoft.VisualBasic.Mid(sTimeString, 21, 3) 'YYMMDDHHMMSSddd

			sKey = String.Empty
			For iCount = 0 To 3
				' Each 3-digit group (0-999) gives two characters. Integer division by 36 gives
				' 0-27, shown as 0-9 then A-R, since Asc("7") + 10 is "A". Mod 36 gives 0-35,
				' shown as 0-9 then A-Z. For example, group 745 gives 20 and 25, so "KP". Four
				' groups plus the last one make the 10-character key.
				iTimePart = Microsoft.VisualBasic.Val(Microsoft.VisualBasic.Mid(sTimeString, 1 + iCount * 3, 3)) \ 36
				If iTimePart <= 9 Then
					iTimePart = iTimePart + Asc("0")
				Else
					iTimePart = iTimePart + Asc("7")
				End If
				iModVal = Microsoft.VisualBasic.Val(Microsoft.VisualBasic.Mid(sTimeString, 1 + iCount * 3, 3)) Mod 36
				If iModVal <= 9 Then
					iModVal = iModVal + Asc("0")
				Else
					iModVal = iModVal + Asc("7")
				End If

				sKey = sKey & Chr(iTimePart) & Chr(iModVal)
			Next iCount
			iTimePart = Val(Mid(sTimeString, 1 + iCount * 3, 3)) \ 36
			If iTimePart <= 9 Then
				iTimePart = iTimePart + Asc("0")
			Else
				iTimePart = iTimePart + Asc("7")
			End If
			' The last group holds the milliseconds. Adding a random 0 to under 20 before Mod 35
			' lets two keys from the same millisecond still differ in their last character.
			iModVal = (Rnd() * 20 + Val(Mid(sTimeString, 1 + iCount * 3, 3))) Mod 35
			If iModVal <= 9 Then
				iModVal = iModVal + Asc("0")
			Else
				iModVal = iModVal + Asc("7")
			End If
			sKey = sKey & Chr(iTimePart) & Chr(iModVal)
			If iTimePart = Asc("[") Or iModVal = Asc("[") Then
				Stop
			End If

			bFound = False
			' A retry reuses the same sDateTime, so only the random last character changes between
			' attempts. Uniqueness is checked only against the last 100 keys of this instance.
			' masAssignedKeys must reach index 100, and slot 0 is never used.
			For iCount = 1 To 100
				If sKeyID & sKey = masAssignedKeys(iCount) Then
					bFound = True
					Exit For
				End If
			Next
		End While
		' The key history is a ring over slots 1 to 100. When it is full, the oldest key is
		' overwritten, and the first key after start goes to slot 1.
		If miLastKeyPosition = 100 Then
			miLastKeyPosition = 1
		Else
			miLastKeyPosition = miLastKeyPosition + 1
		End If
		masAssignedKeys(miLastKeyPosition) = sKeyID & sKey
		DBGetKey2 = sKeyID & sKey
	End Function
	'----------------------------------------------------------------------------------
	Public Function DBGetMasterIndex(ByVal sCodeKey As String, ByVal sTableType As String) As Short Implements INGEPMCDB.DBGetMasterIndex
		'----------------------------------------------------------------------------------
		'Description: Finds the index in the master table list for the passed code
		'Parameters: sKey - Code/Table Name to Search for, sType - Table Type (CT or ML)
		'Returns: Master Index in Array or 0 if Can't find it
		'Modification history:
		'
		' Date		Reason
		' 08/30/97	If target string is empty then return '0' - consider it not found - else code blows
		'           Put in CAL
		'----------------------------------------------------------------------------------



		Dim name As String
		Dim IndexCT, IndexML As Short
		Dim i As Short
		Dim IndexMX As Short
		Dim FileType As String

		' A match needs the stored sName values to be trimmed and upper case already. Neither
		' argument may be Nothing, because the instance Trim call would throw.
		name = sCodeKey.Trim.ToUpper()
		FileType = sTableType.Trim.ToUpper()
		IndexMX = 0

		If FileType = "CT" Then
			' The lists are 1-based, so 0 is free to mean not found. The first match wins.
			For IndexCT = 1 To UBound(matCTIndex)
				If matCTIndex(IndexCT).sName = name Then
					IndexMX = IndexCT
					Exit For
				End If
			Next IndexCT
		ElseIf FileType = "ML" Then
			For IndexML = 1 To UBound(matMLIndex)
				If matMLIndex(IndexML).sName = name Then
					IndexMX = IndexML
					Exit For
				End If
			Next IndexML
		ElseIf FileType = "MX" Then
			' MX always scans the fixed slots 1 to 35, so matTableMaxLengths must reach index 35.
			For i = 1 To 35
				If matTableMaxLengths(i).sName = name Then
					IndexMX = i
					Exit For
				End If
			Next i
		End If

		' An unknown table type also returns 0.
		DBGetMasterIndex = IndexMX


	End Function


	Function DBGetNativeSQL(ByVal sInput As String) As String Implements INGEPMCDB.DBGetNativeSQL
		Dim sFinalSql As String

		If mDbCommand Is Nothing Then Return String.Empty

		sFinalSql = mDbCommand.CommandText

		If mDbCommand.CommandType = CommandType.StoredProcedure Then
			Dim cmd As DbCommand = mDbCommand
			sFinalSql = mDbCommand.CommandText & " "

			For Each par As DbParameter In cmd.Parameters
				sFinalSql &= par.ParameterName & "="
				sFinalSql &= ConvertDbTypeValueToString(par.DbType, par.Value) & ", "
			Next

			If cmd.Parameters.Count > 0 Then sFinalSql = Microsoft.VisualBasic.Left(sFinalSql, Len(sFinalSql) - 2) Else sFinalSql = mDbCommand.CommandText
		End If

		Return sFinalSql
	End Function
	Private Function ConvertDbTypeValueToString(ByVal dbTypeVal As DbType, ByVal val As Object) As String
		Try
			Throw New ArgumentException("test error")
		Catch ex As Exception
			If val IsNot Nothing Then
				Return String.Format("'{0}'", val.ToString)
			Else
				Return ngStoredProcedureNullParm
			End If
		End Try
	End Function
	'----------------------------------------------------------------------------------
	Public Function DBGetUpdateSignature() As String Implements INGEPMCDB.DBGetUpdateSignature
		'----------------------------------------------------------------------------------
		'Description: Returns an update signature - the standard statement to build the
		'             set Modified_By='NGL',Modify_Timestamp=getdate() clause
		'Parameters: None
		'Returns:  The update signature
		'Modification history:
		'
		' Date		By		Reason
		'
		'----------------------------------------------------------------------------------
		'UPGRADE_NOTE: Object vm_retval may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		Dim vm_retval As String = "modified_by=" & mcMisc.User & ",modify_timestamp=getdate()"
		Return (vm_retval) 'UPGRADE_WARNING: Couldn't resolve default property of object DBGetUpdateSignature. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

	End Function

	'----------------------------------------------------------------------------------
	Public Function DBGetTimeStamp(ByVal cTransTS As MITAREXTransTSType, ByVal sMode As String) As Short Implements INGEPMCDB.DBGetTimeStamp
		'----------------------------------------------------------------------------------
		'Description: Gets a timestamp from the requested table/where clause.
		'Parameters:cTransTS - input table name and where clause for timestamp,output - timestamp and / or #rows / user / null BLOB flag (if single) to return
		'           sMode - Timestamp mode (TSONLY, EXECMANY, SINGLE, USER, BLOB)
		'               Single returns timestamp, # of rows and 'user' who updated it
		'               ExecMany Returns max timestamp and # of rows
		'               TSOnly returns max timestamp
		'               USER returns timestamp and user_id associated (used for tables where rows in different tables might have different timestamps)
		'Returns: Timestamp, optional # of rows in TStimeStamp field and user_id in TSuser global var
		'Modification history:
		' Date      Reason
		' 12/20/06  Normalized this routine to use NEXT class
		' 12/08/06	changed replace_listener function to use trim(where) to allow
		'							tab alignment of clin stakeholder screen to remain
		' 07/11/06	replace_listener used to make sure group by and having clauses
		'						  have alias names installed.
		' 05/24/05  Get rid of LOCK in time stamp in CF Tools (the two
		' locks by rows table and clinical_problems table - otherwise these two tables will fill up with 'record changed' locks preventing people from making changes to the control files
		' 04/21/05  Prevent SQL ERROR leading to all clinicals locking from Edit_Lock check when record_id is null
		'           (Server Error 1902) - return rows as '0' and outputs as such
		' 09/11/03  Added changes to DBGetTimeStamp so that the cTransTS.TimeStamp contains the
		'           max time stamp when called with BLOB. Also added If bGOT_ERROR = False Then as
		'           needed in DBGetTimeStamp because this function does it's own calling of
		'           DBExecDirect and not DBLoadArray.
		'----------------------------------------------------------------------------------

		Dim cTrans As New MITAREXTransType
		Dim CTable(,) As String
		Dim iMaxrecs As Short
		Dim iRowCount As Integer
		Dim iRetcode As Short
		Dim iTSTable As Short
		Dim sTable As String

		'UPGRADE_WARNING: Couldn't resolve default property of object CTable. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CTable = Nothing
		' Columns are qualified by the first table in the list. If that entry has an alias, the
		' alias is used, so "orders o, items" gives "o".
		sTable = Trim(String_parse(cTransTS.Table, ",", 1, 1))
		If InStr(1, sTable, " ") > 0 Then
			sTable = Trim(String_parse(sTable, " ", 2, 2))
		End If

		cTrans.Trans = "Select"
		cTrans.Table = cTransTS.Table
		cTrans.Where = cTransTS.Where

		Select Case sMode
			Case "TSONLY"
				cTrans.DBSys = 1
				' Sybase tables carry modify_timestamp, and the others carry row_timestamp.
				Select Case meDBMS
					Case DBMSList.ngSybase
						cTrans.Columns = "MAX(" & sTable & ".modify_timestamp)"
					Case Else
						cTrans.Columns = "MAX(" & sTable & ".row_timestamp)"
				End Select
			Case "SINGLE"
				cTrans.DBSys = 1
				Select Case meDBMS
					Case DBMSList.ngSybase
						cTrans.Columns = sTable & ".modify_timestamp," & sTable & ".modified_by"
					Case Else
						cTrans.Columns = sTable & ".row_timestamp," & sTable & ".modified_by"
				End Select
			Case "EXECMANY"
				cTrans.DBSys = 1
				Select Case meDBMS
					Case DBMSList.ngSybase
						cTrans.Columns = "MAX(" & sTable & ".modify_timestamp),COUNT(*)"
					Case Else
						cTrans.Columns = "MAX(" & sTable & ".row_timestamp),COUNT(*)"
				End Select
			Case "USER"
				cTrans.FormatCol(1) = TransTypeFormat.mmFormatTimeStamp
				Select Case meDBMS
					Case DBMSList.ngSybase
						cTrans.Columns = sTable & ".modify_timestamp," & sTable & ".modified_by"
					Case Else
						cTrans.Columns = sTable & ".row_timestamp," & sTable & ".modified_by"
				End Select
		End Select

		iRetcode = DBLoadArray(cTrans, CTable, iMaxrecs, iRowCount, Nothing) 'load the array

		' Outputs are cleared before reading. With no rows, Timestamp and User stay empty, Rows
		' stays 0, and gsTSUser keeps the placeholder.
		gsTSUser = "<not available>"
		cTransTS.Timestamp = String.Empty
		cTransTS.Rows = 0
		cTransTS.User = String.Empty
		If iRowCount >= 1 Then
			Select Case sMode
				Case "TSONLY", "EXECMANY", "SINGLE"
					' CTable is indexed as (column, row), both starting at 1.
					cTransTS.Timestamp = QPTrim(CTable(1, 1))
					If sMode = "SINGLE" Then
						cTransTS.User = QPTrim(CTable(2, 1))
						gsTSUser = cTransTS.User
						cTransTS.Rows = 1
					End If
					If sMode = "EXECMANY" Then
						' With GROUP BY, one row comes back per group. Rows becomes the group
						' count, and Timestamp becomes the largest per-group maximum. They are
						' compared as text, so the timestamp text must sort in time order.
						If InStr(1, UCase(cTrans.Where), " GROUP BY ") Then
							cTransTS.Rows = iRowCount
							For iTSTable = 1 To iRowCount
								If cTransTS.Timestamp < QPTrim(CTable(1, iTSTable)) Then
									cTransTS.Timestamp = QPTrim(CTable(1, iTSTable))
								End If
							Next
						Else
							' Without GROUP BY there is a single row, and column 2 holds COUNT(*).
							cTransTS.Rows = Val(QPTrim(CTable(2, 1)))
						End If
					End If
				Case "USER"
					If cTrans.Timestamp > cTransTS.Timestamp Then
						cTransTS.Timestamp = cTrans.Timestamp
					End If
					' Takes modified_by from the first row whose timestamp equals the chosen one.
					' If none matches, User stays empty.
					For iTSTable = 1 To iRowCount
						If cTransTS.Timestamp = QPTrim(CTable(1, iTSTable)) Then
							cTransTS.User = QPTrim(CTable(2, iTSTable))
							gsTSUser = cTransTS.User
							Exit For
						End If
					Next iTSTable
			End Select
		Else
			gsTSUser = "<not available>"
		End If
		cTrans = Nothing
		DBGetTimeStamp = iRetcode  'check for fatal error

	End Function
	Public Sub ExecuteNonQueryOneParameter(ByVal abValue() As Byte, ByVal iCurrSize As Integer) Implements INGEPMCDB.ExecuteNonQueryOneParameter
		Try

			Dim par As DbParameter
			par = New SqlParameter

			'Open the connection
			Me.OpenConnection()

			'Note:  We clear all parameters because we don't really now which ones
			'       developers will leave so we would end up with a parameter already
			'       added error or possibly pick up a param that they didn't want
			mDbCommand.Parameters.Clear()

			Dim sSyntax As String = String.Empty

			'Get the correct syntax
			'NOTE: ORACLE CAN ONLY HAVE NON-UNIQUE PARAMETER NAMES
			'and will raise an error if unique parameters are defined

			If moParent.DBMS = DBMSList.ngSqlServer Then
				sSyntax = "@"
			Else
				sSyntax = ":"
			End If

			' Every ? in the command text becomes the same BLOB parameter. The text must hold only
			' the placeholders meant for this value.
			mDbCommand.CommandText = mDbCommand.CommandText.Replace("?", sSyntax & "BLOB")

			'Build parameter
			par.ParameterName = "BLOB"
			par.DbType = DbType.Binary
			par.Value = abValue
			par.Size = iCurrSize
			par.Direction = ParameterDirection.Input

			mDbCommand.Parameters.Add(par)

			'Execute the query
			'Note: could possibly refine and pay special attn to select type of
			'      statement, because it is the only one that relies on calling
			'      ExecuteReader
			If mDbCommand.CommandType = CommandType.Text Then
				' SqlCommand.Prepare rejects a variable-length parameter whose Size is 0, so
				' iCurrSize must be above zero. Only the first iCurrSize bytes of abValue are
				' sent.
				mDbCommand.Prepare()
			End If

			mDbCommand.ExecuteNonQuery()

			Me.LogDBInfo(Nothing)

			'Close the connection
			Me.CloseConnection()
		Catch ex As Exception
			' The error is logged, the connection is closed, and the error is rethrown.
			LogDBError(ex, Nothing)
			Me.CloseConnection()
			Throw ex
		End Try

	End Sub

	'----------------------------------------------------------------------------------
	Private Function DBGetCount(ByRef cTrans As MITAREXTransType) As Integer
		'----------------------------------------------------------------------------------
		'Description: Counts the # of rows (if possible) for a given transactiontype (only works for SQL (Only returns 'NA' (-1) for transaction where mscount will not work))
		'Parameters: cTrans - MITAREXTransType variable containing input data
		'Returns: # of rows, or -1 if the rows can't be counted
		'Modification history:
		'
		' Date      Reason
		' 01/12/98  Modified function to handle ANSI Syntax group by clauses (GroupBy1,GroupBy2)
		' 11/19/97	Modified function to handle sql HAVING clauses which do not work with mscount
		' 10/27/97	This function does not work if the orderby clause contains a Having clause.
		'                  Instead of having it call MSCount, just return -1.
		'----------------------------------------------------------------------------------
		Dim iCount As Integer
		Dim iRetcode, iMaxrecs As Short
		Dim iRowCount As Integer
		Dim cTrans2 As New MITAREXTransType
		Dim CTable(,) As String


		'UPGRADE_WARNING: Couldn't resolve default property of object CTable. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CTable = Nothing

		' COUNT(*) over the same table and where would ignore DISTINCT and overcount, so these
		' cases return -1 without querying.
		If UCase(Trim(cTrans.Trans)) <> "SELECT DISTINCT" And cTrans.GenSQL <> 2 Then

			' HAVING clauses travel in the OrderBy field, which is why it is searched here.
			If InStr(UCase(cTrans.OrderBy), " HAVING ") > 0 Then
				iCount = -1
				'HAVING clauses are not supported by mscount
			ElseIf InStr(UCase(cTrans.Where), " UNION ") > 0 Then
				iCount = -1
				'UNION clauses are not supported by mscount
			Else
				' Only table and where are copied, so ordering is dropped from the count query.
				With cTrans2 'do mssql call to get #rows
					.Columns = "COUNT(*)"
					.Trans = "Select"
					.Table = cTrans.Table
					.Where = cTrans.Where
				End With
				iRetcode = DBLoadArray(cTrans2, CTable, iMaxrecs, iRowCount, Nothing) 'load the array
				' Any result other than exactly one row ends here. This includes a Where holding
				' GROUP BY, which returns one count per group.
				If iRowCount = 1 Then
					' The count text is converted implicitly under Option Strict Off, so
					' non-numeric text would throw.
					iCount = QPTrim(CTable(1, 1))
				Else
					mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBGetCount - SQL Error - Check ODBC Error Log for details.", MsgBoxStyle.OkOnly, "")
					iCount = -1
				End If
			End If
		Else
			iCount = -1
		End If
		cTrans2 = Nothing
		DBGetCount = iCount
	End Function
#End Region

#Region " Public Database Summary Routines "

	'----------------------------------------------------------------------------------
	Public Function DBGetZipData(ByVal oTrans() As Object, ByVal sZip As String, ByVal iFields As Short) As Short Implements INGEPMCDB.DBGetZipData
		'----------------------------------------------------------------------------------
		'Description: Retrieves Zip Code data generated in part from Zip Update Attributes
		'Parameters: sZip - Zip Code to search on, iFields - # of fields to return, oTrans - db transaction attributes
		'Returns: (array w/ zip data filled in)
		'Modification history:
		'
		' Date		Reason
		' 03/20/97	Initial Public Release
		'----------------------------------------------------------------------------------
		Dim rc As Short
		Dim iRetcode As Short
		Dim cTrans As New MITAREXTransType


		With cTrans
			.Trans = "Select"
			.Table = "zip_mstr"
			' The first iFields names of the list are used, so iFields 3 gives city, state and
			' county_id.
			.Columns = String_parse("city,state,county_id,country_id,area_code", ",", 1, iFields)
			.CodeListFile(2) = String.Empty
			If iFields > 2 Then
				.CodeListFile(3) = "ml_county"
				.CodeListFile(4) = "ml_country"
			End If
			' Quotes are doubled so a zip containing ' stays inside the SQL literal.
			.Where = "where zip = '" & Replace(sZip, "'", "''") & "'"
		End With

		iRetcode = DBSetMaxLengths(oTrans, cTrans, Nothing)

		' Column 2 has no code list while DBSetMaxLengths runs, and gets ct_state only for
		' DBLoadSingle.
		cTrans.CodeListFile(2) = "ct_state"
		rc = DBLoadSingle(oTrans, cTrans, Nothing) 'load the array
		cTrans = Nothing 'clean up the mess
		DBGetZipData = rc

	End Function


#End Region



End Class
