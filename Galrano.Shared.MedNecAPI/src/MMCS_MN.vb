' Wraps a medical-necessity check behind a small API. Callers connect through MNODBCConnect, which
' creates the shared gcADO object and resets the error list, and then call MNQuickCheck or
' MNCheck. MNQuickCheck trims and joins its arguments into an MMCS_MN_IN and hands it to MNCheck.
' MNCheck validates the input, runs MNCheck2 once with "NTL", and runs it again with an empty
' string when the first pass returns eNoConfirm. Errors build up in mcolErrors, with gcADO's
' messages merged in by CopyODBCErrors, and callers read them through MNErrorLast, MNErrorAll and
' MNErrorCount.
Option Strict Off
Public Class MMCS_MN

	Public Enum eMNPart As Short
		'@<summary>Specifies the Part A policy to use</summary>
		ePartA = 1
		'@<summary>Specifies the Part B policy to use</summary>
		ePartB = 2
	End Enum

	Public Enum eMNSex As Short
		'@<summary>Specifies the patient's sex to be Male</summary>
		eMale = 1
		'@<summary>Specifies the patient's sex to be Female</summary>
		eFemale = 2
	End Enum

	Public Enum eMNReturnCode As Short
		'@<summary>MN returned success</summary>
		ePass = 1
		'@<summary>MN returned failure</summary>
		eFail = 2
		'@<summary>MN had issues.  Generally JW tests should be used to determine proper result</summary>
		eNoConfirm = 3
	End Enum

	''' <summary>
	''' The three ODBC properties read and write straight through to the shared gcADO object, so
	''' gcADO must exist before they are used; in this code it is created only in MNODBCConnect.
	''' </summary>
	Public Property MNODBCDSN() As String
		Get
			MNODBCDSN = gcADO.MCSODBCDSN
		End Get
		Set(ByVal sNewValue As String)
			gcADO.MCSODBCDSN = sNewValue
			If (mbDebug = True) Then
				MNWriteLog(msDebugFile, "MNODBCDSN Set:  DSN=" & sNewValue)
			End If
		End Set
	End Property

	Public Property MNODBCUserID() As String
		Get
			MNODBCUserID = gcADO.MCSODBCUserID
		End Get
		Set(ByVal sNewValue As String)
			gcADO.MCSODBCUserID = sNewValue
			If (mbDebug = True) Then
				MNWriteLog(msDebugFile, "MNODBCUserID Set:  User=" & sNewValue)
			End If
		End Set
	End Property

	Public Property MNODBCDBUserPass() As String
		Get
			MNODBCDBUserPass = gcADO.MCSODBCDBUserPass
		End Get
		Set(ByVal sNewValue As String)
			gcADO.MCSODBCDBUserPass = sNewValue
			' The password setter logs only that it was set, never the value itself.
			If (mbDebug = True) Then
				MNWriteLog(msDebugFile, "MNODBCDBUserPass Set")
			End If
		End Set
	End Property

	Public Property MNDelimiterField() As String
		Get
			MNDelimiterField = msFDelim
		End Get
		Set(ByVal sNewValue As String)
			msFDelim = sNewValue
		End Set
	End Property

	Public Property MNDelimiterRecord() As String
		Get
			MNDelimiterRecord = msRDelim
		End Get
		Set(ByVal sNewValue As String)
			msRDelim = sNewValue
		End Set
	End Property

	Public Property MNDebug() As Boolean
		Get
			MNDebug = mbDebug
		End Get
		Set(ByVal bParam As Boolean)
			mbDebug = bParam
		End Set
	End Property

	Public Property MNDebugFile() As String
		Get
			MNDebugFile = msDebugFile
		End Get
		Set(ByVal sParam As String)
			msDebugFile = sParam
		End Set
	End Property

	''' <summary>
	''' Clears earlier errors, creates gcADO on first use and then connects. An empty string back
	''' from MCSDSNConnect counts as failure, and gcADO's messages are then copied into the fresh
	''' error list. Blank optional arguments are passed on as they are.
	''' </summary>
	Public Function MNODBCConnect(Optional ByRef sDSN As String = "", Optional ByRef sUserID As String = "", Optional ByRef sPass As String = "") As Boolean

		mcolErrors = Nothing
		mcolErrors = New Collection
		If (gcADO Is Nothing) Then
			gcADO = New MMCS_ADO
		End If
		Dim s As String
		s = gcADO.MCSDSNConnect(sDSN, sUserID, sPass)
		If (s = vbNullString) Then
			CopyODBCErrors()
			MNODBCConnect = False
			If (mbDebug = True) Then
				MNWriteLog(msDebugFile, "MNODBCConnect (FAIL):  ConnectString=" & s)
			End If
		Else
			MNODBCConnect = True
			If (mbDebug = True) Then
				MNWriteLog(msDebugFile, "MNODBCConnect (Success):  ConnectString=" & s)
			End If
		End If

	End Function

	''' <summary>
	''' Returns True whether or not gcADO existed.
	''' </summary>
	Public Function MNODBCDisconnect() As Boolean

		If (gcADO IsNot Nothing) Then
			gcADO.MCSClose()
		End If
		MNODBCDisconnect = True
		If (mbDebug = True) Then
			MNWriteLog(msDebugFile, "MNODBCDisconnect " & New String("-"c, 30))
		End If

	End Function

	Public Function MNODBCDisplayLogin() As Boolean


	End Function

	''' <summary>
	''' Returns eFail unless MNCheck yields a result, and robjMN_OUT is Nothing on every early exit.
	''' Only the empty-ICD9 case and the closed-database case add a message to mcolErrors.
	''' </summary>
	Public Function MNQuickCheck(ByRef sLocation As String, ByRef ePart As eMNPart, ByRef robjMN_OUT As MMCS_MN_OUT, ByRef sCPT4 As String, ParamArray avICD9() As Object) As eMNReturnCode

		'@<summary>This method does a quick check for a single CPT code against 1-many ICD9 codes.</summary>
		Dim MNIN_toCheck As New MMCS_MN_IN
		Dim iICD9Count As Short
		Dim sICD9s As String

		If (mbDebug = True) Then
			MNWriteLog(msDebugFile, " MNQuickCheck Begin")
		End If

		MNQuickCheck = eMNReturnCode.eFail
		robjMN_OUT = Nothing
		If (Trim(sLocation) = vbNullString) Then
			If (mbDebug = True) Then
				MNWriteLog(msDebugFile, " MNQuickCheck Exit (Abnormal End):  No Location Specified.")
			End If
		ElseIf (Trim(sCPT4) = vbNullString) Then
			If (mbDebug = True) Then
				MNWriteLog(msDebugFile, " MNQuickCheck Exit (Abnormal End):  No CPT4 Specified.")
			End If
		ElseIf (UBound(avICD9) = -1) Then
			mcolErrors.Add("No ICD9 Codes provided.  You must supply at least 1 ICD9 code.")
			If (mbDebug = True) Then
				MNWriteLog(msDebugFile, " MNQuickCheck Exit (Abnormal End):  No ICD9 Specified.")
			End If
		Else
			If (gcADO.MCSODBCStatus = MMCS_ADO.eADOStatus.eOpen) Then
				' Only the first ICD9 decides whether any codes were given. With ("", "401.9") the
				' call stops here, while with ("250.00", "", "401.9") the loop below skips the
				' blank and sICD9s becomes "250.00, 401.9".
				sICD9s = Trim(avICD9(0))
				If (Trim(sICD9s) = vbNullString) Then
					mcolErrors.Add("No ICD9 Codes provided.  You must supply at least 1 ICD9 code.")
					If (mbDebug = True) Then
						MNWriteLog(msDebugFile, " MNQuickCheck Exit (Abnormal End):  No ICD9 Specified.")
					End If
					' Leaves before CopyODBCErrors and the End log line run, so the result stays
					' at eFail.
					Exit Function
				Else
					' Compute an ICD9 string
					For iICD9Count = 1 To UBound(avICD9)
						If (Trim(avICD9(iICD9Count)) <> vbNullString) Then
							sICD9s = sICD9s & ", " & Trim(avICD9(iICD9Count))
						End If
					Next
				End If
				' Prepare the search parameters
				With MNIN_toCheck
					.MNLocation = Trim(sLocation)
					.MNMCPart = ePart
					.MNCPT4 = Trim(sCPT4)
					' The ", " separator works with MMCS_MN_IN's default comma delimiter, because
					' its setter trims each token.
					.MNICD9 = sICD9s
				End With
				If (mbDebug = True) Then
					MNWriteLog(msDebugFile, vbTab & "MNQuickCheck Data:  MNLocation='" & Trim(sLocation) & "'; MNPart='" & CStr(CShort(ePart)) & "' (" & MCSGetPartStr(ePart) & "); MNCPT4='" & Trim(sCPT4) & "'; MNICD9='" & sICD9s & "'")
				End If
				robjMN_OUT = MNCheck(MNIN_toCheck)
				If Not (robjMN_OUT Is Nothing) Then
					' The result is taken straight from MNPass, so eNoConfirm reaches the caller
					' unchanged.
					MNQuickCheck = robjMN_OUT.MNPass
					If (mbDebug = True) Then
						MNWriteLog(msDebugFile, vbTab & "MNQuickCheck Result:  MNPass='" & CStr(CShort(robjMN_OUT.MNPass)) & "' (" & MCSGetPassText((robjMN_OUT.MNPass)) & ")")
					End If
				Else
					If (mbDebug = True) Then
						MNWriteLog(msDebugFile, vbTab & "MNQuickCheck Result (Abnormal End):  Error - No return class.")
					End If
				End If
			Else
				If (mbDebug = True) Then
					MNWriteLog(msDebugFile, " MNQuickCheck Exit (Abnormal End):  Database connection is not open.")
				End If
				mcolErrors.Add("The database is not open.  Please connect to a database before calling this function.")
			End If

			MNIN_toCheck = Nothing
			CopyODBCErrors()
			If (mbDebug = True) Then
				MNWriteLog(msDebugFile, " MNQuickCheck End")
			End If
		End If

	End Function 'MNQuickCheck 

	''' <summary>
	''' Returns Nothing when MCS_Validate rejects the input, and no message is added in that case.
	''' Otherwise it returns a new MMCS_MN_OUT that starts at eFail and links back to clsIn.
	''' </summary>
	Public Function MNCheck(ByRef clsIn As MMCS_MN_IN) As MMCS_MN_OUT

		Dim clsOut As New MMCS_MN_OUT
		Dim objReturn As MMCS_MN_OUT = Nothing

		If Not (MCS_Validate(clsIn)) Then
		Else
			clsOut.MNPass = eMNReturnCode.eFail
			clsOut.MNIn = clsIn
			' Only an eNoConfirm result from the "NTL" pass triggers the second pass, which works
			' on the same clsOut object.
			MNCheck2(clsIn, clsOut, "NTL")
			If (clsOut.MNPass = eMNReturnCode.eNoConfirm) Then
				MNCheck2(clsIn, clsOut, vbNullString)
			End If
			objReturn = clsOut
			CopyODBCErrors()
		End If

		MNCheck = objReturn

	End Function

	Private Sub Class_Initialize_Renamed()
		msFDelim = vbTab
		msRDelim = vbCrLf
		mbDebug = False
		' The log path is fixed from the current directory at construction time, so a later change
		' of directory does not move it.
		msDebugFile = CurDir() & "\MNDebug.log"
	End Sub

	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub

	''' <summary>
	''' Appends each message held in gcADO.MCSError that is not already in the list, and logs each
	''' one added when debugging.
	''' </summary>
	Private Sub CopyODBCErrors()
		Dim vItem As Object
		For Each vItem In gcADO.MCSError
			If Not (HasError(CStr(vItem))) Then
				mcolErrors.Add(CStr(vItem))
				If (mbDebug = True) Then
					MNWriteLog(msDebugFile, "ODBC Error: " & CStr(vItem))
				End If
			End If
		Next

	End Sub

	''' <summary>
	''' Linear scan that compares whole messages, so two messages that differ only slightly are both
	''' kept.
	''' </summary>
	Private Function HasError(ByVal sMsg As String) As Boolean
		Dim vItem As Object
		For Each vItem In mcolErrors
			If (CStr(vItem) = sMsg) Then Return True
		Next
		Return False
	End Function

	Public Function MNErrorLast() As String
		' Collection indexes from 1, so Item(Count) is the newest message. With no errors Count is
		' 0 and Item(0) raises, so check MNErrorCount first.
		MNErrorLast = CStr(mcolErrors.Item(mcolErrors.Count))
	End Function

	Public Function MNErrorAll() As String
		Dim sSum As String
		Dim vItem As Object

		sSum = System.String.Empty
		For Each vItem In mcolErrors
			' Every message, including the last one, is followed by vbCr.
			sSum = sSum & CType(vItem, String) & vbCr
		Next
		MNErrorAll = sSum

	End Function

	Public Function MNErrorCount() As Integer
		' Guards against Nothing, although the field is also initialised where it is declared.
		If (mcolErrors Is Nothing) Then
			MNErrorCount = 0
		Else
			MNErrorCount = mcolErrors.Count
		End If
	End Function

	''' <summary>
	''' Returns False at the first missing value: a blank location, a part of 0 (no enum member has
	''' that value, so the part was never set), a blank CPT4 or a blank ICD9 list. Sex and birthdate
	''' are not checked.
	''' </summary>
	Private Function MCS_Validate(ByRef clsIn As MMCS_MN_IN) As Boolean

		Dim tmpIn As MMCS_MN_IN
		Const SettingsOK As Boolean = False

		tmpIn = clsIn
		If (Trim(tmpIn.MNLocation) = vbNullString) Then
			GoTo ReturnPoint
		ElseIf (tmpIn.MNMCPart = 0) Then
			GoTo ReturnPoint
		ElseIf (Trim(tmpIn.MNCPT4) = vbNullString) Then
			GoTo ReturnPoint
		ElseIf (Trim(tmpIn.MNICD9) = vbNullString) Then
			GoTo ReturnPoint
		End If

		tmpIn = Nothing
		Return True

ReturnPoint:
		Return SettingsOK

	End Function

	Public Function MNListValidLocations(Optional ByVal sFDelim As String = "", Optional ByVal sRDelim As String = "") As String

		' Blank arguments fall back to the instance delimiters, which are tab and CRLF by default.
		If (sFDelim = vbNullString) Then sFDelim = msFDelim
		If (sRDelim = vbNullString) Then sRDelim = msRDelim
		MNListValidLocations = MCSDBCallStr(eSQLCalls.eSQLGetLocations, sFDelim, sRDelim)
		CopyODBCErrors()

	End Function

	''' <summary>
	''' Returns an empty string when the connection is not open. Otherwise it returns a count line
	''' followed by each sysobjects name with ", " after it. Both test methods expect MCSRecordset
	''' to name its result table "table1".
	''' </summary>
	Public Function TestODBCConnection() As String
		Dim tables As New DataSet
		Dim DBTEST As String = String.Empty
		Dim r As DataRow
		If (gcADO.MCSODBCStatus = MMCS_ADO.eADOStatus.eOpen) Then

			tables = gcADO.MCSRecordset("SELECT name FROM sysobjects")

			DBTEST = "A list of system tables: (" + tables.Tables("table1").Rows.Count.ToString + ") " & vbCrLf


			For Each r In tables.Tables("table1").Rows()
				DBTEST += r(0).ToString + ", "
			Next
		End If
		TestODBCConnection = DBTEST
		CopyODBCErrors()
	End Function

	''' <summary>
	''' Produces the same output as TestODBCConnection without allocating a DataSet up front.
	''' </summary>
	Public Function TestODBCConnection2() As String
		Dim tables As DataSet
		Dim DBTEST As String = String.Empty
		Dim r As DataRow
		If (gcADO.MCSODBCStatus = MMCS_ADO.eADOStatus.eOpen) Then
			tables = gcADO.MCSRecordset("SELECT name FROM sysobjects")
			DBTEST = "A list of system tables: (" + tables.Tables("table1").Rows.Count.ToString + ") " & vbCrLf
			For Each r In tables.Tables("table1").Rows()
				DBTEST += r(0).ToString + ", "
			Next
		End If
		tables = Nothing
		TestODBCConnection2 = DBTEST
		CopyODBCErrors()
	End Function

	''' <summary>
	''' Replaced with a new Collection on each MNODBCConnect, so messages build up across
	''' MNQuickCheck calls until the next connect.
	''' </summary>
	Private mcolErrors As Collection = New Collection
	Private msFDelim As String
	Private msRDelim As String
	Private mbDebug As Boolean
	Private msDebugFile As String

End Class
