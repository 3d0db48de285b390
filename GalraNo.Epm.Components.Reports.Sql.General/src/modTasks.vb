' Builds the task approval report's working definitions in module-level arrays and runs none of
' the SQL it writes. It fills temp table descriptors, a numbered list of statements, filter
' fields, a final select and column definitions. Statement 1 creates the report table. Statements
' 2, 3 and 4 each insert one group of tasks, and every later statement updates that table in
' place, most of them keyed on source_type. Filter fields target statement 2, 3 or 4 through
' SQLStatement, and columns list in their SQLStatement strings the updates that fill them, so the
' gacTransTS index numbering is shared by all three arrays.
Imports GalraNo.Epm.Components.App

Partial Friend Module modTasks

    ''' <summary>
    ''' Sets up the task approval report in module-level arrays: 13 temp tables, 72 SQL statements
    ''' that create and fill the main report table (ltblFA), 58 filter fields and 115 report
    ''' columns. With btaskdetail True, the work goes to NorbeNiaApproval instead and none of these
    ''' arrays is touched here.
    ''' </summary>
    Public Sub NGSetupTasks(ByRef btaskdetail As Boolean)
        ' i walks each array from index 1 to its upper bound and then serves as the running slot
        ' cursor for gacColumns. With bounds of at most 115, a Short never comes near overflow.
        Dim i As Short
        ' Both dates hold the database's current date as a YYYYMMDD string. They are used only in
        ' the DefaultData of filter fields 1 to 18, so those default ranges start and end on the
        ' same day. The later filter fields fetch the date again instead of reading these
        ' variables.
        Dim lsStartDate As String
        Dim lsEndDate As String
        ' ltblFA is the report table itself. Statement 1 creates it, statements 2 to 72 all write
        ' into it, filter fields 45 and 49 and column 108 name it, and gcTrans selects from it.
        ' Renaming or retyping one of its columns means checking every statement, filter and
        ' column that spells that name out.
        Dim ltblFA As String
        ' The remaining names belong to the temp tables behind the include/exclude filters. Each
        ' is registered in gacTempTbls with a Dissimilar type and reaches a statement only through
        ' the TempTableSQL or SpecialtyString text of a filter field whose TabType carries the
        ' same Dissimilar value.
        Dim ltblPR As String
        Dim ltblAS As String
        Dim ltblTT As String
        Dim ltblST As String
        Dim ltblPI As String
        Dim ltblCB As String
        Dim ltblTY As String
        Dim ltblLO As String
        Dim ltblAP As String
        Dim ltblPrefA As String
        Dim ltblSF As String
        Dim ltblSS As String
        ' The flag is tested before the date is fetched or any temp table name is requested, so
        ' the detail path does none of the work below. The ByRef parameter is only read and never
        ' assigned.
        If btaskdetail = True Then
            NGSetupTasksApproval()
            Exit Sub
        End If
        ' DBGetDateTime is asked for the YYYYMMDD form so the default bounds have the same shape
        ' that the date filter fields declare in FormatString.
        lsStartDate = MITAREXGeneralRptsGlobals.gcODBC.DBGetDateTime("YYYYMMDD")
        ' This is a second call rather than a copy of the first, so the two values can differ only
        ' if the database date changes between the calls.
        lsEndDate = MITAREXGeneralRptsGlobals.gcODBC.DBGetDateTime("YYYYMMDD")

        ' Erase drops whatever array an earlier call left. ReDim(13) then allocates indexes 0 to
        ' 13, and index 0 stays Nothing because the loop and every With block here start at 1.
        Erase gacTempTbls
        ReDim gacTempTbls(13)
        ' Each slot gets its own BelraVo before the With blocks below, so their property
        ' assignments land on live objects rather than on Nothing.
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New TempTables.BelraVo()
        Next i

        ' Build multiple instances of temp tables
        ltblFA = gcReportMisc.GetRptTempTableName("FA")
        ' Each call passes a two-letter key. The returned name is spliced unquoted into SQL text
        ' throughout this routine, so it has to be usable as a bare table identifier in every
        ' statement and filter fragment.
        ltblPR = gcReportMisc.GetRptTempTableName("PR")
        ltblAS = gcReportMisc.GetRptTempTableName("AS")
        ltblTT = gcReportMisc.GetRptTempTableName("TT")
        ltblST = gcReportMisc.GetRptTempTableName("ST")
        ltblPI = gcReportMisc.GetRptTempTableName("PI")
        ltblCB = gcReportMisc.GetRptTempTableName("CB")
        ltblTY = gcReportMisc.GetRptTempTableName("TY")
        ltblLO = gcReportMisc.GetRptTempTableName("LO")
        ltblAP = gcReportMisc.GetRptTempTableName("AP")
        ltblPrefA = gcReportMisc.GetRptTempTableName("AS")
        ltblSF = gcReportMisc.GetRptTempTableName("SF")
        ltblSS = gcReportMisc.GetRptTempTableName("SS")

        '' Adding temp table for Financial Class, Payer, Task Type, Location mstr include/exclude list
        With gacTempTbls(1)
            ' Slot 1 registers the report table itself under Dissimilar.FA. Slots 2 to 13 register
            ' the filter tables, and slot 2 (PR) is the only one whose TempTblAll is False.
            .TempTblName = ltblFA
            .TempTblType = Dissimilar.FA
            .TempTblAll = True
        End With
        With gacTempTbls(2)
            .TempTblName = ltblPR
            .TempTblType = Dissimilar.PR
            .TempTblAll = False
        End With
        With gacTempTbls(3)
            .TempTblName = ltblTT
            .TempTblType = Dissimilar.TT
            .TempTblAll = True
        End With
        With gacTempTbls(4)
            .TempTblName = ltblST
            .TempTblType = Dissimilar.ST
            .TempTblAll = True
        End With
        With gacTempTbls(5)
            .TempTblName = ltblPI
            .TempTblType = Dissimilar.PI
            .TempTblAll = True
        End With
        With gacTempTbls(6)
            .TempTblName = ltblTY
            .TempTblType = Dissimilar.TY
            .TempTblAll = True
        End With
        With gacTempTbls(7)
            .TempTblName = ltblCB
            .TempTblType = Dissimilar.CB
            .TempTblAll = True
        End With
        With gacTempTbls(8)
            ' Slot 8 (AS) backs filter fields 27 and 36, the assignment filters for statements 2
            ' and 3; no AS filter exists for statement 4.
            .TempTblName = ltblAS
            .TempTblType = Dissimilar.AS
            .TempTblAll = True
        End With
        With gacTempTbls(9)
            ' Slot 9 (LO) backs filter field 45, the only filter that joins on the report table's
            ' location_id.
            .TempTblName = ltblLO
            .TempTblType = Dissimilar.LO
            .TempTblAll = True
        End With
        With gacTempTbls(10)
            ' Slot 10 (AP) backs the approver filters, fields 46, 47 and 48, one for each insert
            ' statement.
            .TempTblName = ltblAP
            .TempTblType = Dissimilar.AP
            .TempTblAll = True
        End With
        With gacTempTbls(11)
            ' Slots 11 (SF) and 12 (SS) back the subgrouping filters, fields 50 to 52 for
            ' subgrouping 1 and 53 to 55 for subgrouping 2.
            .TempTblName = ltblSF
            .TempTblType = Dissimilar.SF
            .TempTblAll = True
        End With
        With gacTempTbls(12)
            .TempTblName = ltblSS
            .TempTblType = Dissimilar.SS
            .TempTblAll = True
        End With
        With gacTempTbls(13)
            ' Slot 13 pairs ltblPrefA with Dissimilar.PrefA, the TabType that approval status
            ' filter fields 56 to 58 use to find their table.
            .TempTblName = ltblPrefA
            .TempTblType = Dissimilar.PrefA
            .TempTblAll = True
        End With

        'Set the size of gacTransTS array
        Erase gacTransTS
        ' Each ReDim without Preserve replaces the array, so gacTransTS ends with upper bound 72.
        ' Indexes 1 to 72 hold the statements built below, and index 0 is never filled.
        ReDim gacTransTS(56)
        ReDim gacTransTS(57)
        ReDim gacTransTS(72)
        Erase gayFilterSQLType
        ' gayFilterSQLType gets the same final bound as gacTransTS, so the two stay parallel with
        ' one entry per statement index.
        ReDim gayFilterSQLType(56)
        ReDim gayFilterSQLType(57)
        ReDim gayFilterSQLType(72)

        ' Every statement slot gets a fresh MITAREXTransTSType and a default filter type of
        ' SQLChar before any Sql text is assigned. The loop runs to UBound, so it follows whatever
        ' bound the last ReDim set.
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New Odbc.MITAREXTransTSType()
            gayFilterSQLType(i) = DatabaseNativeDataTypes.SQLChar
        Next i

        ' Index 4, the insert of unassigned tasks, is the only entry moved off the SQLChar
        ' default, to SQLTinyInt.
        gayFilterSQLType(4) = DatabaseNativeDataTypes.SQLTinyInt

        ' Statement 1 creates the report table. It wraps the column list in the prefix from
        ' CreateTempTableConversion and the suffix from CreateTempTableOnCommitPreserveRows so the
        ' DDL suits the connected database. Each of the ten approval levels gets the same eight
        ' fields: user, user id, status, status text, queue, date, user type and age. Task dates
        ' and approval dates are kept as 8-character YYYYMMDD text, while create_timestamp,
        ' modify_timestamp and tran_date stay datetime.
        gacTransTS(1).Sql = MITAREXGeneralRptsGlobals.gcODBC.CreateTempTableConversion(ltblFA, Nothing) & " (practice_id char(4) null, practice_name varchar(40) null, task_id uniqueidentifier null, " & _
                            "source_type char(2) null, source_type_desc varchar(30) null, source1_id uniqueidentifier null, source2_id uniqueidentifier null, source3_id uniqueidentifier null, task_type_id uniqueidentifier null, task_type_desc varchar(30) null, " & _
                            "subject varchar(30) null, due_date char(8) null, start_date char(8) null, expiration_date char(8) null, " & _
                            "followup_date char(8) null, completion_date char(8) null, completion_reason uniqueidentifier null, completion_reason_desc varchar(100) null, status char(12) null, status_desc varchar(30) null, " & _
                            "priority char(12) null, priority_desc varchar(30) null, task_instructions varchar(3000) null, task_details varchar(2000) null, " & _
                            "task_origin char(2) null, delete_ind char(1) null, create_timestamp datetime null, created_by int null, creator_name varchar(40) null, " & _
                            "modify_timestamp datetime null, modified_by int null, signature_name varchar(40) null, completed_by_user_id int null, completed_by_user_name varchar(40) null, " & _
                            "name varchar(150) null, task_value integer null, user_id int null, user_name_desc varchar(2600) null, financial_class uniqueidentifier null, financial_class_desc varchar(100) null, appt_date char(8) null, payer_id uniqueidentifier null, payer_name varchar(40) null, " & _
                            "source_nbr varchar(30) null, group_id int null, person_nbr char(12) null, source_amt numeric(19,2) null, " & _
                            "rsn_code_resp_payer varchar(40) null, contracted_payer_ind char(1) null, location_id uniqueidentifier, location_name varchar(40) null, " & _
                            "create_age int null, modify_age int null, approval_amt numeric(19,2) null, " & _
                            "approval_user1 varchar(200) null, approval_user_id1 int null, approval_status1 int null, approval_status1_desc varchar(10) null, approval_queue1 int null, " & _
                            "approval_date1 varchar(8) null, approval_age1 char(8) null, " & _
                            "approval_user2 varchar(200) null, approval_user_id2 int null, approval_status2 int null, approval_status2_desc varchar(10) null, approval_queue2 int null, " & _
                            "approval_date2 varchar(8) null, approval_age2 char(8) null, " & _
                            "approval_user3 varchar(200) null, approval_user_id3 int null, approval_status3 int null, approval_status3_desc varchar(10) null, approval_queue3 int null, " & _
                            "approval_date3 varchar(8) null, approval_age3 char(8) null, " & _
                             " approval_user4 varchar(200) null, approval_user_id4 int null, approval_status4 int null, approval_status4_desc varchar(10) null, approval_queue4 int null, " & _
                             "approval_date4 varchar(8) null, approval_age4 char(8) null, approval_user5 varchar(200) null, " & _
                             " approval_user_id5 int null, approval_status5 int null, approval_status5_desc varchar(10) null, approval_queue5 int null, " & _
                             "approval_date5 varchar(8) null, approval_age5 char(8) null, current_approver_age  char(8) null, post_ind char(1) null, " & _
                             "batch_date char(8) null, batch_nbr char(4) null, posted_by int null, trans_id uniqueidentifier null, resubmission_reference_nbr varchar(50) null, tracking_desc_40 varchar(80) null, tran_date datetime null, " & _
                             "tran_code_description varchar(40) null, tran_amt numeric(19,2) null, transaction_notes varchar(8000) null, task_subgrouping1_id uniqueidentifier null, task_subgrouping1_desc varchar(30) null, " & _
                             "task_subgrouping2_id uniqueidentifier null, task_subgrouping2_desc varchar(30) null, approval_user_type1 char(1) null, approval_user_type2 char(1) null, " & _
                             "approval_user_type3 char(1) null, approval_user_type4 char(1) null, approval_user_type5 char(1) null, " & _
                             "approval_user6 varchar(200) null, approval_user_id6 int null, approval_status6 int null, " & _
                             "approval_status6_desc varchar(10) null, approval_queue6 int null, approval_date6 varchar(8) null, approval_user_type6 char(1) null, approval_age6 char(8) null, " & _
                             "approval_user7 varchar(200) null, approval_user_id7 int null, approval_status7 int null, " & _
                             "approval_status7_desc varchar(10) null, approval_queue7 int null, approval_date7 varchar(8) null, approval_user_type7 char(1) null, approval_age7 char(8) null, " & _
                             "approval_user8 varchar(200) null, approval_user_id8 int null, approval_status8 int null, " & _
                             "approval_status8_desc varchar(10) null, approval_queue8 int null, approval_date8 varchar(8) null, approval_user_type8 char(1) null, approval_age8 char(8) null, " & _
                             "approval_user9 varchar(200) null, approval_user_id9 int null, approval_status9 int null, " & _
                             "approval_status9_desc varchar(10) null, approval_queue9 int null, approval_date9 varchar(8) null, approval_user_type9 char(1) null, approval_age9 char(8) null, " & _
                             "approval_user10 varchar(200) null, approval_user_id10 int null, approval_status10 int null, " & _
                             "approval_status10_desc varchar(10) null, approval_queue10 int null, approval_date10 varchar(8) null, approval_user_type10 char(1) null, approval_age10 char(8) null, active_approver_name varchar(50) null " & _
                             ")" & _
                             MITAREXGeneralRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Assigned to Pracs not workgroups
        gacTransTS(2).Sql = "INSERT into " & ltblFA & "(practice_id, practice_name, task_id, source_type, task_type_id, subject, " & _
                            "due_date, start_date, expiration_date, followup_date, completion_date, completion_reason, status, priority, task_instructions, task_details, task_origin, delete_ind, " & _
                            "create_timestamp, created_by, modify_timestamp, modified_by, completed_by_user_id, group_id, create_age, modify_age, approval_amt, " & _
                            "approval_user1, approval_user_id1, approval_status1, approval_queue1, approval_date1, " & _
                            "approval_user2, approval_user_id2, approval_status2, approval_queue2, approval_date2, " & _
                            "approval_user3, approval_user_id3, approval_status3, approval_queue3, approval_date3, " & _
                            " approval_user4, approval_user_id4, approval_status4, approval_queue4, approval_date4, " & _
                            "approval_user5, approval_user_id5, approval_status5, approval_queue5, approval_date5, " & _
                            "trans_id, task_subgrouping1_id, task_subgrouping2_id, approval_user_type1, approval_user_type2, approval_user_type3, approval_user_type4, approval_user_type5, " & _
                            "approval_user6, approval_user_id6, approval_status6, approval_queue6, approval_date6, approval_user_type6, " & _
                            "approval_user7, approval_user_id7, approval_status7, approval_queue7, approval_date7, approval_user_type7, " & _
                            "approval_user8, approval_user_id8, approval_status8, approval_queue8, approval_date8, approval_user_type8, " & _
                            "approval_user9, approval_user_id9, approval_status9, approval_queue9, approval_date9, approval_user_type9, " & _
                            "approval_user10, approval_user_id10, approval_status10, approval_queue10, approval_date10, approval_user_type10)" & _
                            "SELECT t.practice_id, p.practice_name, t.task_id, t.task_source_type, t.task_type_id, " & _
                            "subject, due_date, start_date, expiration_date, " & _
                            "followup_date, completion_date, completion_reason, t.task_status, t.task_priority, task_instructions, task_details, task_origin, t.delete_ind, " & _
                            "t.create_timestamp, t.created_by, t.modify_timestamp, t.modified_by, completed_by_user_id, workgroup_id, " & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "t.create_timestamp", "GETDATE()", "") & " , " & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "t.modify_timestamp ", "GETDATE()", "") & _
                            ",  tt.approval_amt, " & _
                            " tt.approval_user1, tt.approval_user_id1, tt.approval_status1, tt.approval_queue1, convert(varchar(8),tt.approval_date1,112), " & _
                            "tt.approval_user2, tt.approval_user_id2, tt.approval_status2, tt.approval_queue2, convert(varchar(8),tt.approval_date2,112), " & _
                            " tt.approval_user3, tt.approval_user_id3, tt.approval_status3, tt.approval_queue3, convert(varchar(8),tt.approval_date3,112), " & _
                            " tt.approval_user4, tt.approval_user_id4, tt.approval_status4, tt.approval_queue4, convert(varchar(8),tt.approval_date4,112), " & _
                            " tt.approval_user5, tt.approval_user_id5, tt.approval_status5, tt.approval_queue5, convert(varchar(8),tt.approval_date5,112), " & _
                            "tt.trans_id, t.task_subgrouping1_id, t.task_subgrouping2_id, " & _
                            "tt.approval_user_type1, tt.approval_user_type2, tt.approval_user_type3, tt.approval_user_type4, tt.approval_user_type5, " & _
                            "tt.approval_user6, tt.approval_user_id6, tt.approval_status6, tt.approval_queue6, convert(varchar(8),tt.approval_date6,112), tt.approval_user_type6, " & _
                            "tt.approval_user7, tt.approval_user_id7, tt.approval_status7, tt.approval_queue7, convert(varchar(8),tt.approval_date7,112), tt.approval_user_type7, " & _
                            "tt.approval_user8, tt.approval_user_id8, tt.approval_status8, tt.approval_queue8, convert(varchar(8),tt.approval_date8,112), tt.approval_user_type8, " & _
                            "tt.approval_user9, tt.approval_user_id9, tt.approval_status9, tt.approval_queue9, convert(varchar(8),tt.approval_date9,112), tt.approval_user_type9, " & _
                            "tt.approval_user10, tt.approval_user_id10, tt.approval_status10, tt.approval_queue10, convert(varchar(8),tt.approval_date10,112), tt.approval_user_type10  "
        ' Statement 2 starts from task_mstr and left-joins task_trans_approval_xref, so a task
        ' without an approval row is still inserted, with null approval columns. Unlike statements
        ' 3 and 4, its SELECT has no DISTINCT. It is also the only insert that copies trans_id and
        ' fills group_id (from workgroup_id), which statements 21 and 44 depend on.
        gacTransTS(2).Sql = gacTransTS(2).Sql & " FROM task_mstr (NOLOCK) t left join task_trans_approval_xref (NOLOCK) tt on tt.task_id = t.task_id and tt.practice_id = t.practice_id "
        ' The inner join to task_workgroup_assigned_to keeps only tasks assigned to a workgroup,
        ' giving one row per assignment row. It also defines the alias tr that filter field 27
        ' tests. That fragment cannot be appended to statements 3 or 4, because neither defines
        ' tr.
        gacTransTS(2).Sql = gacTransTS(2).Sql & "INNER JOIN task_workgroup_assigned_to (NOLOCK) tr ON t.practice_id = tr.practice_id and t.task_id = tr.task_id INNER JOIN practice (NOLOCK) p ON t.practice_id = p.practice_id "
        ' None of tt1's columns are selected. The join exists so the approver and approval status
        ' filters (fields 46 and 56 for this statement) can test tt1's ten approval slots
        ' alongside tt's.
        gacTransTS(2).Sql = gacTransTS(2).Sql & " left join task_enc_approval_xref (NOLOCK) tt1 on tt1.task_id = t.task_id and tt1.practice_id = t.practice_id "
        ' The WHERE repeats the join condition, which is always true here. Its purpose is that the
        ' statement ends in a WHERE clause, so every filter fragment, which begins with AND or '
        ' and (', has a clause to extend.
        gacTransTS(2).Sql = gacTransTS(2).Sql & "WHERE t.practice_id = p.practice_id "

        ' user assigned - user access
        gacTransTS(3).Sql = "INSERT into " & ltblFA & "(practice_id, practice_name, task_id, source_type, task_type_id, subject, " & _
                            "due_date, start_date, expiration_date, followup_date, completion_date, completion_reason, status, priority, task_instructions, task_details, task_origin, delete_ind, " & _
                            "create_timestamp, created_by, modify_timestamp, modified_by, completed_by_user_id, user_id, approval_amt, " & _
                            "approval_user1, approval_user_id1, approval_status1, approval_queue1, approval_date1, " & _
                            "approval_user2, approval_user_id2, approval_status2, approval_queue2, approval_date2, " & _
                            " approval_user3, approval_user_id3, approval_status3, approval_queue3, approval_date3, " & _
                            "approval_user4, approval_user_id4, approval_status4, approval_queue4, approval_date4, " & _
                            " approval_user5, approval_user_id5, approval_status5, approval_queue5, approval_date5, create_age, modify_age, " & _
                            "task_subgrouping1_id, task_subgrouping2_id, " & _
                            "approval_user_type1, approval_user_type2, approval_user_type3, approval_user_type4, approval_user_type5, " & _
                            "approval_user6, approval_user_id6, approval_status6, approval_queue6, approval_date6, approval_user_type6, " & _
                            "approval_user7, approval_user_id7, approval_status7, approval_queue7, approval_date7, approval_user_type7, " & _
                            "approval_user8, approval_user_id8, approval_status8, approval_queue8, approval_date8, approval_user_type8, " & _
                            "approval_user9, approval_user_id9, approval_status9, approval_queue9, approval_date9, approval_user_type9, " & _
                            "approval_user10, approval_user_id10, approval_status10, approval_queue10, approval_date10, approval_user_type10 " & _
                            ") " & _
                            "SELECT distinct t.practice_id, p.practice_name, t.task_id, t.task_source_type, t.task_type_id, " & _
                            "subject, due_date, start_date, expiration_date, " & _
                            "followup_date, completion_date, completion_reason, t.task_status, t.task_priority, task_instructions, task_details, task_origin, t.delete_ind, " & _
                            "t.create_timestamp, t.created_by, t.modify_timestamp, t.modified_by, " & _
                            "completed_by_user_id, tu.user_id, tt.approval_amt, " & _
                            " tt.approval_user1, tt.approval_user_id1, tt.approval_status1, tt.approval_queue1, convert(varchar(8),tt.approval_date1,112),  " & _
                            " tt.approval_user2, tt.approval_user_id2, tt.approval_status2, tt.approval_queue2, convert(varchar(8),tt.approval_date2,112), " & _
                            " tt.approval_user3, tt.approval_user_id3, tt.approval_status3, tt.approval_queue3, convert(varchar(8),tt.approval_date3,112), " & _
                            "tt.approval_user4, tt.approval_user_id4, tt.approval_status4, tt.approval_queue4, convert(varchar(8),tt.approval_date4,112), tt.approval_user5, tt.approval_user_id5, tt.approval_status5, tt.approval_queue5, convert(varchar(8),tt.approval_date5,112), " & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "t.create_timestamp", "GETDATE()", "") & " , " & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "t.modify_timestamp ", "GETDATE()", "") & " , " & _
                                "t.task_subgrouping1_id, t.task_subgrouping2_id, " & _
                            "tt.approval_user_type1, tt.approval_user_type2, tt.approval_user_type3, tt.approval_user_type4, tt.approval_user_type5, " & _
                            "tt.approval_user6, tt.approval_user_id6, tt.approval_status6, tt.approval_queue6, convert(varchar(8),tt.approval_date6,112), tt.approval_user_type6, " & _
                            "tt.approval_user7, tt.approval_user_id7, tt.approval_status7, tt.approval_queue7, convert(varchar(8),tt.approval_date7,112), tt.approval_user_type7, " & _
                            "tt.approval_user8, tt.approval_user_id8, tt.approval_status8, tt.approval_queue8, convert(varchar(8),tt.approval_date8,112), tt.approval_user_type8, " & _
                            "tt.approval_user9, tt.approval_user_id9, tt.approval_status9, tt.approval_queue9, convert(varchar(8),tt.approval_date9,112), tt.approval_user_type9, " & _
                            "tt.approval_user10, tt.approval_user_id10, tt.approval_status10, tt.approval_queue10, convert(varchar(8),tt.approval_date10,112), tt.approval_user_type10 "
        ' Statement 3 inserts tasks that have a user recipient. DISTINCT removes identical rows,
        ' but a task sent to two users still yields one row per user because tu.user_id is
        ' selected and stored in user_id, which statement 20 later turns into a name.
        gacTransTS(3).Sql = gacTransTS(3).Sql & " FROM task_mstr (NOLOCK) t left join task_trans_approval_xref (NOLOCK) tt on tt.task_id = t.task_id and tt.practice_id = t.practice_id "
        ' Only task_user_xref rows flagged task_recipient_ind = 'Y' count. tu is the alias that
        ' filter field 36 uses for its user test.
        gacTransTS(3).Sql = gacTransTS(3).Sql & "INNER JOIN task_user_xref (NOLOCK) tu on t.practice_id = tu.practice_id and t.task_id = tu.task_id and tu.task_recipient_ind = 'Y' INNER JOIN practice (NOLOCK) p ON t.practice_id = p.practice_id "
        gacTransTS(3).Sql = gacTransTS(3).Sql & " left join task_enc_approval_xref (NOLOCK) tt1 on tt1.task_id = t.task_id and tt1.practice_id = t.practice_id "
        ' This is the always-true WHERE again, which gives the filter fragments aimed at statement
        ' 3 a clause to append to.
        gacTransTS(3).Sql = gacTransTS(3).Sql & "WHERE t.practice_id = p.practice_id "

        ' not assigned
        gacTransTS(4).Sql = "INSERT into " & ltblFA & "(practice_id, practice_name, task_id, source_type, task_type_id, subject, " & _
                            "due_date, start_date, expiration_date, followup_date, completion_date, completion_reason, status, priority, task_instructions, task_details, task_origin, delete_ind, " & _
                            "create_timestamp, created_by, modify_timestamp, modified_by, completed_by_user_id, user_id, approval_amt, " & _
                            "approval_user1, approval_user_id1, approval_status1, approval_queue1, approval_date1, " & _
                            "approval_user2, approval_user_id2, approval_status2, approval_queue2, approval_date2, " & _
                            " approval_user3, approval_user_id3, approval_status3, approval_queue3, approval_date3, " & _
                            " approval_user4, approval_user_id4, approval_status4, approval_queue4, approval_date4, " & _
                            "approval_user5, approval_user_id5, approval_status5, approval_queue5, approval_date5, create_age, modify_age, " & _
                            "task_subgrouping1_id, task_subgrouping2_id, " & _
                            " approval_user_type1, approval_user_type2, approval_user_type3, approval_user_type4, approval_user_type5, " & _
                            "approval_user6, approval_user_id6, approval_status6, approval_queue6, approval_date6, approval_user_type6, " & _
                            "approval_user7, approval_user_id7, approval_status7, approval_queue7, approval_date7, approval_user_type7, " & _
                            "approval_user8, approval_user_id8, approval_status8, approval_queue8, approval_date8, approval_user_type8, " & _
                            "approval_user9, approval_user_id9, approval_status9, approval_queue9, approval_date9, approval_user_type9, " & _
                            "approval_user10, approval_user_id10, approval_status10, approval_queue10, approval_date10, approval_user_type10" & _
                            ") " & _
                            "SELECT distinct t.practice_id, p.practice_name, t.task_id, t.task_source_type, t.task_type_id, " & _
                            "subject, due_date, start_date, expiration_date, " & _
                            "followup_date, completion_date, completion_reason, t.task_status, t.task_priority, task_instructions, task_details, task_origin, t.delete_ind, " & _
                            "t.create_timestamp, t.created_by, t.modify_timestamp, t.modified_by, " & _
                            "completed_by_user_id, null,  tt.approval_amt, " & _
                            " tt.approval_user1, tt.approval_user_id1, tt.approval_status1, tt.approval_queue1, convert(varchar(8),tt.approval_date1,112), " & _
                            " tt.approval_user2, tt.approval_user_id2, tt.approval_status2, tt.approval_queue2, convert(varchar(8),tt.approval_date2,112), " & _
                            "tt.approval_user3, tt.approval_user_id3, tt.approval_status3, tt.approval_queue3, convert(varchar(8),tt.approval_date3,112), " & _
                            " tt.approval_user4, tt.approval_user_id4, tt.approval_status4, tt.approval_queue4, convert(varchar(8),tt.approval_date4,112), tt.approval_user5, tt.approval_user_id5, tt.approval_status5, tt.approval_queue5,convert(varchar(8),tt.approval_date5,112), " & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "t.create_timestamp", "GETDATE()", "") & " , " & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "t.modify_timestamp ", "GETDATE()", "") & " , " & _
                                "t.task_subgrouping1_id, t.task_subgrouping2_id, " & _
                            "tt.approval_user_type1, tt.approval_user_type2, tt.approval_user_type3, tt.approval_user_type4, tt.approval_user_type5, " & _
                            "tt.approval_user6, tt.approval_user_id6, tt.approval_status6, tt.approval_queue6, convert(varchar(8),tt.approval_date6,112), tt.approval_user_type6, " & _
                            "tt.approval_user7, tt.approval_user_id7, tt.approval_status7, tt.approval_queue7, convert(varchar(8),tt.approval_date7,112), tt.approval_user_type7, " & _
                            "tt.approval_user8, tt.approval_user_id8, tt.approval_status8, tt.approval_queue8, convert(varchar(8),tt.approval_date8,112), tt.approval_user_type8, " & _
                            "tt.approval_user9, tt.approval_user_id9, tt.approval_status9, tt.approval_queue9, convert(varchar(8),tt.approval_date9,112), tt.approval_user_type9, " & _
                            "tt.approval_user10, tt.approval_user_id10, tt.approval_status10, tt.approval_queue10, convert(varchar(8),tt.approval_date10,112), tt.approval_user_type10 "
        ' Statement 4 has no assignment join and inserts null for user_id, and like statement 3 it
        ' leaves group_id and trans_id unset. Statements 20, 21 and 44 therefore never match its
        ' rows, so they keep an empty assignee and no batch data.
        gacTransTS(4).Sql = gacTransTS(4).Sql & " FROM task_mstr (NOLOCK) t left join task_trans_approval_xref (NOLOCK) tt on tt.task_id = t.task_id and tt.practice_id = t.practice_id INNER JOIN practice (NOLOCK) p ON t.practice_id = p.practice_id "
        gacTransTS(4).Sql = gacTransTS(4).Sql & " left join task_enc_approval_xref (NOLOCK) tt1 on tt1.task_id = t.task_id and tt1.practice_id = t.practice_id "
        ' The two NOT EXISTS tests drop any task that statement 2 or 3 would insert, using the
        ' same workgroup table and the same task_recipient_ind = 'Y' rule. Statements 2 and 3 do
        ' not exclude each other, so a task with both a workgroup and a user recipient is inserted
        ' by both.
        gacTransTS(4).Sql = gacTransTS(4).Sql & "WHERE t.practice_id = p.practice_id and not exists ( select * from task_workgroup_assigned_to tw where t.practice_id = tw.practice_id and t.task_id = tw.task_id)" & _
                            " and not exists ( select * from task_user_xref tu where t.practice_id = tu.practice_id and t.task_id = tu.task_id and tu.task_recipient_ind = 'Y') "

        ' Statements 5 to 7 build a 'last, first mi' display name for a user id. Each part is
        ' wrapped in isnull so one missing part does not make the whole concatenation null, and
        ' GetDBConcat supplies the concatenation operator for the connected database. Example:
        ' last_name 'A', first_name 'B' and mi null give 'A, B ' with a trailing space.
        gacTransTS(5).Sql = "UPDATE " & ltblFA & " SET creator_name = isnull(um.last_name,'')" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "', '" & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "isnull(um.first_name,'')" & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "' '" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
                            "isnull(um.mi,'') FROM user_mstr um WHERE " & ltblFA & ".created_by = um.user_id"
        ' Every statement here whose SET list separates its assignments with '~' instead of commas
        ' is passed through this conversion, with '~' as the marker. Among the updates, 27 to 30,
        ' 33 to 43, 46, 47 and 53 to 62 are not converted. Statement 47 writes its two assignments
        ' with plain commas.
        gacTransTS(5).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(5).Sql, "~")
        ' Statement 6 builds the same name for the user in modified_by. A row whose id has no
        ' match in user_mstr keeps a null signature_name, which column 106 shows.
        gacTransTS(6).Sql = "UPDATE " & ltblFA & " SET signature_name = isnull(um.last_name,'')" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "', '" & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "isnull(um.first_name,'')" & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "' '" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
                            "isnull(um.mi,'') FROM user_mstr um WHERE " & ltblFA & ".modified_by = um.user_id"
        gacTransTS(6).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(6).Sql, "~")
        ' Statement 7 builds the completed-by user name. It fills only rows whose
        ' completed_by_user_id is set and found in user_mstr, and column 84 names this statement.
        gacTransTS(7).Sql = "UPDATE " & ltblFA & " SET completed_by_user_name = isnull(um.last_name,'')" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "', '" & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "isnull(um.first_name,'')" & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "' '" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
                            "isnull(um.mi,'') FROM user_mstr um WHERE " & ltblFA & ".completed_by_user_id = um.user_id"
        gacTransTS(7).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(7).Sql, "~")
        ' Statements 8, 9 and 10 turn stored codes into text from code_tables. Each is limited to
        ' one code_type, so a code value used by several types picks up only its own type's
        ' description. Rows with no match keep a null description.
        gacTransTS(8).Sql = "UPDATE " & ltblFA & " SET source_type_desc = ct.description FROM code_tables ct WHERE " & ltblFA & ".source_type = ct.code and ct.code_type = 'sys_task_source'"
        gacTransTS(8).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(8).Sql, "~")
        gacTransTS(9).Sql = "UPDATE " & ltblFA & " SET status_desc = ct.description FROM code_tables ct WHERE " & ltblFA & ".status = ct.code and ct.code_type = 'sys_task_status'"
        gacTransTS(9).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(9).Sql, "~")
        gacTransTS(10).Sql = "UPDATE " & ltblFA & " SET priority_desc = ct.description FROM code_tables ct WHERE " & ltblFA & ".priority = ct.code and ct.code_type = 'sys_task_priority'"
        gacTransTS(10).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(10).Sql, "~")
        ' Fills task_type_desc and task_value from task_type_mstr in one pass. The '~' between the
        ' two assignments is the separator handed to the conversion on the next line.
        gacTransTS(11).Sql = "UPDATE " & ltblFA & " SET task_type_desc = tt.description~ task_value = tt.task_value FROM task_type_mstr tt WHERE " & ltblFA & ".task_type_id = tt.task_type_id"
        gacTransTS(11).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(11).Sql, "~")
        ' Statements 12 to 19 and 26 each handle one source_type code and fill name and the source
        ' ids from that type's cross-reference table. For 'BB' the link is task_patient_xref.
        ' source_nbr gets the medical record number and source1_id the person id, which statement
        ' 31 later matches against charges.person_id.
        gacTransTS(12).Sql = "UPDATE " & ltblFA & " SET name = isnull(per.last_name,'')" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "', '" & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "isnull(per.first_name,'')" & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "' '" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
                            "isnull(per.middle_name,'')~" & _
                            " person_nbr = per.person_nbr~" & _
                            " source_nbr = tp.med_rec_nbr~" & _
                            " source1_id = per.person_id" & _
                            " FROM person per, task_patient_xref tp WHERE " & ltblFA & ".source_type = 'BB' AND " & _
                            ltblFA & ".task_id = tp.task_id AND " & ltblFA & ".practice_id = tp.practice_id AND " & _
                            "tp.person_id = per.person_id"
        gacTransTS(12).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(12).Sql, "~")
        ' For 'CC' the link is task_appointment_xref plus appointments. source1_id gets the person
        ' and source2_id the appointment. location_id is copied so statement 33 can name the
        ' location, and statements 22 and 27 later read source1_id for these rows.
        gacTransTS(13).Sql = "UPDATE " & ltblFA & " SET name = isnull(per.last_name,'')" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "', '" & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "isnull(per.first_name,'')" & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "' '" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
                            "isnull(per.middle_name,'')~" & _
                            " person_nbr = per.person_nbr~" & _
                            " appt_date = a.appt_date~" & _
                            " source1_id = per.person_id~" & _
                            " source2_id = ta.appointment_id~" & _
                            " location_id = a.location_id" & _
                            " FROM person per, task_appointment_xref ta, appointments a WHERE " & ltblFA & ".source_type = 'CC' AND " & _
                            ltblFA & ".task_id = ta.task_id AND " & ltblFA & ".practice_id = ta.practice_id AND " & _
                            "ta.person_id = per.person_id AND ta.appointment_id = a.appt_id AND ta.practice_id = a.practice_id "
        gacTransTS(13).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(13).Sql, "~")
        ' For 'DD' the link is task_encounter_xref plus patient_encounter. source2_id becomes the
        ' encounter id, which statements 23 and 30 use to find the encounter's payer and its
        ' charges. location_id and rsn_code_resp_payer are also copied, and no other statement
        ' writes rsn_code_resp_payer.
        gacTransTS(14).Sql = "UPDATE " & ltblFA & " SET name = isnull(per.last_name,'')" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "', '" & _
                    MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "isnull(per.first_name,'')" & _
                    MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "' '" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
                    "isnull(per.middle_name,'')~" & _
                    " person_nbr = per.person_nbr~" & _
                    " source_nbr = te.enc_nbr~" & _
                    " source1_id = per.person_id~" & _
                    " source2_id = te.encounter_id~" & _
                    " rsn_code_resp_payer = te.rsn_code_resp_payer~" & _
                    " location_id = pe.location_id" & _
                    " FROM person per, task_encounter_xref te, patient_encounter pe WHERE " & ltblFA & ".source_type = 'DD' AND " & _
                    ltblFA & ".task_id = te.task_id AND " & ltblFA & ".practice_id = te.practice_id AND " & _
                    "te.person_id = per.person_id AND te.practice_id = pe.practice_id and te.encounter_id = pe.enc_id "
        gacTransTS(14).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(14).Sql, "~")
        ' For 'EE' the row is named after the employer on the invoice. source1_id gets the
        ' account, source2_id the invoice (whose charges statement 32 sums) and source3_id the
        ' account's guarantor. source3_id is set only here.
        gacTransTS(15).Sql = "UPDATE " & ltblFA & " SET name = e.name~" & _
                            " source_nbr = ti.invoice_nbr~" & _
                            " source1_id = ti.acct_id~" & _
                            " source2_id = ti.invoice_id~" & _
                            " source3_id = a.guar_id" & _
                            " FROM task_invoice_xref ti, employer_mstr e, accounts a WHERE " & ltblFA & ".source_type = 'EE' AND " & _
                            ltblFA & ".task_id = ti.task_id AND " & ltblFA & ".practice_id = ti.practice_id AND " & _
                            "ti.employer_id = e.employer_id AND ti.practice_id = a.practice_id AND ti.acct_id = a.acct_id "
        gacTransTS(15).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(15).Sql, "~")
        ' 'AA' rows are split by guarantor type: this statement handles person guarantors ('P')
        ' and statement 17 handles employers ('E'). Both set source1_id to the account and
        ' source2_id to the guarantor, which are the keys statements 28 and 29 use for the
        ' balance.
        gacTransTS(16).Sql = "UPDATE " & ltblFA & " SET name = isnull(per.last_name,'')" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "', '" & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "isnull(per.first_name,'')" & _
                            MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "' '" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
                            "isnull(per.middle_name,'')~" & _
                            " person_nbr = per.person_nbr~" & _
                            " source_nbr = ta.acct_nbr~" & _
                            " source1_id = ta.acct_id~" & _
                            " source2_id = ta.guar_id" & _
                            " FROM person per, task_account_xref ta WHERE " & ltblFA & ".source_type in ('AA') AND " & _
                            ltblFA & ".task_id = ta.task_id AND " & ltblFA & ".practice_id = ta.practice_id AND " & _
                            "ta.guar_type = 'P' AND ta.guar_id = per.person_id"
        gacTransTS(16).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(16).Sql, "~")
        ' This is the employer-guarantor half of the 'AA' case. It sets no person_nbr, so column 6
        ' stays empty for these rows.
        gacTransTS(17).Sql = "UPDATE " & ltblFA & " SET name = e.name~" & _
                            " source_nbr = ta.acct_nbr~" & _
                            " source1_id = ta.acct_id~" & _
                            " source2_id = ta.guar_id" & _
                            " FROM employer_mstr e, task_account_xref ta WHERE " & ltblFA & ".source_type in ('AA') AND " & _
                            ltblFA & ".task_id = ta.task_id AND " & ltblFA & ".practice_id = ta.practice_id AND " & _
                            "ta.guar_type = 'E' AND ta.guar_id = e.employer_id"
        gacTransTS(17).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(17).Sql, "~")
        ' For 'GG' the link is task_appt_waitlist_xref. source1_id gets the person and source2_id
        ' the waitlist entry, and no balance statement handles this source type.
        gacTransTS(18).Sql = "UPDATE " & ltblFA & " SET name = isnull(per.last_name,'')" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "', '" & _
                         MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "isnull(per.first_name,'')" & _
                         MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "' '" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
                         "isnull(per.middle_name,'')~" & _
                         " person_nbr = per.person_nbr~" & _
                         " source1_id = taw.person_id~" & _
                         " source2_id = taw.waitlist_id" & _
                         " FROM person per, task_appt_waitlist_xref taw WHERE " & ltblFA & ".source_type = 'GG' AND " & _
                         ltblFA & ".task_id = taw.task_id AND " & ltblFA & ".practice_id = taw.practice_id AND " & _
                         "taw.person_id = per.person_id"
        gacTransTS(18).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(18).Sql, "~")
        ' For 'HH' the name comes from a user on task_user_xref rather than from a person record.
        ' Unlike statement 20, it writes name rather than user_name_desc and does not check
        ' task_recipient_ind.
        gacTransTS(19).Sql = "UPDATE " & ltblFA & " SET name = isnull(u.last_name,'')" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "', '" & _
                    MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "isnull(u.first_name,'')" & _
                    MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "' '" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
                    "isnull(u.mi,'')" & _
                    " FROM user_mstr u, task_user_xref tu WHERE " & ltblFA & ".source_type = 'HH' AND " & _
                    ltblFA & ".task_id = tu.task_id AND " & ltblFA & ".practice_id = tu.practice_id AND " & _
                    "tu.user_id = u.user_id"
        gacTransTS(19).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(19).Sql, "~")
        ' Statements 20 and 21 fill the assignee text. This one handles rows carrying user_id,
        ' which only statement 3 inserts, and statement 21 handles rows carrying group_id, which
        ' only statement 2 inserts. They therefore touch different rows, and neither can overwrite
        ' the other.
        gacTransTS(20).Sql = "UPDATE " & ltblFA & " SET user_name_desc = isnull(u.last_name,'')" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "', '" & _
                    MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "isnull(u.first_name,'')" & _
                    MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "' '" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
                    "isnull(u.mi,'')" & _
                    " FROM user_mstr u WHERE " & ltblFA & ".user_id = u.user_id"
        gacTransTS(20).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(20).Sql, "~")
        ' Workgroup rows get the workgroup name, matched on both the workgroup id and practice_id.
        gacTransTS(21).Sql = "UPDATE " & ltblFA & " SET user_name_desc = g.workgroup_name" & _
                            " FROM task_workgroup_mstr g WHERE " & ltblFA & ".group_id = g.workgroup_id and " & _
                            ltblFA & ".practice_id = g.practice_id"
        gacTransTS(21).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(21).Sql, "~")
        ' For 'CC' rows the payer comes from the patient's guarantor. That guarantor's
        ' person_payer rows with def_cob = 1 are joined to payer_mstr to give payer_name and the
        ' financial_class id, which statement 24 turns into text.
        gacTransTS(22).Sql = "UPDATE " & ltblFA & " SET payer_name = pp.payer_name~" & _
                            " financial_class = p.financial_class" & _
                            " FROM patient pt, person_payer pp, payer_mstr p WHERE " & ltblFA & ".source1_id = pt.person_id and " & _
                            ltblFA & ".practice_id = pt.practice_id and " & _
                            ltblFA & ".source_type = 'CC' and pt.guar_id = pp.person_id and " & _
                            "def_cob = 1 and pp.payer_id = p.payer_id"
        gacTransTS(22).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(22).Sql, "~")
        ' For 'DD' rows the payer is the encounter's cob1 payer, matched for the cob1 insured
        ' person. This is the only statement that sets contracted_payer_ind, which column 88
        ' shows.
        gacTransTS(23).Sql = "UPDATE " & ltblFA & " SET payer_name = pp.payer_name~" & _
                            " financial_class = p.financial_class~" & _
                            " contracted_payer_ind = p.contracted_payer_ind" & _
                            " FROM patient_encounter pe, payer_mstr p, person_payer pp WHERE " & ltblFA & ".source2_id = pe.enc_id and " & _
                            ltblFA & ".practice_id = pe.practice_id and " & _
                            ltblFA & ".source_type = 'DD' and pe.cob1_payer_id = p.payer_id and " & _
                            "pe.cob1_payer_id = pp.payer_id and pe.cob1_insured_person_id = pp.person_id"
        gacTransTS(23).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(23).Sql, "~")
        ' financial_class is written only by statements 22 and 23, so this lookup has to follow
        ' them. Rows whose class is null, or not a 'fin_class' list item, keep a null description.
        gacTransTS(24).Sql = "UPDATE " & ltblFA & " SET financial_class_desc = ml.mstr_list_item_desc" & _
                            " FROM mstr_lists ml WHERE " & ltblFA & ".financial_class = ml.mstr_list_item_id and " & _
                            "ml.mstr_list_type = 'fin_class'"
        gacTransTS(24).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(24).Sql, "~")
        ' Converts the completion reason id to text using master list type 'task_comp_reason';
        ' column 77 names this statement.
        gacTransTS(25).Sql = "UPDATE " & ltblFA & " SET completion_reason_desc = ml.mstr_list_item_desc" & _
                            " FROM mstr_lists ml WHERE " & ltblFA & ".completion_reason = ml.mstr_list_item_id and " & _
                            "ml.mstr_list_type = 'task_comp_reason'"
        gacTransTS(25).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(25).Sql, "~")
        ' For 'II' the link is task_appt_request_xref and the requested appointment, which
        ' supplies appt_date. This statement sets source1_id but leaves source2_id unset.
        gacTransTS(26).Sql = "UPDATE " & ltblFA & " SET name = isnull(per.last_name,'')" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "', '" & _
            MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "isnull(per.first_name,'')" & _
            MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "' '" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
            "isnull(per.middle_name,'')~" & _
            " person_nbr = per.person_nbr~" & _
            " source1_id = tar.person_id~" & _
            " appt_date = ap.appt_date" & _
            " FROM person per, task_appt_request_xref tar, appointments ap WHERE " & ltblFA & ".source_type = 'II' AND " & _
            ltblFA & ".task_id = tar.task_id AND " & ltblFA & ".practice_id = tar.practice_id AND " & _
            "tar.person_id = per.person_id AND tar.appt_id = ap.appt_id AND tar.practice_id = ap.practice_id"
        gacTransTS(26).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(26).Sql, "~")
        ' Statements 27 to 32 and 46 set source_amt with a correlated subquery that adds the sums
        ' of cob1, cob2, cob3 and patient amounts, each wrapped in isnull. For 'CC' rows the
        ' charges are the person's charges with source_type 'V'. Example: one charge with 10, 20,
        ' null and 5 gives 35. With no matching charges every SUM is null, so source_amt becomes
        ' null.
        gacTransTS(27).Sql = "Update " & ltblFA & " set source_amt = ( select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0)) "
        gacTransTS(27).Sql = gacTransTS(27).Sql & "from charges c where " & ltblFA & ".practice_id = c.practice_id and "
        gacTransTS(27).Sql = gacTransTS(27).Sql & ltblFA & ".source1_id = c.person_id and "
        gacTransTS(27).Sql = gacTransTS(27).Sql & ltblFA & ".source_type = 'CC' and "
        gacTransTS(27).Sql = gacTransTS(27).Sql & " c.source_type = 'V') where source_type = 'CC'"
        ' person task
        gacTransTS(28).Sql = "Update " & ltblFA & " set source_amt = ( select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0)) "
        ' This is the first 'AA' pass. It sums charges on encounters whose guar_id is the row's
        ' guarantor (source2_id) and whose guar_type is 'P'. The outer source_amt IS NULL test
        ' limits it to rows that have no amount yet.
        gacTransTS(28).Sql = gacTransTS(28).Sql & "FROM patient_encounter pe, charges c WHERE " & ltblFA & ".source_type in ('AA') AND " & _
                            ltblFA & ".source2_id = pe.guar_id AND " & _
                            ltblFA & ".practice_id = pe.practice_id AND " & _
                            "pe.guar_type = 'P' AND pe.practice_id = c.practice_id AND pe.enc_id = c.source_id) where source_type = 'AA' and (source_amt is null)"
        ' Second AA source: charges whose source_id equals source1_id, the account id set by
        ' statements 16 and 17, added to the encounter total. Rows without such charges keep it.
        gacTransTS(29).Sql = "Update " & ltblFA & " set source_amt = isnull(source_amt,0) + ( select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0)) "
        gacTransTS(29).Sql = gacTransTS(29).Sql & "FROM charges c WHERE " & ltblFA & ".source_type in ('AA') AND " & _
                            ltblFA & ".source1_id = c.source_id AND " & _
                            ltblFA & ".practice_id = c.practice_id) where source_type = 'AA' AND exists (select * from charges c where " & ltblFA & ".source1_id = c.source_id AND " & ltblFA & ".practice_id = c.practice_id)"
        ' 'DD' rows sum the charges whose source_id is the encounter held in source2_id.
        gacTransTS(30).Sql = "Update " & ltblFA & " set source_amt = ( select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0)) "
        gacTransTS(30).Sql = gacTransTS(30).Sql & "FROM charges c WHERE " & ltblFA & ".source2_id = c.source_id and " & _
                        ltblFA & ".practice_id = c.practice_id and " & _
                        ltblFA & ".source_type = 'DD') where source_type = 'DD'"
        ' 'BB' rows sum every charge of the person in source1_id within the practice. Unlike
        ' statement 27, there is no restriction on the charge's source_type.
        gacTransTS(31).Sql = "UPDATE " & ltblFA & " SET source_amt = ( select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0))" & _
                        " FROM charges c WHERE " & ltblFA & ".source_type = 'BB' AND " & _
                        ltblFA & ".source1_id = c.person_id AND " & _
                        ltblFA & ".practice_id = c.practice_id) where source_type = 'BB'"
        gacTransTS(31).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(31).Sql, "~")
        ' 'EE' rows sum the charges whose source_id is the invoice held in source2_id.
        gacTransTS(32).Sql = "UPDATE " & ltblFA & " SET source_amt = ( select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0))" & _
                        " FROM charges c WHERE " & ltblFA & ".source_type = 'EE' AND " & _
                        ltblFA & ".source2_id = c.source_id AND " & _
                        ltblFA & ".practice_id = c.practice_id ) where source_type = 'EE'"
        gacTransTS(32).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(32).Sql, "~")
        ' Names the location for any row whose location_id is set, which statements 13 and 14 do
        ' for 'CC' and 'DD' rows. Statement 47 sets location_name itself for 'JJ' rows.
        gacTransTS(33).Sql = "UPDATE " & ltblFA & " SET location_name = lm.location_name" & _
                        " FROM location_mstr lm where " & ltblFA & ".location_id = lm.location_id "

        ' Statements 34 to 38 and 53 to 57 set current_approver_age, the number of days the
        ' waiting level has been pending. GetDBDateDiff with unit 'dd' counts days. Level 1 is
        ' measured from task creation and applies while approval_queue1 is '1' and no status is
        ' recorded. Example: a task created 5 days ago with level 1 still waiting gets 5.
        gacTransTS(34).Sql = "UPDATE " & ltblFA & " SET current_approver_age = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "create_timestamp", "GETDATE()", "") & "WHERE approval_queue1 = '1' and isnull(approval_status1,'') = '' "
        ' Level n waits from the date on which level n-1 acted, so a row qualifies only while
        ' level n has neither a status nor a date. If several levels qualify on one row, each
        ' later statement in the series overwrites the value, and a null previous date gives a
        ' null age.
        gacTransTS(35).Sql = "UPDATE " & ltblFA & " SET current_approver_age = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date1", "GETDATE()", "") & "WHERE approval_queue2 = '1' " & "and isnull(approval_status2,'') = '' " & "and isnull(approval_date2,'') = '' "
        gacTransTS(36).Sql = "UPDATE " & ltblFA & " SET current_approver_age = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date2", "GETDATE()", "") & "WHERE approval_queue3 = '1' " & "and isnull(approval_status3,'') = '' " & "and isnull(approval_date3,'') = '' "
        gacTransTS(37).Sql = "UPDATE " & ltblFA & " SET current_approver_age = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date3", "GETDATE()", "") & "WHERE approval_queue4 = '1' " & "and isnull(approval_status4,'') = '' " & "and isnull(approval_date4,'') = '' "
        gacTransTS(38).Sql = "UPDATE " & ltblFA & " SET current_approver_age = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date4", "GETDATE()", "") & "WHERE approval_queue5 = '1' " & "and isnull(approval_status5,'') = '' " & "and isnull(approval_date5,'') = '' "
        ' Statements 39 to 43 and 58 to 62 set each level's approval age. Level 1 counts days from
        ' creation to approval_date1, and each later level counts from the previous level's date
        ' to its own. The isnull test skips rows where that level's date is null or empty.
        ' Example: approval dates 4 days apart give that level an age of 4.
        gacTransTS(39).Sql = "UPDATE " & ltblFA & " SET approval_age1 = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "create_timestamp", "approval_date1", "") & "WHERE isnull(approval_date1,'') <> '' "
        ' A null approval_date1 makes this age null even when approval_date2 is set, because the
        ' day difference has no start.
        gacTransTS(40).Sql = "UPDATE " & ltblFA & " SET approval_age2 = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date1", "approval_date2", "") & "WHERE isnull(approval_date2,'') <> '' "
        gacTransTS(41).Sql = "UPDATE " & ltblFA & " SET approval_age3  = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date2", "approval_date3", "") & "WHERE isnull(approval_date3,'') <> '' "
        gacTransTS(42).Sql = "UPDATE " & ltblFA & " SET approval_age4 = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date3", "approval_date4", "") & "WHERE isnull(approval_date4,'') <> '' "
        gacTransTS(43).Sql = "UPDATE " & ltblFA & " SET approval_age5 = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date4", "approval_date5", "") & "WHERE isnull(approval_date5,'') <> '' "
        ' Batch data comes through transactions and batches, keyed by trans_id. Only statement 2
        ' fills trans_id, so rows inserted by statements 3 and 4 are never matched here, and
        ' columns 93 to 96 stay empty for them.
        gacTransTS(44).Sql = "UPDATE " & ltblFA & " SET batch_nbr = t.batch_nbr~" & _
                             " batch_date = t.batch_date~" & _
                        " posted_by = b.posted_by~" & _
                        " post_ind = t.post_ind" & _
                        " FROM batches b, transactions t WHERE " & ltblFA & ".trans_id = t.trans_id " & _
                        "and b.batch_date = t.batch_date and b.batch_nbr = t.batch_nbr and b.practice_id = t.practice_id "
        gacTransTS(44).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(44).Sql, "~")
        ' For 'JJ' rows the person, source number and source id come from
        ' task_trans_approval_xref, matched on task_id. source2_id then feeds the charge sum in
        ' statement 46.
        gacTransTS(45).Sql = "UPDATE " & ltblFA & " SET name = isnull(per.last_name,'')" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "', '" & _
                    MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "isnull(per.first_name,'')" & _
                    MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & "' '" & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
                    "isnull(per.middle_name,'')~" & _
                    " person_nbr = per.person_nbr~" & _
                    " source_nbr = tt.source_nbr~" & _
                    " source1_id = per.person_id~" & _
                    " source2_id = tt.source_id" & _
                    " FROM person per, task_trans_approval_xref tt WHERE " & ltblFA & ".task_id = tt.task_id AND " & _
                    ltblFA & ".source_type = 'JJ' and tt.person_id = per.person_id "
        gacTransTS(45).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(45).Sql, "~")
        '' Task Trans Approval

        gacTransTS(46).Sql = "Update " & ltblFA & " set source_amt = ( select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0)) "
        ' 'JJ' rows sum the charges whose source_id is the id that statement 45 copied into
        ' source2_id.
        gacTransTS(46).Sql = gacTransTS(46).Sql & "FROM charges c WHERE " & ltblFA & ".source2_id = c.source_id and " & _
                        ltblFA & ".practice_id = c.practice_id and " & _
                        ltblFA & ".source_type = 'JJ') where source_type = 'JJ'"
        ' Statement 47 reaches the location through the encounter behind the approval's source_id.
        ' It sets location_id and location_name together, so it does not depend on statement 33.
        gacTransTS(47).Sql = "Update " & ltblFA & " set location_name = l.location_name, location_id = pe.location_id "
        gacTransTS(47).Sql = gacTransTS(47).Sql & "FROM patient_encounter pe, task_trans_approval_xref tt,  location_mstr l " & _
                            " WHERE " & ltblFA & ".task_id = tt.task_id AND " & ltblFA & ".source_type = 'JJ' " & _
                            "and tt.source_id = pe.enc_id and pe.location_id = l.location_id  "
        ' Statement 48 fills the transaction details and the payer for 'JJ' rows, joining
        ' task_trans_approval_xref's source_id to transactions and then to tran_code_mstr and
        ' payer_mstr. Statements 22 and 23 touch only 'CC' and 'DD' rows, so this payer_name does
        ' not collide with theirs.
        gacTransTS(48).Sql = "UPDATE " & ltblFA & " SET resubmission_reference_nbr = t.resubmission_reference_nbr~ tracking_desc_40 = t.tracking_desc_40~" & _
                                " tran_date = t.tran_date~" & _
                                " tran_amt = t.tran_amt~" & _
                                " transaction_notes = t.transaction_notes~" & _
                            " tran_code_description = tcm.description~" & _
                            " payer_name = pm.payer_name" & _
                            " FROM tran_code_mstr tcm, transactions t, task_trans_approval_xref tt, payer_mstr pm WHERE " & _
                            ltblFA & ".task_id = tt.task_id AND " & _
                            ltblFA & ".source_type = 'JJ'" & _
                            "and tcm.tran_code_id = t.tran_code_id and tt.source_id = t.source_id and pm.payer_id = t.payer_id "
        gacTransTS(48).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(48).Sql, "~")
        ' Statements 49 and 50 look up both subgrouping ids in the 'task_subgroupings' master
        ' list. Columns 114 and 115 name them.
        gacTransTS(49).Sql = "UPDATE " & ltblFA & " SET task_subgrouping1_desc = ml.mstr_list_item_desc" & _
                        " FROM mstr_lists ml WHERE " & ltblFA & ".task_subgrouping1_id = ml.mstr_list_item_id and mstr_list_type = 'task_subgroupings' "
        gacTransTS(49).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(49).Sql, "~")
        gacTransTS(50).Sql = "UPDATE " & ltblFA & " SET task_subgrouping2_desc = ml.mstr_list_item_desc" & _
                        " FROM mstr_lists ml WHERE " & ltblFA & ".task_subgrouping2_id = ml.mstr_list_item_id and mstr_list_type = 'task_subgroupings' "
        gacTransTS(50).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(50).Sql, "~")
        ' enc approval
        gacTransTS(51).Sql = "UPDATE " & ltblFA & " SET approval_amt = tt.approval_amt~" & _
                            " approval_user1 = tt.approval_user1~" & _
                            " approval_user_id1 = tt.approval_user_id1~" & _
                            " approval_status1 = tt.approval_status1~" & _
                            " approval_queue1 = tt.approval_queue1~" & _
                            " approval_date1 = convert(varchar(8),tt.approval_date1,112)~" & _
                            " approval_user2 = tt.approval_user2~" & _
                            " approval_user_id2 = tt.approval_user_id2~" & _
                            " approval_status2 = tt.approval_status2~" & _
                            " approval_queue2 = tt.approval_queue2~" & _
                            " approval_date2 = convert(varchar(8),tt.approval_date2,112)~" & _
                            " approval_user3 = tt.approval_user3~" & _
                            " approval_user_id3 = tt.approval_user_id3~" & _
                            " approval_status3 = tt.approval_status3~" & _
                            " approval_queue3 = tt.approval_queue3~" & _
                            " approval_date3 = convert(varchar(8),tt.approval_date3,112)~" & _
                            " approval_user4 = tt.approval_user4~" & _
                            " approval_user_id4 = tt.approval_user_id4~" & _
                            " approval_status4 = tt.approval_status4~" & _
                            " approval_queue4 = tt.approval_queue4~" & _
                            " approval_date4 = convert(varchar(8),tt.approval_date4,112)~" & _
                            " approval_user5 = tt.approval_user5~" & _
                            " approval_user_id5 = tt.approval_user_id5~" & _
                            " approval_status5 = tt.approval_status5~" & _
                            " approval_queue5 = tt.approval_queue5~" & _
                            " approval_date5 = convert(varchar(8),tt.approval_date5,112)~" & _
                            " approval_user6 = tt.approval_user6~" & _
                            " approval_user_id6 = tt.approval_user_id6~" & _
                            " approval_status6 = tt.approval_status6~" & _
                            " approval_queue6 = tt.approval_queue6~" & _
                            " approval_date6 = convert(varchar(8),tt.approval_date6,112)~" & _
                            " approval_user7 = tt.approval_user7~" & _
                            " approval_user_id7 = tt.approval_user_id7~" & _
                            " approval_status7 = tt.approval_status7~" & _
                            " approval_queue7 = tt.approval_queue7~" & _
                            " approval_date7 = convert(varchar(8),tt.approval_date7,112)~" & _
                            " approval_user8 = tt.approval_user8~" & _
                            " approval_user_id8 = tt.approval_user_id8~" & _
                            " approval_status8 = tt.approval_status8~" & _
                            " approval_queue8 = tt.approval_queue8~" & _
                            " approval_date8 = convert(varchar(8),tt.approval_date8,112)~" & _
                            " approval_user9 = tt.approval_user9~" & _
                            " approval_user_id9 = tt.approval_user_id9~" & _
                            " approval_status9 = tt.approval_status9~" & _
                            " approval_queue9 = tt.approval_queue9~" & _
                            " approval_date9 = convert(varchar(8),tt.approval_date9,112)~" & _
                            " approval_user10 = tt.approval_user10~" & _
                            " approval_user_id10 = tt.approval_user_id10~" & _
                            " approval_status10 = tt.approval_status10~" & _
                            " approval_queue10 = tt.approval_queue10~" & _
                            " approval_date10 = convert(varchar(8),tt.approval_date10,112)" & _
                            " FROM task_enc_approval_xref tt  WHERE " & ltblFA & ".task_id = tt.task_id AND " & _
                            ltblFA & ".practice_id = tt.practice_id "
        ' Statement 51 copies the amount and, for all ten levels, the user, user id, status, queue
        ' and date from task_enc_approval_xref. For any task that has an encounter approval row,
        ' this replaces what the insert took from task_trans_approval_xref, and tasks without such
        ' a row keep their inserted values.
        gacTransTS(51).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(51).Sql, "~")
        ' Maps status codes 1 to 4 to Approved, Denied, Pending and Returned for all ten levels.
        ' Any other code gives null because the CASEs have no ELSE. Only rows with at least one
        ' non-null status are touched. Statement 51 also writes the statuses, so this mapping must
        ' follow it for the text to match. Example: approval_status3 = 2 gives 'Denied'.
        gacTransTS(52).Sql = "UPDATE " & ltblFA & " SET " & "approval_status1_desc = Case when (approval_status1 = '1') then  'Approved' " & "when (approval_status1 = '2') then 'Denied' when (approval_status1 = '3') then  'Pending' " & "when (approval_status1 = '4') then 'Returned' end~ " & "approval_status2_desc = Case when (approval_status2 = '1') then  'Approved' when (approval_status2 = '2') then 'Denied' when (approval_status2 = '3') then 'Pending' " & "when (approval_status2 = '4') then 'Returned' end~ " & "approval_status3_desc = Case when (approval_status3 = '1') then  'Approved' when (approval_status3 = '2') then 'Denied' when (approval_status3 = '3') then 'Pending' " & "when (approval_status3 = '4') then 'Returned' end~ " & "approval_status4_desc = Case when (approval_status4 = '1') then  'Approved' when (approval_status4 = '2') then 'Denied' when (approval_status4 = '3') then 'Pending' " & "when (approval_status4 = '4') then 'Returned' end~ " & "approval_status5_desc = Case when (approval_status5 = '1') then  'Approved' when (approval_status5 = '2') then 'Denied' when (approval_status5 = '3') then 'Pending' " & "when (approval_status5 = '4') then 'Returned' end~ " & "approval_status6_desc = Case when (approval_status6 = '1') then  'Approved' when (approval_status6 = '2') then 'Denied' when (approval_status6 = '3') then 'Pending' " & "when (approval_status6 = '4') then 'Returned' end~ " & "approval_status7_desc = Case when (approval_status7 = '1') then  'Approved' when (approval_status7 = '2') then 'Denied' when (approval_status7 = '3') then 'Pending' " & "when (approval_status7 = '4') then 'Returned' end~ " & "approval_status8_desc = Case when (approval_status8 = '1') then  'Approved' when (approval_status8 = '2') then 'Denied' when (approval_status8 = '3') then 'Pending' " & "when (approval_status8 = '4') then 'Returned' end~ " & "approval_status9_desc = Case when (approval_status9 = '1') then  'Approved' when (approval_status9 = '2') then 'Denied' when (approval_status9 = '3') then 'Pending' " & "when (approval_status9 = '4') then 'Returned' end~ " & "approval_status10_desc = Case when (approval_status10 = '1') then  'Approved' when (approval_status10 = '2') then 'Denied' when (approval_status10 = '3') then 'Pending' " & "when (approval_status10 = '4') then 'Returned' end where approval_status1 is not null or " & "approval_status2 is not null or approval_status3 is not null or " & "approval_status4 is not null or approval_status5 is not null or " & "approval_status6 is not null or approval_status7 is not null or " & "approval_status8 is not null or approval_status9 is not null or " & "approval_status10 is not null "
        gacTransTS(52).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(52).Sql, "~")
        ' Levels 6 to 10 continue the current_approver_age series of statements 34 to 38, each
        ' measured from the previous level's date. Level 10, the last of these writers, takes
        ' precedence when several levels qualify on the same row.
        gacTransTS(53).Sql = "UPDATE " & ltblFA & " SET current_approver_age = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date5", "GETDATE()", "") & "WHERE approval_queue6 = '1' " & "and isnull(approval_status6,'') = '' " & "and isnull(approval_date6,'') = '' "
        gacTransTS(54).Sql = "UPDATE " & ltblFA & " SET current_approver_age = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date6", "GETDATE()", "") & "WHERE approval_queue7 = '1' " & "and isnull(approval_status7,'') = '' " & "and isnull(approval_date7,'') = '' "
        gacTransTS(55).Sql = "UPDATE " & ltblFA & " SET current_approver_age = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date7", "GETDATE()", "") & "WHERE approval_queue8 = '1' " & "and isnull(approval_status8,'') = '' " & "and isnull(approval_date8,'') = '' "
        gacTransTS(56).Sql = "UPDATE " & ltblFA & " SET current_approver_age = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date8", "GETDATE()", "") & "WHERE approval_queue9 = '1' " & "and isnull(approval_status9,'') = '' " & "and isnull(approval_date9,'') = '' "
        gacTransTS(57).Sql = "UPDATE " & ltblFA & " SET current_approver_age = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date9", "GETDATE()", "") & "WHERE approval_queue10 = '1' " & "and isnull(approval_status10,'') = '' " & "and isnull(approval_date10,'') = '' "

        ' Levels 6 to 10 continue the approval age series of statements 39 to 43, each counting
        ' days from the previous level's date to its own.
        gacTransTS(58).Sql = "UPDATE " & ltblFA & " SET approval_age6 = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date5", "approval_date6", "") & "WHERE isnull(approval_date6,'') <> '' "
        gacTransTS(59).Sql = "UPDATE " & ltblFA & " SET approval_age7 = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date6", "approval_date7", "") & "WHERE isnull(approval_date7,'') <> '' "
        gacTransTS(60).Sql = "UPDATE " & ltblFA & " SET approval_age8  = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date7", "approval_date8", "") & "WHERE isnull(approval_date8,'') <> '' "
        gacTransTS(61).Sql = "UPDATE " & ltblFA & " SET approval_age9 = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date8", "approval_date9", "") & "WHERE isnull(approval_date9,'') <> '' "
        gacTransTS(62).Sql = "UPDATE " & ltblFA & " SET approval_age10 = " & MITAREXGeneralRptsGlobals.gcODBC.GetDBDateDiff("dd", "approval_date9", "approval_date10", "") & "WHERE isnull(approval_date10,'') <> '' "

        ' Statements 63 to 72 set active_approver_name to level n's user when that level's queue
        ' is 0 or 1, its user type is 'U' or 'W', and it has a user id. A null queue fails the
        ' comparison. When several levels qualify, each later statement overwrites the earlier
        ' one, so run in index order the highest qualifying level wins.
        gacTransTS(63).Sql = "UPDATE " & ltblFA & " SET active_approver_name = approval_user1 where (approval_queue1 < '2' and (approval_user_type1 = 'U' or approval_user_type1 = 'W') and approval_user_id1 is not null) "
        ' These ten statements have no '~' separator but are still passed through the conversion,
        ' like the single-assignment updates earlier.
        gacTransTS(63).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(63).Sql, "~")

        ' Level 2 is tested after level 1, so a row where both qualify ends up with
        ' approval_user2.
        gacTransTS(64).Sql = "UPDATE " & ltblFA & " SET active_approver_name = approval_user2 where (approval_queue2 < '2' and (approval_user_type2 = 'U' or approval_user_type2 = 'W') and approval_user_id2 is not null) "
        gacTransTS(64).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(64).Sql, "~")

        gacTransTS(65).Sql = "UPDATE " & ltblFA & " SET active_approver_name = approval_user3 where (approval_queue3 < '2' and (approval_user_type3 = 'U' or approval_user_type3 = 'W') and approval_user_id3 is not null) "
        gacTransTS(65).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(65).Sql, "~")

        gacTransTS(66).Sql = "UPDATE " & ltblFA & " SET active_approver_name = approval_user4 where (approval_queue4 < '2' and (approval_user_type4 = 'U' or approval_user_type4 = 'W') and approval_user_id4 is not null) "
        gacTransTS(66).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(66).Sql, "~")

        gacTransTS(67).Sql = "UPDATE " & ltblFA & " SET active_approver_name = approval_user5 where (approval_queue5 < '2' and (approval_user_type5 = 'U' or approval_user_type5 = 'W') and approval_user_id5 is not null) "
        gacTransTS(67).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(67).Sql, "~")

        gacTransTS(68).Sql = "UPDATE " & ltblFA & " SET active_approver_name = approval_user6 where (approval_queue6 < '2' and (approval_user_type6 = 'U' or approval_user_type6 = 'W') and approval_user_id6 is not null) "
        gacTransTS(68).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(68).Sql, "~")
        gacTransTS(69).Sql = "UPDATE " & ltblFA & " SET active_approver_name = approval_user7 where (approval_queue7 < '2' and (approval_user_type7 = 'U' or approval_user_type7 = 'W') and approval_user_id7 is not null) "
        gacTransTS(69).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(69).Sql, "~")
        gacTransTS(70).Sql = "UPDATE " & ltblFA & " SET active_approver_name = approval_user8 where (approval_queue8 < '2' and (approval_user_type8 = 'U' or approval_user_type8 = 'W') and approval_user_id8 is not null) "
        gacTransTS(70).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(70).Sql, "~")
        gacTransTS(71).Sql = "UPDATE " & ltblFA & " SET active_approver_name = approval_user9 where (approval_queue9 < '2' and (approval_user_type9 = 'U' or approval_user_type9 = 'W') and approval_user_id9 is not null) "
        gacTransTS(71).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(71).Sql, "~")
        ' Level 10 is the last writer in this series. Column 69 lists all ten statements, 63 to
        ' 72.
        gacTransTS(72).Sql = "UPDATE " & ltblFA & " SET active_approver_name = approval_user10 where (approval_queue10 < '2' and (approval_user_type10 = 'U' or approval_user_type10 = 'W') and approval_user_id10 is not null) "
        gacTransTS(72).Sql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(gacTransTS(72).Sql, "~")

        ' History filter fields -- MUST match number of HISTORY tables
        Erase gacFilterFields
        ' The filter array is rebuilt on every call. Index 0 is unused, and slots 1 to 58 are
        ' created in the loop below before any With block touches them.
        ReDim gacFilterFields(58)

        For i = 1 To UBound(gacFilterFields)
            gacFilterFields(i) = New FilterFields.MITAREXRptFilterFields()
        Next i

        ' Due Date Range History
        With gacFilterFields(1)
            ' Filter fields 1 to 18 are six date ranges repeated for statements 2, 3 and 4 through
            ' SQLStatement. SQLInfo names the task_mstr column under alias t, and DefaultData
            ' holds two quoted YYYYMMDD bounds joined by 'and', both set to today. IncludeFilter
            ' is False for all eighteen, while every SQLTemp field below sets it True.
            .SQLInfo = " t.due_date "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Due Date"
            .SQLStatement = 2
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        With gacFilterFields(2)
            .SQLInfo = " t.start_date "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Start Date"
            .SQLStatement = 2
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        With gacFilterFields(3)
            .SQLInfo = " t.expiration_date "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Exp. Date"
            .SQLStatement = 2
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        With gacFilterFields(4)
            .SQLInfo = " t.followup_date "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Follow Up Date"
            .SQLStatement = 2
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        With gacFilterFields(5)
            .SQLInfo = " t.completion_date "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Complete Date"
            .SQLStatement = 2
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        With gacFilterFields(6)
            .SQLInfo = " t.create_timestamp "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 2
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With

        '' Due Date Range allowing future dates History
        With gacFilterFields(7)
            ' Fields 7 to 12 repeat fields 1 to 6 column for column but target statement 3, the
            ' user-recipient insert.
            .SQLInfo = " t.due_date "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Due Date"
            .SQLStatement = 3
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        With gacFilterFields(8)
            .SQLInfo = " t.start_date "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Start Date"
            .SQLStatement = 3
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        With gacFilterFields(9)
            .SQLInfo = " t.expiration_date "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Exp. Date"
            .SQLStatement = 3
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        With gacFilterFields(10)
            .SQLInfo = " t.followup_date "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Follow Up Date"
            .SQLStatement = 3
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        With gacFilterFields(11)
            .SQLInfo = " t.completion_date "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Complete Date"
            .SQLStatement = 3
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        With gacFilterFields(12)
            .SQLInfo = " t.create_timestamp "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 3
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        'All Open Tasks
        With gacFilterFields(13)
            ' Fields 13 to 18 do the same for statement 4, the insert of tasks that have no
            ' assignee.
            .SQLInfo = " t.due_date "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Due Date"
            .SQLStatement = 4
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        With gacFilterFields(14)
            .SQLInfo = " t.start_date "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Start Date"
            .SQLStatement = 4
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        With gacFilterFields(15)
            .SQLInfo = " t.expiration_date "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Exp. Date"
            .SQLStatement = 4
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        With gacFilterFields(16)
            .SQLInfo = " t.followup_date "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Follow Up Date"
            .SQLStatement = 4
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        With gacFilterFields(17)
            .SQLInfo = " t.completion_date "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Complete Date"
            .SQLStatement = 4
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        With gacFilterFields(18)
            .SQLInfo = " t.create_timestamp "
            .DataType = SQLVarChar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsStartDate & "' and '" & lsEndDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 4
            .DateType = DateRangeHistory
            .IncludeFilter = False
        End With
        ' Expired and Hidden Filters
        With gacFilterFields(19)
            ' Fields 19, 28 and 37 split one condition across two properties. SQLInfo opens ' and
            ' (expiration_date' and DefaultData closes it with "> today or blank-or-null)", so the
            ' parentheses balance only when the two are joined in that order. The result keeps
            ' tasks that expire after today or have no expiration date.
            .SQLInfo = " and (expiration_date"
            .DataType = SQLDate
            .FormatString = vbNullString
            .DefaultData = " > '" & MITAREXGeneralRptsGlobals.gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & MITAREXGeneralRptsGlobals.gcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
            .CaptionInfo = "Expired Tasks"
            .SQLStatement = 2
        End With
        With gacFilterFields(20)
            ' Fields 20, 29 and 38 follow the same split: ' and (t.delete_ind' followed by " =
            ' 'N')" keeps only tasks whose delete_ind is 'N'.
            .SQLInfo = " and (t.delete_ind"
            .DataType = SQLGroupID
            .FormatString = vbNullString
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 2
        End With
        With gacFilterFields(21)
            ' An SQLTemp field carries only a join condition in TempTableSQL, against the temp
            ' table named by TabType, which is the string form of its Dissimilar value. The
            ' condition is valid only if that table is part of the statement's FROM. Each temp
            ' table must also expose the column named here, such as practice_id for PR.
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.PR)
            .SQLStatement = 2
            .TempTableSQL = "AND t.practice_id = " & ltblPR & ".practice_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(22)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.TT)
            .SQLStatement = 2
            ' The temp tables' key columns differ by type: task_type_id here, status_code for ST,
            ' priority_code for PI, user_id for CB and source_type_code for TY.
            .TempTableSQL = "AND t.task_type_id = " & ltblTT & ".task_type_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(23)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.ST)
            .SQLStatement = 2
            .TempTableSQL = "AND t.task_status = " & ltblST & ".status_code "
            .IncludeFilter = True
        End With
        With gacFilterFields(24)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.PI)
            .SQLStatement = 2
            .TempTableSQL = "AND t.task_priority = " & ltblPI & ".priority_code "
            .IncludeFilter = True
        End With
        With gacFilterFields(25)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.CB)
            .SQLStatement = 2
            .TempTableSQL = "AND t.completed_by_user_id = " & ltblCB & ".user_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(26)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.TY)
            .SQLStatement = 2
            .TempTableSQL = "AND t.task_source_type = " & ltblTY & ".source_type_code "
            .IncludeFilter = True
        End With
        With gacFilterFields(27)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.AS) 'not needed in public version (table needed for drilldowns)
            .SQLStatement = 2
            ' For statement 2 the assignment filter matches in two ways. Either the row's
            ' workgroup (tr.workgroup_id) appears in the AS table with type 'R', or some
            ' task_user_xref row for the task has task_workgroup_recipient_ind = 'Y' and a user in
            ' the AS table. The first test needs alias tr, which only statement 2 defines.
            .TempTableSQL = "AND ((tr.practice_id = " & ltblAS & ".practice_id and tr.workgroup_id = " & ltblAS & ".user_id and " & ltblAS & ".type = 'R') or EXISTS (select * from task_user_xref u Where u.task_id = t.task_id and u.practice_id = t.practice_id  and u.task_workgroup_recipient_ind = 'Y' and " & ltblAS & ".user_id = u.user_id))"
            ' SpecialtyString holds the negation of both tests: one NOT EXISTS for the workgroup
            ' path and one for the user path, both against the same AS table.
            .SpecialtyString = " and not exists (select * from " & ltblAS & " where tr.workgroup_id = " & ltblAS & ".user_id and " & ltblAS & ".type = 'R') and not exists (select * from task_user_xref u, " & ltblAS & " Where u.task_id = t.task_id and u.practice_id = t.practice_id and u.task_workgroup_recipient_ind = 'Y' and " & ltblAS & ".user_id = u.user_id) "
            .IncludeFilter = True
        End With
        ' Expired and Hidden Filters
        With gacFilterFields(28)
            ' Fields 28 to 36 mirror fields 19 to 27 for statement 3, changing only SQLStatement
            ' except for the assignment test in field 36.
            .SQLInfo = " and (expiration_date"
            .DataType = SQLDate
            .FormatString = vbNullString
            .DefaultData = " > '" & MITAREXGeneralRptsGlobals.gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & MITAREXGeneralRptsGlobals.gcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
            .CaptionInfo = "Expired Tasks"
            .SQLStatement = 3
        End With
        With gacFilterFields(29)
            .SQLInfo = " and (t.delete_ind"
            .DataType = SQLGroupID
            .FormatString = vbNullString
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 3
        End With
        With gacFilterFields(30)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.PR)
            .SQLStatement = 3
            .TempTableSQL = "AND t.practice_id = " & ltblPR & ".practice_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(31)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.TT)
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_type_id = " & ltblTT & ".task_type_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(32)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.ST)
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_status = " & ltblST & ".status_code "
            .IncludeFilter = True
        End With
        With gacFilterFields(33)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.PI)
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_priority = " & ltblPI & ".priority_code "
            .IncludeFilter = True
        End With
        With gacFilterFields(34)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.CB)
            .SQLStatement = 3
            .TempTableSQL = "AND t.completed_by_user_id = " & ltblCB & ".user_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(35)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.TY)
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_source_type = " & ltblTY & ".source_type_code "
            .IncludeFilter = True
        End With
        With gacFilterFields(36)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.AS)
            .SQLStatement = 3
            ' For statement 3 the assignment test compares tu.user_id, the recipient row joined by
            ' the insert, with AS rows of type 'U', and SpecialtyString is its NOT EXISTS
            ' negation. Statement 4 joins no assignment table, so no AS field targets it.
            .TempTableSQL = "AND tu.user_id = " & ltblAS & ".user_id and " & ltblAS & ".type = 'U' "
            .SpecialtyString = "AND not exists (select * from " & ltblAS & " where tu.user_id = " & ltblAS & ".user_id and " & ltblAS & ".type = 'U') "
            .IncludeFilter = True
        End With
        ' Expired and Hidden Filters
        With gacFilterFields(37)
            ' Fields 37 to 44 repeat the expiration, hidden and lookup filters for statement 4.
            .SQLInfo = " and (expiration_date"
            .DataType = SQLDate
            .FormatString = vbNullString
            .DefaultData = " > '" & MITAREXGeneralRptsGlobals.gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & MITAREXGeneralRptsGlobals.gcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
            .CaptionInfo = "Expired Tasks"
            .SQLStatement = 4
        End With
        With gacFilterFields(38)
            .SQLInfo = " and (t.delete_ind"
            .DataType = SQLGroupID
            .FormatString = vbNullString
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 4
        End With
        With gacFilterFields(39)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.PR)
            .SQLStatement = 4
            .TempTableSQL = "AND t.practice_id = " & ltblPR & ".practice_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(40)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.TT)
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_type_id = " & ltblTT & ".task_type_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(41)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.ST)
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_status = " & ltblST & ".status_code "
            .IncludeFilter = True
        End With
        With gacFilterFields(42)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.PI)
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_priority = " & ltblPI & ".priority_code "
            .IncludeFilter = True
        End With
        With gacFilterFields(43)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.CB)
            .SQLStatement = 4
            .TempTableSQL = "AND t.completed_by_user_id = " & ltblCB & ".user_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(44)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.TY)
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_source_type = " & ltblTY & ".source_type_code "
            .IncludeFilter = True
        End With
        With gacFilterFields(45)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.LO)
            .SQLStatement = NoSQL
            ' Field 45 has SQLStatement NoSQL and joins on ltblFA.location_id, so it works against
            ' the filled report table rather than task_mstr. location_id is written there by
            ' statements 13, 14 and 47, not by any insert.
            .TempTableSQL = "AND " & ltblFA & ".location_id = " & ltblLO & ".location_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(46)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.AP)
            .SQLStatement = 2
            ' The approver filter keeps a task when any of the ten user ids on tt or on tt1 is in
            ' the AP table and that level's ISNULL(queue,'0') compares greater than '-1'. A null
            ' queue therefore passes as '0', while a queue of -1 does not. This is why statements
            ' 2, 3 and 4 all left-join task_enc_approval_xref as tt1.
            .TempTableSQL = "AND ((tt.Approval_user_id1 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue1,'0') > '-1') " & _
                "or (tt.Approval_user_id2 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue2, '0') > '-1') " & _
                 "or (tt.Approval_user_id3 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue3, '0') > '-1') " & _
                  "or (tt.Approval_user_id4 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue4,'0') > '-1') " & _
                   "or (tt.Approval_user_id5 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue5,'0') > '-1') " & _
                    "or (tt.Approval_user_id6 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue6,'0') > '-1') " & _
                    "or (tt.Approval_user_id6 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue6,'0') > '-1') " & _
                    "or (tt.Approval_user_id7 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue7,'0') > '-1') " & _
                    "or (tt.Approval_user_id8 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue8,'0') > '-1') " & _
                    "or (tt.Approval_user_id9 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue9,'0') > '-1') " & _
                     "or (tt.Approval_user_id10 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue10,'0') > '-1') " & _
                        "OR (tt1.Approval_user_id1 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue1,'0') > '-1') " & _
                "or (tt1.Approval_user_id2 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue2, '0') > '-1') " & _
                 "or (tt1.Approval_user_id3 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue3, '0') > '-1') " & _
                  "or (tt1.Approval_user_id4 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue4,'0') > '-1') " & _
                   "or (tt1.Approval_user_id5 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue5,'0') > '-1') " & _
                    "or (tt1.Approval_user_id6 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue6,'0') > '-1') " & _
                    "or (tt1.Approval_user_id7 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue7,'0') > '-1') " & _
                    " or (tt1.Approval_user_id8 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue8,'0') > '-1') " & _
                    " or (tt1.Approval_user_id9 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue9,'0') > '-1') " & _
                     " or (tt1.Approval_user_id10 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue10,'0') > '-1') )"
            .IncludeFilter = True
        End With
        With gacFilterFields(47)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.AP)
            ' Field 47 applies the same approver test to statement 3, which defines the same tt
            ' and tt1 aliases.
            .SQLStatement = 3
            .TempTableSQL = "AND ((tt.Approval_user_id1 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue1,'0') > '-1') " & _
                "or (tt.Approval_user_id2 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue2, '0') > '-1') " & _
                 "or (tt.Approval_user_id3 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue3, '0') > '-1') " & _
                  "or (tt.Approval_user_id4 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue4,'0') > '-1') " & _
                   "or (tt.Approval_user_id5 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue5,'0') > '-1') " & _
                    "or (tt.Approval_user_id6 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue6,'0') > '-1') " & _
                    "or (tt.Approval_user_id6 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue6,'0') > '-1') " & _
                    "or (tt.Approval_user_id7 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue7,'0') > '-1') " & _
                    "or (tt.Approval_user_id8 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue8,'0') > '-1') " & _
                    "or (tt.Approval_user_id9 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue9,'0') > '-1') " & _
                    "or (tt.Approval_user_id10 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue10,'0') > '-1') " & _
                       "OR (tt1.Approval_user_id1 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue1,'0') > '-1') " & _
                "or (tt1.Approval_user_id2 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue2, '0') > '-1') " & _
                 "or (tt1.Approval_user_id3 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue3, '0') > '-1') " & _
                  "or (tt1.Approval_user_id4 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue4,'0') > '-1') " & _
                   "or (tt1.Approval_user_id5 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue5,'0') > '-1') " & _
                    "or (tt1.Approval_user_id6 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue6,'0') > '-1') " & _
                    "or (tt1.Approval_user_id7 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue7,'0') > '-1') " & _
                    " or (tt1.Approval_user_id8 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue8,'0') > '-1') " & _
                    " or (tt1.Approval_user_id9 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue9,'0') > '-1') " & _
                     " or (tt1.Approval_user_id10 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue10,'0') > '-1') )"
            .IncludeFilter = True
        End With
        With gacFilterFields(48)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.AP)
            ' Field 48 applies the same approver test to statement 4.
            .SQLStatement = 4
            .TempTableSQL = "AND ((tt.Approval_user_id1 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue1,'0') > '-1') " & _
                "or (tt.Approval_user_id2 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue2, '0') > '-1') " & _
                 "or (tt.Approval_user_id3 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue3, '0') > '-1') " & _
                  "or (tt.Approval_user_id4 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue4,'0') > '-1') " & _
                   "or (tt.Approval_user_id5 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue5,'0') > '-1') " & _
                    "or (tt.Approval_user_id6 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue6,'0') > '-1') " & _
                    "or (tt.Approval_user_id6 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue6,'0') > '-1') " & _
                    "or (tt.Approval_user_id7 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue7,'0') > '-1') " & _
                    "or (tt.Approval_user_id8 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue8,'0') > '-1') " & _
                    "or (tt.Approval_user_id9 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue9,'0') > '-1') " & _
                    "or (tt.Approval_user_id10 = " & ltblAP & ".user_id and ISNULL(tt.approval_queue10,'0') > '-1') " & _
                       "OR (tt1.Approval_user_id1 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue1,'0') > '-1') " & _
                "or (tt1.Approval_user_id2 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue2, '0') > '-1') " & _
                 "or (tt1.Approval_user_id3 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue3, '0') > '-1') " & _
                  "or (tt1.Approval_user_id4 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue4,'0') > '-1') " & _
                   "or (tt1.Approval_user_id5 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue5,'0') > '-1') " & _
                    "or (tt1.Approval_user_id6 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue6,'0') > '-1') " & _
                    "or (tt1.Approval_user_id7 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue7,'0') > '-1') " & _
                    " or (tt1.Approval_user_id8 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue8,'0') > '-1') " & _
                    " or (tt1.Approval_user_id9 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue9,'0') > '-1') " & _
                     " or (tt1.Approval_user_id10 = " & ltblAP & ".user_id and ISNULL(tt1.approval_queue10,'0') > '-1') )"
            .IncludeFilter = True
        End With

        ' gacFilterFields to support the SQLStatement = VALUE
        ' to make it unique from the filter fields listed
        ' above.  Let's try it, but note, if the filter fields
        ' are not collected correctly, then one may revert
        ' back to the approach of converting PRAC, GROUP, USER,
        ' and ENTITY to the temp table (follow filters listed
        ' above as example for other implementations).
        With gacFilterFields(49)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.PR)
            .SQLStatement = NoSQL ' the temp table's DATA cannot be PFR
            ' Like field 45, this field joins against the report table itself, here on
            ' practice_id, instead of task_mstr's alias t.
            .TempTableSQL = "AND " & ltblFA & ".practice_id = " & ltblPR & ".practice_id "
            .IncludeFilter = True
        End With

        'Task Subgrouping1
        With gacFilterFields(50)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.SF)
            ' Fields 50 to 55 filter task_subgrouping1_id through the SF table and
            ' task_subgrouping2_id through the SS table, for statements 2, 3 and 4 in turn.
            .SQLStatement = 2
            .TempTableSQL = "AND t.task_subgrouping1_id = " & ltblSF & ".task_subgrouping1_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(51)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.SF)
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_subgrouping1_id = " & ltblSF & ".task_subgrouping1_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(52)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.SF)
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_subgrouping1_id = " & ltblSF & ".task_subgrouping1_id "
            .IncludeFilter = True
        End With

        'Task Subgrouping2
        With gacFilterFields(53)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.SS)
            .SQLStatement = 2
            .TempTableSQL = "AND t.task_subgrouping2_id = " & ltblSS & ".task_subgrouping2_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(54)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.SS)
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_subgrouping2_id = " & ltblSS & ".task_subgrouping2_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(55)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.SS)
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_subgrouping2_id = " & ltblSS & ".task_subgrouping2_id "
            .IncludeFilter = True
        End With
        'Approval Status
        With gacFilterFields(56)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.PrefA)
            .SQLStatement = 2
            ' Fields 56 to 58 apply the approval status filter to statements 2, 3 and 4. A task
            ' passes when any of the twenty status slots on tt or tt1 matches an
            ' approval_status_code in the PrefA table, under the same queue rule as the approver
            ' filter.
            .TempTableSQL = "AND ((tt.approval_status1 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue1,'0') > '-1') " & _
                "or (tt.approval_status2 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue2,'0') > '-1') " & _
                "or (tt.approval_status3 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue3,'0') > '-1') " & _
                "or (tt.approval_status4 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue4,'0') > '-1') " & _
                "or (tt.approval_status5 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue5,'0') > '-1') " & _
                "or (tt.approval_status6 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue6,'0') > '-1') " & _
                "or (tt.approval_status7 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue7,'0') > '-1') " & _
                "or (tt.approval_status8 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue8,'0') > '-1') " & _
                "or (tt.approval_status9 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue9,'0') > '-1') " & _
                "or (tt.approval_status10 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue10,'0') > '-1') " & _
                "OR (tt1.approval_status1 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue1,'0') > '-1') " & _
                "or (tt1.approval_status2 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue2,'0') > '-1') " & _
                "or (tt1.approval_status3 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue3,'0') > '-1') " & _
                "or (tt1.approval_status4 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue4,'0') > '-1') " & _
                "or (tt1.approval_status5 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue5,'0') > '-1') " & _
                "or (tt1.approval_status6 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue6,'0') > '-1') " & _
                "or (tt1.approval_status7 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue7,'0') > '-1') " & _
                "or (tt1.approval_status8 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue8,'0') > '-1') " & _
                "or (tt1.approval_status9 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue9,'0') > '-1') " & _
                "or (tt1.approval_status10 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue10,'0') > '-1'))"
            .IncludeFilter = True
        End With
        With gacFilterFields(57)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.PrefA)
            .SQLStatement = 3
            .TempTableSQL = "AND ((tt.approval_status1 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue1,'0') > '-1') " & _
                "or (tt.approval_status2 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue2,'0') > '-1') " & _
                "or (tt.approval_status3 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue3,'0') > '-1') " & _
                "or (tt.approval_status4 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue4,'0') > '-1') " & _
                "or (tt.approval_status5 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue5,'0') > '-1') " & _
                "or (tt.approval_status6 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue6,'0') > '-1') " & _
                "or (tt.approval_status7 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue7,'0') > '-1') " & _
                "or (tt.approval_status8 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue8,'0') > '-1') " & _
                "or (tt.approval_status9 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue9,'0') > '-1') " & _
                "or (tt.approval_status10 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue10,'0') > '-1') " & _
                "OR (tt1.approval_status1 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue1,'0') > '-1') " & _
                "or (tt1.approval_status2 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue2,'0') > '-1') " & _
                "or (tt1.approval_status3 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue3,'0') > '-1') " & _
                "or (tt1.approval_status4 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue4,'0') > '-1') " & _
                "or (tt1.approval_status5 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue5,'0') > '-1') " & _
                "or (tt1.approval_status6 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue6,'0') > '-1') " & _
                "or (tt1.approval_status7 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue7,'0') > '-1') " & _
                "or (tt1.approval_status8 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue8,'0') > '-1') " & _
                "or (tt1.approval_status9 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue9,'0') > '-1') " & _
                "or (tt1.approval_status10 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue10,'0') > '-1'))"
            .IncludeFilter = True
        End With
        With gacFilterFields(58)
            .DataType = SQLTemp
            .TabType = CStr(Dissimilar.PrefA)
            .SQLStatement = 4
            .TempTableSQL = "AND ((tt.approval_status1 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue1,'0') > '-1') " & _
                "or (tt.approval_status2 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue2,'0') > '-1') " & _
                "or (tt.approval_status3 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue3,'0') > '-1') " & _
                "or (tt.approval_status4 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue4,'0') > '-1') " & _
                "or (tt.approval_status5 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue5,'0') > '-1') " & _
                "or (tt.approval_status6 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue6,'0') > '-1') " & _
                "or (tt.approval_status7 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue7,'0') > '-1') " & _
                "or (tt.approval_status8 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue8,'0') > '-1') " & _
                "or (tt.approval_status9 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue9,'0') > '-1') " & _
                "or (tt.approval_status10 = " & ltblPrefA & ".approval_status_code and ISNULL(tt.approval_queue10,'0') > '-1') " & _
                "OR (tt1.approval_status1 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue1,'0') > '-1') " & _
                "or (tt1.approval_status2 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue2,'0') > '-1') " & _
                "or (tt1.approval_status3 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue3,'0') > '-1') " & _
                "or (tt1.approval_status4 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue4,'0') > '-1') " & _
                "or (tt1.approval_status5 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue5,'0') > '-1') " & _
                "or (tt1.approval_status6 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue6,'0') > '-1') " & _
                "or (tt1.approval_status7 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue7,'0') > '-1') " & _
                "or (tt1.approval_status8 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue8,'0') > '-1') " & _
                "or (tt1.approval_status9 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue9,'0') > '-1') " & _
                "or (tt1.approval_status10 = " & ltblPrefA & ".approval_status_code and ISNULL(tt1.approval_queue10,'0') > '-1'))"
            .IncludeFilter = True
        End With

        gcTrans = New Odbc.MITAREXTransType()
        With gcTrans
            ' gcTrans is replaced with a new object, and Init runs before any of its properties
            ' are set.
            .Init()
            .Trans = "select"
            .Table = ltblFA
            ' The select reads the text fields such as status_desc and priority_desc rather than
            ' the stored codes. The ten approval groups appear as user, user id, status text,
            ' queue, date and age, the same order gacColumns 9 to 68 use. Identifiers such as
            ' practice_id, the source ids, source_type and task_id are grouped near the end, as in
            ' columns 108 to 113.
            .Columns = "practice_name, source_type_desc, source_nbr, name, location_name, " & _
                       "person_nbr, task_type_desc, approval_amt, approval_user1, approval_user_id1, approval_status1_desc, " & _
                       "approval_queue1, approval_date1,  approval_age1, approval_user2, " & _
                       "approval_user_id2, approval_status2_desc, approval_queue2, " & _
                       "approval_date2, approval_age2, approval_user3, approval_user_id3, " & _
                       "approval_status3_desc, approval_queue3, approval_date3, approval_age3, approval_user4, " & _
                       "approval_user_id4, approval_status4_desc, approval_queue4, approval_date4, approval_age4, " & _
                        "approval_user5, approval_user_id5, approval_status5_desc, " & _
                        "approval_queue5, approval_date5, approval_age5, approval_user6, " & _
                        "approval_user_id6, approval_status6_desc, approval_queue6, approval_date6, approval_age6, " & _
                        "approval_user7, approval_user_id7, approval_status7_desc, " & _
                        "approval_queue7, approval_date7, approval_age7, approval_user8, " & _
                        "approval_user_id8, approval_status8_desc, approval_queue8, approval_date8, approval_age8, " & _
                        "approval_user9, approval_user_id9, approval_status9_desc, " & _
                        "approval_queue9, approval_date9, approval_age9, approval_user10, " & _
                        "approval_user_id10, approval_status10_desc, approval_queue10, approval_date10, approval_age10, active_approver_name, " & _
                        "task_value, subject, start_date, due_date, expiration_date, followup_date, " & _
                        "completion_date, completion_reason_desc, status_desc, priority_desc, " & _
                        "task_instructions, task_details, task_origin, " & _
                        "user_name_desc, completed_by_user_name, appt_date, " & _
                        "financial_class_desc, payer_name, contracted_payer_ind, source_amt, " & _
                        "delete_ind, tran_date, tran_code_description, tran_amt, tracking_desc_40, resubmission_reference_nbr, transaction_notes, creator_name, " & _
                        "create_timestamp, signature_name, modify_timestamp, " & _
                        "practice_id, source1_id, source2_id, source3_id, source_type, " & _
                        "task_id, create_age, modify_age, task_subgrouping1_desc, task_subgrouping2_desc  "
            ' Where is left as Nothing, so this select adds no condition of its own.
            .Where = Nothing
            ' OrderBy carries its own 'order by' keyword. Sorting by practice name and then source
            ' type text matches SortOrder 1 and 2 on columns 1 and 2.
            .OrderBy = "order by practice_name, source_type_desc"
        End With
        Erase gacColumns
        ' gacColumns is rebuilt with bound 115. The loop gives every column a fresh object with
        ' the FTGroupBy default, which individual columns below override with FTRowFilter,
        ' FTDateRange, FTNumeric or plain numbers.
        ReDim gacColumns(115)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New Columns.MITAREXReportColumns()
            gacColumns(i).FilterType = FilterTypes.FTGroupBy
        Next i
        i = 1 'CONTROL to avoid mis-matching the columns
        '1
        With gacColumns(i)
            ' i names the slot in each block and is advanced after it, so the numbered comments
            ' track i. Inserting a column means renumbering every later block and raising the
            ' ReDim bound.
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnAlias = 1
            .FilterType = FilterTypes.FTRowFilter 'not included in any drop downs
        End With
        i = i + 1
        '2
        With gacColumns(i)
            .ColumnName = "ST"
            .ColumnWidth = 80
            .FilterColumn = "source_type_desc"
            .SortOrder = 2
            ' SQLStatement is a comma-separated list of gacTransTS indexes held as text; '8' is
            ' the update that fills source_type_desc.
            .SQLStatement = "8"
            .ColumnAlias = 761
            .FilterType = FilterTypes.FTRowFilter 'not included in any drop downs
        End With
        i = i + 1
        '3
        With gacColumns(i)
            .ColumnName = "Source Nbr"
            .ColumnWidth = 69
            .ColumnAlign = 2
            .FilterColumn = "source_nbr"
            .ColumnAlias = 91
            ' Source number shares its statement list with column 4: statements 12 to 19 and 45,
            ' the per-source_type updates.
            .SQLStatement = "12,13,14,15,16,17,18,19,45"
            ' The practice preference MedMgrAcctCaption is read twice. For 'C' or 'D' the Then
            ' branch is empty and FormatCol keeps its default; for any other value FormatCol
            ' becomes 87.
            If MITAREXGeneralRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.MedMgrAcctCaption, False) = "C" _
                Or MITAREXGeneralRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.MedMgrAcctCaption, False) = "D" Then
            Else
                .FormatCol = 87
            End If
        End With
        i = i + 1
        '4
        With gacColumns(i)
            .ColumnName = "Name"
            .ColumnWidth = 93
            .FilterColumn = "name"
            .SQLStatement = "12,13,14,15,16,17,18,19,45"
            .ColumnAlias = 94
        End With
        i = i + 1
        '5
        With gacColumns(i)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .FilterColumn = "location_name"
            ' Location name lists 13 and 14, which set location_id, 33, which looks up the name,
            ' and 47, which sets both.
            .SQLStatement = "13,14,33,47"
            .ColumnAlias = 73
        End With
        i = i + 1
        '6
        With gacColumns(i)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
            .SQLStatement = "12,13,14,16,18,19"
        End With
        i = i + 1
        '7
        With gacColumns(i)
            .ColumnName = "Type Desc"
            .ColumnWidth = 80
            .FilterColumn = "task_type_desc"
            ' '11' is the update that fills task_type_desc and task_value. Column 70 shows
            ' task_value without listing a statement.
            .SQLStatement = "11"
            .ColumnAlias = 760
            .FilterType = FilterTypes.FTRowFilter 'not included in any drop downs
        End With
        i = i + 1
        '8
        With gacColumns(i)
            .ColumnName = "App Amt"
            .ColumnWidth = 0
            .FilterColumn = "approval_amt"
            .ColumnAlign = 2
            ' Approval columns 8 to 68 list no statement. Their values come from the inserts and
            ' statement 51, and the status texts from statement 52.
            .ColumnAlias = 2706
        End With
        i = i + 1
        '9
        With gacColumns(i)
            .ColumnName = "App Usr1"
            .ColumnWidth = 0
            .FilterColumn = "approval_user1"
            .ColumnAlias = 2707
        End With
        i = i + 1
        '10
        With gacColumns(i)
            .ColumnName = "App Usrid1"
            .ColumnWidth = 0
            .FilterColumn = "approval_user_id1"
            .ColumnAlign = 2
            .ColumnAlias = 2708
        End With
        i = i + 1
        '11
        With gacColumns(i)
            .ColumnName = "App Sts1"
            .ColumnWidth = 0
            ' Status columns show the _desc text set by statement 52, not the numeric
            ' approval_status, so codes outside 1 to 4 appear blank.
            .FilterColumn = "approval_status1_desc"
            .ColumnAlias = 2709
        End With
        i = i + 1
        '12
        With gacColumns(i)
            .ColumnName = "App Que1"
            .ColumnWidth = 0
            ' Queue columns show the stored queue value that the active approver and current-age
            ' statements test.
            .FilterColumn = "approval_queue1"
            .ColumnAlign = 1
            .ColumnAlias = 2710
        End With
        i = i + 1
        '13
        With gacColumns(i)
            .ColumnName = "App Dt1"
            .ColumnWidth = 0
            .FilterColumn = "approval_date1"
            ' FormatCol 13 is used on the 8-character YYYYMMDD fields (approval dates, task dates,
            ' appt_date, batch_date), and FormatCol 39 on the datetime fields (tran_date,
            ' create_timestamp, modify_timestamp).
            .FormatCol = 13
            .FilterType = 2 'must be set to sort properly within public filtering
            .ColumnAlias = 2730
        End With
        i = i + 1
        '14
        With gacColumns(i)
            .ColumnName = "App Age1"
            .ColumnWidth = 0
            ' Age columns are char(8) in the report table. They are filled by statements 39 to 43
            ' and 58 to 62, which these columns do not list.
            .FilterColumn = "approval_age1"
            .ColumnAlias = 2735
        End With
        i = i + 1
        '15
        With gacColumns(i)
            .ColumnName = "App Usr2"
            .ColumnWidth = 0
            .FilterColumn = "approval_user2"
            .ColumnAlias = 2711
        End With
        i = i + 1
        '16
        With gacColumns(i)
            .ColumnName = "App Usrid2"
            .ColumnWidth = 0
            .FilterColumn = "approval_user_id2"
            .ColumnAlign = 2
            .ColumnAlias = 2712
        End With
        i = i + 1
        '17
        With gacColumns(i)
            .ColumnName = "App Sts2"
            .ColumnWidth = 0
            .FilterColumn = "approval_status2_desc"
            .ColumnAlias = 2713
        End With
        i = i + 1
        '18
        With gacColumns(i)
            .ColumnName = "App Que2"
            .ColumnWidth = 0
            .FilterColumn = "approval_queue2"
            .ColumnAlign = 1
            .ColumnAlias = 2714
        End With
        i = i + 1
        '19
        With gacColumns(i)
            .ColumnName = "App Dt2"
            .ColumnWidth = 0
            .FilterColumn = "approval_date2"
            .FormatCol = 13
            .FilterType = 2 'must be set to sort properly within public filtering
            .ColumnAlias = 2731
        End With
        i = i + 1
        '20
        With gacColumns(i)
            .ColumnName = "App Age2"
            .ColumnWidth = 0
            .FilterColumn = "approval_age2"
            .ColumnAlias = 2736
        End With
        i = i + 1
        '21
        With gacColumns(i)
            .ColumnName = "App Usr3"
            .ColumnWidth = 0
            .FilterColumn = "approval_user3"
            .ColumnAlias = 2715
        End With
        i = i + 1
        '22
        With gacColumns(i)
            .ColumnName = "App Usrid3"
            .ColumnWidth = 0
            .FilterColumn = "approval_user_id3"
            .ColumnAlign = 2
            .ColumnAlias = 2716
        End With
        i = i + 1
        '23
        With gacColumns(i)
            .ColumnName = "App Sts3"
            .ColumnWidth = 0
            .FilterColumn = "approval_status3_desc"
            .ColumnAlias = 2717
        End With
        i = i + 1
        '24
        With gacColumns(i)
            .ColumnName = "App Que3"
            .ColumnWidth = 0
            .FilterColumn = "approval_queue3"
            .ColumnAlign = 1
            .ColumnAlias = 2718
        End With
        i = i + 1
        '25
        With gacColumns(i)
            .ColumnName = "App Dt3"
            .ColumnWidth = 0
            .FilterColumn = "approval_date3"
            .FormatCol = 13
            .FilterType = 2 'must be set to sort properly within public filtering
            .ColumnAlias = 2732
        End With
        i = i + 1
        '26
        With gacColumns(i)
            .ColumnName = "App Age3"
            .ColumnWidth = 0
            .FilterColumn = "approval_age3"
            .ColumnAlias = 2737
        End With
        i = i + 1
        '27
        With gacColumns(i)
            .ColumnName = "App Usr4"
            .ColumnWidth = 0
            .FilterColumn = "approval_user4"
            .ColumnAlias = 2719
        End With
        i = i + 1
        '28
        With gacColumns(i)
            .ColumnName = "App Usrid4"
            .ColumnWidth = 0
            .FilterColumn = "approval_user_id4"
            .ColumnAlign = 2
            .ColumnAlias = 2720
        End With
        i = i + 1
        '29
        With gacColumns(i)
            .ColumnName = "App Sts4"
            .ColumnWidth = 0
            .FilterColumn = "approval_status4_desc"
            .ColumnAlias = 2721
        End With
        i = i + 1
        '30
        With gacColumns(i)
            .ColumnName = "App Que4"
            .ColumnWidth = 0
            .FilterColumn = "approval_queue4"
            .ColumnAlign = 1
            .ColumnAlias = 2722
        End With
        i = i + 1
        '31
        With gacColumns(i)
            .ColumnName = "App Dt4"
            .ColumnWidth = 0
            .FilterColumn = "approval_date4"
            .FormatCol = 13
            .FilterType = 2 'must be set to sort properly within public filtering
            .ColumnAlias = 2733
        End With
        i = i + 1
        '32
        With gacColumns(i)
            .ColumnName = "App Age4"
            .ColumnWidth = 0
            .FilterColumn = "approval_age4"
            .ColumnAlias = 2738
        End With
        i = i + 1
        '33
        With gacColumns(i)
            .ColumnName = "App Usr5"
            .ColumnWidth = 0
            .FilterColumn = "approval_user5"
            .ColumnAlias = 2723
        End With
        i = i + 1
        '34
        With gacColumns(i)
            .ColumnName = "App Usrid5"
            .ColumnWidth = 0
            .FilterColumn = "approval_user_id5"
            .ColumnAlign = 2
            .ColumnAlias = 2724
        End With
        i = i + 1
        '35
        With gacColumns(i)
            .ColumnName = "App Sts5"
            .ColumnWidth = 0
            .FilterColumn = "approval_status5_desc"
            .ColumnAlias = 2725
        End With
        i = i + 1
        '36
        With gacColumns(i)
            .ColumnName = "App Que5"
            .ColumnWidth = 0
            .FilterColumn = "approval_queue5"
            .ColumnAlign = 1
            .ColumnAlias = 2726
        End With
        i = i + 1
        '37
        With gacColumns(i)
            .ColumnName = "App Dt5"
            .ColumnWidth = 0
            .FilterColumn = "approval_date5"
            .FormatCol = 13
            .ColumnAlias = 2734
            .FilterType = 2 'must be set to sort properly within public filtering
        End With
        i = i + 1
        '38
        With gacColumns(i)
            .ColumnName = "App Age5"
            .ColumnWidth = 0
            .FilterColumn = "approval_age5"
            .ColumnAlias = 2739
        End With
        i = i + 1
        '39
        With gacColumns(i)
            .ColumnName = "App Usr6"
            .ColumnWidth = 0
            .FilterColumn = "approval_user6"
            .ColumnAlias = 2951
        End With
        i = i + 1
        '40
        With gacColumns(i)
            .ColumnName = "App Usrid6"
            .ColumnWidth = 0
            .FilterColumn = "approval_user_id6"
            .ColumnAlign = 2
            .ColumnAlias = 2952
        End With
        i = i + 1
        '41
        With gacColumns(i)
            .ColumnName = "App Sts6"
            .ColumnWidth = 0
            .FilterColumn = "approval_status6_desc"
            .ColumnAlias = 2953
        End With
        i = i + 1
        '42
        With gacColumns(i)
            .ColumnName = "App Que6"
            .ColumnWidth = 0
            .FilterColumn = "approval_queue6"
            .ColumnAlias = 2954
        End With
        i = i + 1
        '43
        With gacColumns(i)
            .ColumnName = "App Dt6"
            .ColumnWidth = 0
            .FilterColumn = "approval_date6"
            .FormatCol = 13
            .FilterType = 2 'must be set to sort properly within public filtering
            .ColumnAlias = 2955
        End With
        i = i + 1
        '44
        With gacColumns(i)
            .ColumnName = "App Age6"
            .ColumnWidth = 0
            .FilterColumn = "approval_age6"
            .ColumnAlias = 2956
        End With
        i = i + 1
        '45
        With gacColumns(i)
            .ColumnName = "App Usr7"
            .ColumnWidth = 0
            .FilterColumn = "approval_user7"
            .ColumnAlias = 2957
        End With
        i = i + 1
        '46
        With gacColumns(i)
            .ColumnName = "App Usrid7"
            .ColumnWidth = 0
            .FilterColumn = "approval_user_id7"
            .ColumnAlign = 2
            .ColumnAlias = 2958
        End With
        i = i + 1
        '47
        With gacColumns(i)
            .ColumnName = "App Sts7"
            .ColumnWidth = 0
            .FilterColumn = "approval_status7_desc"
            .ColumnAlias = 2959
        End With
        i = i + 1
        '48
        With gacColumns(i)
            .ColumnName = "App Que7"
            .ColumnWidth = 0
            .FilterColumn = "approval_queue7"
            .ColumnAlias = 2960
        End With
        i = i + 1
        '49
        With gacColumns(i)
            .ColumnName = "App Dt7"
            .ColumnWidth = 0
            .FilterColumn = "approval_date7"
            .FormatCol = 13
            .FilterType = 2 'must be set to sort properly within public filtering
            .ColumnAlias = 2961
        End With
        i = i + 1
        '50
        With gacColumns(i)
            .ColumnName = "App Age7"
            .ColumnWidth = 0
            .FilterColumn = "approval_age7"
            .ColumnAlias = 2962
        End With
        i = i + 1
        '51
        With gacColumns(i)
            .ColumnName = "App Usr8"
            .ColumnWidth = 0
            .FilterColumn = "approval_user8"
            .ColumnAlias = 2963
        End With
        i = i + 1
        '52
        With gacColumns(i)
            .ColumnName = "App Usrid8"
            .ColumnWidth = 0
            .FilterColumn = "approval_user_id8"
            .ColumnAlign = 2
            .ColumnAlias = 2964
        End With
        i = i + 1
        '53
        With gacColumns(i)
            .ColumnName = "App Sts8"
            .ColumnWidth = 0
            .FilterColumn = "approval_status8_desc"
            .ColumnAlias = 2965
        End With
        i = i + 1
        '54
        With gacColumns(i)
            .ColumnName = "App Que8"
            .ColumnWidth = 0
            .FilterColumn = "approval_queue8"
            .ColumnAlias = 2966
        End With
        i = i + 1
        '55
        With gacColumns(i)
            .ColumnName = "App Dt8"
            .ColumnWidth = 0
            .FilterColumn = "approval_date8"
            .FormatCol = 13
            .FilterType = 2 'must be set to sort properly within public filtering
            .ColumnAlias = 2967
        End With
        i = i + 1
        '56
        With gacColumns(i)
            .ColumnName = "App Age8"
            .ColumnWidth = 0
            .FilterColumn = "approval_age8"
            .ColumnAlias = 2968
        End With
        i = i + 1
        '57
        With gacColumns(i)
            .ColumnName = "App Usr9"
            .ColumnWidth = 0
            .FilterColumn = "approval_user9"
            .ColumnAlias = 2969
        End With
        i = i + 1
        '58
        With gacColumns(i)
            .ColumnName = "App Usrid9"
            .ColumnWidth = 0
            .FilterColumn = "approval_user_id9"
            .ColumnAlign = 2
            .ColumnAlias = 2970
        End With
        i = i + 1
        '59
        With gacColumns(i)
            .ColumnName = "App Sts9"
            .ColumnWidth = 0
            .FilterColumn = "approval_status9_desc"
            .ColumnAlias = 2971
        End With
        i = i + 1
        '60
        With gacColumns(i)
            .ColumnName = "App Que9"
            .ColumnWidth = 0
            .FilterColumn = "approval_queue9"
            .ColumnAlias = 2972
        End With
        i = i + 1
        '61
        With gacColumns(i)
            .ColumnName = "App Dt9"
            .ColumnWidth = 0
            .FilterColumn = "approval_date9"
            .ColumnAlias = 2973
            .FormatCol = 13
            .FilterType = 2 'must be set to sort properly within public filtering
        End With
        i = i + 1
        '62
        With gacColumns(i)
            .ColumnName = "App Age9"
            .ColumnWidth = 0
            .FilterColumn = "approval_age9"
            .ColumnAlias = 2974
        End With
        i = i + 1
        '63
        With gacColumns(i)
            .ColumnName = "App Usr10"
            .ColumnWidth = 0
            .FilterColumn = "approval_user10"
            .ColumnAlias = 2975
        End With
        i = i + 1
        '64
        With gacColumns(i)
            .ColumnName = "App Usrid10"
            .ColumnWidth = 0
            .FilterColumn = "approval_user_id10"
            .ColumnAlign = 2
            .ColumnAlias = 2976
        End With
        i = i + 1
        '65
        With gacColumns(i)
            .ColumnName = "App Sts10"
            .ColumnWidth = 0
            .FilterColumn = "approval_status10_desc"
            .ColumnAlias = 2977
        End With
        i = i + 1
        '66
        With gacColumns(i)
            .ColumnName = "App Que10"
            .ColumnWidth = 0
            .FilterColumn = "approval_queue10"
            .ColumnAlias = 2978
        End With
        i = i + 1
        '67
        With gacColumns(i)
            .ColumnName = "App Dt10"
            .ColumnWidth = 0
            .FilterColumn = "approval_date10"
            .FormatCol = 13
            .FilterType = 2 'must be set to sort properly within public filtering
            .ColumnAlias = 2979
        End With
        i = i + 1
        '68
        With gacColumns(i)
            .ColumnName = "App Age10"
            .ColumnWidth = 0
            .FilterColumn = "approval_age10"
            .ColumnAlias = 2980
        End With
        i = i + 1
        '69
        With gacColumns(i)
            .ColumnName = "Active Approver"
            .ColumnWidth = 0
            .FilterColumn = "active_approver_name"
            ' Active approver lists 63 to 72, the ten statements that can each overwrite
            ' active_approver_name, and also sets ColumnGroupByName to the same field.
            .SQLStatement = "63,64,65,66,67,68,69,70,71,72"
            .ColumnGroupByName = "active_approver_name"
            .ColumnAlias = 2981
        End With
        i = i + 1
        '70
        With gacColumns(i)
            .ColumnName = "Value"
            .ColumnWidth = 33
            .FilterColumn = "task_value"
            ' FilterType 3 is shared with the create and modify age columns 91 and 92.
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 772
        End With
        i = i + 1
        '71
        With gacColumns(i)
            .ColumnName = "Subject"
            .ColumnWidth = 0
            .FilterColumn = "subject"
            .ColumnAlias = 773
        End With
        i = i + 1
        '72
        With gacColumns(i)
            .ColumnName = "Start Dt"
            ' Columns 72 to 76 all pair FormatCol 13 with FilterType 1.
            .ColumnWidth = 58
            .FilterColumn = "start_date"
            .FormatCol = 13
            .ColumnAlias = 774
            .FilterType = 1 'must be set to sort properly within public filtering
        End With
        i = i + 1
        '73
        With gacColumns(i)
            .ColumnName = "Due Dt"
            .ColumnWidth = 58
            .FilterColumn = "due_date"
            .FormatCol = 13
            .ColumnAlias = 775
            .FilterType = 1 'must be set to sort properly within public filtering
        End With
        i = i + 1
        '74
        With gacColumns(i)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 0
            .FilterColumn = "expiration_date"
            .FormatCol = 13
            .ColumnAlias = 776
            .FilterType = 1 'must be set to sort properly within public filtering
        End With
        i = i + 1
        '75
        With gacColumns(i)
            .ColumnName = "Fup Dt"
            .ColumnWidth = 0
            .FilterColumn = "followup_date"
            .FormatCol = 13
            .ColumnAlias = 777
            .FilterType = 1 'must be set to sort properly within public filtering
        End With
        i = i + 1
        '76
        With gacColumns(i)
            .ColumnName = "Comp Dt"
            .ColumnWidth = 0
            .FilterColumn = "completion_date"
            .FormatCol = 13
            .ColumnAlias = 778
            .FilterType = 1 'must be set to sort properly within public filtering
        End With
        i = i + 1
        '77
        With gacColumns(i)
            .ColumnName = "Comp Reason"
            .ColumnWidth = 0
            .FilterColumn = "completion_reason_desc"
            ' '25' is the completion reason lookup.
            .SQLStatement = "25"
            .ColumnAlias = 779
        End With
        i = i + 1
        '78
        With gacColumns(i)
            .ColumnName = "Status Desc"
            .ColumnWidth = 80
            .FilterColumn = "status_desc"
            ' Status and priority text come from statements 9 and 10, both restricted to their own
            ' code_type.
            .SQLStatement = "9"
            .ColumnAlias = 780
            .FilterType = FilterTypes.FTRowFilter
        End With
        i = i + 1
        '79
        With gacColumns(i)
            .ColumnName = "Priority Desc"
            .ColumnWidth = 80
            .FilterColumn = "priority_desc"
            .SQLStatement = "10"
            .ColumnAlias = 781
            .FilterType = FilterTypes.FTRowFilter 'not included in any drop downs
        End With
        i = i + 1
        '80
        With gacColumns(i)
            .ColumnName = "Instr"
            .ColumnWidth = 0
            .FilterColumn = "task_instructions"
            .FormatCol = 53
            .ColumnAlias = 782
        End With
        i = i + 1
        '81
        With gacColumns(i)
            .ColumnName = "Dtls"
            .ColumnWidth = 0
            .FilterColumn = "task_details"
            .ColumnAlias = 783
        End With
        i = i + 1
        '82
        With gacColumns(i)
            .ColumnName = "Origin"
            .ColumnWidth = 0
            .FilterColumn = "task_origin"
            .ColumnAlias = 784
        End With
        i = i + 1
        '83
        With gacColumns(i)
            .ColumnName = "Assigned To"
            .ColumnWidth = 0
            .FilterColumn = "user_name_desc"
            ' Assigned To lists 20 and 21, the user and workgroup name updates, so it covers both
            ' kinds of assignment. Rows from statement 4 leave it empty.
            .ColumnType = 13
            .SQLStatement = "20,21"
            .ColumnAlias = 785
            .FilterType = FilterTypes.FTRowFilter 'not included in any drop downs
        End With
        i = i + 1
        '84
        With gacColumns(i)
            .ColumnName = "Cmp By"
            .ColumnWidth = 0
            .FilterColumn = "completed_by_user_name"
            ' '7' fills completed_by_user_name.
            .SQLStatement = "7"
            .ColumnAlias = 786
            .FilterType = FilterTypes.FTRowFilter 'not included in any drop downs
        End With
        i = i + 1
        '85
        With gacColumns(i)
            .ColumnName = "Appt Dt"
            .ColumnWidth = 0
            .FilterColumn = "appt_date"
            .FormatCol = 13
            .ColumnAlias = 446
            ' Appointment date is the only column that uses FTDateRange.
            .FilterType = FilterTypes.FTDateRange
        End With
        i = i + 1
        '86
        With gacColumns(i)
            .ColumnName = "Fin Class"
            .ColumnWidth = 0
            .FilterColumn = "financial_class_desc"
            ' Financial class text depends on 22 and 23, which fill the class id, and on 24, which
            ' turns it into text.
            .SQLStatement = "22,23,24"
            .ColumnAlias = 153
        End With
        i = i + 1
        '87
        With gacColumns(i)
            .ColumnName = "Payer Name"
            .ColumnWidth = 0
            .FilterColumn = "payer_name"
            .ColumnAlias = 579
            ' Payer name lists the 'CC' and 'DD' payer statements, 22 and 23.
            .SQLStatement = "22,23"
        End With
        i = i + 1
        '88
        With gacColumns(i)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlign = 1
            ' FormatCol 45 is also used for the hidden flag in column 97. Both fields are char(1).
            .FormatCol = 45
            .ColumnAlias = 2637
        End With
        i = i + 1
        '89
        With gacColumns(i)
            .ColumnName = "Rsn Code Resp Payer"
            .ColumnWidth = 0
            .FilterColumn = "rsn_code_resp_payer"
            ' rsn_code_resp_payer is set only by statement 14, for 'DD' rows, and this column
            ' lists no statement.
            .ColumnAlias = 420
        End With
        i = i + 1
        '90
        With gacColumns(i)
            .ColumnName = "Bal Amt"
            .ColumnWidth = 0
            .FilterColumn = "source_amt"
            .ColumnAlign = 2
            ' Balance is subtotalled and totalled with type 1 and filtered as numeric. Its list
            ' covers statements 27 to 32, the per-source_type balance sums.
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = FilterTypes.FTNumeric
            .ColumnAlias = 100
            .SQLStatement = "27,28,29,30,31,32"
        End With
        i = i + 1
        '91
        With gacColumns(i)
            .ColumnName = "Create Age"
            .ColumnWidth = 0
            ' create_age and modify_age are whole days from creation or the last change to now,
            ' computed inside each insert with GetDBDateDiff.
            .FilterColumn = "create_age"
            .FilterType = 3
            .ColumnAlias = 2681
        End With
        i = i + 1
        '92
        With gacColumns(i)
            .ColumnName = "Modify Age"
            .ColumnWidth = 0
            .FilterColumn = "modify_age"
            .FilterType = 3
            .ColumnAlias = 2680
        End With
        i = i + 1
        '93
        With gacColumns(i)
            .ColumnName = "Bt Dt"
            .ColumnWidth = 0
            ' Columns 93 to 96 come from statement 44 and have values only for rows that carry a
            ' trans_id.
            .FilterColumn = "batch_date"
            .FormatCol = 13
            .ColumnAlias = 106
        End With
        i = i + 1
        '94
        With gacColumns(i)
            .ColumnName = "Bt Nbr"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "batch_nbr"
            .ColumnAlias = 107
        End With
        i = i + 1
        '95
        With gacColumns(i)
            .ColumnName = "Post Ind"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "post_ind"
            .ColumnAlias = 2741
        End With
        i = i + 1
        '96
        With gacColumns(i)
            .ColumnName = "Posted by"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "posted_by"
            .ColumnAlias = 2742
        End With
        i = i + 1
        '97
        With gacColumns(i)
            .ColumnName = "Hid"
            .ColumnWidth = 0
            .FilterColumn = "delete_ind"
            ' delete_ind is copied from task_mstr by the inserts. Filter fields 20, 29 and 38 can
            ' already limit rows to 'N' before they reach this column.
            .FormatCol = 45
            .ColumnAlias = 492
            .FilterType = FilterTypes.FTRowFilter 'not included in any drop downs
        End With
        i = i + 1
        '98
        With gacColumns(i)
            .ColumnName = "Tran Dt"
            .ColumnWidth = 0
            .FilterColumn = "tran_date"
            ' Transaction columns 98 to 103 are filled only by statement 48, for 'JJ' rows.
            .FormatCol = 39
            .ColumnAlias = 104
            .FilterType = 1
        End With
        i = i + 1
        '99
        With gacColumns(i)
            .ColumnName = "Tran Cd"
            .ColumnWidth = 0
            .FilterColumn = "tran_code_description"
            .ColumnAlias = 105
            .FilterType = FilterTypes.FTRowFilter 'not included in any drop downs
        End With
        i = i + 1
        '100
        With gacColumns(i)
            .ColumnName = "Tran Amt"
            .ColumnWidth = 0
            ' Transaction amount is subtotalled and totalled the same way as the balance in column
            ' 90.
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = FilterTypes.FTNumeric
            .FilterColumn = "tran_amt"
            .ColumnAlias = 434
            .FilterType = 5
        End With
        i = i + 1
        '101
        With gacColumns(i)
            .ColumnName = "Track Desc"
            .ColumnWidth = 0
            .FilterColumn = "tracking_desc_40"
            .ColumnAlias = 109
        End With
        i = i + 1
        '102
        With gacColumns(i)
            .ColumnName = "Resub Ref Num"
            .ColumnWidth = 0
            .FilterColumn = "resubmission_reference_nbr"
            .ColumnAlias = 2803
        End With
        i = i + 1
        '103
        With gacColumns(i)
            .ColumnName = "Tran Notes"
            .ColumnWidth = 0
            .FilterColumn = "transaction_notes"
            .ColumnAlias = 2667
            .FormatCol = 53
        End With
        i = i + 1
        '104
        With gacColumns(i)
            .ColumnName = "Created By"
            .ColumnWidth = 0
            .FilterColumn = "creator_name"
            ' '5' and, in column 106, '6' fill the creator and modifier names.
            .SQLStatement = "5"
            .ColumnAlias = 202
        End With
        i = i + 1
        '105
        With gacColumns(i)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 201
            .FilterType = 1
        End With
        i = i + 1
        '106
        With gacColumns(i)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "signature_name"
            .SQLStatement = "6"
            .ColumnAlias = 204
        End With
        i = i + 1
        '107
        With gacColumns(i)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 203
            .FilterType = 1
        End With
        i = i + 1
        '108
        With gacColumns(i)
            .ColumnName = "Prac ID"
            ' Columns 108 to 113 are the only ones with width -1, and each has its own ColumnType:
            ' 1, 10, 11, 12, 9 and 14.
            .ColumnWidth = -1
            ' Qualified with the report table's name because filter field 49 joins ltblPR, which
            ' also has a practice_id column. An unqualified name would be ambiguous in a query
            ' that includes both tables.
            .FilterColumn = ltblFA & ".practice_id"
            .ColumnType = 1
            .ColumnAlias = 68
        End With
        i = i + 1
        '109
        With gacColumns(i)
            .ColumnName = "Source1 ID"
            .ColumnWidth = -1
            .FilterColumn = "source1_id"
            .ColumnType = 10
            .ColumnAlias = 572 'NOTE: 572 is OK here in Fin, but NOT in Clm
        End With
        i = i + 1
        '110
        With gacColumns(i)
            .ColumnName = "Source2 ID"
            .ColumnWidth = -1
            .FilterColumn = "source2_id"
            .ColumnType = 11
            .ColumnAlias = 787
        End With
        i = i + 1
        '111
        With gacColumns(i)
            .ColumnName = "Source3 ID"
            .ColumnWidth = -1
            .FilterColumn = "source3_id"
            .ColumnType = 12
            .ColumnAlias = 788
        End With
        i = i + 1
        '112
        With gacColumns(i)
            .ColumnName = "Source Type"
            .ColumnWidth = -1
            .FilterColumn = "source_type"
            .ColumnType = 9
            .ColumnAlias = 789
        End With
        i = i + 1
        '113
        With gacColumns(i)
            .ColumnName = "Task ID"
            .ColumnWidth = CShort(-1)
            .FilterColumn = "task_id"
            ' Task ID is the only drill column. Its width and alias go through CShort, with the
            ' same kinds of values other columns pass as plain literals.
            .DrillColumn = True
            .ColumnType = 14
            .ColumnAlias = CShort(790)
        End With
        i = i + 1
        '114
        With gacColumns(i)
            ' The header is the enterprise preference TaskSubgrouping1 when that is non-empty, and
            ' a fixed caption otherwise. IIf evaluates all of its arguments, so the preference is
            ' read twice, and CStr converts IIf's Object result back to String.
            .ColumnName = CStr(IIf(MITAREXGeneralRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping1, False) <> vbNullString, MITAREXGeneralRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping1, False), "Task Subgrouping 1"))
            .ColumnWidth = 133
            .ColumnType = Columns.MITAREXReportColumns.EColumnType.Subgrouping1
            ' CStr(49) yields the text '49', since SQLStatement takes the same comma-list text as
            ' the other columns.
            .SQLStatement = CStr(49)
            .FilterColumn = "task_subgrouping1_desc"
            .ColumnAlias = 2939
        End With
        i = i + 1
        '115
        With gacColumns(i)
            ' Uses the same preference-or-default header for subgrouping 2, tied to statement 50.
            .ColumnName = CStr(IIf(MITAREXGeneralRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping2, False) <> vbNullString, MITAREXGeneralRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping2, False), "Task Subgrouping 2"))
            .ColumnWidth = 133
            .ColumnType = Columns.MITAREXReportColumns.EColumnType.Subgrouping2
            .SQLStatement = CStr(50)
            .FilterColumn = "task_subgrouping2_desc"
            .ColumnAlias = 2940
        End With
        ' After the last block, i is 116, one past the array, and nothing reads it again.
        i = i + 1

    End Sub
End Module
