' Builds a waitlist report's whole definition in shared globals rather than returning anything, so
' callers read gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans and gacColumns after it runs.
' The ten gacTransTS statements must run in index order. Statement 1 creates a temp table,
' statement 2 copies key and date columns from the caller's table, and statements 3 to 10 each
' fill descriptive columns by joining against person, event, location, resource, practice, county
' and encounter data. gcTrans then selects the finished rows. gacColumns describes how each report
' column is shown, sorted and filtered, and its SQLStatement values match the index of the
' statement that fills that column.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables

Module modWaitlistSys
	
	''' <summary>
	''' sTempTable is concatenated straight into the INSERT below, so it must name a table that has
	''' all ten columns that INSERT reads; it is passed ByRef but never reassigned here.
	''' </summary>
	Public Sub NGSetupWaitlistSystem(ByRef sTempTable As String)
        Dim nIndex As Short
        Dim sTmp As String
        Dim sSQL As String
        gacTempTbls = Nothing
		' ReDim with upper bound 1 gives indices 0 and 1, and the loop starts at 1, so index 0
		' stays Nothing and only slot 1 describes the temp table.
		ReDim gacTempTbls(1)
		For nIndex = 1 To UBound(gacTempTbls)
			gacTempTbls(nIndex) = New BelraVo
		Next 
		
		'Create temp table name
        sTmp = gcReportMisc.GetRptTempTableName("FA")
        With gacTempTbls(1)
            .TempTblName = sTmp
            .TempTblType = 1
            .TempTblAll = True
        End With
		
		gacTransTS = Nothing
		' Both arrays get upper bound 10 and are used from index 1, so each of the ten statements
		' gets filter SQL type 1 and index 0 is left unset.
		ReDim gacTransTS(10)
		gayFilterSQLType = Nothing
		ReDim gayFilterSQLType(10)
        For nIndex = 1 To UBound(gacTransTS)
            gacTransTS(nIndex) = New MITAREXTransTSType
            gayFilterSQLType(nIndex) = 1
        Next
		
		' Every column is nullable because the INSERT fills only the keys and dates, and the later
		' UPDATEs fill the rest. last_visit_date is char(8) because statement 9 stores convert
		' style 112, which is the eight-character yyyymmdd form.
		sSQL = gcODBC.CreateTempTableConversion(sTmp, Nothing) & " (practice_id char(4) null, practice_name varchar(40) null, " & "waitlist_id uniqueidentifier null, person_id uniqueidentifier null, " & "first_name varchar(60) null, middle_name varchar(25) null, " & "last_name varchar(60) null, " & "event_id uniqueidentifier null, location_id uniqueidentifier null, " & "resource_id uniqueidentifier null, " & "event varchar(30) null, location_desc varchar(40) null, " & "resource_desc varchar(30) null, " & "begindate char(10) null, enddate char(10) null, " & "appt_date char(10) null, appt_time char(8) null, " & "pat_name varchar(78) null, " & "day_phone char(10) null, day_phone_ext varchar(10) null, " & "address_line_1 varchar(55) null, address_line_2 varchar(55) null, " & "city varchar(35) null, state varchar(3) null, zip varchar(9) null, " & "county_id uniqueidentifier null, county_desc varchar(100) null, " & "home_phone varchar(10) null, " & "last_visit_date char(8) null, " & "last_visit_loc_name varchar(40) null) " & gcODBC.CreateTempTableOnCommitPreserveRows()


        gacTransTS(1).Sql = sSQL

        ' Names, descriptions, phones and address columns stay null after this step until
        ' statements 3 to 10 run.
        sSQL = "INSERT into " & sTmp & "(practice_id, waitlist_id, person_id, event_id, " & "location_id, resource_id, begindate, enddate, appt_date, appt_time) "
        sSQL = sSQL & "SELECT practice_id, waitlist_id, person_id, event_id, " & "location_id, resource_id, begindate, enddate, appt_date, appt_time "
        sSQL = sSQL & "FROM " & sTempTable & " "

        gacTransTS(2).Sql = sSQL

        ' The assignments are joined by a tilde, not a comma, and the tilde is the delimiter
        ' passed to OracleUpdateStatementConversion. A plain comma here would not match that
        ' delimiter. Under UPDATE ... FROM, rows with no matching person keep their nulls.
        sSQL = "UPDATE " & sTmp & " SET " & "last_name = per.last_name~ " & "first_name = per.first_name~ " & "middle_name = per.middle_name~ " & "day_phone = per.day_phone~ " & "day_phone_ext = per.day_phone_ext~ " & "home_phone = per.home_phone~ " & "address_line_1 = per.address_line_1~ " & "address_line_2 = per.address_line_2~ " & "city = per.city~ " & "state = per.state~ " & "zip = per.zip~ " & "county_id = per.county_id " & "FROM person per " & "WHERE " & sTmp & ".person_id = per.person_id"

        'update statement
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(3).Sql = sSQL

        ' Events are matched on both event_id and practice_id, and resources are matched the same
        ' way below, while the location and practice updates join on their id alone.
        sSQL = "UPDATE " & sTmp & " SET " & "event = e.event " & "FROM events e " & "WHERE " & sTmp & ".event_id = e.event_id and " & sTmp & ".practice_id = e.practice_id"

        'update statement
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(4).Sql = sSQL

        sSQL = "UPDATE " & sTmp & " SET " & "location_desc = l.location_name " & "FROM location_mstr l " & "WHERE " & sTmp & ".location_id = l.location_id "

        'update statement
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(5).Sql = sSQL

        sSQL = "UPDATE " & sTmp & " SET " & "resource_desc = r.description " & "FROM resources r " & "WHERE " & sTmp & ".resource_id = r.resource_id and " & sTmp & ".practice_id = r.practice_id"

        'update statement
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(6).Sql = sSQL

        sSQL = "UPDATE " & sTmp & " SET " & "practice_name = p.practice_name " & "FROM practice p " & "WHERE " & sTmp & ".practice_id = p.practice_id"

        'update statement
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(7).Sql = sSQL

        ' Only master-list entries of type 'county' can supply county_desc, so an id that matches
        ' another list type leaves the column null.
        sSQL = "UPDATE " & sTmp & " SET county_desc = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & sTmp & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county' "

        'update statement
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(8).Sql = sSQL

        ' The correlated subquery takes the newest encounter for the same practice and person
        ' whose yyyymmdd date sorts before appt_date, via TOP 1 with descending timestamp. A
        ' patient with no earlier encounter gets null.
        sSQL = "UPDATE " & sTmp & " "
        sSQL = sSQL & "SET last_visit_date = ("
        sSQL = sSQL & "SELECT TOP 1 convert(char(8), pe.enc_timestamp, 112) "
        sSQL = sSQL & "FROM patient_encounter pe "
        sSQL = sSQL & "WHERE pe.practice_id = " & sTmp & ".practice_id AND " & "pe.person_id = " & sTmp & ".person_id "

        sSQL = sSQL & " AND convert(char(8), pe.enc_timestamp, 112) < " & sTmp & ".appt_date "
        sSQL = sSQL & "ORDER BY enc_timestamp DESC)"

        'update statement
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(9).Sql = sSQL

        ' This uses the same filter and ordering as statement 9, so both last-visit columns
        ' normally describe the same most recent encounter. Changing one without the other can
        ' make them disagree.
        sSQL = "UPDATE " & sTmp & " "
        sSQL = sSQL & "SET last_visit_loc_name = ("
        sSQL = sSQL & "SELECT TOP 1 lm.location_name "
        sSQL = sSQL & "FROM patient_encounter pe "
        sSQL = sSQL & "INNER JOIN location_mstr lm on pe.location_id = lm.location_id "
        sSQL = sSQL & "WHERE pe.practice_id = " & sTmp & ".practice_id AND " & "pe.person_id = " & sTmp & ".person_id "

        sSQL = sSQL & " AND convert(char(8), pe.enc_timestamp, 112) < " & sTmp & ".appt_date "
        sSQL = sSQL & "ORDER BY enc_timestamp DESC)"

        'update statement
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(10).Sql = sSQL

        ' The final select reads every filled column of the temp table. The FormatCol indices 2,
        ' 5, 7 and 8 and their codes mirror the FormatCol settings of the report columns with
        ' those indices below, so the two must be kept in step.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTmp
            .Columns = "practice_name, first_name, middle_name, " & "last_name, address_line_1, address_line_2, city, " & "state, zip, county_desc, home_phone, day_phone, " & "day_phone_ext, event, location_desc, resource_desc, " & "begindate, enddate, appt_date, appt_time, " & "practice_id, waitlist_id,  event_id, location_id, " & "resource_id, last_visit_date, last_visit_loc_name "
            .OrderBy = "order by practice_name, last_name"

            .FormatCol(2) = 16
            .FormatCol(5) = 77
            .FormatCol(7) = 5
            .FormatCol(8) = 12
        End With
		
		'Declare and initialize columns
		gacColumns = Nothing
		' Upper bound 23 yields slots 1 to 23, but only 1 to 22 are configured below, so slot 23
		' keeps just the loop defaults.
		ReDim gacColumns(23)
        For nIndex = 1 To UBound(gacColumns)
            gacColumns(nIndex) = New MITAREXReportColumns
            ' FilterType 6 is the default. The date columns override it with 2.
            gacColumns(nIndex).FilterType = 6
        Next

        ' SortOrder runs from 1 to 8 across columns 1, 2 and 9 to 14, and only the first two
        ' columns set ColumnGroupBy.
        With gacColumns(1)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnGroupBy = True
        End With

        With gacColumns(2)
            .ColumnName = "Pat Name"
            .ColumnWidth = 93
            ' The filter lists the name parts last-first-middle, while SQLColumn selects them
            ' first-middle-last, with format 16 applied to the combined value.
            .FilterColumn = "last_name, first_name, middle_name"
            .SQLColumn = "first_name, middle_name, last_name"
            .SortOrder = 2
            .FormatCol = 16
            .ColumnGroupBy = True
        End With

        With gacColumns(3)
            .ColumnName = "Addr 1"
            .ColumnWidth = 80
            .FilterColumn = "address_line_1"
        End With

        With gacColumns(4)
            .ColumnName = "Addr 2"
            .ColumnWidth = 73
            .FilterColumn = "address_line_2"
        End With

        With gacColumns(5)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 80
            .FilterColumn = "city, state, zip"
            .FormatCol = 77
        End With

        With gacColumns(6)
            .ColumnName = "County"
            .ColumnWidth = 53
            .FilterColumn = "county_desc"
            ' "8" is the index of the gacTransTS statement that fills county_desc. The event,
            ' location, resource and last-visit columns follow the same pattern with 4, 5, 6, 9
            ' and 10.
            .SQLStatement = "8"
        End With

        With gacColumns(7)
            .ColumnName = "Hm Phone"
            .ColumnWidth = 80
            .FilterColumn = "home_phone"
            .FormatCol = 5
        End With

        With gacColumns(8)
            .ColumnName = "Day Phone"
            .ColumnWidth = 150
            .FilterColumn = "day_phone, day_phone_ext"
            .FormatCol = 12
        End With

        With gacColumns(9)
            .ColumnName = "Event"
            .ColumnWidth = 80
            .FilterColumn = "event"
            .SQLStatement = "4"
            .SortOrder = 3
        End With

        ' Both branches are identical except for ColumnWidth, 80 when MMShowLocation returns True
        ' and 0 otherwise, so the location column keeps its filter and sort order either way.
        If MMShowLocation() Then
            With gacColumns(10)
                .ColumnName = "Loc Name"
                .ColumnWidth = 80
                .FilterColumn = "location_desc"
                .SQLStatement = "5"
                .SortOrder = 4
            End With
        Else
            With gacColumns(10)
                .ColumnName = "Loc Name"
                .ColumnWidth = 0
                .FilterColumn = "location_desc"
                .SQLStatement = "5"
                .SortOrder = 4
            End With
        End If

        With gacColumns(11)
            .ColumnName = "Res Name"
            .ColumnWidth = 80
            .FilterColumn = "resource_desc"
            .SQLStatement = "6"
            .SortOrder = 5
        End With

        With gacColumns(12)
            .ColumnName = "Begin Dt"
            .ColumnWidth = 58
            .FilterColumn = "begindate"
            .FilterType = 2
            .SortOrder = 6
        End With

        With gacColumns(13)
            .ColumnName = "End Dt"
            .ColumnWidth = 58
            .FilterColumn = "enddate"
            .FilterType = 2
            .SortOrder = 7
        End With

        With gacColumns(14)
            .ColumnName = "Avail Dt"
            .ColumnWidth = 58
            .FilterColumn = "appt_date"
            .SortOrder = 8
            .FilterType = 2
            .RepeatColumn = True
        End With

        With gacColumns(15)
            .ColumnName = "Avail Time"
            .ColumnWidth = 58
            .FilterColumn = "appt_time"
            .RepeatColumn = True
        End With

        ' Columns 16 to 20 carry the id values with width -1 and RepeatColumn set, which sets them
        ' apart from the width-0 columns 1, 21 and 22.
        With gacColumns(16)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .FilterColumn = "practice_id"
            .ColumnType = 1
            .RepeatColumn = True
        End With

        With gacColumns(17)
            .ColumnName = "Wait ID"
            .ColumnWidth = -1
            .FilterColumn = "waitlist_id"
            ' Waitlist id is the only column marked as a drill column.
            .DrillColumn = True
            .RepeatColumn = True
        End With

        With gacColumns(18)
            .ColumnName = "EventID"
            .ColumnWidth = -1
            .FilterColumn = "event_id"
            .RepeatColumn = True
        End With

        With gacColumns(19)
            .ColumnName = "LocationID"
            .ColumnWidth = -1
            .FilterColumn = "location_id"
            .RepeatColumn = True
        End With

        With gacColumns(20)
            .ColumnName = "ResourceID"
            .ColumnWidth = -1
            .FilterColumn = "resource_id"
            .RepeatColumn = True
        End With

        ' This column and the next both have width 0, are tied to statements 9 and 10, and carry
        ' numeric ColumnAlias values. Here date filter type 2 replaces the default.
        With gacColumns(21)
            .ColumnName = "Lst Enc Date"
            .ColumnWidth = 0
            .FilterColumn = "last_visit_date"
            .SQLStatement = "9"
            .FormatCol = 13
            .ColumnAlias = 2292
            .FilterType = 2
        End With

        With gacColumns(22)
            .ColumnName = "Lst Enc Loc Name"
            .ColumnWidth = 0
            .FilterColumn = "last_visit_loc_name"
            .SQLStatement = "10"
            .ColumnAlias = 2293
            ' This restates the default filter type 6 that the loop already assigned.
            .FilterType = 6
        End With
		
	End Sub
End Module
