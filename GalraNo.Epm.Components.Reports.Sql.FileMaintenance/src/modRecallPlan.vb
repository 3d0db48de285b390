' Builds the recall plan listing for the current practice as a batch of SQL strings plus a column
' layout, and runs none of it. Statement 1 creates a temp table and statement 2 copies the
' practice's recall_plan_mstr rows into it. Statements 3 to 13 then fill its name and description
' columns by lookups, so they only make sense after statement 2 has inserted the rows. The final
' select in gcTrans reads the finished temp table. Each report column's FilterColumn ties it to
' that select list, and its SQLStatement ties it to the update that fills it.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables

Module modRecallPlan

    ''' <summary>
    ''' Rebuilds every shared report global from scratch, so a second call replaces all state from
    ''' the first. The temp table name fetched below is the one value that links the create, the
    ''' insert, all updates and the final select.
    ''' </summary>
    Public Sub NGSetupRecallPlan()
        Dim passIdx As Short
        Dim lcSql As String
        Dim lcTempTableName As String

        'Setup temp tables
        gacTempTbls = Nothing
        ' ReDim(1) gives slots 0 and 1, and the loop starts at 1, so slot 0 stays Nothing and only
        ' slot 1 describes the temp table.
        ReDim gacTempTbls(1)
        For passIdx = 1 To UBound(gacTempTbls)
            gacTempTbls(passIdx) = New BelraVo
        Next passIdx

        ' Fetched once and reused in every statement below. If any statement used a different
        ' name, the updates and the final select would not see the inserted rows.
        lcTempTableName = gcReportMisc.GetRptTempTableName("FI")
        With gacTempTbls(1)
            .TempTblName = lcTempTableName
            .TempTblType = 1
            .TempTblAll = True
        End With

        'Setup transactions
        gacTransTS = Nothing
        ' Thirteen statements are kept at indexes 1 to 13, with slot 0 unused. The index matters
        ' because the columns' SQLStatement values further down refer to statements by these
        ' numbers.
        ReDim gacTransTS(13)

        ' Sized to match gacTransTS so each statement index has its own entry, and the loop sets
        ' every entry from 1 to 13 to 1.
        ReDim gayFilterSQLType(13)
        For passIdx = 1 To UBound(gacTransTS)
            gacTransTS(passIdx) = New MITAREXTransTSType
            gayFilterSQLType(passIdx) = 1
        Next passIdx

        ' Statement 1 is built from three parts: the prefix the ODBC helper returns for this table
        ' name, the parenthesized column list, and the helper's suffix after the closing
        ' parenthesis. The list must therefore stay one complete parenthesized group.
        lcSql = gcODBC.CreateTempTableConversion(lcTempTableName, Nothing)
        ' Every column allows null because the insert leaves the description and name columns
        ' empty. A row whose lookup finds no match keeps null there.
        lcSql = lcSql & " (practice_id char(4) null, " & _
                        "practice_name varchar(40) null, " & _
                        "recall_plan_id uniqueidentifier null, " & _
                        "description varchar(30) null, " & _
                        "start_event_id uniqueidentifier null, " & _
                        "start_event_desc varchar(30) null, " & _
                        "event_sched_days integer null, " & _
                        "first_form_id uniqueidentifier null, " & _
                        "first_form_desc varchar(40) null, " & _
                        "second_form_id uniqueidentifier null, " & _
                        "second_form_desc varchar(40) null, " & _
                        "third_form_id uniqueidentifier null, " & _
                        "third_form_desc varchar(40) null, " & _
                        "first_form_interval integer null, " & _
                        "second_form_interval integer null, " & _
                        "third_form_interval integer null, " & _
                        "first_label_ind char(1) null, " & _
                        "second_label_ind char(1) null, " & _
                        "third_label_ind char(1) null, " & _
                        "cancel_plan_status char(1) null, " & _
                        "cancel_plan_status_desc varchar(30) null, " & _
                        "location_id uniqueidentifier null, " & _
                        "location_name varchar(40) null, " & _
                        "location_prompt_ind char(1) null, " & _
                        "resource_id uniqueidentifier null, " & _
                        "resource_desc varchar(30) null, " & _
                        "resource_prompt_ind char(1) null, " & _
                        "event_prompt_ind char(1) null, " & _
                        "delete_ind char(1) null, " & _
                        "create_timestamp datetime null, " & _
                        "created_by int null, " & _
                        "modify_timestamp datetime null, " & _
                        "modified_by int null, " & _
                        "creator_name varchar(40) null, " & _
                        "sig_name varchar(40) null)"

        lcSql = lcSql & gcODBC.CreateTempTableOnCommitPreserveRows()
        ' Stored as statement 1; it has to run before statement 2, which inserts into this table.
        gacTransTS(1).Sql = lcSql

        'Insert recall plans into temp table
        lcSql = "INSERT into " & lcTempTableName & "(practice_id, " & _
                                    "practice_name, " & _
                                    "recall_plan_id, " & _
                                    "description, " & _
                                    "start_event_id, " & _
                                    "event_sched_days, " & _
                                    "first_form_id, " & _
                                    "second_form_id, " & _
                                    "third_form_id, " & _
                                    "first_form_interval, " & _
                                    "second_form_interval, " & _
                                    "third_form_interval, " & _
                                    "first_label_ind, " & _
                                    "second_label_ind, " & _
                                    "third_label_ind, " & _
                                    "cancel_plan_status, " & _
                                    "location_id, " & _
                                    "location_prompt_ind, " & _
                                    "resource_id, " & _
                                    "resource_prompt_ind, " & _
                                    "event_prompt_ind, " & _
                                    "delete_ind, " & _
                                    "create_timestamp, " & _
                                    "created_by, " & _
                                    "modify_timestamp, " & _
                                    "modified_by) "

        ' This SELECT list must match the 26 insert columns above position for position. Adding a
        ' column to one list but not the other shifts values into the wrong columns. The
        ' description columns, creator_name and sig_name are not inserted here and are left for
        ' statements 3 to 10.
        lcSql = lcSql & "SELECT r.practice_id, " & _
                        "practice_name, " & _
                        "recall_plan_id, " & _
                        "r.description, " & _
                        "start_event_id, " & _
                        "event_sched_days, " & _
                        "first_form_id, " & _
                        "second_form_id, " & _
                        "third_form_id, " & _
                        "first_form_interval, " & _
                        "second_form_interval, " & _
                        "third_form_interval, " & _
                        "first_label_ind, " & _
                        "second_label_ind, " & _
                        "third_label_ind, " & _
                        "cancel_plan_status, " & _
                        "location_id, " & _
                        "location_prompt_ind, " & _
                        "resource_id, " & _
                        "resource_prompt_ind, " & _
                        "event_prompt_ind, " & _
                        "r.delete_ind, " & _
                        "r.create_timestamp, " & _
                        "r.created_by, " & _
                        "r.modify_timestamp, " & _
                        "r.modified_by "

        ' Practice is joined without an outer join, so a plan is copied only if its practice_id
        ' also exists in practice. The practice row supplies practice_name.
        lcSql = lcSql & "FROM recall_plan_mstr r, practice p "

        ' Limits the copy to the current practice. Single quotes are doubled so the ID stays one
        ' literal: a value a'b becomes 'a''b'. Because of this filter, the final select needs no
        ' Where.
        lcSql = lcSql & "WHERE r.practice_id = " & "'" & Replace(gcMisc.PracticeID, "'", "''") & "'" & _
                        " and r.practice_id = p.practice_id"

        ' Statement 2. Every later statement works only on the rows it inserts.
        gacTransTS(2).Sql = lcSql


        'Update creator name and modifier name
        lcSql = "UPDATE " & lcTempTableName & " " & _
                "SET creator_name = " & _
                "isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'') " & _
                "FROM user_mstr um " & _
                "WHERE " & lcTempTableName & ".created_by = um.user_id"
        ' The name is built as last name, comma and space, first name, space, middle initial, with
        ' isnull turning each missing part into an empty string. Last A, first B and mi C give 'A,
        ' B C'; with no mi the result is 'A, B ' with a trailing space. The operator comes from
        ' GetDBConcat, and the UPDATE ... FROM text goes through OracleUpdateStatementConversion
        ' before it is stored.
        lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, "~")
        ' Statement 3 fills creator_name from created_by. A row whose created_by has no user_mstr
        ' match keeps null.
        gacTransTS(3).Sql = lcSql

        lcSql = "UPDATE " & lcTempTableName & " " & _
                "SET sig_name = " & _
                "isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'') " & _
                "FROM user_mstr um " & _
                "WHERE " & lcTempTableName & ".modified_by = um.user_id"
        ' Uses the same name format as statement 3, but matches on modified_by and writes
        ' sig_name.
        lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, "~")
        ' Statement 4; the Modified By column refers to it by this index.
        gacTransTS(4).Sql = lcSql

        'Update Description of start_event_id
        lcSql = "UPDATE " + lcTempTableName + " SET start_event_desc = event " & _
                "FROM events e " & _
                "WHERE " + lcTempTableName + ".start_event_id = e.event_id and " & _
                lcTempTableName + ".practice_id = e.practice_id"
        ' Events are matched on both event_id and practice_id, so an event from another practice
        ' that has the same ID is not picked up.
        lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, "~")
        ' Statement 5; the Def Event column refers to it.
        gacTransTS(5).Sql = lcSql

        'Update Description for form 1
        lcSql = "UPDATE " + lcTempTableName + " SET first_form_desc = name " & _
                "FROM forms f " & _
                "WHERE " + lcTempTableName + ".first_form_id = f.form_id and " & _
                lcTempTableName + ".practice_id = f.practice_id"
        ' Statements 6 to 8 differ only in which form ID they read and which description column
        ' they write. Each one matches forms on form_id and practice_id.
        lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, "~")
        ' Statement 6, referenced by Letter 1.
        gacTransTS(6).Sql = lcSql

        'Update Description for form 2
        lcSql = "UPDATE " + lcTempTableName + " SET second_form_desc = name " & _
                "FROM forms f " & _
                "WHERE " + lcTempTableName + ".second_form_id = f.form_id and " & _
                lcTempTableName + ".practice_id = f.practice_id"
        lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, "~")
        ' Statement 7, referenced by Letter 2.
        gacTransTS(7).Sql = lcSql

        'Update Description for form 3
        lcSql = "UPDATE " + lcTempTableName + " SET third_form_desc = name " & _
                "FROM forms f " & _
                "WHERE " + lcTempTableName + ".third_form_id = f.form_id and " & _
                lcTempTableName + ".practice_id = f.practice_id"
        lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, "~")
        ' Statement 8, referenced by Letter 3.
        gacTransTS(8).Sql = lcSql

        'Update Description of location
        lcSql = "UPDATE " + lcTempTableName + " SET location_name = l.location_name " & _
                "FROM location_mstr l, practice_location_xref plx " & _
                "WHERE " + lcTempTableName + ".location_id = l.location_id and " & _
                "l.location_id = plx.location_id and " & _
                lcTempTableName + ".practice_id = plx.practice_id"
        ' Location names are reached through practice_location_xref, so a location gets a name
        ' only if it is linked to the row's practice; otherwise location_name stays null.
        lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, "~")
        ' Statement 9, referenced by the Def Location column.
        gacTransTS(9).Sql = lcSql

        'Update Description of resource
        lcSql = "UPDATE " + lcTempTableName + " SET resource_desc = r.description " & _
                "FROM resources r " & _
                "WHERE " + lcTempTableName + ".resource_id = r.resource_id and " & _
                lcTempTableName + ".practice_id = r.practice_id"
        ' Resources are matched on resource_id and practice_id, the same way as events and forms.
        lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, "~")
        ' Statement 10, referenced by Def Resource.
        gacTransTS(10).Sql = lcSql

        'Update the cancel plan status to kept
        lcSql = "UPDATE " + lcTempTableName + " SET cancel_plan_status_desc = 'Kept' " & _
                "WHERE " + lcTempTableName + ".cancel_plan_status = " & "'" & Replace(gcMisc.RecallCancelPlanKept, "'", "''") & "'"
        ' Statements 11 to 13 turn the cancel_plan_status code into a label, and each one matches
        ' a single code read from gcMisc, with quotes doubled. A status equal to none of the three
        ' codes keeps a null description. These updates have no FROM clause and are stored without
        ' OracleUpdateStatementConversion.
        gacTransTS(11).Sql = lcSql

        'Update the cancel plan status to scheduled
        lcSql = "UPDATE " + lcTempTableName + " SET cancel_plan_status_desc = 'Scheduled' " & _
                "WHERE " + lcTempTableName + ".cancel_plan_status = " & "'" & Replace(gcMisc.RecallCancelPlanScheduled, "'", "''") & "'"
        ' Statement 12 gives 'Scheduled' to rows with the scheduled code.
        gacTransTS(12).Sql = lcSql

        'Update the cancel plan status to none
        lcSql = "UPDATE " + lcTempTableName + " SET cancel_plan_status_desc = 'None' " & _
                "WHERE " + lcTempTableName + ".cancel_plan_status = " & "'" & Replace(gcMisc.RecallCancelPlanNeither, "'", "''") & "'"
        ' Statement 13 gives 'None'. If two of the gcMisc codes were equal, the later statement's
        ' label would overwrite the earlier one on those rows.
        gacTransTS(13).Sql = lcSql

        ' The report's final select reads the temp table, so it only shows complete data once
        ' statements 1 to 13 have run.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = lcTempTableName
            ' This list follows the same order as gacColumns 1 to 26: entry n's FilterColumn names
            ' the nth column here. Any reorder must be made in both places.
            .Columns = _
       "practice_name, " & _
       "description, " & _
       "event_sched_days, " & _
       "start_event_desc, " & _
       "event_prompt_ind, " & _
       "resource_desc, " & _
       "resource_prompt_ind, " & _
       "location_name, " & _
       "location_prompt_ind, " & _
       "cancel_plan_status_desc, " & _
       "first_form_desc, " & _
       "first_form_interval, " & _
       "first_label_ind, " & _
       "second_form_desc, " & _
       "second_form_interval, " & _
       "second_label_ind, " & _
       "third_form_desc, " & _
       "third_form_interval, " & _
       "third_label_ind, " & _
       "delete_ind, " & _
       "creator_name, " & _
       "create_timestamp, " & _
       "sig_name, " & _
       "modify_timestamp, " & _
       "recall_plan_id, " & _
       "practice_id"

            ' No Where is needed because statement 2 already kept only the current practice's
            ' rows.
            .Where = Nothing
            ' Rows come back sorted by plan description.
            .OrderBy = "order by description"
        End With

        ' Slots 1 to 26 are created, and each starts with FilterType 6; the interval, day and
        ' timestamp columns override it below. Slot 0 stays Nothing.
        ReDim gacColumns(26)
        For passIdx = 1 To UBound(gacColumns)
            gacColumns(passIdx) = New MITAREXReportColumns
            gacColumns(passIdx).FilterType = 6
        Next passIdx

        'Practice name
        With gacColumns(1)
            ' Practice name has ColumnWidth 0 but still carries SortOrder 1, ahead of plan name at
            ' 2.
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .ColumnAlias = MITAREXReportColumns.ColAliases.PracticeName
            .SortOrder = 1
        End With


        'Description
        With gacColumns(2)
            .ColumnName = "Pln Name"
            .ColumnWidth = 93
            .FilterColumn = "description"
            .ColumnAlias = MITAREXReportColumns.ColAliases.Description
            .SortOrder = 2
        End With

        'Number of Days
        With gacColumns(3)
            .ColumnName = "Pln Days"
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterColumn = "event_sched_days"
            .FormatCol = 9
            .ColumnAlias = MITAREXReportColumns.ColAliases.RecallPlanDays
            .FilterType = 3
        End With

        ' Start Event ID
        With gacColumns(4)
            .ColumnName = "Def Event"
            .ColumnWidth = 80
            .FilterColumn = "start_event_desc"
            .ColumnAlias = MITAREXReportColumns.ColAliases.StartEvent
            ' SQLStatement holds the index of the gacTransTS update that fills this column, here 5
            ' for start_event_desc. The same pattern holds for 10, 9, 6, 7, 8, 3 and 4 below.
            .SQLStatement = "5"
        End With

        ' Event Prompt Indicator
        With gacColumns(5)
            .ColumnName = "Ev Ovr"
            .ColumnWidth = 33
            .ColumnAlign = 1
            .FilterColumn = "event_prompt_ind"
            .FormatCol = 45
            .ColumnAlias = MITAREXReportColumns.ColAliases.EventPrompt
        End With

        ' Resource ID 
        With gacColumns(6)
            .ColumnName = "Def Resource"
            .ColumnWidth = 80
            .FilterColumn = "resource_desc"
            .ColumnAlias = MITAREXReportColumns.ColAliases.ResourceName
            .SQLStatement = "10"
        End With

        ' Resource Prompt Indicator
        With gacColumns(7)
            .ColumnName = "Res Ovr"
            .ColumnWidth = 33
            .ColumnAlign = 1
            .FilterColumn = "resource_prompt_ind"
            .FormatCol = 45
            .ColumnAlias = MITAREXReportColumns.ColAliases.ResourcePrompt
        End With

        ' Location ID
        With gacColumns(8)
            .ColumnName = "Def Location"
            .ColumnWidth = 93
            .FilterColumn = "location_name"
            .ColumnAlias = MITAREXReportColumns.ColAliases.LocationName
            .SQLStatement = "9"
        End With

        ' Location Prompt Indicator
        With gacColumns(9)
            .ColumnName = "Loc Ovr"
            .ColumnWidth = 33
            .ColumnAlign = 1
            .FilterColumn = "location_prompt_ind"
            .FormatCol = 45
            .ColumnAlias = MITAREXReportColumns.ColAliases.LocationPrompt
        End With

        'Plan status
        With gacColumns(10)
            .ColumnName = "Plan Sts"
            .ColumnWidth = 53
            .FilterColumn = "cancel_plan_status_desc"
            .ColumnAlias = MITAREXReportColumns.ColAliases.RecallPlanCancel
            ' Lists all three statements, 11 to 13, because together they fill
            ' cancel_plan_status_desc.
            .SQLStatement = "11,12,13"
        End With

        ' First Form ID
        With gacColumns(11)
            .ColumnName = "Letter 1"
            .ColumnWidth = 93
            .FilterColumn = "first_form_desc"
            .ColumnAlias = MITAREXReportColumns.ColAliases.FormID1
            .SQLStatement = "6"
        End With

        ' First Form Interval Days
        With gacColumns(12)
            .ColumnName = "Let1 Days"
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterColumn = "first_form_interval"
            .FormatCol = 9
            .FilterType = 3
            .ColumnAlias = MITAREXReportColumns.ColAliases.FormIntervalDays1
        End With

        ' First Form Send Label Indicator
        With gacColumns(13)
            .ColumnName = "Mail 1"
            .ColumnWidth = 33
            .FilterColumn = "first_label_ind"
            .FormatCol = 45
            .ColumnAlias = MITAREXReportColumns.ColAliases.FormLabelFlag1
        End With

        ' Second Form ID
        With gacColumns(14)
            .ColumnName = "Letter 2"
            .ColumnWidth = 93
            .FilterColumn = "second_form_desc"
            .ColumnAlias = MITAREXReportColumns.ColAliases.FormID2
            .SQLStatement = "7"
        End With

        ' Second Form Interval Days
        With gacColumns(15)
            .ColumnName = "Let2 Days"
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterColumn = "second_form_interval"
            .FormatCol = 9
            .FilterType = 3
            .ColumnAlias = MITAREXReportColumns.ColAliases.FormIntervalDays2
        End With

        ' Second Form Send Label Indicator
        With gacColumns(16)
            .ColumnName = "Mail 2"
            .ColumnWidth = 33
            .FilterColumn = "second_label_ind"
            .FormatCol = 45
            .ColumnAlias = MITAREXReportColumns.ColAliases.FormLabelFlag2
        End With

        ' Third Form ID
        With gacColumns(17)
            .ColumnName = "Letter 3"
            .ColumnWidth = 93
            .FilterColumn = "third_form_desc"
            .ColumnAlias = MITAREXReportColumns.ColAliases.FormID3
            .SQLStatement = "8"
        End With

        ' Third Form Interval Days
        With gacColumns(18)
            .ColumnName = "Let3 Days"
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterColumn = "third_form_interval"
            .FormatCol = 9
            .FilterType = 3
            .ColumnAlias = MITAREXReportColumns.ColAliases.FormIntervalDays3
        End With

        ' Third Form Send Label Indicator
        With gacColumns(19)
            .ColumnName = "Mail 3"
            .ColumnWidth = 33
            .FilterColumn = "third_label_ind"
            .FormatCol = 45
            .ColumnAlias = MITAREXReportColumns.ColAliases.FormLabelFlag3
        End With

        'Delete ind
        With gacColumns(20)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = MITAREXReportColumns.ColAliases.Hide
        End With

        'Creator name
        With gacColumns(21)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator_name"
            .ColumnAlias = MITAREXReportColumns.ColAliases.CreatorName
            ' Statement 3 is the one that fills creator_name.
            .SQLStatement = "3"
        End With

        'Create Timestamp
        With gacColumns(22)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .FilterType = 9
            .ColumnAlias = MITAREXReportColumns.ColAliases.CreateTs
        End With

        'Sig name
        With gacColumns(23)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "sig_name"
            .ColumnAlias = MITAREXReportColumns.ColAliases.SigName
            .SQLStatement = "4"
        End With

        'Sig Timestamp
        With gacColumns(24)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .FilterType = 9
            .ColumnAlias = MITAREXReportColumns.ColAliases.SigTs
        End With

        'Drilldown options
        'AET drilldown
        With gacColumns(25)
            .ColumnName = "Pln ID"
            .ColumnWidth = -1
            .FilterColumn = "recall_plan_id"
            ' The plan ID is the drill column, and like Prac ID below it has ColumnWidth -1.
            .DrillColumn = True
            .ColumnAlias = MITAREXReportColumns.ColAliases.AET
        End With

        'practice ID
        With gacColumns(26)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .FilterColumn = "practice_id"
            ' This is the only column in the report that sets ColumnType.
            .ColumnType = 1
            .ColumnAlias = MITAREXReportColumns.ColAliases.PracID
        End With

    End Sub
End Module
