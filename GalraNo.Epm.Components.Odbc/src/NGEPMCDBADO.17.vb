' Generates, formats and saves the per-practice counters kept in the system_counters table, and
' also reads single reader columns and Windows temporary and system paths. DBCounter checks the
' site and practice IDs and the update value, then branches on counter type and mode. GetNext
' reads last_generated and modify_timestamp through the select that DBCounterSharedtTransSelect
' builds and passes the stored value to CounterSequence. GetUpdatesSQL builds an update with
' DBCounterSharedtTransUpdate, then runs it or returns its SQL through
' DBCounterProcesstTransUpdate. For the appointment, ICS batch and ICS document counters, GetNext
' stores the row's modify_timestamp in a class field that the later update puts in its where
' clause, so GetNext must come first for those types.
Option Strict Off
Option Explicit On

Imports System.IO
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports System.Runtime.Remoting
Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components.Resources
Imports GalraNo.Epm.Components.Interfaces
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class NGEPMCDBADO


	''' <summary>
	''' Returns a string whose meaning depends on sMode: a sequenced counter, an update's result or
	''' SQL, or a formatted form of sUpdateValue. bExecFlag picks whether GetUpdatesSQL runs the
	''' update or only generates its SQL.
	''' </summary>
	Public Function DBCounter(eType As CounterType, sMode As CounterMode, Optional sUpdateValue As String = "", Optional ByRef bExecFlag As Boolean = False) As String Implements INGEPMCDB.DBCounter
		Dim sNextNumber As Object
		Dim iFormat As Short
		Dim cTrans As MITAREXTransType = New MITAREXTransType
		Dim sTmp As String
		Dim avTrans(0) As Object
		' "-1" stays the result when a GetNext select finds no counter row, or when eType or sMode
		' matches none of the cases below.
		DBCounter = "-1"
		Dim sSiteId As String
		Dim sApptNbrLastModifiedString As String = String.Empty

		On Error GoTo Err_Renamed
		sUpdateValue = Trim(sUpdateValue)
		' The joined IDs must be exactly 7 characters, for example a 3-character site ID and a
		' 4-character practice ID. The blank check runs only after the length check passes, so it
		' catches one part being empty while the other alone is 7 characters long.
		sSiteId = mcMisc.SiteID & mcMisc.PracticeID
		If Len(sSiteId) <> 7 Then
			Call mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBCounter - Error: The length of Site ID + Practice ID is not equal to 7 characters." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
			DBCounter = ""
			Exit Function
		ElseIf mcMisc.SiteID = "" Or mcMisc.PracticeID = "" Then
			Call mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBCounter - Error: Practice ID and/or Site ID is blank." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
			DBCounter = ""
			Exit Function
		End If

		' Checks the update value before any database work. GetNext treats a blank value as a
		' starting number of 1. Update mode refuses a blank value, and the three formatting modes
		' return "" for it.
		Select Case sMode
			Case CounterMode.ngCounterModeGetNext
				If sUpdateValue = "" Then
					sNextNumber = 1
				Else
					sNextNumber = sUpdateValue
				End If

			Case CounterMode.ngCounterModeGetUpdatesSQL
				If sUpdateValue = "" Then
					Call mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBCounter - Update Value is required for Update SQL Mode.", MsgBoxStyle.Exclamation, "")
					DBCounter = ""
					Exit Function
				End If

			Case CounterMode.ngCounterModeDisplay, CounterMode.ngCounterModeDatabase, CounterMode.ngCounterModePrint
				If sUpdateValue = "" Then
					DBCounter = ""
					Exit Function
				End If
		End Select

		Select Case eType

			' Each counter type follows the same plan: GetNext selects the row whose counter_type
			' matches, GetUpdatesSQL writes last_generated back to that row, and the other modes
			' only format sUpdateValue.
			Case CounterType.ngCounterEncounterInvoice
				Select Case sMode
					Case CounterMode.ngCounterModeGetNext
						DBCounterSharedtTransSelect(cTrans)
						cTrans.Where = "where counter_type = 'invoice'"
						mcMisc.Process((DBTransSingle(avTrans, cTrans, Nothing)))
						If DBCounterCheckError(cTrans.Rows, "Encounter/Invoice number") Then Exit Function
						DBCounter = cTrans.Vars(1)
						' The third CounterSequence argument is True for the invoice, medical
						' record and account counters and False for every other type. The site ID
						' and the starting number from above are passed along with it.
						DBCounter = CounterSequence(DBCounter, 16, True, sNextNumber, sSiteId)
					Case CounterMode.ngCounterModeGetUpdatesSQL
						DBCounterSharedtTransUpdate(cTrans, bExecFlag)
						' Only the last 9 characters are stored. For example, "ABCDEFG000000123"
						' is saved as "000000123". The group control and claim ID counters store
						' the whole value instead.
						cTrans.Vars(1) = Right(sUpdateValue, 9)
						cTrans.Where = "where counter_type = 'invoice'"
						DBCounterProcesstTransUpdate(avTrans, cTrans, bExecFlag, DBCounter)
					Case CounterMode.ngCounterModeDisplay
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
					Case CounterMode.ngCounterModeDatabase
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
					Case CounterMode.ngCounterModePrint
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
					Case Else
				End Select

			Case CounterType.ngCounterMedRec
				Select Case sMode
					Case CounterMode.ngCounterModeGetNext
						DBCounterSharedtTransSelect(cTrans)
						cTrans.Where = "where counter_type = 'med_rec'"
						mcMisc.Process((DBTransSingle(avTrans, cTrans, Nothing)))
						If DBCounterCheckError(cTrans.Rows, "Medical Record number") Then Exit Function
						DBCounter = cTrans.Vars(1)
						DBCounter = CounterSequence(DBCounter, 16, True, sNextNumber, sSiteId)
					Case CounterMode.ngCounterModeGetUpdatesSQL
						DBCounterSharedtTransUpdate(cTrans, bExecFlag)
						cTrans.Vars(1) = Right(sUpdateValue, 9)
						cTrans.Where = "where counter_type = 'med_rec'"
						DBCounterProcesstTransUpdate(avTrans, cTrans, bExecFlag, DBCounter)
					Case CounterMode.ngCounterModeDisplay
						' With the dictation counter preference set to C or D, the display form is
						' just the last 9 characters, with no counter formatting.
						If GetPracticePref(PreferenceKeyID.DictateCounterPref, False) = "C" Or GetPracticePref(PreferenceKeyID.DictateCounterPref, False) = "D" Then
							DBCounter = Right(sUpdateValue, 9)
						Else
							DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
						End If
					Case CounterMode.ngCounterModeDatabase
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
					Case CounterMode.ngCounterModePrint
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
					Case Else
				End Select

			Case CounterType.ngCounterApptNbr
				Select Case sMode
					Case CounterMode.ngCounterModeGetNext
						' Now is only a placeholder. It is replaced by the row's modify_timestamp
						' after a successful select, and it stays Now if the row is missing.
						msApptNbrLastModified = Now
						DBCounterSharedtTransSelect(cTrans)
						cTrans.Where = "where counter_type = 'appt_nbr'"
						mcMisc.Process((DBTransSingle(avTrans, cTrans, Nothing)))
						If DBCounterCheckError(cTrans.Rows, "Appt Nbr") Then Exit Function
						DBCounter = cTrans.Vars(1)
						msApptNbrLastModified = cTrans.Vars(2)
						DBCounter = CounterSequence(DBCounter, 16, False, sNextNumber, sSiteId)
					Case CounterMode.ngCounterModeGetUpdatesSQL
						DBCounterSharedtTransUpdate(cTrans, bExecFlag)
						cTrans.Vars(1) = Right(sUpdateValue, 9)
						' Oracle needs the stored stamp turned back into a timestamp with
						' TO_TIMESTAMP. Other databases compare it as a quoted literal. Matching
						' on the stamp stops the update if the row changed after GetNext read it.
						If DBMS = DBMSList.ngOracle Then sApptNbrLastModifiedString = "TO_TIMESTAMP(" & FormatQuotesBase(msApptNbrLastModified, TransTypeFormat.mmFormatBlanktoNull) & ",'YYYY-MM-DD HH24:MI:SS.FF9')" Else sApptNbrLastModifiedString = "'" & msApptNbrLastModified & "'"
						cTrans.Where = "where counter_type = 'appt_nbr' and modify_timestamp=" & sApptNbrLastModifiedString
						DBCounterProcesstTransUpdate(avTrans, cTrans, bExecFlag, DBCounter)
						' When the update ran and matched no row, the stamp has moved on since
						' GetNext; the result then becomes 9 in place of the row count.
						If bExecFlag AndAlso cTrans.Rows = 0 Then DBCounter = 9
					Case CounterMode.ngCounterModeDisplay
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
					Case CounterMode.ngCounterModeDatabase
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
					Case CounterMode.ngCounterModePrint
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
					Case Else
				End Select

			Case CounterType.ngCounterICSBatchNbr
				Select Case sMode
					Case CounterMode.ngCounterModeGetNext
						' Uses the same timestamp scheme as appointment numbers, but keeps its own
						' field, so batch and appointment counters can each be read and updated
						' independently.
						msBatchNbrLastModified = Now
						DBCounterSharedtTransSelect(cTrans)
						cTrans.Where = "where counter_type = 'ics_batch_nbr'"
						mcMisc.Process((DBTransSingle(avTrans, cTrans, Nothing)))
						If DBCounterCheckError(cTrans.Rows, "ICS Batch number") Then Exit Function
						DBCounter = cTrans.Vars(1)
						msBatchNbrLastModified = cTrans.Vars(2)
						DBCounter = CounterSequence(DBCounter, 16, False, sNextNumber, sSiteId)
					Case CounterMode.ngCounterModeGetUpdatesSQL
						DBCounterSharedtTransUpdate(cTrans, bExecFlag)
						cTrans.Vars(1) = Right(sUpdateValue, 9)
						' Reuses the appointment stamp string variable to build the where clause
						' for the batch row.
						If DBMS = DBMSList.ngOracle Then sApptNbrLastModifiedString = "TO_TIMESTAMP(" & FormatQuotesBase(msBatchNbrLastModified, TransTypeFormat.mmFormatBlanktoNull) & ",'YYYY-MM-DD HH24:MI:SS.FF9')" Else sApptNbrLastModifiedString = "'" & msBatchNbrLastModified & "'"
						cTrans.Where = "where counter_type = 'ics_batch_nbr' and modify_timestamp=" & sApptNbrLastModifiedString
						DBCounterProcesstTransUpdate(avTrans, cTrans, bExecFlag, DBCounter)
						If bExecFlag AndAlso cTrans.Rows = 0 Then DBCounter = 9
					Case CounterMode.ngCounterModeDisplay
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
					Case CounterMode.ngCounterModeDatabase
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
					Case CounterMode.ngCounterModePrint
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
					Case Else
				End Select

			Case CounterType.ngCounterICSDocumentNbr
				Select Case sMode
					Case CounterMode.ngCounterModeGetNext
						' Keeps this counter's stamp in a separate field for the matching update
						' below.
						msDocumentNbrLastModified = Now
						DBCounterSharedtTransSelect(cTrans)
						cTrans.Where = "where counter_type = 'ics_doc_nbr'"
						mcMisc.Process((DBTransSingle(avTrans, cTrans, Nothing)))
						If DBCounterCheckError(cTrans.Rows, "ICS Document number") Then Exit Function
						DBCounter = cTrans.Vars(1)
						msDocumentNbrLastModified = cTrans.Vars(2)
						DBCounter = CounterSequence(DBCounter, 16, False, sNextNumber, sSiteId)
					Case CounterMode.ngCounterModeGetUpdatesSQL
						DBCounterSharedtTransUpdate(cTrans, bExecFlag)
						cTrans.Vars(1) = Right(sUpdateValue, 9)
						If DBMS = DBMSList.ngOracle Then sApptNbrLastModifiedString = "TO_TIMESTAMP(" & FormatQuotesBase(msDocumentNbrLastModified, TransTypeFormat.mmFormatBlanktoNull) & ",'YYYY-MM-DD HH24:MI:SS.FF9')" Else sApptNbrLastModifiedString = "'" & msDocumentNbrLastModified & "'"
						cTrans.Where = "where counter_type = 'ics_doc_nbr' and modify_timestamp=" & sApptNbrLastModifiedString
						DBCounterProcesstTransUpdate(avTrans, cTrans, bExecFlag, DBCounter)
						If bExecFlag AndAlso cTrans.Rows = 0 Then DBCounter = 9
					Case CounterMode.ngCounterModeDisplay
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
					Case CounterMode.ngCounterModeDatabase
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
					Case CounterMode.ngCounterModePrint
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
					Case Else
				End Select

			Case CounterType.ngCounterAccount
				Select Case sMode
					Case CounterMode.ngCounterModeGetNext
						DBCounterSharedtTransSelect(cTrans)
						cTrans.Where = "where counter_type = 'account'"
						mcMisc.Process((DBTransSingle(avTrans, cTrans, Nothing)))
						If DBCounterCheckError(cTrans.Rows, "Account number") Then Exit Function
						DBCounter = cTrans.Vars(1)
						DBCounter = CounterSequence(DBCounter, 16, True, sNextNumber, sSiteId)
					Case CounterMode.ngCounterModeGetUpdatesSQL
						DBCounterSharedtTransUpdate(cTrans, bExecFlag)
						cTrans.Vars(1) = Right(sUpdateValue, 9)
						cTrans.Where = "where counter_type = 'account'"
						DBCounterProcesstTransUpdate(avTrans, cTrans, bExecFlag, DBCounter)
					Case CounterMode.ngCounterModeDisplay
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
					Case CounterMode.ngCounterModeDatabase
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
					Case CounterMode.ngCounterModePrint
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
					Case Else
				End Select

			Case CounterType.ngCounterGrpCnrlNbr
				Select Case sMode
					Case CounterMode.ngCounterModeGetNext
						DBCounterSharedtTransSelect(cTrans)
						cTrans.Where = "where counter_type = 'grpctlnbr'"
						mcMisc.Process((DBTransSingle(avTrans, cTrans, Nothing)))
						iFormat = 4135
						If DBCounterCheckError(cTrans.Rows, "Group control number") Then Exit Function
						DBCounter = cTrans.Vars(1)
						DBCounter = CounterSequence(DBCounter, 16, False, sNextNumber, sSiteId)
						' Unlike the other types, GetNext for group control numbers returns the
						' sequenced value already in group-control display format.
						DBCounter = DBFormat(DBCounter, TransTypeFormat.mmFormatCounterGrpCtlNbr, True)
					Case CounterMode.ngCounterModeGetUpdatesSQL
						DBCounterSharedtTransUpdate(cTrans, bExecFlag)
						' The full update value is written here, not just its last 9 characters.
						cTrans.Vars(1) = sUpdateValue
						cTrans.Where = "where counter_type = 'grpctlnbr'"
						DBCounterProcesstTransUpdate(avTrans, cTrans, bExecFlag, DBCounter)
					Case CounterMode.ngCounterModeDisplay
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterGrpCtlNbr, True)
					Case CounterMode.ngCounterModeDatabase
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterGrpCtlNbr, False)
					Case CounterMode.ngCounterModePrint
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterGrpCtlNbr, True)
					Case Else
				End Select

			Case CounterType.ngCounterClaimIdNbr
				Select Case sMode
					Case CounterMode.ngCounterModeGetNext
						DBCounterSharedtTransSelect(cTrans)
						cTrans.Where = "where counter_type = 'claim_id_nbr'"
						mcMisc.Process((DBTransSingle(avTrans, cTrans, Nothing)))
						If DBCounterCheckError(cTrans.Rows, "claim ID number") Then Exit Function
						DBCounter = cTrans.Vars(1)
						DBCounter = CounterSequence(DBCounter, 16, False, sNextNumber, sSiteId)
					Case CounterMode.ngCounterModeGetUpdatesSQL
						DBCounterSharedtTransUpdate(cTrans, bExecFlag)
						cTrans.Vars(1) = sUpdateValue
						cTrans.Where = "where counter_type = 'claim_id_nbr'"
						DBCounterProcesstTransUpdate(avTrans, cTrans, bExecFlag, DBCounter)
					Case CounterMode.ngCounterModeDisplay
						' Claim ID numbers use plain text formatting in every formatting mode, not
						' counter formatting.
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatText, True)
					Case CounterMode.ngCounterModeDatabase
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatText, False)
					Case CounterMode.ngCounterModePrint
						DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatText, True)
					Case Else
				End Select

			Case Else
		End Select

		' Releases the transaction object and argument array before the normal exit.
		cTrans = Nothing
		System.Array.Clear(avTrans, 0, avTrans.Length)
		avTrans = Nothing
		Exit Function
Err_Renamed:
		' RaiseError receives the error, and the function then returns whatever sTmp holds instead
		' of a counter.
		Call RaiseError(Err)
		DBCounter = sTmp
	End Function


	''' <summary>
	''' Resets cTrans to an update of system_counters.last_generated. GenSQL is the inverse of
	''' bExecFlag, so when execution is not requested the transaction only produces SQL text.
	''' Callers set Vars(1) and Where afterwards.
	''' </summary>
	Private Sub DBCounterSharedtTransUpdate(ByRef cTrans As MITAREXTransType, bExecFlag As Boolean)

		With cTrans
			.Init()
			.Trans = "Update"
			.Table = "system_counters"
			.VarColumns = "last_generated"
			.GenSQL = Not bExecFlag
			.Signature = SignatureFormat.mmSigFull
		End With

	End Sub

	''' <summary>
	''' Resets cTrans to select two columns. DBCounter reads last_generated from Vars(1) and
	''' modify_timestamp from Vars(2), so the column order must stay as it is.
	''' </summary>
	Private Sub DBCounterSharedtTransSelect(ByRef cTrans As MITAREXTransType)

		With cTrans
			.Init()
			.Trans = "Select"
			.Table = "system_counters"
			.VarColumns = "last_generated,modify_timestamp"
		End With

	End Sub


	''' <summary>
	''' Returns True and warns the user when the counter row is missing. The caller then exits,
	''' leaving its "-1" result.
	''' </summary>
	Private Function DBCounterCheckError(lRows As Integer, sCounterType As String) As Boolean

		If lRows = 0 Then
			Call mcMisc.ShowMessageBox("The " & sCounterType & " counter for practice " & mcMisc.PracticeID & " is missing from system_counters." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
			DBCounterCheckError = True
		Else
			DBCounterCheckError = False
		End If

	End Function


	''' <summary>
	''' Runs the prepared transaction once. When executing, sCounter gets the numeric result of
	''' Process as text, which DBCounter then checks through cTrans.Rows. Otherwise sCounter gets
	''' the SQL that the transaction generated.
	''' </summary>
	Private Sub DBCounterProcesstTransUpdate(oTrans() As Object, ByRef cTrans As MITAREXTransType, bExecFlag As Boolean, ByRef sCounter As String)

		Dim iNbr As Short
		iNbr = mcMisc.Process((DBTransSingle(oTrans, cTrans, Nothing)))
		If bExecFlag Then
			sCounter = CStr(iNbr)
		Else
			sCounter = cTrans.Sql
		End If

	End Sub


	''' <summary>
	''' Reads one column of mDbReader into sTempVal and always returns 0. Text mode takes a 1-based
	''' iCol. Binary mode writes the bytes to a new temp file, or into abBinOut when one is
	''' supplied, and sTempVal receives the file name in both cases.
	''' </summary>
	Private Function DBGetData(lHstmt As Integer, ByRef sTempVal As String, iCol As Short, iFormat As Short, Optional ByRef abBinOut As Object = Nothing) As Short
		Dim icsFile As Short
		Dim lRows As Integer
		Dim sBuff As String = String.Empty
		Dim sFileName As String = String.Empty
		Dim lBuffLen As Integer
		Dim iRet As Short
		Dim bIsBinOut As Boolean
		Dim data As Object
		Dim tempArray() As Byte
		Dim lDataStreamLen As Long
		Dim lBytesRead As Long
		Dim lTotalRead As Long
		Dim varTemp() As Object

		DBGetData = -1
		lBuffLen = 4096
		DBGetData = 0
		sTempVal = ""
		Select Case iFormat
			Case TransTypeFormat.mmFormatText
				sBuff = New String(Chr(0), lBuffLen)
				sBuff = GetString(mDbReader, iCol, lRows)
				data = mDbReader.GetValue(iCol - 1)
				' GetString reports its status through lRows, and text is kept only when lRows is
				' positive or -4. The value is cut at the first null character, so "ABC" followed
				' by Chr(0) becomes "ABC".
				If lRows > 0 Or lRows = -4 Then
					iRet = InStr(sBuff, Chr(0))
					If iRet > 0 Then
						sTempVal = sTempVal & Left(sBuff, iRet - 1)
					Else
						sTempVal = sTempVal & sBuff
					End If
				End If
			Case TransTypeFormat.mmFormatBinFilePath
				' The reader's GetBytes uses zero-based ordinals, so the 1-based column number is
				' shifted here.
				iCol = iCol - 1
				bIsBinOut = True
				sFileName = GetTempFile()
				' remove the file if it already exists
				On Error Resume Next
				' GetTempFileName with a zero unique value creates the file, so the old copy is
				' removed before the binary data is written. Any error from the delete is ignored.
				System.IO.File.Delete(sFileName)
				On Error GoTo 0

				If abBinOut Is Nothing Then
					icsFile = FreeFile()
					FileOpen(icsFile, sFileName, OpenMode.Binary, OpenAccess.Write)
					' From here on, an error jumps to Err_Close so the open file handle is
					' released.
					On Error GoTo Err_Close
				End If

				sBuff = New String(Chr(0), lBuffLen)
				' GetBytes with a Nothing buffer returns the field's total length in bytes, not
				' data.
				lDataStreamLen = mDbReader.GetBytes(iCol, 0, Nothing, 0, 4096)
				tempArray = Nothing

				lBytesRead = 0
				lTotalRead = 0

				' Grows the array to the full length and reads the remaining bytes until none are
				' left. For a 10000-byte field, the array is sized 0 to 9999. If a read returns
				' 6000 bytes, the next pass keeps that size and reads the last 4000 bytes at
				' offset 6000. An empty field skips the loop and leaves tempArray as Nothing.
				Do While lDataStreamLen > 0
					ReDim Preserve tempArray(lTotalRead + lDataStreamLen - 1)
					lBytesRead = mDbReader.GetBytes(iCol, lTotalRead, tempArray, lTotalRead, lDataStreamLen)
					lTotalRead = lTotalRead + lBytesRead
					lDataStreamLen = lDataStreamLen - lBytesRead
				Loop

				If abBinOut Is Nothing Then
					FilePut(icsFile, tempArray)
					On Error GoTo 0
					FileClose(CInt(icsFile))
				Else
					abBinOut = tempArray
				End If
				sTempVal = sFileName
		End Select

		Return DBGetData
' Keeps the original exception, closes the file and rethrows, so the caller sees the real error.
Err_Close:
		Dim exClose As Exception = Err.GetException()
		FileClose(CInt(icsFile))
		Throw exClose

	End Function


	''' <summary>
	''' Fills a 255-character buffer with the temp directory path, then keeps the text before the
	''' first null character and trims it. GetTempDir returns the same result.
	''' </summary>
	Function GetTempFilePath() As String Implements INGEPMCDB.GetTempFilePath
		Dim sTmpPath As String = String.Empty
		Dim iRet As Integer
		Dim sImarTemp As New VB6.FixedLengthString(255)
		iRet = GetTempPath(255, sImarTemp.Value)

		sTmpPath = Trim(Left(sImarTemp.Value, InStr(sImarTemp.Value, Chr(0)) - 1))

		GetTempFilePath = sTmpPath

	End Function

	''' <summary>
	''' Asks Windows for the temp directory, then for a unique file in it whose name starts with
	''' ngNonCacheTempFilePrefix. A zero unique value makes the API choose the name and create an
	''' empty file. The path is cut at its first null character.
	''' </summary>
	Function GetTempFile() As String Implements INGEPMCDB.GetTempFile
		Dim iRet As Integer
		Dim sImarTemp As New VB6.FixedLengthString(255)

		Dim sTmpPath As New VB6.FixedLengthString(255)
		iRet = GetTempPath(255, sTmpPath.Value)
		iRet = GetTempFileName(sTmpPath.Value, ngNonCacheTempFilePrefix, 0, sImarTemp.Value)

		GetTempFile = Trim(Left(sImarTemp.Value, InStr(sImarTemp.Value, Chr(0)) - 1))
	End Function

	Public Function GetTempDir() As String Implements INGEPMCDB.GetTempDir
		Dim iRet As Integer
		Dim sImarTemp As New VB6.FixedLengthString(255)

		iRet = GetTempPath(255, sImarTemp.Value)
		GetTempDir = Trim(Left(sImarTemp.Value, InStr(sImarTemp.Value, Chr(0)) - 1))

	End Function

	Function GetWinDir() As String Implements INGEPMCDB.GetWinDir
		Dim iRet As Integer
		Dim sImarTemp As New VB6.FixedLengthString(255)
		' The buffer holds 255 characters, but the API is told its size is 144. The result is cut
		' at the first null character like the temp paths.
		iRet = GetWindowsDirectory(sImarTemp.Value, 144)
		GetWinDir = Trim(Left(sImarTemp.Value, InStr(sImarTemp.Value, Chr(0)) - 1))
	End Function

End Class
