' Sets up the Docuscan summary report by filling shared globals instead of returning a value.
' gacTempTbls describes two temp tables, and gacTransTS holds ten SQL strings that create and fill
' the FA table. gacFilterFields holds three filters, gcTrans selects the finished rows from FA,
' and gacColumns describes nineteen display columns. The SQL steps form a chain: rows are first
' copied from intrf_message_log, and each later UPDATE joins on keys an earlier step filled, so
' their order in gacTransTS matters. Each array is re-dimensioned without Preserve and filled from
' index 1, leaving index 0 unset.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.App


Module modDocuscan

	Public Sub NGRptDocuscanSummary()

		Dim lTempTblFA As String
		Dim lTempTblPR As String
		Dim lSQLStr As String
		Dim lCount As Int16
		Dim lArrayCount As Int16
		Dim lMin As String
		Dim lMax As String

		' Both bounds are the database's current date as YYYYMMDD, so the default Create Date
		' range in gacFilterFields(1) runs from today to today.
		lMin = gcODBC.DBGetDateTime("YYYYMMDD")
		lMax = gcODBC.DBGetDateTime("YYYYMMDD")


		'set up name of temp table
		ReDim gacTempTbls(2)
		For lCount = 1 To UBound(gacTempTbls)
			gacTempTbls(lCount) = New BelraVo
		Next lCount
		lTempTblFA = gcReportMisc.GetRptTempTableName("FA")
		lTempTblPR = gcReportMisc.GetRptTempTableName("PR")
		' Slot 1 is the FA results table, marked FixedAll with TempTblAll True. Slot 2 is the PR
		' table of selected practice keys that the practice filter joins to.
		With gacTempTbls(1)
			.TempTblName = lTempTblFA
			.TempTblType = enuTempTblType.FixedAll
			.TempTblAll = True
		End With
		With gacTempTbls(2)
			.TempTblName = lTempTblPR
			.TempTblType = enuTempTblType.SelectedKeys
			.TempTblAll = False
		End With

		' Build the Temp Tables
		ReDim gacTransTS(10)
		' gayFilterSQLType is sized like gacTransTS so each of the ten steps has a matching entry,
		' all set to 1.
		ReDim gayFilterSQLType(10)
		For lCount = 1 To UBound(gacTransTS)
			gacTransTS(lCount) = New MITAREXTransTSType
			gayFilterSQLType(lCount) = 1
		Next lCount
		' Step 1 creates FA. The one-letter status column stays null at first because step 2 puts
		' the log's status text into status_desc, and only steps 5 and 6 set status.
		lSQLStr = gcODBC.CreateTempTableConversion(lTempTblFA, vbNullString) & _
			" (practice_id char(4) null, practice_name varchar(40) null, " & _
			"enc_id uniqueidentifier, enc_nbr integer, create_timestamp datetime null, modify_timestamp datetime null, " & _
			"created_by integer, modified_by integer, created_by_last_name varchar(18) null, created_by_first_name varchar(13) null, " & _
			"created_by_mi char(1) null, modified_by_last_name varchar(18) null, modified_by_first_name varchar(13) null, " & _
			"modified_by_mi char(1) null, status char(1) null, status_desc varchar(20) null, message varchar(4000) null, " & _
			"error_desc varchar(4000) null, appt_id uniqueidentifier, person_nbr char(12) null, batch_info varchar(40) null, " & _
			"first_name varchar(60) null, middle_name varchar(25) null, last_name varchar(60) null, appt_date char(8) null, " & _
			"begintime char(4) null, rendering_id uniqueidentifier, prov_description varchar(75) null, page_nbr varchar(12) null)" & _
			gcODBC.CreateTempTableOnCommitPreserveRows
		gacTransTS(1).Sql = lSQLStr

		' insert into FA
		lSQLStr = "INSERT into " & lTempTblFA & "(status_desc, created_by, create_timestamp, modified_by, modify_timestamp, message, " & _
			"error_desc, appt_id, person_nbr, batch_info, page_nbr) "
		' Step 2 joins each log row to intrf_appt_g_xref so the stored appt_id is the xref
		' guid_id, which step 7 joins to appointments. The alias l here is the one the Create Date
		' and practice filters name.
		lSQLStr = lSQLStr & "SELECT status, l.created_by, l.create_timestamp, l.modified_by, l.modify_timestamp, message, " & _
			"error_desc, x.guid_id, person_nbr, batch_info, page_nbr "
		lSQLStr = lSQLStr & "FROM intrf_message_log l, intrf_appt_g_xref x "
		' The agent name comes from the scanning pickup directory preference. A blank or
		' whitespace-only value falls back to 'DocuScan File Import'; otherwise single quotes are
		' doubled, so O'Neil becomes 'O''Neil' inside the literal. IIf evaluates both branches, so
		' the preference is read twice even when it is blank.
		lSQLStr = lSQLStr & "WHERE l.appt_id = x.int_id and agent_name = '" & IIf(Trim(gcODBC.GetPracticePref(PreferenceKeyID.Interfaces_ScanningFilePickupDirectory, False)) = vbNullString, _
			"DocuScan File Import", Replace(Trim(gcODBC.GetPracticePref(PreferenceKeyID.Interfaces_ScanningFilePickupDirectory, False)), "'", "''")) & "'"
		gacTransTS(2).Sql = lSQLStr

		' Steps 3 and 4 copy user names from user_mstr onto the creator and modifier columns. The
		' SET assignments are separated by ~ instead of commas, and that marker is passed as the
		' second argument of OracleUpdateStatementConversion.
		lSQLStr = "UPDATE " & lTempTblFA & " SET created_by_last_name = um.last_name~ created_by_first_name = um.first_name~ " & "created_by_mi = um.mi" & " FROM user_mstr um" & " WHERE " & lTempTblFA & ".created_by = um.user_id"

		lSQLStr = gcODBC.OracleUpdateStatementConversion(lSQLStr, "~")
		gacTransTS(3).Sql = lSQLStr

		lSQLStr = "UPDATE " & lTempTblFA & " SET modified_by_last_name = um.last_name~ " & "modified_by_first_name = um.first_name~ modified_by_mi = um.mi" & " FROM user_mstr um" & " WHERE " & lTempTblFA & ".modified_by = um.user_id"

		lSQLStr = gcODBC.OracleUpdateStatementConversion(lSQLStr, "~")
		gacTransTS(4).Sql = lSQLStr

		' Steps 5 and 6 map the exact texts 'Succeed.' and 'Failed.' (trailing period included) to
		' Y and N; any other status_desc leaves status null. These two steps have no FROM join and
		' skip the conversion call that every other UPDATE goes through.
		lSQLStr = "UPDATE " & lTempTblFA & " SET status = 'Y'" & " WHERE " & _
			lTempTblFA & ".status_desc = 'Succeed.'"
		gacTransTS(5).Sql = lSQLStr

		lSQLStr = "UPDATE " & lTempTblFA & " SET status = 'N'" & " WHERE " & _
			lTempTblFA & ".status_desc = 'Failed.'"
		gacTransTS(6).Sql = lSQLStr

		' Step 7 fills the appointment details by matching on the guid from step 2. It must run
		' before steps 8 to 10, which join on the enc_id, rendering_id and practice_id it sets. A
		' row with no matching appointment keeps nulls here, so those later joins find nothing for
		' it either.
		lSQLStr = "UPDATE " & lTempTblFA & " SET practice_id = a.practice_id~ " & _
			"appt_date = a.appt_date~ begintime = a.begintime~ last_name = a.last_name~ middle_name = a.middle_name~ " & _
			"first_name = a.first_name~ rendering_id = a.rendering_provider_id~ enc_id = a.enc_id " & _
			"FROM appointments a WHERE " & lTempTblFA & ".appt_id = a.appt_id "

		lSQLStr = gcODBC.OracleUpdateStatementConversion(lSQLStr, "~")
		gacTransTS(7).Sql = lSQLStr

		lSQLStr = "UPDATE " & lTempTblFA & " SET enc_nbr = pe.enc_nbr" & _
			" FROM patient_encounter pe WHERE " & lTempTblFA & ".enc_id = pe.enc_id "

		lSQLStr = gcODBC.OracleUpdateStatementConversion(lSQLStr, "~")
		gacTransTS(8).Sql = lSQLStr

		lSQLStr = "UPDATE " & lTempTblFA & " SET prov_description = p.description" & _
			" FROM provider_mstr p WHERE " & lTempTblFA & ".rendering_id = p.provider_id"

		lSQLStr = gcODBC.OracleUpdateStatementConversion(lSQLStr, "~")
		gacTransTS(9).Sql = lSQLStr

		lSQLStr = "UPDATE " & lTempTblFA & " SET practice_name = pm.practice_name" & _
			" FROM practice pm WHERE " & lTempTblFA & ".practice_id = pm.practice_id"

		lSQLStr = gcODBC.OracleUpdateStatementConversion(lSQLStr, "~")
		gacTransTS(10).Sql = lSQLStr

		'Setting filter fields
		ReDim gacFilterFields(3)
		For lCount = 1 To UBound(gacFilterFields)
			gacFilterFields(lCount) = New MITAREXRptFilterFields
		Next lCount
		' SQLInfo names l.create_timestamp, the source alias from step 2, rather than the FA
		' column. DefaultData wraps the two bounds as 'min' and 'max', ready to follow a between.
		With gacFilterFields(1)
			.SQLInfo = " l.create_timestamp "
			.DataType = enuDataType.DateType
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & lMin & "' and '" & lMax & "'"
			.CaptionInfo = "Create Date"
			.SQLStatement = enuSelectFilterCaption.BuildDateTypeFilterCaption
			.DateType = enuDateKeywords.DateON
			.IncludeFilter = True
		End With

		With gacFilterFields(2)
			' The fragment starts with ' and (' and leaves the parenthesis open, so it only reads
			' correctly when placed after an earlier condition.
			.SQLInfo = " and (status"
			.DataType = enuDataType.YesNoType
			.FormatString = vbNullString
			.DefaultData = ""
			.CaptionInfo = "Succeeded"
			.SQLStatement = enuSelectFilterCaption.BuildSpecialCaption
		End With

		With gacFilterFields(3)
			.DataType = enuDataType.PracticeIDType
			.TabType = enuCTableType.PRtype
			.SQLStatement = enuSelectFilterCaption.BuildSpecialCaption
			' Practice filtering joins l.practice_id to the PR table from gacTempTbls(2).
			' IncludeFilter is False here, while the date filter sets it True.
			.TempTableSQL = "AND l.practice_id = " & lTempTblPR & ".practice_id "
			.IncludeFilter = False
		End With

		' Set transaction
		gcTrans = New MITAREXTransType
		' Where is Nothing, so the select adds no condition of its own on FA. Ordering by status
		' puts the N rows ahead of the Y rows.
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = lTempTblFA
			' 5.2 all instances of appt_id changed to enc_id.  Don't see any references to appt_id in the table or the join
			.Columns = "practice_name, practice_id, person_nbr, first_name, " & _
				"middle_name, last_name, appt_date, begintime, prov_description, batch_info, enc_nbr, status, status_desc, message, " & _
				"error_desc, page_nbr, created_by_first_name, created_by_mi, created_by_last_name, create_timestamp, " & _
				"modified_by_first_name, modified_by_mi, modified_by_last_name, modify_timestamp, enc_id "
			.Where = Nothing
			.OrderBy = "order by status"
		End With

		' These nineteen entries describe the 25 names in gcTrans.Columns, in the same order. Pat
		' Name, Created By and Modified By each cover three names: SQLColumn lists them in select
		' order (first, middle, last), while FilterColumn puts the surname first. Keep the two
		' lists in step when adding or moving a column.
		ReDim gacColumns(19)
		For lCount = 1 To UBound(gacColumns)
			gacColumns(lCount) = New MITAREXReportColumns
			' Every column starts with vValue filtering; blocks below that need None, Date_ or
			' DateTime override it.
			gacColumns(lCount).FilterType = enuDBColSortType.vValue
		Next lCount
		' lArrayCount is bumped after each block, so the blocks fill slots 1 to 19 in order and it
		' ends at 20.
		lArrayCount = 1
		With gacColumns(lArrayCount)
			.ColumnName = "Prac Name"
			.ColumnWidth = 0
			.FilterColumn = "practice_name"
			' Prac Name sorts first and Sts second, as CShort turns the text into 1 and 2; other
			' columns leave SortOrder unset.
			.SortOrder = CShort("1")
			.ColumnAlias = enuColumns.pnm
			.FilterType = enuDBColSortType.None
		End With

		lArrayCount = lArrayCount + 1
		With gacColumns(lArrayCount)
			.ColumnName = "Prac ID"
			.ColumnWidth = 0
			.FilterColumn = "practice_id"
			.ColumnType = enuDBCol.ty1Char
			.ColumnAlias = enuColumns.pid
			.FilterType = enuDBColSortType.None
		End With

		lArrayCount = lArrayCount + 1
		With gacColumns(lArrayCount)
			.ColumnName = "Per Nbr"
			.ColumnWidth = 69
			.FilterColumn = "person_nbr"
			.ColumnAlign = enuColAlign.cCenter
			.ColumnAlias = enuColumns.prs
		End With

		lArrayCount = lArrayCount + 1
		With gacColumns(lArrayCount)
			.ColumnName = "Pat Name"
			.ColumnWidth = 93
			.FilterColumn = "last_name, first_name, middle_name"
			.SQLColumn = "first_name, middle_name, last_name"
			.FormatCol = enuColformat.cFormatName
			.ColumnAlias = enuColumns.ptn
		End With

		lArrayCount = lArrayCount + 1
		With gacColumns(lArrayCount)
			.ColumnName = "Appt Dt"
			.ColumnWidth = 58
			.FilterColumn = "appt_date"
			.ColumnAlias = enuColumns.Adt
			.FormatCol = enuColformat.cFormatDate
			.FilterType = enuDBColSortType.Date_
		End With

		lArrayCount = lArrayCount + 1
		With gacColumns(lArrayCount)
			.ColumnName = "Beg Tm"
			.ColumnWidth = 43
			.FilterColumn = "begintime"
			.FormatCol = enuColformat.cFormatTime
			.ColumnAlias = enuColumns.tmb
		End With

		lArrayCount = lArrayCount + 1

		With gacColumns(lArrayCount)
			.ColumnName = "Rendering"
			.ColumnWidth = 80
			.FilterColumn = "prov_description"
			' The SQLStatement digits on this and later columns match the gacTransTS index of the
			' UPDATE that fills the column: 9 sets prov_description, 8 enc_nbr, 5 and 6 status,
			' and 3 and 4 the creator and modifier names.
			.SQLStatement = "9"
			.ColumnAlias = enuColumns.pds
		End With
		lArrayCount = lArrayCount + 1

		With gacColumns(lArrayCount)
			.ColumnName = "Bt Info"
			.ColumnWidth = 73
			.FilterColumn = "batch_info"
			.FilterType = enuDBColSortType.vValue
			.ColumnAlias = enuColumns.bi
		End With
		lArrayCount = lArrayCount + 1

		With gacColumns(lArrayCount)
			.ColumnName = "E/I"
			.ColumnWidth = 36
			.ColumnAlign = enuColAlign.cCenter
			.FilterColumn = "enc_nbr"
			.SQLStatement = "8"
			.ColumnAlias = enuColumns.ei
		End With
		lArrayCount = lArrayCount + 1

		With gacColumns(lArrayCount)
			.ColumnName = "Sts"
			.ColumnWidth = 24
			.FilterColumn = "status"
			.SortOrder = CShort("2")
			.SQLStatement = "5,6"
			.ColumnAlias = enuColumns.sts
		End With
		lArrayCount = lArrayCount + 1

		With gacColumns(lArrayCount)
			.ColumnName = "Sts Desc"
			.ColumnWidth = 80
			.FilterColumn = "status_desc"
			.ColumnAlias = enuColumns.sd
		End With
		lArrayCount = lArrayCount + 1

		With gacColumns(lArrayCount)
			.ColumnName = "Msg"
			.ColumnWidth = 106
			.FilterColumn = "message"
			.ColumnAlias = enuColumns.msg
		End With
		lArrayCount = lArrayCount + 1

		With gacColumns(lArrayCount)
			.ColumnName = "Err Desc"
			.ColumnWidth = 106
			.FilterColumn = "error_desc"
			.ColumnAlias = enuColumns.eds
		End With
		lArrayCount = lArrayCount + 1

		With gacColumns(lArrayCount)
			.ColumnName = "Page Nbr"
			.ColumnWidth = 69
			.FilterColumn = "page_nbr"
			.FilterType = enuDBColSortType.vValue
			.ColumnAlias = enuColumns.pgn
		End With
		lArrayCount = lArrayCount + 1

		With gacColumns(lArrayCount)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			.FilterColumn = "created_by_last_name, created_by_first_name, created_by_mi"
			.SQLColumn = "created_by_first_name, created_by_mi, created_by_last_name"
			.FormatCol = enuColformat.cFormatName
			.SQLStatement = "3"
			.ColumnAlias = enuColumns.cby
		End With
		lArrayCount = lArrayCount + 1

		With gacColumns(lArrayCount)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "create_timestamp"
			.FormatCol = enuColformat.cFormatDateTime
			.ColumnAlias = enuColumns.crd
			.FilterType = enuDBColSortType.DateTime
		End With
		lArrayCount = lArrayCount + 1

		With gacColumns(lArrayCount)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			.FilterColumn = "modified_by_last_name, modified_by_first_name, modified_by_mi"
			.SQLColumn = "modified_by_first_name, modified_by_mi, modified_by_last_name"
			.FormatCol = enuColformat.cFormatName
			.SQLStatement = "4"
			.ColumnAlias = enuColumns.mby
		End With
		lArrayCount = lArrayCount + 1

		With gacColumns(lArrayCount)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "modify_timestamp"
			.FormatCol = enuColformat.cFormatDateTime
			.ColumnAlias = enuColumns.mdd
			.FilterType = enuDBColSortType.DateTime
		End With
		lArrayCount = lArrayCount + 1

		With gacColumns(lArrayCount)
			.ColumnName = "SourceID (Hidden)"
			' This last entry lines up with enc_id, the final name in the select list. Its width
			' of -1, unlike the 0 on the practice columns, comes with DrillColumn True and a guid
			' column type.
			.ColumnWidth = -1
			.DrillColumn = True
			.ColumnType = enuDBCol.tyGuidChar
			.ColumnAlias = enuColumns.aid
		End With
		lArrayCount = lArrayCount + 1

	End Sub

End Module
