''' <summary>
''' Builds, in module-level globals, the full setup for a task analysis report: temporary-table
''' descriptors, a numbered list of SQL statements, filter definitions, the final select and the
''' report column layout. The statements fill a per-task temp table from task_mstr with one insert
''' per status category, then roll it into a summary temp table. After that they compute percentages
''' and look up descriptions. Filters and columns point back into that list by statement index
''' (SQLStatement), so slot numbers must stay fixed. Everything is rebuilt on each call, and nothing
''' here runs SQL; it only prepares the arrays and gcTrans for other code to run.
''' </summary>
Module modTaskAnalysis
    ''' <summary>
    ''' Resets and refills gacTempTbls, gacTransTS, gayFilterSQLType, gacFilterFields, gcTrans and
    ''' gacColumns, dropping whatever an earlier report left in them. Each array is ReDim'd to its
    ''' top index and filled from 1, so element 0 is never set.
    ''' </summary>
    Public Sub NGSetupTaskAnalysis()
        Dim lIdx As Short

        ' Both bounds come from the same database date in YYYYMMDD form, so the default
        ' create-date range built from them spans the current day only.
        Dim sStartDate As String = gcODBC.DBGetDateTime("YYYYMMDD")
        Dim sEndDate As String = gcODBC.DBGetDateTime("YYYYMMDD")

        ' Clearing the array before ReDim discards the previous report's descriptors. ReDim(7)
        ' gives slots 0 to 7, and the loop fills only 1 to 7.
        gacTempTbls = Nothing
        ReDim gacTempTbls(7)
        For lIdx = 1 To UBound(gacTempTbls)
            gacTempTbls(lIdx) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo()
        Next lIdx

        ' Each two-letter code gets its own temp table name from GetRptTempTableName. These names
        ' are reused below in the SQL text and in the filter join conditions, so a change here
        ' flows through to both.
        Dim sTempTskLast As String = gcReportMisc.GetRptTempTableName("FA")
        Dim sTempTskLastUsr As String = gcReportMisc.GetRptTempTableName("SU")
        Dim sTempUsr As String = gcReportMisc.GetRptTempTableName("PR")
        Dim sTempTaskType As String = gcReportMisc.GetRptTempTableName("TT")
        Dim sTempSrcTyp As String = gcReportMisc.GetRptTempTableName("TY")
        Dim sTempSubGrp1 As String = gcReportMisc.GetRptTempTableName("SF")
        Dim sTempSubGrp2 As String = gcReportMisc.GetRptTempTableName("SS")

        ' Slots 1 and 2 describe the two work tables that the statement list itself creates. Both
        ' use TempTblType 1.
        With gacTempTbls(1)
            .TempTblName = sTempTskLast
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = sTempTskLastUsr
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' Slot 3 is the only descriptor with TempTblAll set to False. Its type 6 is the TabType
        ' used by the practice filters that join to sTempUsr.
        With gacTempTbls(3)
            .TempTblName = sTempUsr
            .TempTblType = 6
            .TempTblAll = False
        End With

        ' Types 34, 38, 107 and 108 reappear as the TabType of the task type, source type and
        ' subgrouping filters. Each of those filters joins to the table named in the matching
        ' slot.
        With gacTempTbls(4)
            .TempTblName = sTempTaskType
            .TempTblType = 34
            .TempTblAll = True
        End With

        With gacTempTbls(5)
            .TempTblName = sTempSrcTyp
            .TempTblType = 38
            .TempTblAll = True
        End With

        With gacTempTbls(6)
            .TempTblName = sTempSubGrp1
            .TempTblType = 107
            .TempTblAll = True
        End With
        With gacTempTbls(7)
            .TempTblName = sTempSubGrp2
            .TempTblType = 108
            .TempTblAll = True
        End With

        ' Slots 1 to 61 are created so that fixed indexes can be addressed directly. The used ones
        ' are 1 to 9 for building and summing, and 51 to 60 for percentages and descriptions.
        gacTransTS = Nothing
        ReDim gacTransTS(61)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(61)

        ' Every statement slot gets a fresh object and the same filter SQL type of 1, including
        ' the slots that are left without SQL.
        For lIdx = 1 To UBound(gacTransTS)
            gacTransTS(lIdx) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType()
            gayFilterSQLType(lIdx) = 1
        Next lIdx

        Dim sTempTbl As String
        'Gather task open counts
        sTempTbl = gcODBC.CreateTempTableConversion(sTempTskLast, Nothing) & _
            " (practice_id char(4) null, " & _
            "task_id uniqueidentifier null, " & _
            "source_type char(2) null, " & _
            "source_type_desc varchar(30) null, " & _
            "source_id uniqueidentifier null, " & _
            "task_type_id uniqueidentifier null, " & _
            "task_type_desc varchar(30) null, " & _
            "due_date char(8) null, " & _
            "start_date char(8) null, " & _
            "expiration_date char(8) null, " & _
            "followup_date char(8) null, " & _
            "completion_date char(8) null, " & _
            "status char(12) null, " & _
            "status_desc varchar(30) null, " & _
            "priority char(12) null, " & _
            "priority_desc varchar(30) null, " & _
            "delete_ind char(1) null, " & _
            "user_id int null, " & _
            "name varchar(60) null, " & _
            "task_count integer, " & _
            "open_count integer, " & _
            "open_perc float, " & _
            "comp_count integer, " & _
            "comp_perc float, " & _
            "overdue_count integer, " & _
            "overdue_perc float, " & _
            "notstarted_count integer, " & _
            "notstarted_perc float, " & _
            "inprogress_count integer, " & _
            "inprogress_perc float, " & _
            "task_subgrouping1_id uniqueidentifier null, " & _
            "task_subgrouping1_desc varchar(30) null, " & _
            "task_subgrouping2_id uniqueidentifier null, " & _
            "task_subgrouping2_desc varchar(30) null )" _
            & gcODBC.CreateTempTableOnCommitPreserveRows()
        ' Slot 1 creates the per-task work table. It has to come before slots 2 to 7, which insert
        ' into it. The count and percentage columns are not declared null, unlike the descriptive
        ' ones.
        gacTransTS(1).Sql = sTempTbl

        ' Each insert from slot 2 to 7 adds its own rows and fills just one count column, leaving
        ' the other counts null. A task can therefore appear in several rows of the work table,
        ' for example once as open, once as not started and once in the total. Slot 9 merges these
        ' rows with sum.
        sTempTbl = "INSERT into " & sTempTskLast & "(practice_id, task_id, source_type, task_type_id, open_count, task_subgrouping1_id, task_subgrouping2_id) "
        sTempTbl = sTempTbl & "SELECT t.practice_id, task_id, t.task_source_type, t.task_type_id, count(t.practice_id), t.task_subgrouping1_id, t.task_subgrouping2_id  "
        sTempTbl = sTempTbl & "FROM task_mstr t "
        sTempTbl = sTempTbl & "WHERE t.task_status in (1,3) "
        sTempTbl = sTempTbl & "GROUP BY t.practice_id, task_id, t.task_source_type, t.task_type_id, t.task_subgrouping1_id, t.task_subgrouping2_id  "
        gacTransTS(2).Sql = sTempTbl

        ' Completed counts use status '2', so these rows never overlap the open rows from slot 2,
        ' which select statuses 1 and 3.
        sTempTbl = "INSERT into " & sTempTskLast & "(practice_id, task_id, source_type, task_type_id, comp_count, task_subgrouping1_id, task_subgrouping2_id) "
        sTempTbl = sTempTbl & "SELECT t.practice_id, task_id, t.task_source_type, t.task_type_id, count(t.practice_id), t.task_subgrouping1_id, t.task_subgrouping2_id  "
        sTempTbl = sTempTbl & "FROM task_mstr t "
        sTempTbl = sTempTbl & "WHERE t.task_status = '2' "
        sTempTbl = sTempTbl & "GROUP BY t.practice_id, task_id, t.task_source_type, t.task_type_id, t.task_subgrouping1_id, t.task_subgrouping2_id  "
        gacTransTS(3).Sql = sTempTbl

        ' A task counts as overdue when it is still open (status 1 or 3) and either its followup
        ' date or its due date is non-blank and earlier than today. YYYYMMDD text compares in the
        ' same order as the dates it spells, which makes plain string comparison valid here. The
        ' two date tests are ORed, so a task matching both is still counted once per group.
        sTempTbl = "INSERT into " & sTempTskLast & "(practice_id, task_id, source_type, task_type_id, overdue_count, task_subgrouping1_id, task_subgrouping2_id) "
        sTempTbl = sTempTbl & "SELECT t.practice_id, task_id, t.task_source_type, t.task_type_id, count(t.practice_id), t.task_subgrouping1_id, t.task_subgrouping2_id  "
        sTempTbl = sTempTbl & "FROM task_mstr t "
        sTempTbl = sTempTbl & "WHERE t.task_status in ('1','3') and ((followup_date < '" _
            & gcODBC.DBGetDateTime("YYYYMMDD") & "' and " & gcODBC.GetDBIsNotBlankOrNull("followup_date") & ") or (due_date < '" _
            & gcODBC.DBGetDateTime("YYYYMMDD") & "' and " & gcODBC.GetDBIsNotBlankOrNull("due_date") & ")) "
        sTempTbl = sTempTbl & "GROUP BY t.practice_id, task_id, t.task_source_type, t.task_type_id, t.task_subgrouping1_id, t.task_subgrouping2_id  "
        gacTransTS(4).Sql = sTempTbl

        ' Not-started (status 1) and in-progress (status 3, slot 6) split the open set. For any
        ' group, their two counts add up to the open count from slot 2.
        sTempTbl = "INSERT into " & sTempTskLast & "(practice_id, task_id, source_type, task_type_id, notstarted_count, task_subgrouping1_id, task_subgrouping2_id) "
        sTempTbl = sTempTbl & "SELECT t.practice_id, task_id, t.task_source_type, t.task_type_id, count(t.practice_id), t.task_subgrouping1_id, t.task_subgrouping2_id  "
        sTempTbl = sTempTbl & "FROM task_mstr t "
        sTempTbl = sTempTbl & "WHERE t.task_status = '1' "
        sTempTbl = sTempTbl & "GROUP BY t.practice_id, task_id, t.task_source_type, t.task_type_id, t.task_subgrouping1_id, t.task_subgrouping2_id  "
        gacTransTS(5).Sql = sTempTbl

        sTempTbl = "INSERT into " & sTempTskLast & "(practice_id, task_id, source_type, task_type_id, inprogress_count, task_subgrouping1_id, task_subgrouping2_id) "
        sTempTbl = sTempTbl & "SELECT t.practice_id, task_id, t.task_source_type, t.task_type_id, count(t.practice_id), t.task_subgrouping1_id, t.task_subgrouping2_id  "
        sTempTbl = sTempTbl & "FROM task_mstr t "
        sTempTbl = sTempTbl & "WHERE t.task_status = '3' "
        sTempTbl = sTempTbl & "GROUP BY t.practice_id, task_id, t.task_source_type, t.task_type_id, t.task_subgrouping1_id, t.task_subgrouping2_id  "
        gacTransTS(6).Sql = sTempTbl

        ' The total counts every row with a task id, whatever its status. It becomes the
        ' denominator for all five percentages in slots 51 to 55.
        sTempTbl = "INSERT into " & sTempTskLast & "(practice_id, task_id, source_type, task_type_id, task_count, task_subgrouping1_id, task_subgrouping2_id) "
        sTempTbl = sTempTbl & "SELECT t.practice_id, task_id, t.task_source_type, t.task_type_id, count(t.practice_id), t.task_subgrouping1_id, t.task_subgrouping2_id  "
        sTempTbl = sTempTbl & "FROM task_mstr t "
        sTempTbl = sTempTbl & "WHERE t.task_id is not null "
        sTempTbl = sTempTbl & "GROUP BY t.practice_id, task_id, t.task_source_type, t.task_type_id, t.task_subgrouping1_id, t.task_subgrouping2_id  "
        gacTransTS(7).Sql = sTempTbl

        ' Slot 8 creates the summary table that the report finally selects from. It must exist
        ' before slot 9 fills it. Its description columns start null and are filled by slots 56 to
        ' 60.
        sTempTbl = gcODBC.CreateTempTableConversion(sTempTskLastUsr, Nothing) & _
            " (practice_id char(4) null, " & _
            "practice_name varchar(40) null, " & _
            "source_type char(2) null, " & _
            "source_type_desc varchar(30) null, " & _
            "task_type_id uniqueidentifier null, " & _
            "task_type_desc varchar(30) null, " & _
            "user_id int null, " & _
            "user_name varchar(40) null, " & _
            "task_count integer, " & _
            "open_count integer, " & _
            "open_perc float, " & _
            "comp_count integer, " & _
            "comp_perc float, " & _
            "overdue_count integer, " & _
            "overdue_perc float, " & _
            "notstarted_count integer, " & _
            "notstarted_perc float, " & _
            "inprogress_count integer, " & _
            "inprogress_perc float, " & _
            "task_subgrouping1_id uniqueidentifier null, " & _
            "task_subgrouping1_desc varchar(30) null, " & _
            "task_subgrouping2_id uniqueidentifier null, " & _
            "task_subgrouping2_desc varchar(30) null )" _
            & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(8).Sql = sTempTbl

        ' Rows are grouped by practice, task type, source type and both subgroupings, so task_id
        ' is dropped and each task's separate rows merge into one. sum skips nulls: a group with 3
        ' open rows of 1 and no completed rows gets open_count 3 and comp_count null.
        sTempTbl = "INSERT into " & sTempTskLastUsr & " (practice_id, practice_name, source_type, source_type_desc, task_type_id, task_type_desc, task_count, open_count, open_perc, comp_count, comp_perc, overdue_count, overdue_perc, notstarted_count, notstarted_perc, inprogress_count, inprogress_perc, task_subgrouping1_id, task_subgrouping1_desc, task_subgrouping2_id, task_subgrouping2_desc) "
        sTempTbl = sTempTbl & "SELECT t.practice_id, null, source_type, null, task_type_id, null, sum(task_count), sum(open_count), null, sum(comp_count), null, sum(overdue_count), null, sum(notstarted_count), null, sum(inprogress_count), null, task_subgrouping1_id, null, task_subgrouping2_id, null "
        sTempTbl &= "FROM " & sTempTskLast & " t group by t.practice_id, task_type_id, source_type, task_subgrouping1_id, task_subgrouping2_id "
        gacTransTS(9).Sql = sTempTbl

        ' Slots 10 to 50 carry no SQL. This keeps the percentage and description statements at the
        ' indexes 51 to 60 that the column definitions refer to by number.
        gacTransTS(10).Sql = Nothing
        gacTransTS(11).Sql = Nothing
        gacTransTS(12).Sql = Nothing
        gacTransTS(13).Sql = Nothing
        gacTransTS(14).Sql = Nothing
        gacTransTS(15).Sql = Nothing
        gacTransTS(16).Sql = Nothing
        gacTransTS(17).Sql = Nothing
        gacTransTS(18).Sql = Nothing
        gacTransTS(19).Sql = Nothing
        gacTransTS(20).Sql = Nothing
        gacTransTS(21).Sql = Nothing
        gacTransTS(22).Sql = Nothing
        gacTransTS(23).Sql = Nothing
        gacTransTS(24).Sql = Nothing
        gacTransTS(25).Sql = Nothing
        gacTransTS(26).Sql = Nothing
        gacTransTS(27).Sql = Nothing
        gacTransTS(28).Sql = Nothing
        gacTransTS(29).Sql = Nothing
        gacTransTS(30).Sql = Nothing
        gacTransTS(31).Sql = Nothing
        gacTransTS(32).Sql = Nothing
        gacTransTS(33).Sql = Nothing
        gacTransTS(34).Sql = Nothing
        gacTransTS(35).Sql = Nothing
        gacTransTS(36).Sql = Nothing
        gacTransTS(37).Sql = Nothing
        gacTransTS(38).Sql = Nothing
        gacTransTS(39).Sql = Nothing
        gacTransTS(40).Sql = Nothing
        gacTransTS(41).Sql = Nothing
        gacTransTS(42).Sql = Nothing
        gacTransTS(43).Sql = Nothing
        gacTransTS(44).Sql = Nothing
        gacTransTS(45).Sql = Nothing
        gacTransTS(46).Sql = Nothing
        gacTransTS(47).Sql = Nothing
        gacTransTS(48).Sql = Nothing
        gacTransTS(49).Sql = Nothing
        gacTransTS(50).Sql = Nothing

        ' task_count is converted to float first so the division keeps its fraction. For 4 open of
        ' 10 tasks the result is 4/10.0*100 = 40. Integer division would give 0 on databases that
        ' truncate it. A group whose count column summed to null gets a null percentage.
        sTempTbl = "UPDATE " & sTempTskLastUsr & " SET open_perc = ((open_count/" & _
                gcODBC.GetDBConvert("task_count", "float") & ") * 100)"
        gacTransTS(51).Sql = sTempTbl

        sTempTbl = "UPDATE " & sTempTskLastUsr & " SET comp_perc = ((comp_count/" & _
                gcODBC.GetDBConvert("task_count", "float") & ") * 100)"
        gacTransTS(52).Sql = sTempTbl

        sTempTbl = "UPDATE " & sTempTskLastUsr & " SET overdue_perc = ((overdue_count/" & _
                gcODBC.GetDBConvert("task_count", "float") & ") * 100)"
        gacTransTS(53).Sql = sTempTbl

        sTempTbl = "UPDATE " & sTempTskLastUsr & " SET notstarted_perc = ((notstarted_count/" & _
                gcODBC.GetDBConvert("task_count", "float") & ") * 100)"
        gacTransTS(54).Sql = sTempTbl

        sTempTbl = "UPDATE " & sTempTskLastUsr & " SET inprogress_perc = ((inprogress_count/" & _
                gcODBC.GetDBConvert("task_count", "float") & ") * 100)"
        gacTransTS(55).Sql = sTempTbl

        ' Descriptions are filled only after the sums in slot 9, because that insert writes null
        ' into every description column. A source type with no matching code_tables row keeps a
        ' null description.
        sTempTbl = "UPDATE " & sTempTskLastUsr & " SET source_type_desc = ct.description FROM code_tables ct WHERE " & sTempTskLastUsr & ".source_type = ct.code and ct.code_type = 'sys_task_source'"
        'An issue inside a select statement: oracle\.net doesn't seem to like "<table>.<column>"
        sTempTbl = gcODBC.OracleUpdateStatementConversion(sTempTbl, "~")
        gacTransTS(56).Sql = sTempTbl

        ' practice_name is looked up by practice_id. The final select sorts on it first, and
        ' column 1 uses it as the grouped, page-breaking field.
        sTempTbl = "UPDATE " & sTempTskLastUsr & " SET practice_name = p.practice_name FROM practice p WHERE " & sTempTskLastUsr & ".practice_id = p.practice_id"
        'An issue inside a select statement: oracle\.net doesn't seem to like "<table>.<column>"
        sTempTbl = gcODBC.OracleUpdateStatementConversion(sTempTbl, "~")
        gacTransTS(57).Sql = sTempTbl

        ' Column 2 names this slot (58) as the statement behind the task type description.
        sTempTbl = "UPDATE " & sTempTskLastUsr & " SET task_type_desc = tt.description FROM task_type_mstr tt WHERE " & sTempTskLastUsr & ".task_type_id = tt.task_type_id"
        'An issue inside a select statement: oracle\.net doesn't seem to like "<table>.<column>"
        sTempTbl = gcODBC.OracleUpdateStatementConversion(sTempTbl, "~")
        gacTransTS(58).Sql = sTempTbl

        ' Both subgrouping descriptions come from mstr_lists items of type 'task_subgroupings'.
        ' Slot 59 fills the first one and slot 60 the second, joining on each id column.
        sTempTbl = "UPDATE " & sTempTskLastUsr & " SET task_subgrouping1_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTskLastUsr & ".task_subgrouping1_id = ml.mstr_list_item_id and mstr_list_type = 'task_subgroupings' "
        'An issue inside a select statement: oracle\.net doesn't seem to like "<table>.<column>"
        sTempTbl = gcODBC.OracleUpdateStatementConversion(sTempTbl, "~")
        gacTransTS(59).Sql = sTempTbl

        sTempTbl = "UPDATE " & sTempTskLastUsr & " SET task_subgrouping2_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTskLastUsr & ".task_subgrouping2_id = ml.mstr_list_item_id and mstr_list_type = 'task_subgroupings' "
        'An issue inside a select statement: oracle\.net doesn't seem to like "<table>.<column>"
        sTempTbl = gcODBC.OracleUpdateStatementConversion(sTempTbl, "~")
        gacTransTS(60).Sql = sTempTbl

        ' There are 48 filter slots, filled from 1 as with the other arrays. Each kind of filter
        ' is repeated six times with SQLStatement 2 to 7, once for each insert that reads
        ' task_mstr under alias t. A new filter kind therefore needs six entries.
        gacFilterFields = Nothing
        ReDim gacFilterFields(48)

        For lIdx = 1 To UBound(gacFilterFields)
            gacFilterFields(lIdx) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields()
        Next lIdx

        ' The create date filters default to a range made of the two quoted dates joined by "and".
        ' IncludeFilter is False on all six of them.
        With gacFilterFields(1)
            .SQLInfo = " t.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sStartDate & "' and '" & sEndDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With

        With gacFilterFields(2)
            .SQLInfo = " t.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sStartDate & "' and '" & sEndDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 3
            .DateType = 1
            .IncludeFilter = False
        End With

        With gacFilterFields(3)
            .SQLInfo = " t.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sStartDate & "' and '" & sEndDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 4
            .DateType = 1
            .IncludeFilter = False
        End With

        With gacFilterFields(4)
            .SQLInfo = " t.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sStartDate & "' and '" & sEndDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 5
            .DateType = 1
            .IncludeFilter = False
        End With

        With gacFilterFields(5)
            .SQLInfo = " t.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sStartDate & "' and '" & sEndDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 6
            .DateType = 1
            .IncludeFilter = False
        End With

        With gacFilterFields(6)
            .SQLInfo = " t.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sStartDate & "' and '" & sEndDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 7
            .DateType = 1
            .IncludeFilter = False
        End With

        ' SQLInfo opens a parenthesis and DefaultData closes it, so the two halves together make
        ' one complete clause. A task passes when its expiration date is after today or blank.
        With gacFilterFields(7)
            .SQLInfo = " and (expiration_date"
            .DataType = 22
            .FormatString = Nothing
            .DefaultData = " > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
            .CaptionInfo = "Expired Tasks"
            .SQLStatement = 2
        End With

        With gacFilterFields(8)
            .SQLInfo = " and (expiration_date"
            .DataType = 22
            .FormatString = Nothing
            .DefaultData = " > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
            .CaptionInfo = "Expired Tasks"
            .SQLStatement = 3
        End With

        With gacFilterFields(9)
            .SQLInfo = " and (expiration_date"
            .DataType = 22
            .FormatString = Nothing
            .DefaultData = " > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
            .CaptionInfo = "Expired Tasks"
            .SQLStatement = 4
        End With

        With gacFilterFields(10)
            .SQLInfo = " and (expiration_date"
            .DataType = 22
            .FormatString = Nothing
            .DefaultData = " > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
            .CaptionInfo = "Expired Tasks"
            .SQLStatement = 5
        End With

        With gacFilterFields(11)
            .SQLInfo = " and (expiration_date"
            .DataType = 22
            .FormatString = Nothing
            .DefaultData = " > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
            .CaptionInfo = "Expired Tasks"
            .SQLStatement = 6
        End With

        With gacFilterFields(12)
            .SQLInfo = " and (expiration_date"
            .DataType = 22
            .FormatString = Nothing
            .DefaultData = " > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
            .CaptionInfo = "Expired Tasks"
            .SQLStatement = 7
        End With

        ' As with the expiration filter, the parenthesis opened in SQLInfo is closed by
        ' DefaultData, giving "and (t.delete_ind = 'N')".
        With gacFilterFields(13)
            .SQLInfo = " and (t.delete_ind"
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 2
        End With

        With gacFilterFields(14)
            .SQLInfo = " and (t.delete_ind"
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 3
        End With

        With gacFilterFields(15)
            .SQLInfo = " and (t.delete_ind"
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 4
        End With

        With gacFilterFields(16)
            .SQLInfo = " and (t.delete_ind"
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 5
        End With

        With gacFilterFields(17)
            .SQLInfo = " and (t.delete_ind"
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 6
        End With

        With gacFilterFields(18)
            .SQLInfo = " and (t.delete_ind"
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 7
        End With

        'PracticeFilter
        With gacFilterFields(19)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 2
            ' The temp-table filters (DataType 21) add a join condition between alias t and a
            ' filter temp table. TabType is the type number from the matching descriptor, here 6
            ' for sTempUsr in gacTempTbls(3).
            .TempTableSQL = "AND t.practice_id = " & sTempUsr & ".practice_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(20)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 3
            .TempTableSQL = "AND t.practice_id = " & sTempUsr & ".practice_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(21)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 4
            .TempTableSQL = "AND t.practice_id = " & sTempUsr & ".practice_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(22)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 5
            .TempTableSQL = "AND t.practice_id = " & sTempUsr & ".practice_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(23)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 6
            .TempTableSQL = "AND t.practice_id = " & sTempUsr & ".practice_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(24)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 7
            .TempTableSQL = "AND t.practice_id = " & sTempUsr & ".practice_id "
            .IncludeFilter = True
        End With

        'Task Type
        With gacFilterFields(25)
            .DataType = 21
            .TabType = CStr(34)
            .SQLStatement = 2
            ' This joins on task_type_id to the table of type 34, named by sTempTaskType.
            .TempTableSQL = "AND t.task_type_id = " & sTempTaskType & ".task_type_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(26)
            .DataType = 21
            .TabType = CStr(34)
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_type_id = " & sTempTaskType & ".task_type_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(27)
            .DataType = 21
            .TabType = CStr(34)
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_type_id = " & sTempTaskType & ".task_type_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(28)
            .DataType = 21
            .TabType = CStr(34)
            .SQLStatement = 5
            .TempTableSQL = "AND t.task_type_id = " & sTempTaskType & ".task_type_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(29)
            .DataType = 21
            .TabType = CStr(34)
            .SQLStatement = 6
            .TempTableSQL = "AND t.task_type_id = " & sTempTaskType & ".task_type_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(30)
            .DataType = 21
            .TabType = CStr(34)
            .SQLStatement = 7
            .TempTableSQL = "AND t.task_type_id = " & sTempTaskType & ".task_type_id "
            .IncludeFilter = True
        End With

        'Source Type
        With gacFilterFields(31)
            .DataType = 21
            .TabType = CStr(38)
            .SQLStatement = 2
            ' The task's source type column is compared with source_type_code in the type 38
            ' table, not with a column of the same name.
            .TempTableSQL = "AND t.task_source_type = " & sTempSrcTyp & ".source_type_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(32)
            .DataType = 21
            .TabType = CStr(38)
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_source_type = " & sTempSrcTyp & ".source_type_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(33)
            .DataType = 21
            .TabType = CStr(38)
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_source_type = " & sTempSrcTyp & ".source_type_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(34)
            .DataType = 21
            .TabType = CStr(38)
            .SQLStatement = 5
            .TempTableSQL = "AND t.task_source_type = " & sTempSrcTyp & ".source_type_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(35)
            .DataType = 21
            .TabType = CStr(38)
            .SQLStatement = 6
            .TempTableSQL = "AND t.task_source_type = " & sTempSrcTyp & ".source_type_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(36)
            .DataType = 21
            .TabType = CStr(38)
            .SQLStatement = 7
            .TempTableSQL = "AND t.task_source_type = " & sTempSrcTyp & ".source_type_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(37)
            .DataType = 21
            .TabType = CStr(107)
            .SQLStatement = 2
            ' Subgrouping filters use types 107 and 108 to join on their own id columns. These
            ' match gacTempTbls(6) and (7).
            .TempTableSQL = "AND t.task_subgrouping1_id = " & sTempSubGrp1 & ".task_subgrouping1_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(38)
            .DataType = 21
            .TabType = CStr(107)
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_subgrouping1_id = " & sTempSubGrp1 & ".task_subgrouping1_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(39)
            .DataType = 21
            .TabType = CStr(107)
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_subgrouping1_id = " & sTempSubGrp1 & ".task_subgrouping1_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(40)
            .DataType = 21
            .TabType = CStr(107)
            .SQLStatement = 5
            .TempTableSQL = "AND t.task_subgrouping1_id = " & sTempSubGrp1 & ".task_subgrouping1_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(41)
            .DataType = 21
            .TabType = CStr(107)
            .SQLStatement = 6
            .TempTableSQL = "AND t.task_subgrouping1_id = " & sTempSubGrp1 & ".task_subgrouping1_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(42)
            .DataType = 21
            .TabType = CStr(107)
            .SQLStatement = 7
            .TempTableSQL = "AND t.task_subgrouping1_id = " & sTempSubGrp1 & ".task_subgrouping1_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(43)
            .DataType = 21
            .TabType = CStr(108)
            .SQLStatement = 2
            .TempTableSQL = "AND t.task_subgrouping2_id = " & sTempSubGrp2 & ".task_subgrouping2_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(44)
            .DataType = 21
            .TabType = CStr(108)
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_subgrouping2_id = " & sTempSubGrp2 & ".task_subgrouping2_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(45)
            .DataType = 21
            .TabType = CStr(108)
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_subgrouping2_id = " & sTempSubGrp2 & ".task_subgrouping2_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(46)
            .DataType = 21
            .TabType = CStr(108)
            .SQLStatement = 5
            .TempTableSQL = "AND t.task_subgrouping2_id = " & sTempSubGrp2 & ".task_subgrouping2_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(47)
            .DataType = 21
            .TabType = CStr(108)
            .SQLStatement = 6
            .TempTableSQL = "AND t.task_subgrouping2_id = " & sTempSubGrp2 & ".task_subgrouping2_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(48)
            .DataType = 21
            .TabType = CStr(108)
            .SQLStatement = 7
            .TempTableSQL = "AND t.task_subgrouping2_id = " & sTempSubGrp2 & ".task_subgrouping2_id "
            .IncludeFilter = True
        End With

        ' The report output is a plain select from the summary table, with no Where clause. All
        ' filtering therefore happens earlier, inside the inserts that build the work table.
        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType()
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempTskLastUsr
            ' The select list has 18 entries. Each one, in order, equals the FilterColumn of
            ' gacColumns(1) to (18). Adding or moving a column means changing both places.
            .Columns = "practice_name, " &
                    "task_type_desc, " &
                    "source_type_desc, " &
                    "user_name, " &
                    "task_count, " &
                    "open_count, " &
                    "open_perc, " &
                    "comp_count, " &
                    "comp_perc, " &
                    "overdue_count, " &
                    "overdue_perc, " &
                    "notstarted_count, " &
                    "notstarted_perc, " &
                    "inprogress_count, " &
                    "inprogress_perc, " &
                    "practice_id, task_subgrouping1_desc, task_subgrouping2_desc "
            .Where = Nothing
            ' The sort order matches the SortOrder of 1 and 2 set on the practice name and task
            ' type columns.
            .OrderBy = "order by practice_name, task_type_desc, source_type_desc"
        End With

        ' Every column starts with FilterType 6. The name, count and percentage columns below
        ' override it.
        gacColumns = Nothing
        ReDim gacColumns(18)
        For lIdx = 1 To UBound(gacColumns)
            gacColumns(lIdx) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns()
            gacColumns(lIdx).FilterType = 6
        Next lIdx

        'Prac id
        With gacColumns(1)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = 4
            .PageBreak = True
            ' This column is grouped on the raw practice id but shows and filters by
            ' practice_name. PageBreak is also set on it.
            .ColumnGroupByName = "t.practice_id"
            .ColumnAlias = 1
            .FilterType = 1
        End With

        'Task type desc
        With gacColumns(2)
            .ColumnName = "Type Desc"
            .ColumnWidth = 80
            .FilterColumn = "task_type_desc"
            .ColumnGroupByName = "task_type_id"
            .SortOrder = 2
            ' SQLStatement holds a gacTransTS index as text, here "58" for the statement that
            ' fills task_type_desc. Column 3 likewise points at "56".
            .SQLStatement = "58"
            .FilterType = 1
            .ColumnAlias = 760
        End With

        With gacColumns(3)
            .ColumnName = "ST"
            .ColumnWidth = 0
            .FilterColumn = "source_type_desc"
            .ColumnGroupByName = "source_type"
            .SQLStatement = "56"
            .FilterType = 1
            .ColumnAlias = 761
        End With

        With gacColumns(4)
            .ColumnName = "User Name"
            .ColumnWidth = 0
            .FilterColumn = "user_name"
            .ColumnGroupByName = "tu.user_id"
            .ColumnAlias = 602
        End With

        With gacColumns(5)
            .ColumnName = "Task Cnt"
            .ColumnWidth = 33
            .ColumnAlign = 2
            ' The count columns use SubTotalType and ReportTotalType 1 with FilterType 3. Unlike
            ' the percentage columns, they name no statement.
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "task_count"
            .FormatCol = 67
            .FilterType = 3
            .ColumnAlias = 45
        End With

        With gacColumns(6)
            .ColumnName = "Nbr Opn"
            .ColumnWidth = 133
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "open_count"
            .FormatCol = 67
            .ColumnAlias = 762
            .FilterType = 3
        End With

        With gacColumns(7)
            .ColumnName = "Per Opn"
            .ColumnWidth = 33
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 3
            .ReportTotal = True
            .ReportTotalType = 3
            .FilterColumn = "open_perc"
            .FormatCol = 67
            ' The percentage columns differ from the count columns in three ways. They use total
            ' type 3 and FilterType 7, and each points at the UPDATE that computes it, slots "51"
            ' to "55".
            .SQLStatement = "51"
            .ColumnAlias = 763
            .FilterType = 7
        End With

        With gacColumns(8)
            .ColumnName = "Nbr Cmp"
            .ColumnWidth = 133
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "comp_count"
            .FormatCol = 67
            .ColumnAlias = 764
            .FilterType = 3
        End With

        With gacColumns(9)
            .ColumnName = "Per Cmp"
            .ColumnWidth = 33
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 3
            .ReportTotal = True
            .ReportTotalType = 3
            .FilterColumn = "comp_perc"
            .FormatCol = 67
            .SQLStatement = "52"
            .ColumnAlias = 765
            .FilterType = 7
        End With

        With gacColumns(10)
            .ColumnName = "Nbr Ovr"
            .ColumnWidth = 33
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "overdue_count"
            .FormatCol = 67
            .ColumnAlias = 766
            .FilterType = 3
        End With

        With gacColumns(11)
            .ColumnName = "Per Ovr"
            .ColumnWidth = 33
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 3
            .ReportTotal = True
            .ReportTotalType = 3
            .FilterColumn = "overdue_perc"
            .FormatCol = 67
            .SQLStatement = "53"
            .ColumnAlias = 767
            .FilterType = 7
        End With

        With gacColumns(12)
            .ColumnName = "Nbr Not St"
            .ColumnWidth = 133
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "notstarted_count"
            .FormatCol = 67
            .ColumnAlias = 768
            .FilterType = 3
        End With

        With gacColumns(13)
            .ColumnName = "Per Not St"
            .ColumnWidth = 133
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 3
            .ReportTotal = True
            .ReportTotalType = 3
            .FilterColumn = "notstarted_perc"
            .FormatCol = 67
            .SQLStatement = "54"
            .ColumnAlias = 769
            .FilterType = 7
        End With

        With gacColumns(14)
            .ColumnName = "Nbr In Prg"
            .ColumnWidth = 133
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "inprogress_count"
            .FormatCol = 67
            .ColumnAlias = 770
            .FilterType = 3
        End With

        With gacColumns(15)
            .ColumnName = "Per In Prg"
            .ColumnWidth = 133
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 3
            .ReportTotal = True
            .ReportTotalType = 3
            .FilterColumn = "inprogress_perc"
            .FormatCol = 67
            .SQLStatement = "55"
            .ColumnAlias = 771
            .FilterType = 7
        End With

        'PracticeID
        With gacColumns(16)
            .ColumnName = "Prac ID"
            ' The practice id column is the only one with width -1. It is selected at the end of
            ' the list, after the percentages.
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "practice_id"
            .ColumnAlias = 68
        End With


        'Subgrouping 1
        With gacColumns(17)
            ' IIf evaluates both branches, so the preference is read twice even when it is set.
            ' The fixed caption is used only when the first read compares equal to Nothing.
            .ColumnName = CStr(IIf(gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.CLIENT_DEFINED_CAPITATION_SUBGROUPING_DESC_1, False) <> Nothing,
                        gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.CLIENT_DEFINED_CAPITATION_SUBGROUPING_DESC_1, False),
                        "Task Subgrouping 1"))

            .ColumnWidth = 133
            .ColumnType = 30
            .FilterColumn = "task_subgrouping1_desc"
            .ColumnGroupByName = "t.task_subgrouping1_id"
            .ColumnAlias = 2939
        End With

        'Subgrouping 2  
        With gacColumns(18)
            ' The second subgrouping caption follows the same rule with its own preference key,
            ' falling back to "Task Subgrouping 2".
            .ColumnName = CStr(IIf(gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.CLIENT_DEFINED_CAPITATION_SUBGROUPING_DESC_2, False) <> Nothing,
                      gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.CLIENT_DEFINED_CAPITATION_SUBGROUPING_DESC_2, False),
                      "Task Subgrouping 2"))
            .ColumnWidth = 133
            .ColumnType = 31
            .FilterColumn = "task_subgrouping2_desc"
            .ColumnGroupByName = "t.task_subgrouping2_id"
            .ColumnAlias = 2940
        End With

    End Sub
End Module
