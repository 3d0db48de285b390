Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Drawing.Imaging
Imports GalraNo.Data
Imports MC.Core.Compression
Imports MC.Core.SourceAccess.StandardSourceAccess
Imports MC.Core.IO
Imports System.Security.Cryptography
Imports GalraNo.Shared.Crypto.CryptoUtil
Imports GalraNo.Shared.Crypto
Imports GalraNo.Epm.Components
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class NGEPMCDBODBCAPI
	Implements INGEPMCDB
	Dim mcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc
	Dim mcApp As New GalraNo.Epm.Components.App.MITAREXApp
	Dim mcFloatingStatus As New GalraNo.Epm.Components.FloatingStatus.MITAREXFloatingSts
	''' <summary>
	''' Two handle sets, index 0 and 1, both created in the constructor; Attempt picks one by
	''' meConnectionID when it asks for an error description.
	''' </summary>
	Private macConstants(1) As NGEPMCDBConstants
	Private msSaveLastSQL As String = String.Empty
	Private msBuff As String = String.Empty
    Private msTempDirPath As String = String.Empty
    Private msDBName As String = String.Empty
    Private meDBMS As DBMSList
    Private msDBMSName As String = String.Empty
	Private msDBMSVersion As String = String.Empty
	Private msDBServer As String = String.Empty
	Private mlSessionID As Integer
    Private msAppName As String = String.Empty
    Private msError As String = String.Empty
	''' <summary>
	''' Exposed read-only through LastExecManyErrorIndex.
	''' </summary>
	Private miLastExecManyErrorIndex As Short
    Private msApptNbrLastModified As String = String.Empty
	Private msDocumentNbrLastModified As String = String.Empty
    Private msBatchNbrLastModified As String = String.Empty
	'<vbfixer:ignore>
	Private msDBLastDateTime As String = String.Empty
    Private msNowLastDateTime As String = String.Empty
    '<vbfixer:ignore>
    Private msSaveTSCT As String = String.Empty
	Private msSaveTSML As String = String.Empty
    Private mlCTTimer As Integer
    Private mlMLTimer As Integer
	Private pMousePointer As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
	Private pSaveMouseIcon As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
	Private mbReportServer As Boolean
	Private mbReportServerSite As Boolean
	Private mbAsync As Boolean
    Private mbCheckAsync As Boolean
    Private msAppBuild As String = String.Empty
	Private mobjLock As New Object
	Const mmAssignedKeys As Short = 100
	''' <summary>
	''' With the bound of 100 the array has 101 slots, indexes 0 to 100.
	''' </summary>
	Private masAssignedKeys(mmAssignedKeys) As String
	Private miLastKeyPosition As Short
    Private mcolDBColumns As New GalraNo.Epm.Collections.ValueKeyCollection
	Dim matTableMaxLengths() As TableMaxLengthsType
	Const MAX_TABLES As Short = 35
	Const COMBO_COL_DELIM As Short = 9 'Asci for <tab>
	Const DEVL_SHOW_SQL As Boolean = False
	Const DEVL_SHOW_ERROR As Boolean = False
	Private gbTSEnableFlag As Boolean
	''' <summary>
	''' Text of the entry that DBAddComboDeselect appends and DBCheckComboDeselect looks for.
	''' </summary>
	Private Const ngComboDeselectItem As String = "<none>"
	''' <summary>
	''' Finalize deletes only files whose names start with this prefix; names starting with the
	''' shorter cache prefix "~NG" don't match it and are kept.
	''' </summary>
	Private Const ngNonCacheTempFilePrefix As String = "~TempNG"
	Private Const ngCacheTempFilePrefix As String = "~NG"
	Private Const ngImageCacheExt As String = "SAV"
	Private Const ngStoredProcedureNullParm As String = "NULL"
	Private Const ngStoredProcedureIgnoreParm As String = "~"
    Private gsErrorLogfile As String = String.Empty
    Private gsBuff As New VB6.FixedLengthString(256)
    Private Const giBufflen As Short = 256
	Private gsTSUser As String = String.Empty
    Private gsComputerName As String = String.Empty
    Private gsUserName As String = String.Empty
	Private giLogoutMinutes As Short
	Private glLogoutTimer As Integer
	Private gbLogoutBypassFlag As Short
	Private gbShowDBMousePointer As Boolean
	Private gbLogSQLtoFile As Boolean
	Private gbDBProcessing As Boolean
	Private mbEnableAutoCommit As Boolean
    ''' <summary>
    ''' Count of selected option lines (index 1 and up) left by the previous
    ''' DBCheckComboSelectAllOptions call; the next call compares against it to tell what the user
    ''' just changed.
    ''' </summary>
    Private miPreActionSelectedCount As Short
    Private mcolCachedProcedureParms As New GalraNo.Epm.Collections.ValueKeyCollection
    Private mcolProcedureIndex As New GalraNo.Epm.Collections.ValueKeyCollection
	Dim gatBindParms() As BindParmType
	Private Const SPECIAL_INSERT_LISTBOX As Short = 10000
	Private masCodeTables(,) As String
	Dim matCTIndex() As MasterIndexType
	Private masMasterLists(,) As String
	Dim matMLIndex() As MasterIndexType
	Private meConnectionID As ConnectionType
	Private meImageStorage As ImageStorageType
	Private msImageStorageDSN As String
    Private msUNCPath As String
	Private mbAltDSNFailed As Boolean
    '<vbfixer:ignore>
	Const USE_SQL As Short = 2
	Const ngSPError As Short = 30000 'Reserved for user defined application error codes
	Const ERROR_DUPKEY As Short = 9
	Const ERROR_TIMESTAMP As Short = -1500
	Const ERROR_DEADLOCK As Short = 1205
	Const DBSYS_SKIP_MAX_LEN As Short = 10
	Const ngAccess As Short = 99
    Private moParent As NGEPMCDB = Nothing
	Dim mpSaveCursor As System.Windows.Forms.Cursor

	'********************************************************************************
	'*
	'********************************************************************************
	Public Sub New(ByVal oParent As NGEPMCDB)
		moParent = oParent
		' A new instance starts on the primary connection, so Attempt reads macConstants at that
		' connection's index until meConnectionID changes.
		meConnectionID = ConnectionType.ngConnectionPrimary
		mbAltDSNFailed = False
		mbEnableAutoCommit = False
		' gbSuppressMessageBox is a module field, so creating any instance resets it for all code
		' that reads it.
		modODBC.gbSuppressMessageBox = False
		macConstants(0) = New NGEPMCDBConstants
		macConstants(1) = New NGEPMCDBConstants
	End Sub

	'********************************************************************************
    '
    '********************************************************************************
    ''' <summary>
    ''' Name:               GetDatabaseClient()
    ''' 
    ''' Description:        gets client database
    ''' 
    ''' Inputs:             NONE
    ''' 
    ''' Returns:            Database Client
    ''' </summary>
    Public Function GetDatabaseClient() As DatabaseClient Implements INGEPMCDB.GetDatabaseClient
        ' This implementation returns Nothing every time; callers must handle a missing client.
        Dim oClient As DatabaseClient = Nothing
		Return oClient
	End Function


	'********************************************************************************
	'*
	'********************************************************************************
	Public Function CreateTempTableConversion(ByRef sTableName As String, ByVal sTableNamePrefix As String) As String Implements INGEPMCDB.CreateTempTableConversion
		' sTableName is ByRef, so the caller gets back the prefixed name for later statements; for
		' example "ABC" on Oracle becomes "TTABC" and the result is "CREATE GLOBAL TEMPORARY TABLE
		' TTABC".
		sTableName = GetTempTableName(sTableName, sTableNamePrefix)

		If DBMS = DBMSList.ngOracle Then
			CreateTempTableConversion = "CREATE GLOBAL TEMPORARY TABLE " & sTableName
		Else
			CreateTempTableConversion = "CREATE TABLE " & sTableName
		End If
	End Function

	'********************************************************************************
	'*
	'********************************************************************************
	Public Function GetTempTableName(ByVal sTableName As String, ByVal sTableNamePrefix As String) As String Implements INGEPMCDB.GetTempTableName

		' An empty name is replaced with a key generated from the prefix, so callers may pass no
		' name.
		If String.IsNullOrEmpty(sTableName) Then
			sTableName = DBGetKey2(sTableNamePrefix)
		End If
		If DBMS = DBMSList.ngSqlServer Then
			' A leading "#" makes the table a SQL Server local temporary table; the check stops a
			' second "#" when the name is already prefixed.
			If Microsoft.VisualBasic.Left(sTableName, 1) <> "#" Then
				sTableName = "#" & sTableName
			End If
		ElseIf DBMS = DBMSList.ngOracle Then 
			' Oracle names get a "TT" prefix once; on any other DBMS the name is returned
			' unchanged.
			If Microsoft.VisualBasic.Left(sTableName, 2) <> "TT" Then
				sTableName = "TT" & sTableName
			End If
		End If
		GetTempTableName = sTableName
    End Function


    '*************************************************************************************
    '*
    '*************************************************************************************
    ''' <summary>UpdateInstance all columns in sUpdateStatement with values.  Only use this feature
    ''' with an update statement build via "UPDATE table SET col1 = val1, col2 = val2 FROM ..". Use
    ''' sDelimt to put delimeter between values .  Typical used is (","). It returns the ORACLE 
    ''' compliant string in form "UPDATE table SET (col1, col2) = SELECT val1, val2 FROM ..."
    ''' but will return sUpdateStatement if no sets are found. Use ")" if the statement is pad by 
    ''' the object .</summary>
    Public Function OracleUpdateStatementConversion(ByVal sUpdateStatement As String, ByVal sDelimit As String) As String Implements INGEPMCDB.OracleUpdateStatementConversion

        Dim iPtr As Short
        Dim iPosEq As Short
        Dim iPosDel As Short
        Dim iSetBegin As Short
        Dim iSetEnd As Short

        Dim sSetList As String = String.Empty
        Dim sCol As String = String.Empty
        Dim sVal As String = String.Empty
        Dim sUpdateStatementOrg As String = String.Empty

        If DBMS = DBMSList.ngOracle Then

            'Changed temp blob table to not look for carriage return for update statement
            If InStr(1, sUpdateStatement, vbCrLf) Then
                ' The " SET " and " FROM " searches below need spaces on both sides, so line
                ' breaks are turned into spaces first.
                sUpdateStatement = Replace(sUpdateStatement, vbCrLf, " ")
            End If

            iSetBegin = InStr(1, UCase(sUpdateStatement), " SET ")
            iSetEnd = InStr(1, UCase(sUpdateStatement), " FROM ")
            ' Without both keywords the statement is returned unchanged.
            If iSetBegin = 0 Or iSetEnd = 0 Then
                sUpdateStatementOrg = sUpdateStatement
                Return sUpdateStatementOrg
            End If
            ' Takes only the text between " SET " and " FROM ", which is the comma-separated list
            ' of col = val pairs.
            sSetList = Mid(sUpdateStatement, iSetBegin + 5, iSetEnd - (iSetBegin + 5))
            iPtr = 1
            iPosEq = InStr(1, sSetList, "=")
            ' Each pass takes the column before an "=" and the value up to the next sDelimit. With
            ' "a = x.b, c = x.d" and ",": the first pass gives column "a" and value "x.b", the
            ' delimiter at 8 moves iPtr to 9; the second finds no delimiter, takes "x.d" to the
            ' end, and the next "=" search returns 0.
            Do While iPosEq > 0
                Const gcCOLVAL_DELIMIT As String = "="
                If Len(sCol) > 0 Then sCol = sCol & ", "
                sCol = sCol & Trim(Mid(sSetList, iPtr, iPosEq - iPtr))
                If Len(sVal) > 0 Then sVal = sVal & ", "
                iPosDel = InStr(iPosEq, sSetList, sDelimit)
                If iPosDel = 0 Then
                    sVal = sVal & Trim(Mid(sSetList, iPosEq + 1))
                    ' With no delimiter left the last value runs to the end; iPosDel is set to the
                    ' "=" position so iPtr moves past it and the next search finds no further "=".
                    iPosDel = iPosEq
                Else
                    sVal = sVal & Trim(Mid(sSetList, iPosEq + 1, iPosDel - iPosEq - 1))
                End If
                iPtr = iPosDel + 1
                iPosEq = InStr(iPtr, sSetList, gcCOLVAL_DELIMIT)
            Loop

            ' If no column/value pair was found, the empty initial value is returned.
            If Len(sCol) > 0 And Len(sVal) > 0 Then

                'pad for TABLE entries without a WHERE clause
                sUpdateStatementOrg = Mid(sUpdateStatement, 1, iSetBegin - 1) & " SET  (" & sCol & ") = " & _
                "(SELECT " & sVal & " " & Mid(sUpdateStatement, iSetEnd) & ")"
                ' The FROM clause appears twice, once inside the value subquery and once in this
                ' EXISTS test, so the update touches only rows that have a matching subquery row.
                ' The example above becomes "... SET  (a, c) = (SELECT x.b, x.d FROM ...) where
                ' exists (SELECT * FROM ...)".
                sUpdateStatementOrg += " where exists (SELECT * " & Mid(sUpdateStatement, iSetEnd) & ")"

            End If

        Else
            ' On other DBMSs the statement keeps its UPDATE ... FROM form; only the custom
            ' delimiter is turned back into commas.
            sUpdateStatementOrg = Replace(sUpdateStatement, sDelimit, ",")
        End If

        Return sUpdateStatementOrg

    End Function


    '*************************************************************************************
    '*
    '*************************************************************************************
    Public Function CreateTempTableOnCommitPreserveRows() As String Implements INGEPMCDB.CreateTempTableOnCommitPreserveRows

        If DBMS = DBMSList.ngOracle Then
            ' Oracle global temporary tables keep their rows after a commit only with this clause;
            ' the other DBMSs get an empty string, so callers can append the result every time.
            CreateTempTableOnCommitPreserveRows = " ON COMMIT PRESERVE ROWS "
        Else
            CreateTempTableOnCommitPreserveRows = ""
        End If
    End Function

	'********************************************************************************
	'*
	'********************************************************************************
    Public Function CreateIndexConversion(ByVal bUnique As Boolean, ByVal bClustered As Boolean) As String Implements INGEPMCDB.CreateIndexConversion

        Dim sCreateIndex As String = String.Empty
        sCreateIndex = "CREATE "
        ' Oracle has no CLUSTERED keyword, so bClustered is ignored here.
        If DBMS = DBMSList.ngOracle Then
            If bUnique Then
                sCreateIndex = sCreateIndex & "UNIQUE INDEX "
            Else
                sCreateIndex = sCreateIndex & "INDEX "
            End If
        Else
            ' For example unique and clustered gives "CREATE UNIQUE CLUSTERED INDEX "; the caller
            ' appends the index name and column list.
            If bUnique Then
                sCreateIndex = sCreateIndex & "UNIQUE "
            End If
            If bClustered Then
                sCreateIndex = sCreateIndex & "CLUSTERED "
            End If
            sCreateIndex = sCreateIndex & "INDEX "
        End If

        Return sCreateIndex
    End Function

    Public Function Attempt(ByVal iResultCode As Short, ByVal sError As String, ByVal iCritical As Short) As Short Implements INGEPMCDB.Attempt
        Dim lRetCode As Short
        Dim iErrCtr As Integer
        Dim sSaveSQL As String = String.Empty
        Dim lRet As Short

        ' Result codes 0, 1 and 99 all map to -1, code 2 passes through unchanged, and any other
        ' code is replaced by the value from DBDescribeError.
        If iResultCode <> 0 Then
            Select Case iResultCode
                Case 1, 99
                    lRetCode = -1
                Case 2
                    lRetCode = iResultCode
                Case Else
                    ' Fills sError with the ODBC diagnostics from the current connection's handles
                    ' and saves the native form of the last SQL and the error text in mcMisc.
                    lRetCode = DBDescribeError(macConstants(meConnectionID).Hdbc, _
                     macConstants(meConnectionID).Hstmt, sError, iErrCtr)
                    mcMisc.LastSQL = DBGetNativeSQL(msSaveLastSQL)
                    mcMisc.LastSQLError = msError
            End Select
        Else
            lRetCode = -1
        End If

        ' Logging runs only when LogSQLtoFile is on, the caller's text contains "EXECDIRECT" in
        ' any case, and the result code isn't 2.
        If gbLogSQLtoFile AndAlso InStr(1, UCase(sError), "EXECDIRECT") > 0 AndAlso iResultCode <> USE_SQL Then
            sSaveSQL = DBGetNativeSQL(msSaveLastSQL)
            ' The native SQL is added to the log line only when the driver's translation differs
            ' from the SQL that was sent.
            If msSaveLastSQL = sSaveSQL Then
                lRet = mcMisc.WriteToLogFile(GetSQLLogDirectory() & "allsql.log", "Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sError)
            Else
                lRet = mcMisc.WriteToLogFile(GetSQLLogDirectory() & "allsql.log", "Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sError & "     ***** Native SQL = " & sSaveSQL)
            End If
        End If

        Attempt = lRetCode
    End Function


    Public Function GetGUIDFunctionName() As String Implements INGEPMCDB.GetGUIDFunctionName
        Dim sGUIDName As String = String.Empty
        ' Reads meDBMS directly. For a DBMS with no entry it returns an empty string, which
        ' callers must check before putting it into SQL.
        Select Case meDBMS
            Case DBMSList.ngSqlServer
                sGUIDName = "NEWID()"
            Case DBMSList.ngOracle
                sGUIDName = "fnGetGUID()"
            Case Else
                sGUIDName = String.Empty
        End Select

        GetGUIDFunctionName = sGUIDName
    End Function


    '********************************************************************************
    '*
    ' Used in conjunction with Master GetList
    Public Function CreateGUID() As String Implements INGEPMCDB.CreateGUID
        ' Gives the 36-character hyphenated form in upper case, such as
        ' "0F8FAD5B-D9CB-469F-A165-70867728950E".
        Return System.Guid.NewGuid().ToString().Trim().ToUpper()

    End Function

	Public Sub DBAddComboDeselect(ByVal cCtrl As Object) Implements INGEPMCDB.DBAddComboDeselect
		' Late-bound because Option Strict is off; the entry is added at the end of the control's
		' Items.
		cCtrl.Items.Add(ngComboDeselectItem)
    End Sub

    Public Function DBCheckComboDeselect(ByVal cCtrl As Object) As Boolean Implements INGEPMCDB.DBCheckComboDeselect

        Dim sCtrl As String
        Dim bReturnCode As Boolean

        ' Only the type name is checked, compared in upper case, so this works on any control
        ' whose type is named SSComboBoxEx or ComboBox.
        sCtrl = TypeName(cCtrl).ToUpper

        If sCtrl = "SSCOMBOBOXEX" Then
            If cCtrl.Text = ngComboDeselectItem Then
                cCtrl.SelectedIndex = -1
                cCtrl.Text = String.Empty
                bReturnCode = True
            End If
        ElseIf sCtrl = "COMBOBOX" Then
            If cCtrl.Text = ngComboDeselectItem Then
                cCtrl.SelectedIndex = -1
                cCtrl.Text = String.Empty
                Return True
            End If
        Else
            ' A control of any other type returns False and is left unchanged.
            DBCheckComboDeselect = False
            Exit Function ' Should always be a combo box
        End If
        Return bReturnCode

    End Function


	'******************************************************************************************
    '* DBCheckComboSelectAllOptions
    '* This function allows a ssCombo box to be somewhat similar to a Forms ListBox. If the
    '* 1st Line is selected all othere are selected. If the first line is cleared then all
    '* others are cleared. This function should be called from the LostFocus and Click events.
    '*
    '* Combo Box should be based on a text field and the first line should be blankCode,
    '* BlankDescription.
    '*
    '* This function will change the text of the first line to "<All>" if any of the
    '* the other lines are selected.
    Public Sub DBCheckComboSelectAllOptions(ByVal cCtrl As Object) Implements INGEPMCDB.DBCheckComboSelectAllOptions

        Dim i As Short
        Dim iNbrSelected As Short

        On Error GoTo ErrorHandler

        'Determine How Many are Selected
        For i = 1 To cCtrl.Items.Count - 1
            If cCtrl.Items(i).Selected = True Then
                iNbrSelected = iNbrSelected + 1
            End If
        Next i

        ' A saved count of 0 is replaced by the current count, so the branches below treat a first
        ' call or an empty earlier selection as "nothing changed yet".
        If miPreActionSelectedCount = 0 Then
            miPreActionSelectedCount = iNbrSelected
        End If

        'if nothing is selected
        If miPreActionSelectedCount = 0 Then
            'case 1 blank line selected - so select everything
            If cCtrl.Items(0).Selected = True Then
                For i = 1 To cCtrl.Items.Count - 1
                    cCtrl.Items(i).Selected = True
                Next i
            End If
        ElseIf miPreActionSelectedCount = (cCtrl.Items.Count - 1) Then
            If cCtrl.Items(0).Selected = False Then
                For i = 1 To cCtrl.Items.Count - 1
                    cCtrl.Items(i).Selected = False
                Next i
            End If
        ElseIf (miPreActionSelectedCount > 0) And (miPreActionSelectedCount = iNbrSelected) Then
            If cCtrl.Items(0).Selected = True Then
                For i = 1 To cCtrl.Items.Count - 1
                    cCtrl.Items(i).Selected = True
                Next i
            End If
        Else
            ' An option changed. For example with three options, one selected before and all three
            ' now: the count equals Items.Count - 1, so the select-all line is set. Dropping
            ' exactly one option clears it instead.
            If iNbrSelected = cCtrl.Items.Count - 1 Then
                cCtrl.Items(0).Selected = True
            ElseIf iNbrSelected = miPreActionSelectedCount - 1 Then
                If cCtrl.Items(0).Selected = True Then
                    cCtrl.Items(0).Selected = False
                End If
            End If
        End If

        ' The count is taken again after the changes above so the next call compares against the
        ' list as it is now.
        miPreActionSelectedCount = 0

        For i = 1 To cCtrl.Items.Count - 1
            If cCtrl.Items(i).Selected = True Then
                miPreActionSelectedCount = miPreActionSelectedCount + 1
            End If

        Next i

        Exit Sub

ErrorHandler:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "DBCheckComboSelectAllOptions")

    End Sub

    Public Function DBCheckSingleQuotes(ByVal sString As String) As String Implements INGEPMCDB.DBCheckSingleQuotes
        ' Delegates to the shared module routine so both code paths escape quotes the same way.
        DBCheckSingleQuotes = modODBC.CheckSingleQuotes(sString)
    End Function

	Public Property LogoutTimer() As Integer Implements INGEPMCDB.LogoutTimer
		Get
			LogoutTimer = glLogoutTimer
		End Get
		Set(value As Integer)
            glLogoutTimer = value
		End Set
	End Property

	Public WriteOnly Property MessageBoxTitle() As String Implements INGEPMCDB.MessageBoxTitle
		Set(value As String)
            mcMisc.MessageBoxTitle = value
		End Set
	End Property

	Public Property LogSQLtoFile() As Boolean Implements INGEPMCDB.LogSQLtoFile
		Get
			Return gbLogSQLtoFile
		End Get
		Set(value As Boolean)
            ' Turns on the allsql.log writing done in Attempt.
            gbLogSQLtoFile = value

		End Set
	End Property

	Public ReadOnly Property LastExecManyErrorIndex() As Short Implements INGEPMCDB.LastExecManyErrorIndex
		Get
			Return miLastExecManyErrorIndex
		End Get
	End Property

	Public ReadOnly Property DBName() As String Implements INGEPMCDB.DBName
		Get
			Return msDBName
		End Get
	End Property

	Protected Overrides Sub Finalize()
		Dim sFileName As String
		Try
			sFileName = String.Empty
			' Runs on the garbage collector's finalizer thread at a time that can't be predicted,
			' so temp files may stay on disk long after the object is no longer used.
			If Not String.IsNullOrEmpty(msTempDirPath) AndAlso Directory.Exists(msTempDirPath) Then
				For Each sFile As String In Directory.GetFiles(msTempDirPath, ngNonCacheTempFilePrefix & "*.*")
					sFileName = sFile
					File.Delete(sFileName)
				Next
				sFileName = Nothing
			End If
		Catch ex As Exception
		Finally
			MyBase.Finalize()
		End Try
	End Sub

End Class
