' Builds the definition of a signature-events report in shared global arrays, rebuilding each
' array with ReDim before filling it from index 1. The report runs as an ordered chain of nine SQL
' steps. The first creates a work table, the second fills it from sig_events within the current
' practice, and the rest update it with user, person, practice, source-type and document values.
' Filter fields attach their conditions and temp-table joins to the second step. A final select on
' the work table, sorted by sig_id and sig_msg, feeds the thirteen report columns, and the default
' create-date range is the current Sunday-to-Saturday week.
#Region "Imports..."

Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields

#End Region

Module modICSSigEvents

	''' <summary>
	''' A non-empty sMode turns off the create-date default filter; a non-empty sSource1ID limits
	''' the fill step to the listed signature ids.
	''' </summary>
	Public Sub NGSetupICSSigEvents(Optional ByRef sMode As String = Nothing, Optional ByRef sSource1ID As String = Nothing, Optional ByRef sSource2ID As String = Nothing)

		'********************************************************************************
		'Description: Set the default data to this week
		'********************************************************************************
		'Set up signature Events Report

		Dim ilCurrentDOW As Short
		Dim slCurrentDate, sWDBC1, sWDBC2 As String
		Dim sTempTbl1, sTempTbl2, sTempTbl3, slSQLText As String
		Dim ilRowIdx, y As Short
		Dim bIncCrtDt As Boolean

		'Initialize code base variables
		Dim clsTrans As New MITAREXTransType

		' The date comes from the database rather than the local clock, so the default week
		' follows the server's date.
		slCurrentDate = gcODBC.DBGetDateTime("MM/DD/YYYY")  'get current date 
		ilCurrentDOW = Weekday(CDate(slCurrentDate), vbSunday)  'Switch VB Week start to Sunday
		ilCurrentDOW = ilCurrentDOW - 1  'Make Sunday 0
		' Weekday with vbSunday gives 1 for Sunday, and subtracting 1 makes it the number of days
		' since Sunday; for a Wednesday that is 4 - 1 = 3, so going back 3 days gives that week's
		' Sunday.
		sWDBC1 = Support.Format(DateAdd(DateInterval.Day, -ilCurrentDOW, CDate(slCurrentDate)), "mm/dd/yyyy", vbSunday)
		sWDBC2 = Support.Format(DateAdd(DateInterval.Day, 6, CDate(sWDBC1)), "yyyymmdd", vbSunday)
		' sWDBC1 is reformatted only after sWDBC2 is built, because sWDBC2 runs CDate on the
		' mm/dd/yyyy text of sWDBC1 and would not get a date from the yyyymmdd form.
		sWDBC1 = Support.Format(sWDBC1, "yyyymmdd", vbSunday)

		'Sets the UBound of the temp table array
		ReDim gacTempTbls(3)
		' Every loop in this procedure starts at 1, so element 0 of each rebuilt array is never
		' given an object.
		For ilRowIdx = 1 To UBound(gacTempTbls)
			gacTempTbls(ilRowIdx) = New BelraVo
		Next

		'Sets the table names for the report
		sTempTbl1 = gcReportMisc.GetRptTempTableName("FI")	 'default user temp table	
		sTempTbl2 = gcReportMisc.GetRptTempTableName("US")	 'default user temp table	
		sTempTbl3 = gcReportMisc.GetRptTempTableName("SM")	 'default user temp table	

		With gacTempTbls(1)
			.TempTblName = sTempTbl1
			.TempTblType = 1
			.TempTblAll = True
		End With

		' Filter fields 3 and 4 carry TabType 26 and 27, which pairs them with this table and the
		' next one.
		With gacTempTbls(2)
			.TempTblName = sTempTbl2
			.TempTblType = 26
			.TempTblAll = True
		End With

		With gacTempTbls(3)
			.TempTblName = sTempTbl3
			.TempTblType = 27
			.TempTblAll = True
		End With

		ReDim gacTransTS(9)
		ReDim gayFilterSQLType(9)
		' Slots 1 to 9 hold the SQL steps in the order they are built below, and each gets filter
		' SQL type 1.
		For ilRowIdx = 1 To UBound(gacTransTS)
			gacTransTS(ilRowIdx) = New MITAREXTransTSType
			gayFilterSQLType(ilRowIdx) = 1
		Next

		'Create Temp Table Statements
		slSQLText = gcODBC.CreateTempTableConversion(sTempTbl1, Nothing) & " (" &
		"practice_id char(4) null, " &
		"sig_id char(4) null, " &
		"sig_msg varchar(4000) null, " &
		"created_by_name varchar(40) null, " &
		"created_by int null, " &
		"create_timestamp datetime null, " &
		"create_timestamp_tz smallint NULL, " &
		"modified_by_name varchar(40) null, " &
		"modified_by int null, " &
		"modify_timestamp datetime null, " &
		"modify_timestamp_tz smallint NULL, " &
		"pre_mod varchar(1000) null, " &
		"post_mod varchar(1000) null, " &
		"sig_name varchar(40) null, " &
		"source1_id uniqueidentifier null, " &
		"source2_id uniqueidentifier null, " &
		"source3_id uniqueidentifier null, " &
		"source4_id uniqueidentifier null, " &
		"first_name varchar(80) null, " &
		"middle_name varchar(80) null, " &
		"last_name varchar(80) null, " &
		"practice_name varchar(100) null, " &
		"event_source_type char(2) null, " &
		"event_source_type_Desc varchar(30) null, " &
		"person_nbr char(12) null, " &
		"doc_number int) " & gcODBC.CreateTempTableOnCommitPreserveRows
		' The create step defines every report field, but the fill step loads only the sig_events
		' columns; the name, practice, description and doc_number fields stay null until the
		' update steps set them.
		gacTransTS(1).Sql = slSQLText

		slSQLText = "INSERT into " & sTempTbl1 & "(practice_id, sig_id, sig_msg, created_by, create_timestamp, create_timestamp_tz, modified_by, modify_timestamp, modify_timestamp_tz, pre_mod, post_mod, source1_id, source2_id, source3_id, source4_id, event_source_type) "
		slSQLText = slSQLText & "SELECT s.practice_id, s.sig_id, s.sig_msg, s.created_by, s.create_timestamp, s.create_timestamp_tz, s.modified_by, s.modify_timestamp, s.modify_timestamp_tz, s.pre_mod, s.post_mod, s.source1_id, s.source2_id, s.source3_id, s.source4_id, s.event_source_type "
		slSQLText = slSQLText & "FROM sig_events s "

		' The text of sSource1ID goes inside the parentheses unchanged, so it must already be a
		' comma-separated list of values in SQL form.
		If sSource1ID <> vbNullString Then
			slSQLText = slSQLText & "WHERE s.sig_id in (" & sSource1ID & ") and s.practice_id = '" & gcMisc.PracticeID & "' "
		Else
			slSQLText = slSQLText & "WHERE s.practice_id = '" & gcMisc.PracticeID & "' "
		End If

		' This is the only step that uses the alias s, which is why every filter field points its
		' SQLStatement at step 2.
		gacTransTS(2).Sql = slSQLText

		slSQLText = "UPDATE " & sTempTbl1 & " "
		' Each name part is wrapped in isnull, so a missing part becomes an empty string; for
		' example, a user with no middle initial becomes "last, first " instead of null.
		slSQLText = slSQLText & "SET created_by_name = isnull(u.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(u.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(u.mi,'') "
		slSQLText = slSQLText & "FROM user_mstr u "
		slSQLText = slSQLText & "WHERE " & sTempTbl1 & ".created_by = u.user_id"
		' The same "~" separator used in the later SET lists is passed to the conversion call
		' along with the statement.
		slSQLText = gcODBC.OracleUpdateStatementConversion(slSQLText, "~")
		gacTransTS(3).Sql = slSQLText

		slSQLText = "UPDATE " & sTempTbl1 & " "
		slSQLText = slSQLText & "SET modified_by_name = isnull(u.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(u.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(u.mi,'') "
		slSQLText = slSQLText & "FROM user_mstr u "
		slSQLText = slSQLText & "WHERE " & sTempTbl1 & ".modified_by = u.user_id"
		slSQLText = gcODBC.OracleUpdateStatementConversion(slSQLText, "~")
		gacTransTS(4).Sql = slSQLText

		slSQLText = "UPDATE " & sTempTbl1 & " "
		' In this SET list the assignments are separated by "~" rather than commas.
		slSQLText = slSQLText & "SET first_name = per.first_name~ middle_name = per.middle_name~ last_name = per.last_name~ person_nbr = per.person_nbr "
		slSQLText = slSQLText & "FROM person per "
		' For source types 2, 3 and 4, source1_id matches person_id directly.
		slSQLText = slSQLText & "WHERE " & sTempTbl1 & ".source1_id = per.person_id and event_source_type in ('2','3','4')"
		slSQLText = gcODBC.OracleUpdateStatementConversion(slSQLText, "~")
		gacTransTS(5).Sql = slSQLText

		slSQLText = "UPDATE " & sTempTbl1 & " "
		slSQLText = slSQLText & "SET first_name = per.first_name~ middle_name = per.middle_name~ last_name = per.last_name~ person_nbr = per.person_nbr "
		slSQLText = slSQLText & "FROM accounts a, person per "
		' For source type 1, source1_id is an account id, and the name comes from that account's
		' guarantor when guar_type is 'P'. Rows of any other type, such as '5', keep null names.
		slSQLText = slSQLText & "WHERE " & sTempTbl1 & ".source1_id = a.acct_id and a.practice_id = '" & gcMisc.PracticeID & "' and a.guar_id = per.person_id and a.guar_type = 'P' and event_source_type = '1'"
		slSQLText = gcODBC.OracleUpdateStatementConversion(slSQLText, "~")
		gacTransTS(6).Sql = slSQLText

		slSQLText = "UPDATE " & sTempTbl1 & " "
		slSQLText = slSQLText & "SET practice_name = pr.practice_name "
		slSQLText = slSQLText & "FROM practice pr "
		slSQLText = slSQLText & "WHERE " & sTempTbl1 & ".practice_id = pr.practice_id "
		slSQLText = gcODBC.OracleUpdateStatementConversion(slSQLText, "~")
		gacTransTS(7).Sql = slSQLText

		slSQLText = "UPDATE " & sTempTbl1 & " "
		slSQLText = slSQLText & "SET event_source_type_desc = ct.description "
		slSQLText = slSQLText & "FROM code_tables ct "
		slSQLText = slSQLText & "WHERE " & sTempTbl1 & ".event_source_type = ct.code AND ct.code_type = 'sys_event_source_type'"
		slSQLText = gcODBC.OracleUpdateStatementConversion(slSQLText, "~")
		gacTransTS(8).Sql = slSQLText


		slSQLText = "UPDATE " & sTempTbl1 & " "
		slSQLText = slSQLText & "SET doc_number = d.doc_number "
		slSQLText = slSQLText & "FROM document d "
		' The document number is matched on source2_id; rows with no matching document keep a null
		' doc_number.
		slSQLText = slSQLText & "WHERE " & sTempTbl1 & ".source2_id = d.document_id "
		slSQLText = gcODBC.OracleUpdateStatementConversion(slSQLText, "~")
		gacTransTS(9).Sql = slSQLText

		' In a VB string comparison, an omitted sMode (Nothing) equals vbNullString, so a call
		' with no arguments includes the create-date filter.
		If sMode = vbNullString Then
			bIncCrtDt = True
		Else
			bIncCrtDt = False
		End If

		'Sets the UBound for the filter fields array
		ReDim gacFilterFields(4)
		For ilRowIdx = 1 To UBound(gacFilterFields)
			gacFilterFields(ilRowIdx) = New MITAREXRptFilterFields
		Next

		With gacFilterFields(1)
			.SQLInfo = " s.create_timestamp "
			.DataType = 1
			.FormatString = "YYYYMMDD"
			' The default is the two week bounds as quoted yyyymmdd literals joined by "and", e.g.
			' 'Sunday' and 'Saturday' of the current week.
			.DefaultData = "'" & sWDBC1 & "' and '" & sWDBC2 & "'"
			.CaptionInfo = "Create Dt"
			.SQLStatement = 2
			.DateType = 3
			.IncludeFilter = bIncCrtDt
		End With

		With gacFilterFields(2)
			' The condition begins with "and" so it can follow the practice condition already in
			' step 2; by default all five source codes are allowed.
			.SQLInfo = " and event_source_type in"
			.DataType = 17
			.FormatString = vbNullString
			.DefaultData = "('1','2','3','4','5')"
			.CaptionInfo = "Event Source"
			.SQLStatement = 2
		End With

		With gacFilterFields(3)
			.DataType = 21
			.TabType = CStr(26)
			.SQLStatement = 2
			' These two fields join the sig_events alias in step 2 to temp tables 2 and 3, on the
			' creating user and on the signature id.
			.TempTableSQL = "AND s.created_by = " & sTempTbl2 & ".user_id"
			.IncludeFilter = True
		End With
		With gacFilterFields(4)
			.DataType = 21
			.TabType = CStr(27)
			.SQLStatement = 2
			.TempTableSQL = "AND s.sig_id = " & sTempTbl3 & ".sig_id"
			.IncludeFilter = True
		End With

		gcTrans = New MITAREXTransType
		With gcTrans

			.Init()

			.Trans = "select"	 'let MITAREX now how to treat this trans
			.Table = sTempTbl1
			' Every selected column is filled by one of the steps: step 7 gives practice_name,
			' steps 5 and 6 the name fields and person_nbr, step 9 doc_number, step 8 the
			' description, and steps 3 and 4 the user names.
			.Columns = "practice_name, sig_id, sig_msg, first_name, middle_name, last_name, doc_number, person_nbr, event_source_type_desc, created_by_name, create_timestamp, create_timestamp_tz, modified_by_name, modify_timestamp, modify_timestamp_tz, pre_mod, post_mod"
			.Where = vbNullString
			.OrderBy = "order by sig_id, sig_msg"
		End With

		'Sets the columns for the report
		ReDim gacColumns(13)
		For ilRowIdx = 1 To UBound(gacColumns)
			gacColumns(ilRowIdx) = New MITAREXReportColumns
		Next

		' y is used as a running column position, so a column can be added or moved by inserting a
		' block without renumbering the others.
		y = 1

		With gacColumns(y)
			.ColumnName = "Prac Name"
			.ColumnWidth = 0
			.FilterColumn = "practice_name"
			.ColumnAlias = 1
		End With

		y += 1
		With gacColumns(y)
			.ColumnName = "Sig ID"
			.ColumnWidth = -1
			.FilterColumn = "sig_id"
			.DrillColumn = True
			.ColumnAlias = 2259
		End With

		y += 1
		With gacColumns(y)
			.ColumnName = "Sig Msg"
			.ColumnWidth = 240
			.FilterColumn = "sig_msg"
			.SortOrder = 1
			.ColumnAlias = 752
			.FilterType = 6
		End With

		y += 1
		With gacColumns(y)
			.ColumnName = "Name"
			.ColumnWidth = 146
			.FilterColumn = "last_name, first_name, middle_name"
			.SQLColumn = "first_name, middle_name, last_name"
			.FormatCol = 16
			.FilterType = 6
			' The SQLStatement values match the step indexes that fill the column: 5 and 6 here, 8
			' for Src Type, 3 for Created By and 4 for Modified By.
			.SQLStatement = "5,6"
			.ColumnAlias = 94
		End With

		y += 1
		With gacColumns(y)
			.ColumnName = "Per Nbr"
			.ColumnWidth = 0
			.FilterColumn = "person_nbr"
			.FormatCol = 9
			.ColumnAlias = 574
		End With

		y += 1
		With gacColumns(y)
			.ColumnName = "Src Type"
			.ColumnWidth = 80
			.FilterColumn = "event_source_type_desc"
			.SQLStatement = "8"
			.ColumnAlias = 753
		End With

		y += 1
		With gacColumns(y)
			.ColumnName = "Pre Mod"
			.ColumnWidth = 240
			.FilterColumn = "pre_mod"
			.ColumnAlias = 754
		End With

		y += 1
		With gacColumns(y)
			.ColumnName = "Post Mod"
			.ColumnWidth = 240
			.FilterColumn = "post_mod"
			.ColumnAlias = 755
		End With

		y += 1
		With gacColumns(y)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			.FilterColumn = "created_by_name"
			' The With block already refers to column 9, so the next two settings still go to
			' Created By; the early increment makes the following block use column 10.
			y += 1
			.ColumnAlias = 202
			.SQLStatement = "3"
		End With

		With gacColumns(y)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "create_timestamp, create_timestamp_tz"
			.FormatCol = 105
			.ColumnAlias = 64
		End With

		y += 1
		With gacColumns(y)
			.ColumnName = "Modified By"
			.ColumnWidth = 80
			.FilterColumn = "modified_by_name"
			.SQLStatement = "4"
			.ColumnAlias = 204
		End With

		y += 1
		With gacColumns(y)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 93
			.FilterColumn = "modify_timestamp, modify_timestamp_tz"
			.FormatCol = 105
			.ColumnAlias = 203
		End With

		y += 1
		With gacColumns(y)
			' Doc Nbr is the thirteenth column, the last slot of the column array.
			.ColumnName = "Doc Nbr"
			.ColumnWidth = 60
			.ColumnAlign = 2
			.FilterColumn = "doc_number"
			.FilterType = 6
			.FormatCol = 54
			.ColumnAlias = 1848
		End With
		y += 1

	End Sub 'NGSetupICSSigEvents



End Module
