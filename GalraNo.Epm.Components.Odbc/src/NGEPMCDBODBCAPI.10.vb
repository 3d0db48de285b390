Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports GalraNo.Epm.Utilities.MITAREXConstants
Imports GalraNo.Epm.Components.App.MITAREXFilter
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI.ngTaskPane

Partial Public Class NGEPMCDBODBCAPI
	Implements INGEPMCDB

		'********************************************************************************************
		'Class:			NGEPMCDBODBCAPI
		'
		'Description:	This class was designed and written to replace the selection of ODBC API calls
		'				in the NGEPMCDB class for marginal improvement in performance.
		'********************************************************************************************

	'Handles simultaneous calls from multiple object instances

	'--- Code Tables ---
	'--- Master Lists ---

	''' <summary>
	''' Returns -1 when the call is throttled or the timestamp is unchanged, and also for the INIT_
	''' types. Returns 0 when a distinct query gives no columns and no rows. Otherwise it returns
	''' the last DBLoadArray result. sTableType is trimmed and uppercased first, so case and
	''' surrounding blanks do not matter.
	''' </summary>
	Public Function DBRefreshMasters(ByVal sTableType As String) As Short Implements INGEPMCDB.DBRefreshMasters
		' **************************************************************
		' Purpose: This routine refresh the code tables or the master
		'          lists based on the value of the table type parameter.
		'
		'   NOTE: THIS ROUNTINE IS NOT AT ALL DATABASE TRANSPARENT.
		'
		'
		' **************************************************************
		Dim iNumRows As Integer
		Dim lNumCols As Short
		Dim iRows As Short
		Dim sNewTS As String
		Dim sLastCodeListType As String
		Dim iNumMasters As Short
		Dim rsT As String(,)
		Dim otTransTS As MITAREXTransTSType = New MITAREXTransTSType()
		Dim otTrans As MITAREXTransType = New MITAREXTransType()
		Dim lRetVal As Short

		rsT = Nothing

		sTableType = sTableType.Trim().ToUpper()

		lRetVal = -1

		'Frame load will call us first to initial the timer and then to load data
		'We will always load when the timestamp is set to INIT and we will set the timestamp
		'back to INIT after we refresh the code table structures.  We do a pre-call to set
		'the timestamp to INIT after we are done with the type of refresh (CT or ML)
		Select Case sTableType
			Case "INIT_CT"
				' Resetting to INIT lets the next CT call pass the timestamp comparison and
				' reload.
				msSaveTSCT = TIMESTAMP_INIT
				mlCTTimer = 0

			Case "INIT_ML"
				'Initialize last master list mstimestamp
				msSaveTSML = TIMESTAMP_INIT
				mlMLTimer = 0

			Case "CT"
				'use DS_NEW_AND_MODIFIED_TS
				If DateAndTime.Timer - mlCTTimer <= 120 AndAlso DateAndTime.Timer >= mlCTTimer Then
					DBRefreshMasters = -1
					GoTo DBRefreshMastersExit
				End If
				' CInt rounds the fractional seconds of the timer.
				mlCTTimer = CInt(DateAndTime.Timer)

				otTransTS.Table = "code_tables"
				otTransTS.Where = String.Empty

				lRetVal = DBGetTimeStamp(otTransTS, "TSONLY")

				'If code tables have not been modified then just exit
				sNewTS = otTransTS.Timestamp

				If msSaveTSCT = sNewTS Then
					DBRefreshMasters = -1
					GoTo DBRefreshMastersExit
				Else
					msSaveTSCT = sNewTS
				End If

				'Re-exec distinct select from code_tables to get new list of code table types
				With otTrans
					.Init()
					.Trans = "SELECT"
					.Table = "code_tables"
					.Columns = "DISTINCT code_type"
				End With
				lRetVal = DBLoadArray(otTrans, rsT, lNumCols, iNumRows, Nothing)

				' A table with columns but no rows passes this check and still gets an index of
				' empty slots.
				If lNumCols = 0 And iNumRows = 0 Then
					mcMisc.ShowMessageBox("DBRefreshMasters: Error, the table code_tables does not exist or is set up improperly." &
												vbNewLine & vbNewLine & mcMisc.ErrorContactMsg,
												MsgBoxStyle.Exclamation, "")
					DBRefreshMasters = 0
					GoTo DBRefreshMastersExit
				End If

				If iNumRows = 0 Then
					' Slot 0 of the index is never used and numbering starts at 1. The five spare
					' slots leave room beyond the distinct count. Example: 12 distinct types give
					' slots 0 to 17.
					ReDim matCTIndex(5)
				Else
					ReDim matCTIndex(iNumRows + 5)
				End If

				'Load full code table array
				With otTrans
					.Init()
					.Trans = "SELECT"
					.Table = "code_tables"
					.Columns = "code_type, description, code, delete_ind, attribute1"
					' The ORDER BY is required. The index below records one start and end each
					' time code_type changes, so each type's rows must be contiguous or a type
					' would get several index entries.
					.OrderBy = "ORDER BY code_type, description"
				End With
				lRetVal = DBLoadArray(otTrans, masCodeTables, lNumCols, iNumRows, Nothing)

				sLastCodeListType = String.Empty
				iNumMasters = 1
				If iNumRows > 0 Then
					sLastCodeListType = masCodeTables(1, 1)
					matCTIndex(iNumMasters).sName = UCase$(masCodeTables(1, 1))
					matCTIndex(iNumMasters).iStart = 1

					'This for loop will iterate the entire code table (as it was changed earlier from 2d array (name, val) to a less
					'human readable 1d array of the values.)  Any time the name column changes, the iteration of this code makes note
					'of the spot on the array where things changed.  That is to say, in the code table array, 1 code table {with the
					'name in column 1, x rows = x code_values} is represented as 1 column of x number of rows.
					For iRows = 1 To iNumRows
						If masCodeTables(1, iRows) <> sLastCodeListType Then
							iNumMasters += 1
							If iNumMasters > UBound(matCTIndex) Then
								mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBRefreshMasters - Code Tables or Master Lists have exceeded their capacity." &
															vbNewLine & vbNewLine & mcMisc.ErrorContactMsg,
															MsgBoxStyle.Exclamation, "")
								Exit For
							End If
							matCTIndex(iNumMasters).iStart = iRows
							matCTIndex(iNumMasters - 1).iEnd = iRows - 1

							sLastCodeListType = masCodeTables(1, iRows)
							matCTIndex(iNumMasters).sName = UCase$(masCodeTables(1, iRows))
						End If
					Next
					' After a complete loop iRows is iNumRows + 1, so the last type ends on the
					' final row. Example: rows A, A, B give index 1 = A rows 1-2 and index 2 = B
					' rows 3-3.
					matCTIndex(iNumMasters).iEnd = iRows - 1
				End If
			' ML_NOW skips both the 30 second throttle and the timestamp check and leaves
			' msSaveTSML unchanged, so it always reloads.
			Case "ML", "ML_NOW"
				'Load master list array!
				If sTableType = "ML" Then
					'use DS_NEW_AND_MODIFIED_TS
					If DateAndTime.Timer - mlMLTimer <= 30 AndAlso DateAndTime.Timer >= mlMLTimer Then
						DBRefreshMasters = -1
						GoTo DBRefreshMastersExit
					End If
					'Use the time period on this to trap a situation in which you check for new_and_modified several times
					'while handling an external event.  This has happened before in MMW where the refresh timer event fired but
					'did it's check while refreshing.
					mlMLTimer = CInt(DateAndTime.Timer)
					otTransTS.Table = "mstr_lists"
					otTransTS.Where = String.Empty

					lRetVal = DBGetTimeStamp(otTransTS, "TSONLY")

					sNewTS = otTransTS.Timestamp

					If msSaveTSML = sNewTS Then
						'Timestamp has not changed, thus, we can exit this routine
						DBRefreshMasters = -1
						GoTo DBRefreshMastersExit
					Else
						'Timestamp has changed, save new timestamp
						msSaveTSML = sNewTS

					End If
				End If


				'Determine number of master lists to load
				With otTrans
					.Init()
					.Trans = "SELECT"
					.Table = "mstr_lists"
					.Columns = "DISTINCT mstr_list_type"
				End With
				' The distinct count has no cache_ind filter, so it covers at least every type the
				' filtered load below can return.
				lRetVal = DBLoadArray(otTrans, rsT, lNumCols, iNumRows, Nothing)

				If lNumCols = 0 And iNumRows = 0 Then
					mcMisc.ShowMessageBox("DBRefreshMasters: Error, the table mstr_lists does not exist or is set up improperly." &
												vbNewLine & vbNewLine & mcMisc.ErrorContactMsg,
												MsgBoxStyle.Exclamation, "")
					DBRefreshMasters = 0
					GoTo DBRefreshMastersExit
				End If

				If iNumRows = 0 Then
					ReDim matMLIndex(5)
				Else
					ReDim matMLIndex(iNumRows + 5)
				End If

				With otTrans
					.Init()
					.Trans = "SELECT"
					.Table = "mstr_lists"
					.Columns = "mstr_list_type, mstr_list_item_desc, mstr_list_item_id, delete_ind, practice_id"
					.Where = "WHERE cache_ind = 'Y'"
					.OrderBy = "ORDER BY mstr_list_type, mstr_list_item_desc"
				End With
				lRetVal = DBLoadArray(otTrans, masMasterLists, lNumCols, iNumRows, Nothing)

				sLastCodeListType = String.Empty
				iNumMasters = 1
				If iNumRows > 0 Then
					sLastCodeListType = masMasterLists(1, 1)
					matMLIndex(iNumMasters).sName = UCase$(masMasterLists(1, 1))
					matMLIndex(iNumMasters).iStart = 1

					For iRows = 1 To iNumRows
						' Types are compared without case here, unlike the code table loop, so
						' names differing only in case share one index entry. Names are stored
						' uppercased either way.
						If LCase$(masMasterLists(1, iRows)) <> LCase$(sLastCodeListType) Then
							iNumMasters += 1
							If iNumMasters > UBound(matMLIndex) Then
								mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBRefreshMasters - Code Tables or Master Lists have exceeded their capacity." &
															vbNewLine & vbNewLine & mcMisc.ErrorContactMsg,
															MsgBoxStyle.Exclamation, "")
								Exit For
							End If
							matMLIndex(iNumMasters).iStart = iRows
							matMLIndex(iNumMasters - 1).iEnd = iRows - 1

							sLastCodeListType = masMasterLists(1, iRows)
							matMLIndex(iNumMasters).sName = UCase$(masMasterLists(1, iRows))
						End If
					Next
					matMLIndex(iNumMasters).iEnd = iRows - 1
				End If
		End Select

		DBRefreshMasters = lRetVal

DBRefreshMastersExit:
		otTrans = Nothing
		otTransTS = Nothing
	End Function

	Public Function DBSetMaxLengths(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef dtSchemaOut As Object = Nothing) As Short Implements INGEPMCDB.DBSetMaxLengths
		'********************************************************************************************
		'Description:  This function will set the MaxLength property for the passed controls in oTrans.
		'			   The cTrans.columns gets parsed and used as an index into mcolDBColumns, where
		'			   the value is set for the Length of that column.
        Const lProcedureID As String = "DBSetMaxLengths"

		Dim cols As Short
		Dim lNumCols As Short
		Dim hstmt As Integer
		Dim alMaxLength() As Short
        Dim CT As Short
        Dim sSQL As String = String.Empty
        Dim sControl As String = String.Empty
        Dim retval As Short
        Dim iDBType As Short
		Dim iScale As Short
		Dim iNullable As Short
		Dim iNameLength As Short
		Dim iMaxLength As Short
		Dim sName As New Compatibility.VB6.FixedLengthString(255)
		Dim iMasterIndex As Short
		Dim iLength As Integer
		Dim sTemp As String = String.Empty
		Dim sControlType As String = String.Empty

		On Error GoTo DBSetMaxLengthsError

		Threading.Monitor.Enter(mobjLock)

		'looking for column list because we don't want to do anything with this if they are using
		'COMBO, table = code_Type, col1 = sel val, col2 = Display Value.
		If (cTrans.Columns IsNot Nothing AndAlso cTrans.Columns.Trim.Length > 0) AndAlso cTrans.DBSys <> CInt(DBMSList.ngTimesTen) Then
			'if masters have been refreshed
			iMasterIndex = DBGetMasterIndex(cTrans.Table, "MX")

			If iMasterIndex > 0 AndAlso cTrans.Columns <> "*" Then
				'The table is in the masters and a column list was passed,
				'so the lengths come from the loaded column definitions.
				cols = ParseCount(cTrans.Columns, ",")
				ReDim alMaxLength(cols)

				retval = DBLoadColumns(iMasterIndex, Nothing)

				' A column missing from mcolDBColumns raises an error that is ignored here,
				' leaving its length at 0.
				On Error Resume Next
				For CT = 1 To cols
					' A qualified name such as "p.last_name" keeps only the part after the dot.
					' The lookup key is the uppercased table, a dot, and that name.
					sTemp = Trim(UCase$(String_parse(cTrans.Columns, ",", CT, CT)))
					If InStr(1, sTemp, ".") > 0 Then
						sTemp = String_parse(sTemp, ".", 2, 2)
					End If
					alMaxLength(CT) = CShort(mcolDBColumns.Item(UCase$(cTrans.Table) & "." & sTemp).ColumnLength)
				Next
				On Error GoTo DBSetMaxLengthsError
				retval = -1
			Else
                'If Masters have not been refreshed or all columns were requested,
                ' the column lengths are read from the schema of a select on the passed table.
				If (Not String.IsNullOrEmpty(cTrans.Where) AndAlso cTrans.Where.Trim.Length = 0) Then
                    'If cTrans.Where holds only blanks
                    'If the columns not equal *
                    sControl = QPTrim(String_parse(cTrans.Columns, ",", 1, 1))
					If sControl <> "*" AndAlso sControl.Trim.Length > 0 Then
                        If cTrans.FormatCol(1) = TransTypeFormat.mmFormatBinaryKeepInCache Then
                            sTemp = "WHERE " & Trim(String_parse(cTrans.Columns, ",", 1, 1)) & " = '00000000-0000-0000-0000-000000000000'"
                        Else
                            sTemp = "WHERE " & Trim(String_parse(cTrans.Columns, ",", 1, 1)) & " = '~'"
                        End If
                    Else
                        sTemp = String.Empty
                    End If
                Else
                    'Use the where clause as passed
                    sTemp = cTrans.Where
                End If

                sSQL = "SELECT " & cTrans.Columns & " FROM " & cTrans.Table & " " & sTemp

                'Start SQL stmt to retrieve schema
                retval = DBStartTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, lProcedureID, sSQL, cols)

				hstmt = macConstants(meConnectionID).Hstmt

                If retval <> -1 Then
                    'An error occurred calling dbstarttrans
                    DBSetMaxLengths = retval
                    ' The statement was not started, so DBEndTrans is not called and
                    ' DBStartTrans's code is returned.
                    GoTo DBSetMaxLengthsError
                End If

                'if no error...
                ReDim alMaxLength(cols)
                iMaxLength = 255

                For CT = 1 To cols
                    ' iMaxLength gives the size of the 255 character name buffer. Only a
                    ' successful describe (return 0) fills a length; other columns keep 0.
                    retval = SQLDescribeCol(hstmt, CT, sName.Value, iMaxLength, iNameLength, iDBType, iLength, iScale, iNullable)
                    If retval = 0 Then
                        ' A column size above 32767 makes CShort raise an error. That error jumps
                        ' to the handler, which releases the lock and returns 0 without calling
                        ' DBEndTrans.
                        alMaxLength(CT) = CShort(iLength)
                    End If
                Next CT
                retval = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, lProcedureID)
			End If

			' Controls and columns are matched by position: control CT gets the length of column
			' CT. oTrans therefore needs at least cols + 1 elements, with slot 0 unused.
			For CT = 1 To cols
				iLength = alMaxLength(CT)

				'prepare for inequality select
				sControlType = UCase$(TypeName(oTrans(CT)))

				'Only set length property for text and masked edit boxes
				Select Case sControlType
					Case "NGEPMCMASKEDTEXTBOXEX", "TEXTBOX", "SSDROPDOWNEDIT", "MASKEDBOX"
						oTrans(CT).MaxLength = iLength
					Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
						If oTrans(CT).Style = 0 Then
							oTrans(CT).mask = String.Empty ' Turn off masking until inputmask is set.
							' The mask holds one "C" per allowed character, so a length of 10
							' gives "CCCCCCCCCC".
							oTrans(CT).Mask = New String("C"c, iLength)
							oTrans(CT).MaskType = 0 'Disable masking.
							oTrans(CT).MaskDisplayMode = 3 'Setting recommended by AXDBCOMBO. Most flexible.
							oTrans(CT).MaskClipMode = 3 'Send only literals to user.
							oTrans(CT).MaskDataMode = 3 'Send any data to combo-box.
							oTrans(CT).PromptChar = Space(1) ' We think it is a bad practice to use a prompt character.
						End If
				End Select
			Next CT
        End If
		' Take care of code lists, master lists and code tables lists
		lNumCols = CShort(UBound(oTrans))
		For CT = 1 To lNumCols
			'If a codelist file is specified load it to the associated combobox
            If Not String.IsNullOrEmpty(cTrans.CodeListFile(CT)) Then
                ' Populate the code list of each parent object.
                retval = DBLoadCodeListFile(oTrans(CT), cTrans.CodeListFile(CT), CInt(IIf(cTrans.CodeListFileFormat(CT) <> TransTypeFormat.mmFormatText, cTrans.CodeListFileFormat(CT), cTrans.FormatCol(CT))), False)
			End If
		Next CT

		DBSetMaxLengths = retval
DBSetMaxLengthsError:

		' Every path, including the error handler, must reach this label, because it is the only
		' place the lock taken above is released. A new early exit must jump here rather than
		' leave the function.
		Threading.Monitor.Exit(mobjLock)

	End Function

    Public Function DBStartTrans(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sProc As String, ByVal sSQL As String, ByRef iNumCols As Short) As Short Implements INGEPMCDB.DBStartTrans
        '********************************************************************************************
        'Description:  This function will execute a query and set the count of columns retrieved.


        Dim iRetCode As Short
        Try
            'This does not allocate another Hstmt, it inits one. See: http://msdn.microsoft.com/en-us/library/ms711328%28VS.85%29.aspx
            iRetCode = Attempt(SQLAllocStmt(Hdbc, Hstmt), "DBStartTrans SQLAllocStmt", 1)
            ' Hstmt is passed by value, so callers see the statement handle only through
            ' macConstants.
            macConstants(meConnectionID).Hstmt = Hstmt
            ' On allocation failure the Attempt code is returned and iNumCols is left unchanged.
            If iRetCode <> -1 Then GoTo DBStartTransExit
            Dim CT As Short
            Dim DummyValue As Short
            'This will allow you up to 3 resubmittion transactions for deadlock or something
            'related to it (Executes the SQL on the Hstmt
            '  which was just allocated.
            For CT = 1 To 3
                iRetCode = DBExecDirect(Hstmt, sSQL, "DBStartTrans SQlExecDirect sSQL = " + sSQL)
                ' Only a return of 1205 is resubmitted, with at most three attempts in all. Any
                ' other code, success or failure, ends the loop.
                If iRetCode <> 1205 Then Exit For
            Next
            ' CT counts attempts. Success on the second try logs 1 failed attempt, and three 1205
            ' results leave CT at 4 and log 3.
            If ((iRetCode = -1) And CT > 1) Then
                DummyValue = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBStartTrans: Successful resubmission of deadlocked transaction after " & Trim(Str(CT - 1)) & " failed attempt(s).  sSQL = " & sSQL)
            ElseIf ((iRetCode <> -1) And CT > 1) Then
                DummyValue = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBStartTrans: Failed resubmission of deadlocked transaction after " & Trim(Str(CT - 1)) & " failed attempt(s).  SQL = " & sSQL)
            End If
            'Get Num Columns
            If iRetCode = -1 Then iRetCode = Attempt(SQLNumResultCols(Hstmt, iNumCols), "DBStartTrans SQLNumResultCols", 1)
        Finally
        End Try
DBStartTransExit:
        DBStartTrans = iRetCode
    End Function

    Public Function LoadSPResultsArray(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Short Implements INGEPMCDB.LoadSPResultsArray
		'**************************************************************************************************
		'
		'Purpose: Returns the SQL output from a stored procedure into an array
		'         In Oracle, we will store the procedure output into a temp output table
		'
		'   Inputs: cTrans:       The DB transaction type object (includes everything defined on stored proc in po_columns field of the procedure definition)
		'           sTable:       Stored procedure's temp table name on Oracle
		'
		'  Outputs: asSQLData:    The array of results data
		'           iNumCols:     The number of columns of asSQLData array
		'           lNumRows:     The number of rows of asSQLData array
		'
		'   Method: 1- Run the stored procedure
		'           2- Call DBLoadArray to load the results from the temp table
		'           3- Remove records of output from the temp table stored proc results data
		'
		'**************************************************************************************************

		Dim lRetVal As Short
		Dim lRetVal1 As Short
		Dim atTransMulti() As MITAREXTransTSType
		Dim sTempTrans As String = String.Empty
		Dim sTempTable As String = String.Empty
		Dim sTempColumns As String = String.Empty

        If meDBMS = DBMSList.ngSqlServer Then
            lRetVal = DBLoadArray(cTrans, asSQLData, iNumCols, lNumRows, Nothing)
        ElseIf meDBMS = DBMSList.ngOracle Then

            'Get the results from the stored proc temp table
            ReDim atTransMulti(1)
            atTransMulti(1).Procedure = cTrans.Procedure
            lRetVal = mcMisc.Process(DBExecManyTS(atTransMulti, False, False))

            If lRetVal = -1 Then

                'Set the transaction variables to get data from stored proc temp table
                With cTrans
                    sTempTrans = .Trans
                    sTempTable = .Table
                    sTempColumns = .Columns
                    cTrans.Procedure = Nothing
                    .Trans = "Select"
                    .Table = sTable
                    .Columns = atTransMulti(1).Procedure("po_columns").ParmValue
                    ' Where is overwritten with the session filter and, like Procedure, is not
                    ' restored below. Callers reusing cTrans keep these values.
                    .Where = "WHERE session_id = " & mlSessionID
                End With


                'populate the array to pass back from the temp table for this connection (stored proc ran earlier)
                lRetVal = DBLoadArray(cTrans, asSQLData, iNumCols, lNumRows, Nothing)

                'restore the saved transaction values
                With cTrans
                    .Trans = sTempTrans
                    .Table = sTempTable
                    .Columns = sTempColumns
                End With

                'ReDim the query class now that load is complete for this session
                ReDim atTransMulti(1)
                'remove the records on temp table
                atTransMulti(1).Sql = "delete from " & sTable & " where session_id = " & mlSessionID

                ' Only rows carrying this session's id are removed. The delete result does not
                ' affect the return value.
                lRetVal1 = mcMisc.Process(DBExecManyTS(atTransMulti, False, False))

            End If
        End If
		' A DBMS other than SQL Server or Oracle returns 0.
		LoadSPResultsArray = lRetVal

	End Function
    Public Function LoadSPResultsArrayDS(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Object Implements INGEPMCDB.LoadSPResultsArrayDS
        'just a place holder to get code to compile
        Return Nothing
    End Function
    Public Function LoadSPResultsObject(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Short Implements INGEPMCDB.LoadSPResultsObject
		'**************************************************************************************************
		'
		'Purpose: Returns the SQL output from a stored procedure into an object
		'         In Oracle, we will store the procedure output into a temp output table
		'
		'   Inputs: oTrans:       The object to load the results into
		'           cTrans:       The DB transaction type object (includes everything defined on stored proc in po_columns field of the procedure definition)
		'           sTable:       Stored procedure's temp table name on Oracle
		'
		'  Outputs: iNumCols:     The number of columns loaded
		'           lNumRows:     The number of rows loaded
		'
		'   Method: 1- Run the stored procedure
		'           2- Call DBLoadMulti to load the results from the temp table
		'           3- Remove records of output from the temp table stored proc results data
		'
		'**************************************************************************************************

		Dim lRetVal As Short
		Dim lRetVal1 As Short
		Dim atTransMulti(1) As MITAREXTransTSType
		Dim sTempTrans As String = String.Empty
		Dim sTempTable As String = String.Empty
		Dim sTempColumns As String = String.Empty

		If meDBMS = DBMSList.ngSqlServer Then
			LoadSPResultsObject = DBLoadMulti(oTrans, cTrans, iNumCols, lNumRows)
		ElseIf meDBMS = DBMSList.ngOracle Then

			'Get the results from the stored proc temp table
			atTransMulti(1).Procedure = cTrans.Procedure
			lRetVal = mcMisc.Process(DBExecManyTS(atTransMulti, False, False))
			'Dont delete procedure until both the array load and the object load are done.
			'We need the procedure and its columns for both calls
			cTrans.Procedure.ProcedureName = String.Empty


			If lRetVal = -1 Then
				'Set the transaction variables to get data from stored proc temp table
				With cTrans
					sTempTrans = .Trans
					sTempTable = .Table
					sTempColumns = .Columns
					' A non-empty po_SQLSelect replaces the generated select. GenSQL and Sql are
					' set and, unlike Trans, Table and Columns, are not restored afterwards.
					If Not (atTransMulti(1).Procedure("po_SQLSelect").ParmValue = String.Empty) Then
						.GenSQL = 2
						.Sql = atTransMulti(1).Procedure("po_SQLSelect").ParmValue
					Else
						.Trans = "Select"
						.Table = sTable
						.Columns = atTransMulti(1).Procedure("po_columns").ParmValue
					End If
				End With


				'populate the object to pass back from the temp table for this connection (stored proc ran earlier)
				lRetVal = DBLoadMulti(oTrans, cTrans, iNumCols, lNumRows)

				'restore the saved transaction values
				With cTrans
					.Trans = sTempTrans
					.Table = sTempTable
					.Columns = sTempColumns
				End With

				'ReDim the query class now that load is complete for this session
				ReDim atTransMulti(1)
				'remove the records on temp table
				atTransMulti(1).Sql = "delete from " & sTable & " where session_id = " & mlSessionID

				lRetVal1 = mcMisc.Process(DBExecManyTS(atTransMulti, False, False))
			End If
			' Only the Oracle path sets the result here. SQL Server returns DBLoadMulti's result
			' directly, and any other DBMS returns 0.
			LoadSPResultsObject = lRetVal
		End If
	End Function


	''' <summary>
	''' Builds an Oracle create statement with iNumCols varchar2(4000) columns named col1, col2 and
	''' so on. Example: 2 columns give "create global temporary table T (col1 varchar2(4000), col2
	''' varchar2(4000)) on commit preserve rows". sColumns is passed by value, so the column list
	''' built below never reaches the caller.
	''' </summary>
	Public Function GetTempTableCreate(ByVal sTable As String, ByVal iNumCols As Short, ByVal sColumns As String) Implements INGEPMCDB.GetTempTableCreate

		Dim iCT As Short
		Dim sTempTrans As String = String.Empty

		sTempTrans = "create global temporary table " & sTable & " ("
		For iCT = 1 To iNumCols
			If iCT = 1 Then
				sColumns = "col" & Trim(CStr(iCT))
				'Stored proc temp table columns created on fly.  The column type of call is sized 4000 to ensure capacity for SQL output.
				'Create the column name (in order as placed in db) that will bring back the UDA setting as a column of the temp storage table
				sTempTrans = sTempTrans & "col" & Trim(CStr(iCT)) & " varchar2(4000)"

			Else
				sColumns = sColumns & ", col" & Trim(CStr(iCT))
				'Stored proc temp table Columns created on fly
				'Create the column name (in order as placed in db) that will bring back the UDA setting as a column of the temp storage table
				sTempTrans = sTempTrans & ", col" & Trim(CStr(iCT)) & " varchar2(4000)"

			End If
		Next iCT
		' With on commit preserve rows, rows survive a commit and remain until the session ends or
		' they are deleted.
		sTempTrans = sTempTrans & ") on commit preserve rows"

		GetTempTableCreate = sTempTrans

	End Function

End Class
