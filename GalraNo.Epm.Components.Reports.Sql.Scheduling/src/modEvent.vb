' Builds the SQL steps and the column layout for an events listing report, without running any SQL
' itself. NGSetupEvent resets the shared globals gacTempTbls, gacTransTS, gayFilterSQLType,
' gcTrans and gacColumns, then fills them. The ten statements in gacTransTS must run in slot
' order. They create and fill an events table, create a service-item table and fill it from both
' single service items and service item groups, then left-join these into a final table whose name
' columns are set by three UPDATEs. gcTrans selects from that final table ordered by event, and
' gacColumns describes its ten columns in the same order as gcTrans.Columns.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables

Imports GalraNo
Imports GalraNo.Epm
Module modEvent
	Public Sub NGSetupEvent()
		
		Dim ayTempTblName As String
		Dim iTransPos As Short
		Dim i As Short
        Dim sEvent As String
		
        'Reinitialize gacColumns and gacTempTbls
        gacTempTbls = Nothing
        ' ReDim (3) yields indexes 0 to 3, and every loop here starts at 1, so slot 0 stays
        ' Nothing and the three temp tables use slots 1 to 3.
        ReDim gacTempTbls(3)
        For i = 1 To UBound(gacTempTbls) Step 1
            gacTempTbls(i) = New BelraVo
        Next i
		
		'Setup the TempTbls Array
        sEvent = gcReportMisc.GetRptTempTableName("EV")
        ' Despite its name, ayTempTblName holds the service-item table name, while sEventSv holds
        ' the name of the final table the report reads.
        ayTempTblName = gcReportMisc.GetRptTempTableName("ES")
        Dim sEventSv As String
        sEventSv = gcReportMisc.GetRptTempTableName("FA")
		With gacTempTbls(1)
            .TempTblName = sEvent
            .TempTblType = 1
			.TempTblAll = True
		End With
		With gacTempTbls(2)
			.TempTblName = ayTempTblName
            .TempTblType = 1
			.TempTblAll = True
		End With
		
		With gacTempTbls(3)
            .TempTblName = sEventSv
            .TempTblType = 1
			.TempTblAll = True
		End With
		
		
		'Reinitialize the TransTSType Array
		gacTransTS = Nothing
		' gacTransTS and gayFilterSQLType are sized alike, so each of the ten statement slots has
		' a filter SQL type, and every one is set to 1.
		ReDim gacTransTS(10)
		ReDim gayFilterSQLType(10)
		For i = 1 To UBound(gacTransTS) Step 1
			gacTransTS(i) = New MITAREXTransTSType
			gayFilterSQLType(i) = 1
		Next i
		
		'Create temp table for Events
		'7/28/03 - changed the field name from description to event
		iTransPos = 1
        Dim Sql As String
        ' The column list is wrapped by gcODBC's create prefix and on-commit suffix. suc_event is
        ' declared but not filled by step 2; only step 10 sets it, on the final table.
        Sql = gcODBC.CreateTempTableConversion(sEvent, Nothing) & "(practice_id char(4) not null, location_id uniqueidentifier null, event_id uniqueidentifier not null, event varchar(30) not null, event_short char(3) null, duration int null, suc_event varchar(30) null, details varchar(255) null, suc_event_id uniqueidentifier null, resource_id uniqueidentifier null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
		gacTransTS(iTransPos).Sql = Sql
		
		
		'Populate the Events Temp Table
		iTransPos = 2
        'Populate the events temp table
        Sql = "INSERT into " & sEvent & " (practice_id, location_id, event_id, event, event_short, duration, details, suc_event_id, resource_id) "
        Sql += "SELECT ev.practice_id, location_id, ev.event_id, ev.Event, ev.event_short, ev.duration, ev.details, suc_event_id, erm.resource_id "
        ' Both joins are outer, so an event with 2 locations and 3 resource members gives 2 x 3 =
        ' 6 rows, and an event with neither still gives one row with null location_id and
        ' resource_id.
        Sql += "FROM events ev LEFT OUTER JOIN event_locations el ON ev.event_id = el.event_id AND ev.practice_id = el.practice_id LEFT OUTER JOIN event_resource_members erm ON ev.event_id = erm.event_id AND ev.practice_id = erm.practice_id "
        ' Single quotes in PracticeID are doubled, so the value stays inside the quoted literal.
        Sql += "WHERE ev.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' ORDER BY ev.event"
		gacTransTS(iTransPos).Sql = Sql
		
		'Create temp table for Event Service Items
        Sql = gcODBC.CreateTempTableConversion(ayTempTblName, Nothing) & "(practice_id char(4) not null, event_id uniqueidentifier not null, service_item_id char(12) not null, service_desc varchar(80) not null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
		iTransPos = 3
        gacTransTS(iTransPos).Sql = Sql

        'Populate the Event Service Item Temp Table
        Sql = "INSERT into " & ayTempTblName & " (practice_id, event_id, service_item_id, service_desc) "
        Sql = Sql & "SELECT distinct ev.practice_id , ev.event_id, sim.service_item_id, sim.description "
        Sql = Sql & "FROM events ev, event_sim_members esm, service_item_mstr sim "
        Sql = Sql & "WHERE ev.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and "
        Sql = Sql & "(ev.practice_id = esm.practice_id and ev.event_id = esm.event_id) and "
        Sql = Sql & "(esm.service_item_lib_id = sim.service_item_lib_id and esm.service_item_id = sim.service_item_id) and exists"
        Sql = Sql & "(SELECT sim2.service_item_id FROM service_item_mstr sim2 WHERE sim2.service_item_id = sim.service_item_id and sim2.service_item_lib_id = "
		' The preference is read twice, once to test and once to embed. When it compares equal to
		' Nothing, the text null is emitted. Under standard SQL an equality with null is never
		' true, so the EXISTS test then fails for every candidate row.
		Sql = Sql & IIf(gcODBC.GetPracticePref(CType(1730, PreferenceKeyID), False) <> Nothing, "'" & gcODBC.GetPracticePref(CType(1730, PreferenceKeyID), False) & "'", "null") & ")"
        iTransPos = 4
		gacTransTS(iTransPos).Sql = Sql

        'Populate the Event Service Item Group Temp Table
        Sql = "INSERT into " & ayTempTblName & " (practice_id, event_id, service_item_id, service_desc) "
        ' Groups go into the same table as single items, with the group name stored in
        ' service_item_id, so steps 4 and 5 both feed one table and later steps treat both alike.
        Sql = Sql & "SELECT distinct ev.practice_id , ev.event_id, sg.service_item_group_name, sg.description "
        Sql = Sql & "FROM events ev, event_sim_members esm, sim_groups sg "
        Sql = Sql & "WHERE ev.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and "
        Sql = Sql & "(ev.practice_id = esm.practice_id and ev.event_id = esm.event_id) and "
        Sql = Sql & "(esm.service_item_lib_id = sg.service_item_lib_id and esm.service_item_id = sg.service_item_group_name)"
        iTransPos = 5
        gacTransTS(iTransPos).Sql = Sql


        'Create the final temp table
        Sql = gcODBC.CreateTempTableConversion(sEventSv, Nothing) & "(practice_id char(4) not null, event_id uniqueidentifier not null, event varchar(30) not null, event_short char(3) null, duration int null, suc_event varchar(30) null, details varchar(255) null, service_item_id char(12) null, service_desc varchar(80) null, resource_name varchar(30) null, location_id uniqueidentifier null, suc_event_id uniqueidentifier null, resource_id uniqueidentifier null, location_desc varchar(40) null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
		iTransPos = 6
		gacTransTS(iTransPos).Sql = Sql
		
		'Populate the final temp table
		'7/28/03 - Changed the description field in all the internal temp tables to event so we can have a
		'common field name for all the events
        Sql = "INSERT into " & sEventSv & " (practice_id, location_id, event_id, event, event_short, duration, details, service_item_id, service_desc, resource_id, suc_event_id) "
        Sql = Sql & "SELECT ev.practice_id, ev.location_id, ev.event_id, ev.event, ev.event_short, ev.duration, ev.details, sim.service_item_id, sim.service_desc, ev.resource_id, ev.suc_event_id "
        ' The outer join keeps events with no service items, with null service columns. An
        ' events-table row matching 3 service rows becomes 3 final rows.
        Sql = Sql & "FROM " & sEvent & " ev LEFT OUTER JOIN " & ayTempTblName & " sim ON ev.practice_id = sim.practice_id AND ev.event_id = sim.event_id "
        iTransPos = 7
        gacTransTS(iTransPos).Sql = Sql


        'Populate the location_desc field in the final temp table
        Sql = "UPDATE " & sEventSv & " "
        Sql = Sql & "SET location_desc = l.location_name "
        Sql = Sql & "FROM location_mstr l "
        Sql = Sql & "WHERE " & sEventSv & ".location_id = l.location_id "
		iTransPos = 8
		' Each joined UPDATE in steps 8 to 10 is passed through OracleUpdateStatementConversion
		' with "~" before it is stored.
		Sql = gcODBC.OracleUpdateStatementConversion(Sql, "~")
		gacTransTS(iTransPos).Sql = Sql
		
		'Populate the resource_name field in the final temp table
        Sql = "UPDATE " & sEventSv & " "
        Sql = Sql & "SET resource_name = res.description "
        Sql = Sql & "FROM resources res "
        Sql = Sql & "WHERE " & sEventSv & ".resource_id = res.resource_id"
		iTransPos = 9
		Sql = gcODBC.OracleUpdateStatementConversion(Sql, "~")
		gacTransTS(iTransPos).Sql = Sql
		
		'Populate the suc_event field in the final temp table
        Sql = "UPDATE " & sEventSv & " "
        Sql = Sql & "SET suc_event = ev.event "
        Sql = Sql & "FROM events ev "
        ' The successor's name is looked up in the events table, matched on practice as well as
        ' event id.
        Sql = Sql & "WHERE " & sEventSv & ".suc_event_id = ev.event_id and "
        Sql = Sql & sEventSv & ".practice_id = ev.practice_id"
		iTransPos = 10
		Sql = gcODBC.OracleUpdateStatementConversion(Sql, "~")
		gacTransTS(iTransPos).Sql = Sql
		
		
		'Reinitialize the Trans Object
		gcTrans = New MITAREXTransType
		' gcTrans holds the final select the report runs over sEventSv. Its column order has to
		' match gacColumns 1 to 10.
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = sEventSv
			.Columns = "Event, event_id, location_desc, event_short, duration, suc_event, details, service_item_id, service_desc, resource_name"
			.OrderBy = "order by event"
		End With
		
		' Every column first gets FilterType 6, before the per-column settings below.
		ReDim gacColumns(10)
		For i = 1 To UBound(gacColumns) Step 1
			gacColumns(i) = New MITAREXReportColumns
			gacColumns(i).FilterType = 6
		Next i
		
		'Reinitialize the gacColumns array
		With gacColumns(1)
			.ColumnName = "Event"
			.ColumnWidth = 80
			.FilterColumn = "event"
			.SortOrder = 1
            .ColumnAlias = 452
		End With
		
		With gacColumns(2)
			.ColumnName = "Event ID"
			' Unlike the visible columns, Event ID gets width -1 and is the only column marked as
			' the drill column.
			.ColumnWidth = -1
			.FilterColumn = "event_id"
			.DrillColumn = True
            .ColumnAlias = 989
		End With
		
		' In both branches the location column keeps its name, filter and alias, and only its
		' width differs (93 or 0), so the later column positions never shift.
		If MMShowLocation() Then
			With gacColumns(3)
				.ColumnName = "Loc Name"
				.ColumnWidth = 93
				.FilterColumn = "location_desc"
                .ColumnAlias = 73
			End With
		Else
			With gacColumns(3)
				.ColumnName = "Loc Name"
				.ColumnWidth = 0
				.FilterColumn = "location_desc"
                .ColumnAlias = 73
			End With
		End If
		
		
		With gacColumns(4)
			.ColumnName = "Shrt"
			.ColumnWidth = 33
			.FilterColumn = "event_short"
            .ColumnAlias = 990
		End With
		
		With gacColumns(5)
			.ColumnName = "Dur"
			.ColumnWidth = 33
			.FilterColumn = "duration"
            .ColumnAlias = 991
		End With
		
		With gacColumns(6)
			.ColumnName = "Suc Event"
			.ColumnWidth = 80
			.FilterColumn = "suc_event"
            .ColumnAlias = 992
		End With
		
		With gacColumns(7)
			.ColumnName = "Details"
			.ColumnWidth = 240
			.FilterColumn = "details"
            .ColumnAlias = 453
		End With
		
		
		With gacColumns(8)
			.ColumnName = "Sv It"
			.ColumnWidth = 36
			.FilterColumn = "service_item_id"
            .ColumnAlias = 118
		End With
		
		With gacColumns(9)
			.ColumnName = "Sv It Desc"
			.ColumnWidth = 93
			.FilterColumn = "service_desc"
            .ColumnAlias = 119
		End With
		
		With gacColumns(10)
			.ColumnName = "Def Res"
			.ColumnWidth = 93
			.FilterColumn = "resource_name"
			' Def Res is flagged as a repeat column. The final table can hold several rows per
			' event, one for each location, resource and service item combination.
			.RepeatColumn = True
            .ColumnAlias = 445
		End With
		
	End Sub
End Module
