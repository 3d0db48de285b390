' Builds the complete definition of a task approval report in module-level arrays shared with the
' rest of the reporting code: temp tables for filter selections, an ordered list of SQL
' statements, filter fragments, output columns and the final read. Statement 1 creates a task temp
' table. Statements 2 to 7 fill it from the transaction and encounter approval cross-references.
' The rest are UPDATEs that add names, descriptions, balances and approval ages. Filter entries
' carry SQLStatement values 2 to 7, the slots holding the INSERTs, and columns list the slots of
' the UPDATEs that write their data.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Misc
Partial Module modTasks

    ''' <summary>
    ''' Rebuilds every report global from scratch on each call. Each array is set to Nothing and
    ''' re-dimensioned before any slot is filled, so entries from an earlier setup cannot carry
    ''' over. The arrays are filled from index 1; slot 0 of each is allocated by ReDim but never
    ''' assigned here. Statements, filters and columns refer to one another by index, so inserting
    ''' an entry in the middle means renumbering every SQLStatement reference that points past it.
    ''' </summary>
    Public Sub NGSetupTasksApproval()
        ' A Short counter reused by every fill loop. From the column section on, it serves as the
        ' running index of the column being described.
        Dim ilCounter As Short
        ' Both bounds of the default date range come from gcODBC.DBGetDateTime in YYYYMMDD form
        ' and hold the same day, so every date filter below defaults to a range of today only. The
        ' values are read once and shared by all 36 date filters.
        Dim sDueDtFromDate As String = gcODBC.DBGetDateTime("YYYYMMDD")
        Dim sDueDtToDate As String = gcODBC.DBGetDateTime("YYYYMMDD")
        ' Dropping the old array before ReDim discards descriptors from a previous setup;
        ' ReDim(13) yields slots 0 to 13.
        gacTempTbls = Nothing
        ReDim gacTempTbls(13)

        ' Slots 1 to 13 each get a fresh descriptor; slot 0 stays Nothing, so code walking this
        ' array from 0 would meet an empty entry.
        For ilCounter = 1 To UBound(gacTempTbls)
            gacTempTbls(ilCounter) = New BelraVo
        Next ilCounter
        ' Each temp table name comes from a two-letter code passed as it stands to
        ' GetRptTempTableName. The returned strings are reused both in the descriptors and inside
        ' the SQL text below, so a descriptor and the SQL that joins its table always use the same
        ' name.
        Dim psTempTasks As String = gcReportMisc.GetRptTempTableName("FA")
        Dim psTempPractice As String = gcReportMisc.GetRptTempTableName("PR")
        Dim psTempAssignment As String = gcReportMisc.GetRptTempTableName("AS")
        Dim psTempTaskType As String = gcReportMisc.GetRptTempTableName("TT")
        Dim psTempStatus As String = gcReportMisc.GetRptTempTableName("ST")
        Dim psTempPriority As String = gcReportMisc.GetRptTempTableName("PI")
        Dim psTempCompletedBy As String = gcReportMisc.GetRptTempTableName("CB")
        Dim psTempSource As String = gcReportMisc.GetRptTempTableName("TY")
        Dim psTempLocation As String = gcReportMisc.GetRptTempTableName("LO")
        Dim psTempApproval As String = gcReportMisc.GetRptTempTableName("AP")
        Dim psTempApprovalStatus As String = gcReportMisc.GetRptTempTableName("AS")
        Dim psTempSubg1 As String = gcReportMisc.GetRptTempTableName("SF")
        Dim psTempSubg2 As String = gcReportMisc.GetRptTempTableName("SS")

        ' Slot 1 describes the task temp table that the INSERTs fill, the UPDATEs decorate and the
        ' final select reads; its name is the string embedded in every statement of gacTransTS.
        With gacTempTbls(1)
            .TempTblName = psTempTasks
            .TempTblType = NGEPMRptTempTableTypes.eTaskMstr
            .TempTblAll = True
        End With

        ' Practice is the only descriptor with TempTblAll set to False; every other slot sets it
        ' to True.
        With gacTempTbls(2)
            .TempTblName = psTempPractice
            .TempTblType = NGEPMRptTempTableTypes.ePracticeMstr
            .TempTblAll = False
        End With
        ' Slots 3 to 13 each tie one filter temp table name to its table type. Filter entries
        ' below name the same type in TabType and join the same name in TempTableSQL, so changing
        ' a type here without changing the matching filters breaks that pairing.
        With gacTempTbls(3)
            .TempTblName = psTempTaskType
            .TempTblType = NGEPMRptTempTableTypes.eTaskTypeMstr
            .TempTblAll = True
        End With
        With gacTempTbls(4)
            .TempTblName = psTempStatus
            .TempTblType = NGEPMRptTempTableTypes.eTaskStatusMstr
            .TempTblAll = True
        End With
        With gacTempTbls(5)
            .TempTblName = psTempPriority
            .TempTblType = NGEPMRptTempTableTypes.eTaskPriorityMstr
            .TempTblAll = True
        End With
        With gacTempTbls(6)
            .TempTblName = psTempSource
            .TempTblType = NGEPMRptTempTableTypes.eTaskSourceMstr
            .TempTblAll = True
        End With
        With gacTempTbls(7)
            .TempTblName = psTempCompletedBy
            .TempTblType = NGEPMRptTempTableTypes.eUserMstr
            .TempTblAll = True
        End With
        ' The Assigned To filters join the assignment table on user_id plus its type column. Rows
        ' of type 'R' are matched against workgroups and rows of type 'U' against individual
        ' recipient users.
        With gacTempTbls(8)
            .TempTblName = psTempAssignment
            .TempTblType = NGEPMRptTempTableTypes.eSpecWrkgrpFilter
            .TempTblAll = True
        End With
        With gacTempTbls(9)
            .TempTblName = psTempLocation
            .TempTblType = NGEPMRptTempTableTypes.eLocationMstr
            .TempTblAll = True
        End With
        ' Filters 90 to 95 match the approval table's user_id against all ten approver user id
        ' columns of the approval cross-reference.
        With gacTempTbls(10)
            .TempTblName = psTempApproval
            .TempTblType = NGEPMRptTempTableTypes.eApprovalMstr
            .TempTblAll = True
        End With
        With gacTempTbls(11)
            .TempTblName = psTempSubg1
            .TempTblType = NGEPMRptTempTableTypes.eTaskSubGrouping1
            .TempTblAll = True
        End With
        With gacTempTbls(12)
            .TempTblName = psTempSubg2
            .TempTblType = NGEPMRptTempTableTypes.eTaskSubGrouping2
            .TempTblAll = True
        End With
        ' Slot 13 backs filters 109 to 114, which compare its approval_status_code with the ten
        ' approval status columns.
        With gacTempTbls(13)
            .TempTblName = psTempApprovalStatus
            .TempTblType = NGEPMRptTempTableTypes.eApprovalStatusMstr
            .TempTblAll = True
        End With

        ' ReDim(74) sizes both parallel arrays alike, so each statement index has a matching
        ' filter SQL type; slots 1 to 74 are all assigned below.
        gacTransTS = Nothing
        ReDim gacTransTS(74)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(74)
        ' Every statement defaults to the task master SQL type. The loop fills both arrays
        ' together so their indexes stay aligned.
        For ilCounter = 1 To UBound(gacTransTS)
            gacTransTS(ilCounter) = New MITAREXTransTSType
            gayFilterSQLType(ilCounter) = NGEPMRptTempTableTypes.eTaskMstr
        Next ilCounter
        ' Only index 7 is retyped, to the approval cross-reference type. That slot holds the
        ' INSERT reading task_enc_approval_xref for tasks with neither a workgroup nor a recipient
        ' user.
        gayFilterSQLType(7) = NGEPMRptTempTableTypes.eApprovalXref

        ' Statement 1 creates the task temp table. The column list sits between
        ' CreateTempTableConversion and CreateTempTableOnCommitPreserveRows, so the surrounding
        ' create syntax comes from gcODBC. Every column written by the INSERTs and UPDATEs below
        ' must be declared here, and nearly all are nullable because each source type fills only
        ' its own subset. Approval steps 1 to 10 each get user, id, status, status text, queue,
        ' date, user type and age columns. Dates are eight-character strings to match the style
        ' 112 conversions in the SELECTs.
        Dim lsSQL As String = gcODBC.CreateTempTableConversion(psTempTasks, Nothing) & " (practice_id char(4) null, practice_name varchar(40) null, task_id uniqueidentifier null, source_type char(2) null, source_type_desc varchar(30) null, source1_id uniqueidentifier null, source2_id uniqueidentifier null, source3_id uniqueidentifier null, task_type_id uniqueidentifier null, task_type_desc varchar(30) null, subject varchar(30) null, due_date char(8) null, start_date char(8) null, expiration_date char(8) null, followup_date char(8) null, completion_date char(8) null, completion_reason uniqueidentifier null, completion_reason_desc varchar(100) null, status char(12) null, status_desc varchar(30) null, priority char(12) null, priority_desc varchar(30) null, task_instructions varchar(3000) null, task_details varchar(2000) null, task_origin char(2) null, delete_ind char(1) null, create_timestamp datetime null, created_by int null, creator_name varchar(40) null, modify_timestamp datetime null, modified_by int null, signature_name varchar(40) null, completed_by_user_id int null, completed_by_user_name varchar(40) null, name varchar(150) null, task_value integer null, user_id int null, user_name_desc varchar(2600) null, financial_class uniqueidentifier null, financial_class_desc varchar(100) null, appt_date char(8) null, payer_id uniqueidentifier null, payer_name varchar(40) null, source_nbr varchar(30) null, group_id int null, person_nbr char(12) null, source_amt numeric(19,2) null, rsn_code_resp_payer varchar(40) null, contracted_payer_ind char(1) null, location_id uniqueidentifier, location_name varchar(40) null, create_age int null, modify_age int null, approval_amt numeric(19,2) null, approval_user1 varchar(200) null, approval_user_id1 int null, approval_status1 int null, approval_status1_desc varchar(10) null, approval_queue1 int null, approval_date1 varchar(8) null, approval_age1 char(8) null, approval_user2 varchar(200) null, approval_user_id2 int null, approval_status2 int null, approval_status2_desc varchar(10) null, approval_queue2 int null, approval_date2 varchar(8) null, approval_age2 char(8) null, approval_user3 varchar(200) null, approval_user_id3 int null, approval_status3 int null, approval_status3_desc varchar(10) null, approval_queue3 int null, approval_date3 varchar(8) null, approval_age3 char(8) null, " & " approval_user4 varchar(200) null, approval_user_id4 int null, approval_status4 int null, approval_status4_desc varchar(10) null, approval_queue4 int null, approval_date4 varchar(8) null, approval_age4 char(8) null, approval_user5 varchar(200) null, " & " approval_user_id5 int null, approval_status5 int null, approval_status5_desc varchar(10) null, approval_queue5 int null, approval_date5 varchar(8) null, approval_age5 char(8) null, current_approver_age  char(8) null, post_ind char(1) null, batch_date char(8) null, batch_nbr char(4) null, posted_by int null, trans_id uniqueidentifier null, resubmission_reference_nbr varchar(50) null, tracking_desc_40 varchar(80) null, tran_date datetime null, tran_code_description varchar(40) null, tran_amt numeric(19,2) null, transaction_notes varchar(8000) null, task_subgrouping1_id uniqueidentifier null, task_subgrouping1_desc varchar(30) null, task_subgrouping2_id uniqueidentifier null, task_subgrouping2_desc varchar(30) null, approval_user_type1 char(1) null, approval_user_type2 char(1) null, approval_user_type3 char(1) null, approval_user_type4 char(1) null, approval_user_type5 char(1) null, approval_user6 varchar(200) null, approval_user_id6 int null, approval_status6 int null, approval_status6_desc varchar(10) null, approval_queue6 int null, approval_date6 varchar(8) null, approval_user_type6 char(1) null, approval_age6 char(8) null, approval_user7 varchar(200) null, approval_user_id7 int null, approval_status7 int null, approval_status7_desc varchar(10) null, approval_queue7 int null, approval_date7 varchar(8) null, approval_user_type7 char(1) null, approval_age7 char(8) null, approval_user8 varchar(200) null, approval_user_id8 int null, approval_status8 int null, approval_status8_desc varchar(10) null, approval_queue8 int null, approval_date8 varchar(8) null, approval_user_type8 char(1) null, approval_age8 char(8) null, approval_user9 varchar(200) null, approval_user_id9 int null, approval_status9 int null, approval_status9_desc varchar(10) null, approval_queue9 int null, approval_date9 varchar(8) null, approval_user_type9 char(1) null, approval_age9 char(8) null, approval_user10 varchar(200) null, approval_user_id10 int null, approval_status10 int null, approval_status10_desc varchar(10) null, approval_queue10 int null, approval_date10 varchar(8) null, approval_user_type10 char(1) null, approval_age10 char(8) null, active_approver_name varchar(50) null" & " )" & gcODBC.CreateTempTableOnCommitPreserveRows
        ' Slot 1 holds the CREATE, ahead of the INSERTs in slots 2 to 7 that target the same
        ' table.
        gacTransTS(1).Sql = lsSQL
        ' Statement 2 copies tasks that have a row in task_trans_approval_xref. The INSERT column
        ' list and the SELECT list match by position only, and the order differs between the six
        ' INSERTs. Here group_id, create_age and modify_age follow completed_by_user_id, with
        ' approval_amt after them. A column added to one list must go at the same position in the
        ' other. This is the only INSERT that fills trans_id.
        lsSQL = "INSERT into " & psTempTasks & "(practice_id, practice_name, task_id, source_type, task_type_id, subject, due_date, start_date, expiration_date, followup_date, completion_date, completion_reason, status, priority, task_instructions, task_details, task_origin, delete_ind, create_timestamp, created_by, modify_timestamp, modified_by, completed_by_user_id, group_id, create_age, modify_age, approval_amt, approval_user1, approval_user_id1, approval_status1, approval_queue1, approval_date1, approval_user2, approval_user_id2, approval_status2, approval_queue2, approval_date2, approval_user3, approval_user_id3, approval_status3, approval_queue3, approval_date3, " & " approval_user4, approval_user_id4, approval_status4, approval_queue4, approval_date4, approval_user5, approval_user_id5, approval_status5, approval_queue5, approval_date5, trans_id, task_subgrouping1_id, task_subgrouping2_id, " & " approval_user_type1, approval_user_type2, approval_user_type3, approval_user_type4, approval_user_type5, approval_user6, approval_user_id6, approval_status6, approval_queue6, approval_date6, approval_user_type6, approval_user7, approval_user_id7, approval_status7, approval_queue7, approval_date7, approval_user_type7, approval_user8, approval_user_id8, approval_status8, approval_queue8, approval_date8, approval_user_type8, approval_user9, approval_user_id9, approval_status9, approval_queue9, approval_date9, approval_user_type9, approval_user10, approval_user_id10, approval_status10, approval_queue10, approval_date10, approval_user_type10) "
        ' Approval dates are converted with style 112 to YYYYMMDD text to fit the varchar(8) date
        ' columns. create_age and modify_age are the GetDBDateDiff day counts from each timestamp
        ' to GETDATE(), so a task created twelve days before the run gets create_age 12.
        ' workgroup_id comes from the left-joined assignment table and lands in group_id.
        lsSQL = lsSQL & "SELECT t.practice_id, p.practice_name, t.task_id, t.task_source_type, " _
            & "t.task_type_id, " _
            & "subject, due_date, start_date, expiration_date, followup_date, completion_date, " _
            & "completion_reason, t.task_status, t.task_priority, task_instructions, task_details, task_origin, " _
            & "t.delete_ind, t.create_timestamp, t.created_by, t.modify_timestamp, t.modified_by, completed_by_user_id, " _
            & "workgroup_id, " & gcODBC.GetDBDateDiff("dd", "t.create_timestamp", "GETDATE()", "") & " , " & gcODBC.GetDBDateDiff("dd", "t.modify_timestamp ", "GETDATE()", "") & ", " _
            & " tt.approval_amt, " _
            & " tt.approval_user1, tt.approval_user_id1, tt.approval_status1, tt.approval_queue1, convert(varchar(8),tt.approval_date1,112), " _
            & "tt.approval_user2, tt.approval_user_id2, tt.approval_status2, tt.approval_queue2, convert(varchar(8),tt.approval_date2,112), " _
            & "tt.approval_user3, tt.approval_user_id3, tt.approval_status3, tt.approval_queue3,  convert(varchar(8),tt.approval_date3,112), " _
            & " tt.approval_user4, tt.approval_user_id4, tt.approval_status4, tt.approval_queue4, convert(varchar(8),tt.approval_date4,112), " _
            & " tt.approval_user5, tt.approval_user_id5, tt.approval_status5, tt.approval_queue5, convert(varchar(8),tt.approval_date5,112)," _
            & " tt.trans_id, t.task_subgrouping1_id, t.task_subgrouping2_id, " _
            & "  tt.approval_user_type1, tt.approval_user_type2, tt.approval_user_type3, tt.approval_user_type4, tt.approval_user_type5, tt.approval_user6, tt.approval_user_id6, tt.approval_status6, tt.approval_queue6, convert(varchar(8),tt.approval_date6,112), tt.approval_user_type6, tt.approval_user7, tt.approval_user_id7, tt.approval_status7, tt.approval_queue7, convert(varchar(8),tt.approval_date7,112), tt.approval_user_type7, tt.approval_user8, tt.approval_user_id8, tt.approval_status8, tt.approval_queue8, convert(varchar(8),tt.approval_date8,112), tt.approval_user_type8, tt.approval_user9, tt.approval_user_id9, tt.approval_status9, tt.approval_queue9, convert(varchar(8),tt.approval_date9,112), tt.approval_user_type9, tt.approval_user10, tt.approval_user_id10, tt.approval_status10, tt.approval_queue10, convert(varchar(8),tt.approval_date10,112), tt.approval_user_type10   "
        ' The inner join drops any task without a transaction approval cross-reference row. A task
        ' with several such rows yields one row per cross-reference.
        lsSQL = lsSQL & " FROM task_mstr t inner join task_trans_approval_xref tt on tt.task_id = t.task_id "
        ' The workgroup table is left joined, so tasks without a workgroup still come through with
        ' a null group_id. The practice inner join supplies practice_name. The alias tr is what
        ' the Assigned To workgroup filters with SQLStatement 2 refer to.
        lsSQL = lsSQL & "left  JOIN task_workgroup_assigned_to tr ON t.practice_id = tr.practice_id and t.task_id = tr.task_id Inner Join practice p on t.practice_id = p.practice_id "
        gacTransTS(2).Sql = lsSQL
        ' Statement 3 is the recipient-user variant of statement 2. Here user_id follows
        ' completed_by_user_id, and create_age and modify_age come after approval_date5, an order
        ' different from statement 2. Edits copied between the variants must keep each pair of
        ' lists aligned.
        lsSQL = "INSERT into " & psTempTasks & "(practice_id, practice_name, task_id, source_type, task_type_id, subject, due_date, start_date, expiration_date, followup_date, completion_date, completion_reason, status, priority, task_instructions, task_details, task_origin, delete_ind, create_timestamp, created_by, modify_timestamp, modified_by, completed_by_user_id, user_id, approval_amt, approval_user1, approval_user_id1, approval_status1, approval_queue1, approval_date1, approval_user2, approval_user_id2, approval_status2, approval_queue2, approval_date2, " & " approval_user3, approval_user_id3, approval_status3, approval_queue3, approval_date3, approval_user4, approval_user_id4, approval_status4, approval_queue4, approval_date4, " & " approval_user5, approval_user_id5, approval_status5, approval_queue5, approval_date5, create_age, modify_age, task_subgrouping1_id, task_subgrouping2_id, " & " approval_user_type1, approval_user_type2, approval_user_type3, approval_user_type4, approval_user_type5, approval_user6, approval_user_id6, approval_status6, approval_queue6, approval_date6, approval_user_type6, approval_user7, approval_user_id7, approval_status7, approval_queue7, approval_date7, approval_user_type7, approval_user8, approval_user_id8, approval_status8, approval_queue8, approval_date8, approval_user_type8, approval_user9, approval_user_id9, approval_status9, approval_queue9, approval_date9, approval_user_type9, approval_user10, approval_user_id10, approval_status10, approval_queue10, approval_date10, approval_user_type10  ) "
        ' DISTINCT collapses identical rows that the left join to task_user_xref would produce.
        ' The join supplies tu.user_id, which statement 23 later turns into a user name.
        lsSQL = lsSQL & "SELECT distinct t.practice_id, p.practice_name, t.task_id, t.task_source_type, " _
            & "t.task_type_id, " _
            & "subject, due_date, start_date, expiration_date, followup_date, completion_date, " _
            & "completion_reason, t.task_status, t.task_priority, task_instructions, task_details, task_origin, " _
            & "t.delete_ind, t.create_timestamp, t.created_by, t.modify_timestamp, t.modified_by, " _
            & "completed_by_user_id, tu.user_id, tt.approval_amt, " _
            & " tt.approval_user1, tt.approval_user_id1, tt.approval_status1, tt.approval_queue1, " _
            & " convert(varchar(8),tt.approval_date1,112), tt.approval_user2, tt.approval_user_id2, tt.approval_status2, tt.approval_queue2, convert(varchar(8),tt.approval_date2,112), " _
            & " tt.approval_user3, tt.approval_user_id3, tt.approval_status3, tt.approval_queue3, convert(varchar(8),tt.approval_date3,112)," _
            & " tt.approval_user4, tt.approval_user_id4, tt.approval_status4, tt.approval_queue4, convert(varchar(8),tt.approval_date4,112), " _
            & " tt.approval_user5, tt.approval_user_id5, tt.approval_status5, tt.approval_queue5, convert(varchar(8),tt.approval_date5,112), " & gcODBC.GetDBDateDiff("dd", "t.create_timestamp", "GETDATE()", "") & " , " & gcODBC.GetDBDateDiff("dd", "t.modify_timestamp ", "GETDATE()", "") & " ," _
            & " t.task_subgrouping1_id, t.task_subgrouping2_id, " _
            & " tt.approval_user_type1, tt.approval_user_type2, tt.approval_user_type3, tt.approval_user_type4, tt.approval_user_type5, tt.approval_user6, tt.approval_user_id6, tt.approval_status6, tt.approval_queue6, convert(varchar(8),tt.approval_date6,112), tt.approval_user_type6, tt.approval_user7, tt.approval_user_id7, tt.approval_status7, tt.approval_queue7, convert(varchar(8),tt.approval_date7,112), tt.approval_user_type7, tt.approval_user8, tt.approval_user_id8, tt.approval_status8, tt.approval_queue8, convert(varchar(8),tt.approval_date8,112), tt.approval_user_type8, tt.approval_user9, tt.approval_user_id9, tt.approval_status9, tt.approval_queue9, convert(varchar(8),tt.approval_date9,112), tt.approval_user_type9, tt.approval_user10, tt.approval_user_id10, tt.approval_status10, tt.approval_queue10, convert(varchar(8),tt.approval_date10,112), tt.approval_user_type10 "
        lsSQL = lsSQL & " FROM task_mstr t inner join task_trans_approval_xref tt on tt.task_id = t.task_id "
        ' Only recipient rows with task_recipient_ind 'Y' are joined. The alias tu is what the
        ' Assigned To user filters with SQLStatement 3 refer to.
        lsSQL = lsSQL & "left JOIN task_user_xref tu on t.practice_id = tu.practice_id and t.task_id = tu.task_id and tu.task_recipient_ind = 'Y' Inner Join practice p on t.practice_id = p.practice_id "
        gacTransTS(3).Sql = lsSQL

        ' Statement 4 adds transaction approval tasks that have no workgroup assignment and no 'Y'
        ' recipient user, so they still reach the report.
        lsSQL = "INSERT into " & psTempTasks & "(practice_id, practice_name, task_id, source_type, task_type_id, subject, due_date, start_date, expiration_date, followup_date, completion_date, completion_reason, status, priority, task_instructions, task_details, task_origin, delete_ind, create_timestamp, created_by, modify_timestamp, modified_by, completed_by_user_id, user_id, approval_amt, approval_user1, approval_user_id1, approval_status1, approval_queue1, approval_date1, approval_user2, approval_user_id2, approval_status2, approval_queue2, approval_date2, " & " approval_user3, approval_user_id3, approval_status3, approval_queue3, approval_date3, " & " approval_user4, approval_user_id4, approval_status4, approval_queue4, approval_date4, " & "approval_user5, approval_user_id5, approval_status5, approval_queue5, approval_date5, create_age, modify_age, task_subgrouping1_id, task_subgrouping2_id, " &
              "approval_user_type1, approval_user_type2, approval_user_type3, approval_user_type4, approval_user_type5, approval_user6, approval_user_id6, approval_status6, approval_queue6, approval_date6, approval_user_type6, approval_user7, approval_user_id7, approval_status7, approval_queue7, approval_date7, approval_user_type7, approval_user8, approval_user_id8, approval_status8, approval_queue8, approval_date8, approval_user_type8, approval_user9, approval_user_id9, approval_status9, approval_queue9, approval_date9, approval_user_type9, approval_user10, approval_user_id10, approval_status10, approval_queue10, approval_date10, approval_user_type10 ) "

        ' A literal null fills the user_id position of the INSERT list, keeping the same
        ' positional layout as statement 3.
        lsSQL = lsSQL & "SELECT distinct t.practice_id, p.practice_name, t.task_id, t.task_source_type, " _
            & "t.task_type_id, " _
            & "subject, due_date, start_date, expiration_date, followup_date, completion_date, " _
            & "completion_reason, t.task_status, t.task_priority, task_instructions, task_details, task_origin, " _
            & "t.delete_ind, t.create_timestamp, t.created_by, t.modify_timestamp, t.modified_by, " _
            & "completed_by_user_id, null, " _
            & " tt.approval_amt, " _
            & " tt.approval_user1, tt.approval_user_id1, tt.approval_status1, tt.approval_queue1, convert(varchar(8),tt.approval_date1,112), " _
            & " tt.approval_user2, tt.approval_user_id2, tt.approval_status2, tt.approval_queue2, convert(varchar(8),tt.approval_date2,112), " _
            & " tt.approval_user3, tt.approval_user_id3, tt.approval_status3, tt.approval_queue3, convert(varchar(8),tt.approval_date3,112), " _
            & " tt.approval_user4, tt.approval_user_id4, tt.approval_status4, tt.approval_queue4, convert(varchar(8),tt.approval_date4,112), " _
            & " tt.approval_user5, tt.approval_user_id5, tt.approval_status5, tt.approval_queue5, convert(varchar(8),tt.approval_date5,112), " & gcODBC.GetDBDateDiff("dd", "t.create_timestamp", "GETDATE()", "") & " , " & gcODBC.GetDBDateDiff("dd", "t.modify_timestamp ", "GETDATE()", "") & " , " _
            & "t.task_subgrouping1_id, t.task_subgrouping2_id, tt.approval_user_type1, tt.approval_user_type2, tt.approval_user_type3, tt.approval_user_type4, tt.approval_user_type5, tt.approval_user6, tt.approval_user_id6, tt.approval_status6, tt.approval_queue6, convert(varchar(8),tt.approval_date6,112), tt.approval_user_type6, tt.approval_user7, tt.approval_user_id7, tt.approval_status7, tt.approval_queue7, convert(varchar(8),tt.approval_date7,112), tt.approval_user_type7, tt.approval_user8, tt.approval_user_id8, tt.approval_status8, tt.approval_queue8, convert(varchar(8),tt.approval_date8,112), tt.approval_user_type8, tt.approval_user9, tt.approval_user_id9, tt.approval_status9, tt.approval_queue9, convert(varchar(8),tt.approval_date9,112), tt.approval_user_type9, tt.approval_user10, tt.approval_user_id10, tt.approval_status10, tt.approval_queue10, convert(varchar(8),tt.approval_date10,112), tt.approval_user_type10  "
        lsSQL = lsSQL & " FROM task_mstr t inner join task_trans_approval_xref tt on tt.task_id = t.task_id Inner Join practice p on t.practice_id = p.practice_id "
        ' The WHERE repeats the practice join condition and uses two NOT EXISTS tests. Tasks
        ' assigned to a workgroup or to a 'Y' recipient are excluded here.
        lsSQL = lsSQL & "WHERE t.practice_id = p.practice_id  and not exists ( select * from task_workgroup_assigned_to tw where t.practice_id = tw.practice_id and t.task_id = tw.task_id) and not exists ( select * from task_user_xref tu where t.practice_id = tu.practice_id and t.task_id = tu.task_id and tu.task_recipient_ind = 'Y') "
        gacTransTS(4).Sql = lsSQL

        ' Statements 5 to 7 mirror statements 2 to 4, with task_enc_approval_xref in place of
        ' task_trans_approval_xref, and each keeps its counterpart's column order. trans_id is
        ' absent from this list.
        lsSQL = "INSERT into " & psTempTasks & "(practice_id, practice_name, task_id, source_type, task_type_id, subject, due_date, start_date, expiration_date, followup_date, completion_date, completion_reason, status, priority, task_instructions, task_details, task_origin, delete_ind, create_timestamp, created_by, modify_timestamp, modified_by, completed_by_user_id, group_id, create_age, modify_age, approval_amt, approval_user1, approval_user_id1, approval_status1, approval_queue1, approval_date1, approval_user2, approval_user_id2, approval_status2, approval_queue2, approval_date2, approval_user3, approval_user_id3, approval_status3, approval_queue3, approval_date3, " & " approval_user4, approval_user_id4, approval_status4, approval_queue4, approval_date4, approval_user5, approval_user_id5, approval_status5, approval_queue5, approval_date5, task_subgrouping1_id, task_subgrouping2_id, " & " approval_user_type1, approval_user_type2, approval_user_type3, approval_user_type4, approval_user_type5, approval_user6, approval_user_id6, approval_status6, approval_queue6, approval_date6, approval_user_type6, approval_user7, approval_user_id7, approval_status7, approval_queue7, approval_date7, approval_user_type7, approval_user8, approval_user_id8, approval_status8, approval_queue8, approval_date8, approval_user_type8, approval_user9, approval_user_id9, approval_status9, approval_queue9, approval_date9, approval_user_type9, approval_user10, approval_user_id10, approval_status10, approval_queue10, approval_date10, approval_user_type10 ) "
        lsSQL = lsSQL & "SELECT t.practice_id, p.practice_name, t.task_id, t.task_source_type, " _
            & "t.task_type_id, " _
            & "subject, due_date, start_date, expiration_date, followup_date, completion_date, " _
            & "completion_reason, t.task_status, t.task_priority, task_instructions, task_details, task_origin, " _
            & "t.delete_ind, t.create_timestamp, t.created_by, t.modify_timestamp, t.modified_by, completed_by_user_id, " _
            & "workgroup_id, " & gcODBC.GetDBDateDiff("dd", "t.create_timestamp", "GETDATE()", "") & " , " & gcODBC.GetDBDateDiff("dd", "t.modify_timestamp ", "GETDATE()", "") & ", " _
            & "tt.approval_amt, " _
            & " tt.approval_user1, tt.approval_user_id1, tt.approval_status1, tt.approval_queue1, convert(varchar(8),tt.approval_date1,112), " _
            & "tt.approval_user2, tt.approval_user_id2, tt.approval_status2, tt.approval_queue2, convert(varchar(8),tt.approval_date2,112), " _
            & "tt.approval_user3, tt.approval_user_id3, tt.approval_status3, tt.approval_queue3, convert(varchar(8),tt.approval_date3,112), " _
            & "tt.approval_user4, tt.approval_user_id4, tt.approval_status4, tt.approval_queue4, convert(varchar(8),tt.approval_date4,112), " _
            & "tt.approval_user5, tt.approval_user_id5, tt.approval_status5, tt.approval_queue5, convert(varchar(8),tt.approval_date5,112), " _
            & " t.task_subgrouping1_id, t.task_subgrouping2_id , " _
            & "tt.approval_user_type1, tt.approval_user_type2, tt.approval_user_type3, tt.approval_user_type4, tt.approval_user_type5, tt.approval_user6, tt.approval_user_id6, tt.approval_status6, tt.approval_queue6, convert(varchar(8),tt.approval_date6,112), tt.approval_user_type6, tt.approval_user7, tt.approval_user_id7, tt.approval_status7, tt.approval_queue7, convert(varchar(8),tt.approval_date7,112), tt.approval_user_type7, tt.approval_user8, tt.approval_user_id8, tt.approval_status8, tt.approval_queue8, convert(varchar(8),tt.approval_date8,112), tt.approval_user_type8, tt.approval_user9, tt.approval_user_id9, tt.approval_status9, tt.approval_queue9, convert(varchar(8),tt.approval_date9,112), tt.approval_user_type9, tt.approval_user10, tt.approval_user_id10, tt.approval_status10, tt.approval_queue10, convert(varchar(8),tt.approval_date10,112), tt.approval_user_type10 "
        ' The encounter cross-reference uses the same alias tt, so the approver and approval
        ' status filters, written against tt, apply unchanged to statements 5 to 7.
        lsSQL = lsSQL & " FROM task_mstr t inner join task_enc_approval_xref tt on tt.task_id = t.task_id "
        lsSQL = lsSQL & "left  JOIN task_workgroup_assigned_to tr ON t.practice_id = tr.practice_id and t.task_id = tr.task_id Inner Join practice p on t.practice_id = p.practice_id "
        gacTransTS(5).Sql = lsSQL
        ' Statement 6 is the recipient-user variant for encounter approvals. It keeps statement
        ' 3's order, with user_id after completed_by_user_id and the two ages after
        ' approval_date5.
        lsSQL = "INSERT into " & psTempTasks & "(practice_id, practice_name, task_id, source_type, task_type_id, subject, due_date, start_date, expiration_date, followup_date, completion_date, completion_reason, status, priority, task_instructions, task_details, task_origin, delete_ind, create_timestamp, created_by, modify_timestamp, modified_by, completed_by_user_id, user_id, approval_amt, approval_user1, approval_user_id1, approval_status1, approval_queue1, approval_date1, approval_user2, approval_user_id2, approval_status2, approval_queue2, approval_date2, " & " approval_user3, approval_user_id3, approval_status3, approval_queue3, approval_date3, approval_user4, approval_user_id4, approval_status4, approval_queue4, approval_date4, " & " approval_user5, approval_user_id5, approval_status5, approval_queue5, approval_date5, create_age, modify_age, task_subgrouping1_id, task_subgrouping2_id, " & "approval_user_type1, approval_user_type2, approval_user_type3, approval_user_type4, approval_user_type5, approval_user6, approval_user_id6, approval_status6, approval_queue6, approval_date6, approval_user_type6, approval_user7, approval_user_id7, approval_status7, approval_queue7, approval_date7, approval_user_type7, approval_user8, approval_user_id8, approval_status8, approval_queue8, approval_date8, approval_user_type8, approval_user9, approval_user_id9, approval_status9, approval_queue9, approval_date9, approval_user_type9, approval_user10, approval_user_id10, approval_status10, approval_queue10, approval_date10, approval_user_type10 ) "
        lsSQL = lsSQL & "SELECT distinct t.practice_id, p.practice_name, t.task_id, t.task_source_type, " _
            & "t.task_type_id, " _
            & "subject, due_date, start_date, expiration_date, followup_date, completion_date, " _
            & "completion_reason, t.task_status, t.task_priority, task_instructions, task_details, task_origin, " _
            & "t.delete_ind, t.create_timestamp, t.created_by, t.modify_timestamp, t.modified_by, " _
            & "completed_by_user_id, tu.user_id, tt.approval_amt, " _
            & " tt.approval_user1, tt.approval_user_id1, tt.approval_status1, tt.approval_queue1, convert(varchar(8),tt.approval_date1,112), " _
            & " tt.approval_user2, tt.approval_user_id2, tt.approval_status2, tt.approval_queue2, convert(varchar(8),tt.approval_date2,112), " _
            & " tt.approval_user3, tt.approval_user_id3, tt.approval_status3, tt.approval_queue3, convert(varchar(8),tt.approval_date3,112), " _
            & "tt.approval_user4, tt.approval_user_id4, tt.approval_status4, tt.approval_queue4, convert(varchar(8),tt.approval_date4,112), " _
            & " tt.approval_user5, tt.approval_user_id5, tt.approval_status5, tt.approval_queue5, convert(varchar(8),tt.approval_date5,112), " & gcODBC.GetDBDateDiff("dd", "t.create_timestamp", "GETDATE()", "") & " , " & gcODBC.GetDBDateDiff("dd", "t.modify_timestamp ", "GETDATE()", "") & " , " _
            & "t.task_subgrouping1_id, t.task_subgrouping2_id, " _
            & "tt.approval_user_type1, tt.approval_user_type2, tt.approval_user_type3, tt.approval_user_type4, tt.approval_user_type5, tt.approval_user6, tt.approval_user_id6, tt.approval_status6, tt.approval_queue6, convert(varchar(8),tt.approval_date6,112), tt.approval_user_type6, tt.approval_user7, tt.approval_user_id7, tt.approval_status7, tt.approval_queue7, convert(varchar(8),tt.approval_date7,112), tt.approval_user_type7, tt.approval_user8, tt.approval_user_id8, tt.approval_status8, tt.approval_queue8, convert(varchar(8),tt.approval_date8,112), tt.approval_user_type8, tt.approval_user9, tt.approval_user_id9, tt.approval_status9, tt.approval_queue9, convert(varchar(8),tt.approval_date9,112), tt.approval_user_type9, tt.approval_user10, tt.approval_user_id10, tt.approval_status10, tt.approval_queue10, convert(varchar(8),tt.approval_date10,112), tt.approval_user_type10 "
        lsSQL = lsSQL & " FROM task_mstr t inner join task_enc_approval_xref tt on tt.task_id = t.task_id "
        ' The 'Y' recipient condition and the tu alias are the same as in statement 3, so the user
        ' filters with SQLStatement 6 can use tu.
        lsSQL = lsSQL & "left JOIN task_user_xref tu on t.practice_id = tu.practice_id and t.task_id = tu.task_id and tu.task_recipient_ind = 'Y' Inner Join practice p on t.practice_id = p.practice_id "
        gacTransTS(6).Sql = lsSQL

        ' Statement 7 adds encounter approval tasks with neither a workgroup nor a recipient user.
        ' Its slot is the one given the approval cross-reference SQL type above.
        lsSQL = "INSERT into " & psTempTasks & "(practice_id, practice_name, task_id, source_type, task_type_id, subject, due_date, start_date, expiration_date, followup_date, completion_date, completion_reason, status, priority, task_instructions, task_details, task_origin, delete_ind, create_timestamp, created_by, modify_timestamp, modified_by, completed_by_user_id, user_id, approval_amt, approval_user1, approval_user_id1, approval_status1, approval_queue1, approval_date1, approval_user2, approval_user_id2, approval_status2, approval_queue2, approval_date2, " & " approval_user3, approval_user_id3, approval_status3, approval_queue3, approval_date3, " & " approval_user4, approval_user_id4, approval_status4, approval_queue4, approval_date4, " & "approval_user5, approval_user_id5, approval_status5, approval_queue5, approval_date5, create_age, modify_age, task_subgrouping1_id, task_subgrouping2_id, " & "approval_user_type1, approval_user_type2, approval_user_type3, approval_user_type4, approval_user_type5, approval_user6, approval_user_id6, approval_status6, approval_queue6, approval_date6, approval_user_type6, approval_user7, approval_user_id7, approval_status7, approval_queue7, approval_date7, approval_user_type7, approval_user8, approval_user_id8, approval_status8, approval_queue8, approval_date8, approval_user_type8, approval_user9, approval_user_id9, approval_status9, approval_queue9, approval_date9, approval_user_type9, approval_user10, approval_user_id10, approval_status10, approval_queue10, approval_date10, approval_user_type10 ) "

        lsSQL = lsSQL & "SELECT distinct t.practice_id, p.practice_name, t.task_id, t.task_source_type, " _
            & "t.task_type_id, " _
            & "subject, due_date, start_date, expiration_date, followup_date, completion_date, " _
            & "completion_reason, t.task_status, t.task_priority, task_instructions, task_details, task_origin, " _
            & "t.delete_ind, t.create_timestamp, t.created_by, t.modify_timestamp, t.modified_by, " _
            & "completed_by_user_id, null, " _
            & " tt.approval_amt, " _
            & " tt.approval_user1, tt.approval_user_id1, tt.approval_status1, tt.approval_queue1, convert(varchar(8),tt.approval_date1,112), " _
            & "tt.approval_user2, tt.approval_user_id2, tt.approval_status2, tt.approval_queue2, convert(varchar(8),tt.approval_date2,112), " _
            & "tt.approval_user3, tt.approval_user_id3, tt.approval_status3, tt.approval_queue3, convert(varchar(8),tt.approval_date3,112), " _
            & "tt.approval_user4, tt.approval_user_id4, tt.approval_status4, tt.approval_queue4, convert(varchar(8),tt.approval_date4,112), " _
            & "tt.approval_user5, tt.approval_user_id5, tt.approval_status5, tt.approval_queue5, convert(varchar(8),tt.approval_date5,112), " & gcODBC.GetDBDateDiff("dd", "t.create_timestamp", "GETDATE()", "") & " , " & gcODBC.GetDBDateDiff("dd", "t.modify_timestamp ", "GETDATE()", "") & ", " _
            & " t.task_subgrouping1_id, t.task_subgrouping2_id,   tt.approval_user_type1, tt.approval_user_type2, tt.approval_user_type3, tt.approval_user_type4, tt.approval_user_type5, tt.approval_user6, tt.approval_user_id6, tt.approval_status6, tt.approval_queue6, convert(varchar(8),tt.approval_date6,112), tt.approval_user_type6, tt.approval_user7, tt.approval_user_id7, tt.approval_status7, tt.approval_queue7, convert(varchar(8),tt.approval_date7,112), tt.approval_user_type7, tt.approval_user8, tt.approval_user_id8, tt.approval_status8, tt.approval_queue8, convert(varchar(8),tt.approval_date8,112), tt.approval_user_type8, tt.approval_user9, tt.approval_user_id9, tt.approval_status9, tt.approval_queue9, convert(varchar(8),tt.approval_date9,112), tt.approval_user_type9, tt.approval_user10, tt.approval_user_id10, tt.approval_status10, tt.approval_queue10, convert(varchar(8),tt.approval_date10,112), tt.approval_user_type10 "
        lsSQL = lsSQL & " FROM task_mstr t inner join task_enc_approval_xref tt on tt.task_id = t.task_id Inner Join practice p on t.practice_id = p.practice_id "
        ' Both NOT EXISTS tests are the same as in statement 4.
        lsSQL = lsSQL & "WHERE t.practice_id = p.practice_id  and not exists ( select * from task_workgroup_assigned_to tw where t.practice_id = tw.practice_id and t.task_id = tw.task_id) and not exists ( select * from task_user_xref tu where t.practice_id = tu.practice_id and t.task_id = tu.task_id and tu.task_recipient_ind = 'Y') "
        gacTransTS(7).Sql = lsSQL

        ' Statement 8 builds creator_name as the last name, a comma and space, the first name, a
        ' space and the middle initial, joined with the operator from GetDBConcat. isnull turns
        ' missing parts into empty text, so last 'A', first 'B' and no middle initial give 'A, B '
        ' with a trailing space. The UPDATE ... FROM form joins user_mstr on created_by.
        lsSQL = "UPDATE " & psTempTasks & " SET creator_name = isnull(um.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat & "isnull(um.first_name,'')" & gcODBC.GetDBConcat & "' '" & gcODBC.GetDBConcat & "isnull(um.mi,'') FROM user_mstr um WHERE " & psTempTasks & ".created_by = um.user_id"
        ' The text goes through OracleUpdateStatementConversion with '~' as the delimiter
        ' argument. That matches the '~' used instead of commas between assignments in the
        ' multi-column SET clauses below.
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(8).Sql = lsSQL

        ' Statement 9 builds signature_name the same way from modified_by.
        lsSQL = "UPDATE " & psTempTasks & " SET signature_name = isnull(um.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat & "isnull(um.first_name,'')" & gcODBC.GetDBConcat & "' '" & gcODBC.GetDBConcat & "isnull(um.mi,'') FROM user_mstr um WHERE " & psTempTasks & ".modified_by = um.user_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(9).Sql = lsSQL

        ' Statement 10 builds completed_by_user_name from completed_by_user_id. A task with no
        ' completer matches no user row and keeps a null name.
        lsSQL = "UPDATE " & psTempTasks & " SET completed_by_user_name = isnull(um.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat & "isnull(um.first_name,'')" & gcODBC.GetDBConcat & "' '" & gcODBC.GetDBConcat & "isnull(um.mi,'') FROM user_mstr um WHERE " & psTempTasks & ".completed_by_user_id = um.user_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(10).Sql = lsSQL

        ' Statements 11 to 13 turn source, status and priority codes into descriptions from
        ' code_tables, each filtered by its own code_type. A code with no match leaves its
        ' description null.
        lsSQL = "UPDATE " & psTempTasks & " SET source_type_desc = ct.description FROM code_tables ct WHERE " & psTempTasks & ".source_type = ct.code and ct.code_type = 'sys_task_source'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(11).Sql = lsSQL

        lsSQL = "UPDATE " & psTempTasks & " SET status_desc = ct.description FROM code_tables ct WHERE " & psTempTasks & ".status = ct.code and ct.code_type = 'sys_task_status'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(12).Sql = lsSQL

        lsSQL = "UPDATE " & psTempTasks & " SET priority_desc = ct.description FROM code_tables ct WHERE " & psTempTasks & ".priority = ct.code and ct.code_type = 'sys_task_priority'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(13).Sql = lsSQL

        ' Statement 14 sets both task_type_desc and task_value from task_type_mstr. The '~'
        ' between the two assignments is the delimiter handed to the conversion call.
        lsSQL = "UPDATE " & psTempTasks & " SET task_type_desc = tt.description~ task_value = tt.task_value FROM task_type_mstr tt WHERE " & psTempTasks & ".task_type_id = tt.task_type_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(14).Sql = lsSQL

        ' Statements 15 to 22 fill name, person number, source number and source ids per task
        ' source type, each keyed by a two-letter source_type code and its own cross-reference
        ' table. Statement 15 handles 'BB' tasks through task_patient_xref. It takes the medical
        ' record number as source_nbr and the person id as source1_id, which statement 34 sums
        ' charges by.
        lsSQL = "UPDATE " & psTempTasks & " SET name = isnull(per.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat & "isnull(per.first_name,'')" & gcODBC.GetDBConcat & "' '" & gcODBC.GetDBConcat & "isnull(per.middle_name,'')~ person_nbr = per.person_nbr~ source_nbr = tp.med_rec_nbr~ source1_id = per.person_id FROM person per, task_patient_xref tp WHERE " & psTempTasks & ".source_type = 'BB' AND " & psTempTasks & ".task_id = tp.task_id AND " & psTempTasks & ".practice_id = tp.practice_id AND tp.person_id = per.person_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(15).Sql = lsSQL

        ' 'CC' tasks take the person from task_appointment_xref and the date and location from
        ' appointments. source1_id becomes the person, which statements 25 and 30 join on, and
        ' source2_id becomes the appointment.
        lsSQL = "UPDATE " & psTempTasks & " SET name = isnull(per.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat & "isnull(per.first_name,'')" & gcODBC.GetDBConcat & "' '" & gcODBC.GetDBConcat & "isnull(per.middle_name,'')~ person_nbr = per.person_nbr~ appt_date = a.appt_date~ source1_id = per.person_id~ source2_id = ta.appointment_id~ location_id = a.location_id FROM person per, task_appointment_xref ta, appointments a WHERE " & psTempTasks & ".source_type = 'CC' AND " & psTempTasks & ".task_id = ta.task_id AND " & psTempTasks & ".practice_id = ta.practice_id AND ta.person_id = per.person_id AND ta.appointment_id = a.appt_id AND ta.practice_id = a.practice_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(16).Sql = lsSQL

        ' 'DD' tasks take the encounter number, encounter id, responsible payer reason code and
        ' encounter location. source2_id holds the encounter id that statements 26 and 33 join on.
        lsSQL = "UPDATE " & psTempTasks & " SET name = isnull(per.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat & "isnull(per.first_name,'')" & gcODBC.GetDBConcat & "' '" & gcODBC.GetDBConcat & "isnull(per.middle_name,'')~ person_nbr = per.person_nbr~ source_nbr = te.enc_nbr~ source1_id = per.person_id~ source2_id = te.encounter_id~ rsn_code_resp_payer = te.rsn_code_resp_payer~ location_id = pe.location_id FROM person per, task_encounter_xref te, patient_encounter pe WHERE " & psTempTasks & ".source_type = 'DD' AND " & psTempTasks & ".task_id = te.task_id AND " & psTempTasks & ".practice_id = te.practice_id AND te.person_id = per.person_id AND te.practice_id = pe.practice_id and te.encounter_id = pe.enc_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(17).Sql = lsSQL

        ' 'EE' tasks are named after the employer rather than a person. The invoice number goes
        ' into source_nbr, and the account, invoice and guarantor ids go into source1_id to
        ' source3_id; statement 35 sums charges by the invoice in source2_id.
        lsSQL = "UPDATE " & psTempTasks & " SET name = e.name~ source_nbr = ti.invoice_nbr~ source1_id = ti.acct_id~ source2_id = ti.invoice_id~ source3_id = a.guar_id FROM task_invoice_xref ti, employer_mstr e, accounts a WHERE " & psTempTasks & ".source_type = 'EE' AND " & psTempTasks & ".task_id = ti.task_id AND " & psTempTasks & ".practice_id = ti.practice_id AND ti.employer_id = e.employer_id AND ti.practice_id = a.practice_id AND ti.acct_id = a.acct_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(18).Sql = lsSQL

        ' 'AA' account tasks are split by guarantor type. This statement handles guar_type 'P' and
        ' statement 20 handles 'E', so each account task is named from a person or an employer but
        ' not both. source1_id holds the account and source2_id the guarantor.
        lsSQL = "UPDATE " & psTempTasks & " SET name = isnull(per.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat & "isnull(per.first_name,'')" & gcODBC.GetDBConcat & "' '" & gcODBC.GetDBConcat & "isnull(per.middle_name,'')~ person_nbr = per.person_nbr~ source_nbr = ta.acct_nbr~ source1_id = ta.acct_id~ source2_id = ta.guar_id " _
            & "FROM person per, task_account_xref ta WHERE " & psTempTasks & ".source_type in ('AA') AND " _
            & psTempTasks & ".task_id = ta.task_id AND " _
            & psTempTasks & ".practice_id = ta.practice_id AND ta.guar_type = 'P' AND ta.guar_id = per.person_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(19).Sql = lsSQL

        ' Employer guarantor version of statement 19. The guar_type test keeps it from overwriting
        ' names set for person guarantors.
        lsSQL = "UPDATE " & psTempTasks & " SET name = e.name~ source_nbr = ta.acct_nbr~ source1_id = ta.acct_id~ source2_id = ta.guar_id " _
           & "FROM employer_mstr e, task_account_xref ta WHERE " & psTempTasks & ".source_type in ('AA') AND " _
           & psTempTasks & ".task_id = ta.task_id AND " _
           & psTempTasks & ".practice_id = ta.practice_id AND ta.guar_type = 'E' AND ta.guar_id = e.employer_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(20).Sql = lsSQL

        ' 'GG' tasks come from the appointment waitlist cross-reference, with the person in
        ' source1_id and the waitlist entry in source2_id.
        lsSQL = "UPDATE " & psTempTasks & " SET name = isnull(per.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat & "isnull(per.first_name,'')" & gcODBC.GetDBConcat & "' '" & gcODBC.GetDBConcat & "isnull(per.middle_name,'')~ person_nbr = per.person_nbr~ source1_id = taw.person_id~ source2_id = taw.waitlist_id FROM person per, task_appt_waitlist_xref taw WHERE " & psTempTasks & ".source_type = 'GG' AND " & psTempTasks & ".task_id = taw.task_id AND " & psTempTasks & ".practice_id = taw.practice_id AND taw.person_id = per.person_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(21).Sql = lsSQL

        ' 'HH' tasks are named after a user linked in task_user_xref. No recipient flag is checked
        ' here, so any linked user row can supply the name.
        lsSQL = "UPDATE " & psTempTasks & " SET name = isnull(u.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat & "isnull(u.first_name,'')" & gcODBC.GetDBConcat & "' '" & gcODBC.GetDBConcat & "isnull(u.mi,'') FROM user_mstr u, task_user_xref tu WHERE " & psTempTasks & ".source_type = 'HH' AND " & psTempTasks & ".task_id = tu.task_id AND " & psTempTasks & ".practice_id = tu.practice_id AND tu.user_id = u.user_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(22).Sql = lsSQL

        ' Statements 23 and 24 both write user_name_desc. Statement 23 reads user_id, filled by
        ' statements 3 and 6, and statement 24 reads group_id, filled by statements 2 and 5. No
        ' INSERT fills both ids, so a row's assignee text comes from either a user or a workgroup.
        lsSQL = "UPDATE " & psTempTasks & " SET user_name_desc = isnull(u.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat & "isnull(u.first_name,'')" & gcODBC.GetDBConcat & "' '" & gcODBC.GetDBConcat & "isnull(u.mi,'') FROM user_mstr u WHERE " & psTempTasks & ".user_id = u.user_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(23).Sql = lsSQL

        ' The workgroup lookup matches on practice_id as well as workgroup_id.
        lsSQL = "UPDATE " & psTempTasks & " SET user_name_desc = g.workgroup_name FROM task_workgroup_mstr g WHERE " & psTempTasks & ".group_id = g.workgroup_id and " & psTempTasks & ".practice_id = g.practice_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(24).Sql = lsSQL

        ' For 'CC' tasks the payer comes from the guarantor's person_payer row with def_cob = 1,
        ' reached through the patient in source1_id. financial_class is stored as an id and turned
        ' into text by statement 27.
        lsSQL = "UPDATE " & psTempTasks & " SET payer_name = pp.payer_name~ financial_class = p.financial_class FROM patient pt, person_payer pp, payer_mstr p WHERE " & psTempTasks & ".source1_id = pt.person_id and " & psTempTasks & ".practice_id = pt.practice_id and " & psTempTasks & ".source_type = 'CC' and pt.guar_id = pp.person_id and def_cob = 1 and pp.payer_id = p.payer_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(25).Sql = lsSQL

        ' For 'DD' tasks the payer is the encounter's cob1 payer, matched to person_payer on both
        ' payer id and insured person. This statement also sets contracted_payer_ind.
        lsSQL = "UPDATE " & psTempTasks & " SET payer_name = pp.payer_name~ financial_class = p.financial_class~ contracted_payer_ind = p.contracted_payer_ind FROM patient_encounter pe, payer_mstr p, person_payer pp WHERE " & psTempTasks & ".source2_id = pe.enc_id and " & psTempTasks & ".practice_id = pe.practice_id and " & psTempTasks & ".source_type = 'DD' and pe.cob1_payer_id = p.payer_id and pe.cob1_payer_id = pp.payer_id and pe.cob1_insured_person_id = pp.person_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(26).Sql = lsSQL

        ' Statement 27 relies on statements 25 and 26 having filled financial_class; rows without
        ' one keep a null description.
        lsSQL = "UPDATE " & psTempTasks & " SET financial_class_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & psTempTasks & ".financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(27).Sql = lsSQL

        ' Completion reasons are list items of type 'task_comp_reason'; a task with no reason
        ' keeps a null description.
        lsSQL = "UPDATE " & psTempTasks & " SET completion_reason_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & psTempTasks & ".completion_reason = ml.mstr_list_item_id and ml.mstr_list_type = 'task_comp_reason'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(28).Sql = lsSQL

        ' 'II' tasks come from the appointment request cross-reference, with the person in
        ' source1_id and the date from the linked appointment.
        lsSQL = "UPDATE " & psTempTasks & " SET name = isnull(per.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat & "isnull(per.first_name,'')" & gcODBC.GetDBConcat & "' '" & gcODBC.GetDBConcat & "isnull(per.middle_name,'')~ person_nbr = per.person_nbr~ source1_id = tar.person_id~ appt_date = ap.appt_date FROM person per, task_appt_request_xref tar, appointments ap WHERE " & psTempTasks & ".source_type = 'II' AND " & psTempTasks & ".task_id = tar.task_id AND " & psTempTasks & ".practice_id = tar.practice_id AND tar.person_id = per.person_id AND tar.appt_id = ap.appt_id AND tar.practice_id = ap.practice_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(29).Sql = lsSQL

        ' Statements 30 to 35 and 49 compute source_amt as the three coverage amounts plus the
        ' patient amount, each summed with isnull so missing values count as 0. Two charges with
        ' cob1 50 and 30 and pat 20 and 0 give 100. For 'CC' this sums every charge of the person
        ' in source1_id whose charge source_type is 'V'. A correlated subquery over no rows
        ' returns null, so such tasks keep a null balance.
        lsSQL = "Update " & psTempTasks & " set source_amt = ( select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0)) "
        lsSQL = lsSQL & "from charges c where " & psTempTasks & ".practice_id = c.practice_id and "
        lsSQL = lsSQL & psTempTasks & ".source1_id = c.person_id and "
        lsSQL = lsSQL & psTempTasks & ".source_type = 'CC' and "
        lsSQL = lsSQL & " c.source_type = 'V') where source_type = 'CC'"
        gacTransTS(30).Sql = lsSQL

        ' For 'AA' tasks this first pass sums charges on encounters whose guarantor, matched to
        ' source2_id, is a person. It only touches rows whose source_amt is still null.
        lsSQL = "Update " & psTempTasks & " set source_amt = ( select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0)) "
        lsSQL = lsSQL & "FROM patient_encounter pe, charges c WHERE " & psTempTasks & ".source_type in ('AA') AND " _
            & psTempTasks & ".source2_id = pe.guar_id AND " _
            & psTempTasks & ".practice_id = pe.practice_id AND pe.guar_type = 'P' AND pe.practice_id = c.practice_id AND pe.enc_id = c.source_id) where source_type = 'AA' and (source_amt is null)"
        gacTransTS(31).Sql = lsSQL

        ' The second 'AA' pass adds charges whose source_id is the account in source1_id to
        ' whatever the first pass left, treating null as 0. A first pass of 100 plus 40 here gives
        ' 140. The EXISTS guard skips tasks with no such charges, because adding the null sum of
        ' no rows would wipe out the first pass.
        lsSQL = "Update " & psTempTasks & " set source_amt = isnull(source_amt,0) + ( select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0)) "
        lsSQL = lsSQL & "FROM charges c WHERE " & psTempTasks & ".source_type in ('AA') AND " _
            & psTempTasks & ".source1_id = c.source_id AND " _
            & psTempTasks & ".practice_id = c.practice_id) where source_type = 'AA' AND exists (select * from charges c where " & psTempTasks & ".source1_id = c.source_id AND " & psTempTasks & ".practice_id = c.practice_id)"
        gacTransTS(32).Sql = lsSQL
        ' 'DD' balances sum the charges whose source_id is the encounter stored in source2_id by
        ' statement 17.
        lsSQL = "Update " & psTempTasks & " set source_amt = ( select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0)) "
        lsSQL = lsSQL & "FROM charges c WHERE " & psTempTasks & ".source2_id = c.source_id and "
        lsSQL = lsSQL & psTempTasks & ".practice_id = c.practice_id and "
        lsSQL = lsSQL & psTempTasks & ".source_type = 'DD') where source_type = 'DD'"
        gacTransTS(33).Sql = lsSQL

        ' 'BB' balances sum every charge of the person in source1_id, with no limit on the charge
        ' source type.
        lsSQL = "UPDATE " & psTempTasks & " SET source_amt = ( select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0)) " _
            & "FROM charges c WHERE " & psTempTasks & ".source_type = 'BB' AND " _
            & psTempTasks & ".source1_id = c.person_id AND " _
            & psTempTasks & ".practice_id = c.practice_id) where source_type = 'BB'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(34).Sql = lsSQL

        ' 'EE' balances sum the charges whose source_id is the invoice in source2_id.
        lsSQL = "UPDATE " & psTempTasks & " SET source_amt = ( select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0)) " _
            & "FROM charges c WHERE " & psTempTasks & ".source_type = 'EE' AND " _
            & psTempTasks & ".source2_id = c.source_id AND " _
            & psTempTasks & ".practice_id = c.practice_id ) where source_type = 'EE'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(35).Sql = lsSQL

        ' Location names are looked up from location_id, which statements 16 and 17 fill from the
        ' appointment or encounter.
        lsSQL = "UPDATE " & psTempTasks & " SET location_name = lm.location_name FROM location_mstr lm where " & psTempTasks & ".location_id = lm.location_id "
        gacTransTS(36).Sql = lsSQL

        ' Statements 37 to 41 and 55 to 59 compute current_approver_age, the days a task has
        ' waited at a step whose queue is '1' and whose status is blank. From step 2 on, the
        ' step's date must also be blank. Step 1 counts from create_timestamp, so a first step
        ' waiting since a creation five days ago gets 5.
        lsSQL = "UPDATE " & psTempTasks & " SET current_approver_age = " & gcODBC.GetDBDateDiff("dd", "create_timestamp", "GETDATE()", "") & "WHERE approval_queue1 = '1' and isnull(approval_status1,'') = '' "
        gacTransTS(37).Sql = lsSQL

        ' For a waiting step 2 the count starts at approval_date1, so a first approval three days
        ' before the run gives 3. The isnull(...,'') = '' tests treat null and blank alike.
        lsSQL = "UPDATE " & psTempTasks & " SET current_approver_age = " & gcODBC.GetDBDateDiff("dd", "approval_date1", "GETDATE()", "") & "WHERE approval_queue2 = '1' " _
        & "and isnull(approval_status2,'') = '' " _
        & "and isnull(approval_date2,'') = '' "
        gacTransTS(38).Sql = lsSQL
        ' Steps 3 to 5 follow the same rule, each counting from the previous step's approval date.
        lsSQL = "UPDATE " & psTempTasks & " SET current_approver_age = " & gcODBC.GetDBDateDiff("dd", "approval_date2", "GETDATE()", "") & "WHERE approval_queue3 = '1' " _
        & "and isnull(approval_status3,'') = '' " _
        & "and isnull(approval_date3,'') = '' "
        gacTransTS(39).Sql = lsSQL
        lsSQL = "UPDATE " & psTempTasks & " SET current_approver_age = " & gcODBC.GetDBDateDiff("dd", "approval_date3", "GETDATE()", "") & "WHERE approval_queue4 = '1' " _
        & "and isnull(approval_status4,'') = '' " _
        & "and isnull(approval_date4,'') = '' "
        gacTransTS(40).Sql = lsSQL
        lsSQL = "UPDATE " & psTempTasks & " SET current_approver_age = " & gcODBC.GetDBDateDiff("dd", "approval_date4", "GETDATE()", "") & "WHERE approval_queue5 = '1' " _
        & "and isnull(approval_status5,'') = '' " _
        & "and isnull(approval_date5,'') = '' "
        gacTransTS(41).Sql = lsSQL
        ' Calculate the age for the differnt stages 
        lsSQL = "UPDATE " & psTempTasks & " SET approval_age1 = " & gcODBC.GetDBDateDiff("dd", "create_timestamp", "approval_date1", "") & "WHERE isnull(approval_date1,'') <> '' "
        gacTransTS(42).Sql = lsSQL

        ' Step 2's duration runs from approval_date1 to approval_date2, the pattern repeated
        ' through step 10.
        lsSQL = "UPDATE " & psTempTasks & " SET approval_age2 = " & gcODBC.GetDBDateDiff("dd", "approval_date1", "approval_date2", "") & "WHERE isnull(approval_date2,'') <> '' "
        gacTransTS(43).Sql = lsSQL

        lsSQL = "UPDATE " & psTempTasks & " SET approval_age3  = " & gcODBC.GetDBDateDiff("dd", "approval_date2", "approval_date3", "") & "WHERE isnull(approval_date3,'') <> '' "
        gacTransTS(44).Sql = lsSQL

        lsSQL = "UPDATE " & psTempTasks & " SET approval_age4 = " & gcODBC.GetDBDateDiff("dd", "approval_date3", "approval_date4", "") & "WHERE isnull(approval_date4,'') <> '' "
        gacTransTS(45).Sql = lsSQL

        lsSQL = "UPDATE " & psTempTasks & " SET approval_age5 = " & gcODBC.GetDBDateDiff("dd", "approval_date4", "approval_date5", "") & "WHERE isnull(approval_date5,'') <> '' "
        gacTransTS(46).Sql = lsSQL

        ' Statement 47 copies batch number, batch date, post indicator and the batch's posted_by
        ' through trans_id. Among the INSERTs only statement 2 fills trans_id, so only rows
        ' inserted by it can receive these values.
        lsSQL = "UPDATE " & psTempTasks & " SET batch_nbr = t.batch_nbr~ batch_date = t.batch_date~ posted_by = b.posted_by~ post_ind = t.post_ind FROM batches b, transactions t WHERE " & psTempTasks & ".trans_id = t.trans_id and b.batch_date = t.batch_date and b.batch_nbr = t.batch_nbr and b.practice_id = t.practice_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(47).Sql = lsSQL
        ' 'JJ' tasks take person, source number and source id from task_trans_approval_xref
        ' itself, joined on task_id. source2_id receives the cross-reference source id used by
        ' statement 49.
        lsSQL = "UPDATE " & psTempTasks & " SET name = isnull(per.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat & "isnull(per.first_name,'')" & gcODBC.GetDBConcat & "' '" & gcODBC.GetDBConcat & "isnull(per.middle_name,'')~ person_nbr = per.person_nbr~ source_nbr = tt.source_nbr~ source1_id = per.person_id~ source2_id = tt.source_id FROM person per, task_trans_approval_xref tt WHERE " & psTempTasks & ".task_id = tt.task_id AND " & psTempTasks & ".source_type = 'JJ' and tt.person_id = per.person_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(48).Sql = lsSQL

        ' 'JJ' balances sum the charges whose source_id equals the source2_id written by statement
        ' 48, so that statement has to run first for this one to find anything.
        lsSQL = "Update " & psTempTasks & " set source_amt = ( select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0)) "
        lsSQL = lsSQL & "FROM charges c WHERE " & psTempTasks & ".source2_id = c.source_id and "
        lsSQL = lsSQL & psTempTasks & ".practice_id = c.practice_id and "
        lsSQL = lsSQL & psTempTasks & ".source_type = 'JJ') where source_type = 'JJ'"
        gacTransTS(49).Sql = lsSQL
        ' For 'JJ' tasks the location is the one on the encounter whose id matches the
        ' cross-reference source_id. This statement sets both location_name and location_id.
        lsSQL = "Update " & psTempTasks & " set location_name = l.location_name, location_id = pe.location_id "
        lsSQL = lsSQL & "FROM patient_encounter pe, task_trans_approval_xref tt,  location_mstr l " _
            & " WHERE " & psTempTasks & ".task_id = tt.task_id AND " _
            & psTempTasks & ".source_type = 'JJ' and tt.source_id = pe.enc_id and pe.location_id = l.location_id  "
        gacTransTS(50).Sql = lsSQL
        ' Statement 51 copies transaction fields, the transaction code description and the payer
        ' name for 'JJ' tasks by matching the cross-reference source_id to transactions.source_id.
        ' All four tables are inner joined, so a transaction whose payer or tran code has no
        ' master row leaves these columns null.
        lsSQL = "UPDATE " & psTempTasks & " SET resubmission_reference_nbr = t.resubmission_reference_nbr~ tracking_desc_40 = t.tracking_desc_40~ tran_date = t.tran_date~ tran_amt = t.tran_amt~ transaction_notes = t.transaction_notes~ tran_code_description = tcm.description~ payer_name = pm.payer_name FROM tran_code_mstr tcm, transactions t, task_trans_approval_xref tt, payer_mstr pm WHERE " & psTempTasks & ".task_id = tt.task_id AND " & psTempTasks & ".source_type = 'JJ'and tcm.tran_code_id = t.tran_code_id and tt.source_id = t.source_id and pm.payer_id = t.payer_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(51).Sql = lsSQL

        ' Statement 52 maps each approval status code to text: 1 Approved, 2 Denied, 3 Pending, 4
        ' Returned. The CASE has no ELSE, so any other value, or null, yields a null description;
        ' status 2 becomes 'Denied'. The WHERE limits the update to rows with at least one
        ' non-null status. The ten assignments are joined with '~' for the conversion call.
        lsSQL = "UPDATE " & psTempTasks & " SET approval_status1_desc = Case when (approval_status1 = '1') then  'Approved' when (approval_status1 = '2') then 'Denied' when (approval_status1 = '3') then  'Pending' when (approval_status1 = '4') then 'Returned' end~ approval_status2_desc = Case when (approval_status2 = '1') then  'Approved' when (approval_status2 = '2') then 'Denied' when (approval_status2 = '3') then 'Pending' when (approval_status2 = '4') then 'Returned' end~ approval_status3_desc = Case when (approval_status3 = '1') then  'Approved' when (approval_status3 = '2') then 'Denied' when (approval_status3 = '3') then 'Pending' when (approval_status3 = '4') then 'Returned' end~ approval_status4_desc = Case when (approval_status4 = '1') then  'Approved' when (approval_status4 = '2') then 'Denied' when (approval_status4 = '3') then 'Pending' when (approval_status4 = '4') then 'Returned' end~ approval_status5_desc = Case when (approval_status5 = '1') then  'Approved' when (approval_status5 = '2') then 'Denied' when (approval_status5 = '3') then 'Pending' when (approval_status5 = '4') then 'Returned' end~ approval_status6_desc = Case when (approval_status6 = '1') then  'Approved' when (approval_status6 = '2') then 'Denied' when (approval_status6 = '3') then 'Pending' when (approval_status6 = '4') then 'Returned' end~ approval_status7_desc = Case when (approval_status7 = '1') then  'Approved' when (approval_status7 = '2') then 'Denied' when (approval_status7 = '3') then 'Pending' when (approval_status7 = '4') then 'Returned' end~ approval_status8_desc = Case when (approval_status8 = '1') then  'Approved' when (approval_status8 = '2') then 'Denied' when (approval_status8 = '3') then 'Pending' when (approval_status8 = '4') then 'Returned' end~ approval_status9_desc = Case when (approval_status9 = '1') then  'Approved' when (approval_status9 = '2') then 'Denied' when (approval_status9 = '3') then 'Pending' when (approval_status9 = '4') then 'Returned' end~ approval_status10_desc = Case when (approval_status10 = '1') then  'Approved' when (approval_status10 = '2') then 'Denied' when (approval_status10 = '3') then 'Pending' when (approval_status10 = '4') then 'Returned' end where approval_status1 is not null or approval_status2 is not null or approval_status3 is not null or approval_status4 is not null or approval_status5 is not null or approval_status6 is not null or approval_status7 is not null or approval_status8 is not null or approval_status9 is not null or approval_status10 is not null "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(52).Sql = lsSQL

        ' Statements 53 and 54 describe both subgroupings from the same 'task_subgroupings' list
        ' type.
        lsSQL = "UPDATE " & psTempTasks & " SET task_subgrouping1_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & psTempTasks & ".task_subgrouping1_id = ml.mstr_list_item_id and mstr_list_type = 'task_subgroupings' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(53).Sql = lsSQL

        lsSQL = "UPDATE " & psTempTasks & " SET task_subgrouping2_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & psTempTasks & ".task_subgrouping2_id = ml.mstr_list_item_id and mstr_list_type = 'task_subgroupings' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(54).Sql = lsSQL

        ' Steps 6 to 10 follow the same waiting rule as steps 2 to 5, each counting from the
        ' previous step's approval date. They occupy slots 55 to 59 rather than following slot 41.
        lsSQL = "UPDATE " & psTempTasks & " SET current_approver_age = " & gcODBC.GetDBDateDiff("dd", "approval_date5", "GETDATE()", "") & "WHERE approval_queue6 = '1' " _
        & "and isnull(approval_status6,'') = '' " _
        & "and isnull(approval_date6,'') = '' "
        gacTransTS(55).Sql = lsSQL
        lsSQL = "UPDATE " & psTempTasks & " SET current_approver_age = " & gcODBC.GetDBDateDiff("dd", "approval_date6", "GETDATE()", "") & "WHERE approval_queue7 = '1' " _
        & "and isnull(approval_status7,'') = '' " _
        & "and isnull(approval_date7,'') = '' "
        gacTransTS(56).Sql = lsSQL
        lsSQL = "UPDATE " & psTempTasks & " SET current_approver_age = " & gcODBC.GetDBDateDiff("dd", "approval_date7", "GETDATE()", "") & "WHERE approval_queue8 = '1' " _
        & "and isnull(approval_status8,'') = '' " _
        & "and isnull(approval_date8,'') = '' "
        gacTransTS(57).Sql = lsSQL
        lsSQL = "UPDATE " & psTempTasks & " SET current_approver_age = " & gcODBC.GetDBDateDiff("dd", "approval_date8", "GETDATE()", "") & "WHERE approval_queue9 = '1' " _
        & "and isnull(approval_status9,'') = '' " _
        & "and isnull(approval_date9,'') = '' "
        gacTransTS(58).Sql = lsSQL
        lsSQL = "UPDATE " & psTempTasks & " SET current_approver_age = " & gcODBC.GetDBDateDiff("dd", "approval_date9", "GETDATE()", "") & "WHERE approval_queue10 = '1' " _
        & "and isnull(approval_status10,'') = '' " _
        & "and isnull(approval_date10,'') = '' "
        gacTransTS(59).Sql = lsSQL
        ' Calculate the age for the differnt stages 
        lsSQL = "UPDATE " & psTempTasks & " SET approval_age6 = " & gcODBC.GetDBDateDiff("dd", "approval_date5", "approval_date6", "") & "WHERE isnull(approval_date6,'') <> '' "
        gacTransTS(60).Sql = lsSQL

        lsSQL = "UPDATE " & psTempTasks & " SET approval_age7 = " & gcODBC.GetDBDateDiff("dd", "approval_date6", "approval_date7", "") & "WHERE isnull(approval_date7,'') <> '' "
        gacTransTS(61).Sql = lsSQL

        lsSQL = "UPDATE " & psTempTasks & " SET approval_age8  = " & gcODBC.GetDBDateDiff("dd", "approval_date7", "approval_date8", "") & "WHERE isnull(approval_date8,'') <> '' "
        gacTransTS(62).Sql = lsSQL

        lsSQL = "UPDATE " & psTempTasks & " SET approval_age9 = " & gcODBC.GetDBDateDiff("dd", "approval_date8", "approval_date9", "") & "WHERE isnull(approval_date9,'') <> ''  "
        gacTransTS(63).Sql = lsSQL

        lsSQL = "UPDATE " & psTempTasks & " SET approval_age10 = " & gcODBC.GetDBDateDiff("dd", "approval_date9", "approval_date10", "") & "WHERE isnull(approval_date10,'') <> '' "
        gacTransTS(64).Sql = lsSQL
        ' Statements 65 to 74 set active_approver_name from a step whose queue is below 2, whose
        ' user type is 'U' or 'W' and whose user id is set. All ten write the same column, so a
        ' row matching several steps ends with the name from the statement that runs last.
        lsSQL = "UPDATE " & psTempTasks & " SET active_approver_name = approval_user1 where (approval_queue1 < '2' and (approval_user_type1 = 'U' or approval_user_type1 = 'W') and approval_user_id1 is not null) "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(65).Sql = lsSQL
        ' Each of the remaining statements differs from the first only in its step number.
        lsSQL = "UPDATE " & psTempTasks & " SET active_approver_name = approval_user2 where (approval_queue2 < '2' and (approval_user_type2 = 'U' or approval_user_type2 = 'W') and approval_user_id2 is not null) "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(66).Sql = lsSQL
        lsSQL = "UPDATE " & psTempTasks & " SET active_approver_name = approval_user3 where (approval_queue3 < '2' and (approval_user_type3 = 'U' or approval_user_type3 = 'W') and approval_user_id3 is not null) "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(67).Sql = lsSQL
        lsSQL = "UPDATE " & psTempTasks & " SET active_approver_name = approval_user4 where (approval_queue4 < '2' and (approval_user_type4 = 'U' or approval_user_type4 = 'W') and approval_user_id4 is not null) "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(68).Sql = lsSQL
        lsSQL = "UPDATE " & psTempTasks & " SET active_approver_name = approval_user5 where (approval_queue5 < '2' and (approval_user_type5 = 'U' or approval_user_type5 = 'W') and approval_user_id5 is not null) "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(69).Sql = lsSQL
        lsSQL = "UPDATE " & psTempTasks & " SET active_approver_name = approval_user6 where (approval_queue6 < '2' and (approval_user_type6 = 'U' or approval_user_type6 = 'W') and approval_user_id6 is not null) "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(70).Sql = lsSQL
        lsSQL = "UPDATE " & psTempTasks & " SET active_approver_name = approval_user7 where (approval_queue7 < '2' and (approval_user_type7 = 'U' or approval_user_type7 = 'W') and approval_user_id7 is not null) "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(71).Sql = lsSQL
        lsSQL = "UPDATE " & psTempTasks & " SET active_approver_name = approval_user8 where (approval_queue8 < '2' and (approval_user_type8 = 'U' or approval_user_type8 = 'W') and approval_user_id8 is not null) "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(72).Sql = lsSQL
        lsSQL = "UPDATE " & psTempTasks & " SET active_approver_name = approval_user9 where (approval_queue9 < '2' and (approval_user_type9 = 'U' or approval_user_type9 = 'W') and approval_user_id9 is not null) "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(73).Sql = lsSQL
        lsSQL = "UPDATE " & psTempTasks & " SET active_approver_name = approval_user10 where (approval_queue10 < '2' and (approval_user_type10 = 'U' or approval_user_type10 = 'W') and approval_user_id10 is not null) "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(74).Sql = lsSQL

        ' The filter array holds 114 entries, all assigned below. Most carry an SQLStatement from
        ' 2 to 7, the INSERT slots. Two carry -1 and are written against the task temp table
        ' instead.
        gacFilterFields = Nothing
        ReDim gacFilterFields(114)
        For ilCounter = 1 To UBound(gacFilterFields)
            gacFilterFields(ilCounter) = New MITAREXRptFilterFields
        Next ilCounter

        'Due/Start Date From/To
        With gacFilterFields(1)
            ' Filters 1 to 36 cover six date columns once for each of six INSERTs. Entries 1 to 12
            ' pair statements 2 and 5, 13 to 24 pair statements 3 and 6, and 25 to 36 pair
            ' statements 4 and 7. All start with IncludeFilter False.
            .SQLInfo = " t.due_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            ' DefaultData is two quoted dates joined by 'and', the shape of a BETWEEN range. With
            ' both ends equal, the default range covers only today.
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Due Date"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With
        ' The same due date filter for statement 5, the encounter counterpart of statement 2.
        ' Every date filter is duplicated this way so each INSERT gets its own copy.
        With gacFilterFields(2)
            .SQLInfo = " t.due_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Due Date"
            .SQLStatement = 5
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(3)
            .SQLInfo = " t.start_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Start Date"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(4)
            .SQLInfo = " t.start_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Start Date"
            .SQLStatement = 5
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(5)
            .SQLInfo = " t.expiration_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Exp. Date"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(6)
            .SQLInfo = " t.expiration_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Exp. Date"
            .SQLStatement = 5
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(7)
            .SQLInfo = " t.followup_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Follow Up Date"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(8)
            .SQLInfo = " t.followup_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Follow Up Date"
            .SQLStatement = 5
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(9)
            .SQLInfo = " t.completion_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Complete Date"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(10)
            .SQLInfo = " t.completion_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Complete Date"
            .SQLStatement = 5
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(11)
            .SQLInfo = " t.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(12)
            .SQLInfo = " t.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 5
            .DateType = 1
            .IncludeFilter = False
        End With
        ' The second date group covers statement 3 and its encounter counterpart, statement 6.
        With gacFilterFields(13)
            .SQLInfo = " t.due_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Due Date"
            .SQLStatement = 3
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(14)
            .SQLInfo = " t.due_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Due Date"
            .SQLStatement = 6
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(15)
            .SQLInfo = " t.start_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Start Date"
            .SQLStatement = 3
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(16)
            .SQLInfo = " t.start_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Start Date"
            .SQLStatement = 6
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(17)
            .SQLInfo = " t.expiration_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Exp. Date"
            .SQLStatement = 3
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(18)
            .SQLInfo = " t.expiration_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Exp. Date"
            .SQLStatement = 6
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(19)
            .SQLInfo = " t.followup_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Follow Up Date"
            .SQLStatement = 3
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(20)
            .SQLInfo = " t.followup_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Follow Up Date"
            .SQLStatement = 6
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(21)
            .SQLInfo = " t.completion_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Complete Date"
            .SQLStatement = 3
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(22)
            .SQLInfo = " t.completion_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Complete Date"
            .SQLStatement = 6
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(23)
            .SQLInfo = " t.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 3
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(24)
            .SQLInfo = " t.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 6
            .DateType = 1
            .IncludeFilter = False
        End With
        ' The third date group covers statements 4 and 7, the INSERTs for unassigned tasks.
        With gacFilterFields(25)
            .SQLInfo = " t.due_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Due Date"
            .SQLStatement = 4
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(26)
            .SQLInfo = " t.due_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Due Date"
            .SQLStatement = 7
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(27)
            .SQLInfo = " t.start_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Start Date"
            .SQLStatement = 4
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(28)
            .SQLInfo = " t.start_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Start Date"
            .SQLStatement = 7
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(29)
            .SQLInfo = " t.expiration_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Exp. Date"
            .SQLStatement = 4
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(30)
            .SQLInfo = " t.expiration_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Exp. Date"
            .SQLStatement = 7
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(31)
            .SQLInfo = " t.followup_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Follow Up Date"
            .SQLStatement = 4
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(32)
            .SQLInfo = " t.followup_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Follow Up Date"
            .SQLStatement = 7
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(33)
            .SQLInfo = " t.completion_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Complete Date"
            .SQLStatement = 4
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(34)
            .SQLInfo = " t.completion_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Complete Date"
            .SQLStatement = 7
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(35)
            .SQLInfo = " t.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 4
            .DateType = 1
            .IncludeFilter = False
        End With
        With gacFilterFields(36)
            .SQLInfo = " t.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDueDtFromDate & "' and '" & sDueDtToDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 7
            .DateType = 1
            .IncludeFilter = False
        End With

        With gacFilterFields(37)
            ' The Expired Tasks filter splits its SQL across two properties. SQLInfo opens the
            ' parenthesis and names expiration_date, and DefaultData supplies the comparison and
            ' closes it, so only their concatenation is valid SQL. The result keeps tasks that
            ' expire after today or have no expiration date. Entries 37, 38, 55, 56, 73 and 74
            ' repeat it for the six INSERTs.
            .SQLInfo = " and (expiration_date"
            .DataType = 22
            .FormatString = Nothing
            ' The comparison date is read again here rather than taken from sDueDtFromDate. The
            ' blank-or-null test text comes from GetDBIsBlankOrNull.
            .DefaultData = " > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
            .CaptionInfo = "Expired Tasks"
            .SQLStatement = 2
        End With

        With gacFilterFields(38)
            .SQLInfo = " and (expiration_date"
            .DataType = 22
            .FormatString = Nothing
            .DefaultData = " > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
            .CaptionInfo = "Expired Tasks"
            .SQLStatement = 5
        End With
        With gacFilterFields(39)
            ' The Hidden filter splits its clause between SQLInfo and DefaultData in the same way
            ' and keeps only tasks whose delete_ind is 'N'. It is repeated at 39, 40, 57, 58, 75
            ' and 76.
            .SQLInfo = " and (t.delete_ind"
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 2
        End With
        With gacFilterFields(40)
            .SQLInfo = " and (t.delete_ind"
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 5
        End With

        ' Entries with DataType 21 pair a TabType with a TempTableSQL join fragment that ties the
        ' task alias t to the matching temp table. Each fragment begins with AND so it can follow
        ' other conditions. Entries 41 and 42 restrict practice_id for statements 2 and 5.
        With gacFilterFields(41)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.ePracticeMstr
            .SQLStatement = 2
            ' The fragment embeds the same name as descriptor slot 2, so the join always targets
            ' the table holding the practice selection.
            .TempTableSQL = "AND t.practice_id = " & psTempPractice & ".practice_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(42)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.ePracticeMstr
            .SQLStatement = 5
            .TempTableSQL = "AND t.practice_id = " & psTempPractice & ".practice_id "
            .IncludeFilter = True
        End With

        ' Task type, status, priority, completed-by user and source filters follow for statements
        ' 2 and 5. Each joins a task_mstr column to the key column of its temp table.
        With gacFilterFields(43)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskTypeMstr
            .SQLStatement = 2
            .TempTableSQL = "AND t.task_type_id = " & psTempTaskType & ".task_type_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(44)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskTypeMstr
            .SQLStatement = 5
            .TempTableSQL = "AND t.task_type_id = " & psTempTaskType & ".task_type_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(45)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskStatusMstr
            .SQLStatement = 2
            ' Status and priority are matched through the status_code and priority_code columns of
            ' their temp tables.
            .TempTableSQL = "AND t.task_status = " & psTempStatus & ".status_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(46)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskStatusMstr
            .SQLStatement = 5
            .TempTableSQL = "AND t.task_status = " & psTempStatus & ".status_code "
            .IncludeFilter = True
        End With
        With gacFilterFields(47)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskPriorityMstr
            .SQLStatement = 2
            .TempTableSQL = "AND t.task_priority = " & psTempPriority & ".priority_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(48)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskPriorityMstr
            .SQLStatement = 5
            .TempTableSQL = "AND t.task_priority = " & psTempPriority & ".priority_code "
            .IncludeFilter = True
        End With
        With gacFilterFields(49)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eUserMstr
            .SQLStatement = 2
            ' The completed-by filter joins completed_by_user_id to the user temp table, so tasks
            ' with no completer cannot match once this filter is applied.
            .TempTableSQL = "AND t.completed_by_user_id = " & psTempCompletedBy & ".user_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(50)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eUserMstr
            .SQLStatement = 5
            .TempTableSQL = "AND t.completed_by_user_id = " & psTempCompletedBy & ".user_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(51)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSourceMstr
            .SQLStatement = 2
            .TempTableSQL = "AND t.task_source_type = " & psTempSource & ".source_type_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(52)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSourceMstr
            .SQLStatement = 5
            .TempTableSQL = "AND t.task_source_type = " & psTempSource & ".source_type_code "
            .IncludeFilter = True
        End With
        'Assigned to
        With gacFilterFields(53)
            ' The workgroup Assigned To filter for statements 2 and 5 uses the tr alias that only
            ' those statements join. TempTableSQL accepts a task when its workgroup is selected as
            ' a type 'R' row. It also accepts a task when task_user_xref lists a selected user id
            ' as a workgroup recipient of that task.
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eSpecWrkgrpFilter
            .SQLStatement = 2
            .TempTableSQL = "AND ((tr.practice_id = " & psTempAssignment & ".practice_id and tr.workgroup_id = " & psTempAssignment & ".user_id and " _
                & psTempAssignment & ".type = 'R') " _
                & "or EXISTS (select * from task_user_xref u " _
                & "Where u.task_id = t.task_id and u.practice_id = t.practice_id  " _
                & "and u.task_workgroup_recipient_ind = 'Y' and " _
                & psTempAssignment & ".user_id = u.user_id))"
            ' SpecialtyString holds the negated form of both branches: no selected 'R' row for the
            ' task's workgroup and no selected workgroup recipient user for the task.
            .SpecialtyString = " and not exists (select * from " & psTempAssignment & " where tr.workgroup_id = " & psTempAssignment & ".user_id and " & psTempAssignment & ".type = 'R') " _
                            & "and not exists (select * from task_user_xref u, " & psTempAssignment & " Where u.task_id = t.task_id and u.practice_id = t.practice_id and u.task_workgroup_recipient_ind = 'Y' and " & psTempAssignment & ".user_id = u.user_id) "
            .IncludeFilter = True
        End With
        With gacFilterFields(54)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eSpecWrkgrpFilter
            .SQLStatement = 5
            .TempTableSQL = "AND ((tr.practice_id = " & psTempAssignment & ".practice_id and tr.workgroup_id = " & psTempAssignment & ".user_id and " _
                & psTempAssignment & ".type = 'R') " _
                & "or EXISTS (select * from task_user_xref u " _
                & "Where u.task_id = t.task_id and u.practice_id = t.practice_id  " _
                & "and u.task_workgroup_recipient_ind = 'Y' and " _
                & psTempAssignment & ".user_id = u.user_id))"
            .SpecialtyString = " and not exists (select * from " & psTempAssignment & " where tr.workgroup_id = " & psTempAssignment & ".user_id and " & psTempAssignment & ".type = 'R') " _
                            & "and not exists (select * from task_user_xref u, " & psTempAssignment & " Where u.task_id = t.task_id and u.practice_id = t.practice_id and u.task_workgroup_recipient_ind = 'Y' and " & psTempAssignment & ".user_id = u.user_id) "
            .IncludeFilter = True
        End With

        ' The Expired and Hidden entries for statements 3 and 6 repeat the split clauses of
        ' entries 37 to 40.
        With gacFilterFields(55)
            .SQLInfo = " and (expiration_date"
            .DataType = 22
            .FormatString = Nothing
            .DefaultData = " > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
            .CaptionInfo = "Expired Tasks"
            .SQLStatement = 3
        End With

        With gacFilterFields(56)
            .SQLInfo = " and (expiration_date"
            .DataType = 22
            .FormatString = Nothing
            .DefaultData = " > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
            .CaptionInfo = "Expired Tasks"
            .SQLStatement = 6
        End With
        With gacFilterFields(57)
            .SQLInfo = " and (t.delete_ind"
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 3
        End With
        With gacFilterFields(58)
            .SQLInfo = " and (t.delete_ind"
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 6
        End With

        ' Practice, task type, status, priority, completed-by and source filters are repeated for
        ' statements 3 and 6, with the same fragments as for statements 2 and 5.
        With gacFilterFields(59)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.ePracticeMstr
            .SQLStatement = 3
            .TempTableSQL = "AND t.practice_id = " & psTempPractice & ".practice_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(60)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.ePracticeMstr
            .SQLStatement = 6
            .TempTableSQL = "AND t.practice_id = " & psTempPractice & ".practice_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(61)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskTypeMstr
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_type_id = " & psTempTaskType & ".task_type_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(62)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskTypeMstr
            .SQLStatement = 6
            .TempTableSQL = "AND t.task_type_id = " & psTempTaskType & ".task_type_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(63)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskStatusMstr
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_status = " & psTempStatus & ".status_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(64)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskStatusMstr
            .SQLStatement = 6
            .TempTableSQL = "AND t.task_status = " & psTempStatus & ".status_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(65)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskPriorityMstr
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_priority = " & psTempPriority & ".priority_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(66)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskPriorityMstr
            .SQLStatement = 6
            .TempTableSQL = "AND t.task_priority = " & psTempPriority & ".priority_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(67)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eUserMstr
            .SQLStatement = 3
            .TempTableSQL = "AND t.completed_by_user_id = " & psTempCompletedBy & ".user_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(68)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eUserMstr
            .SQLStatement = 6
            .TempTableSQL = "AND t.completed_by_user_id = " & psTempCompletedBy & ".user_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(69)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSourceMstr
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_source_type = " & psTempSource & ".source_type_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(70)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSourceMstr
            .SQLStatement = 6
            .TempTableSQL = "AND t.task_source_type = " & psTempSource & ".source_type_code "
            .IncludeFilter = True
        End With

        'Assigned to
        With gacFilterFields(71)
            ' For statements 3 and 6 the Assigned To filter uses the tu alias from their recipient
            ' join and matches only type 'U' rows. Selected workgroups therefore have no effect on
            ' these two INSERTs.
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eSpecWrkgrpFilter
            .SQLStatement = 3
            .TempTableSQL = "AND tu.user_id = " & psTempAssignment & ".user_id and " & psTempAssignment & ".type = 'U' "
            ' The negated form requires that no selected 'U' row matches the task's recipient
            ' user.
            .SpecialtyString = "AND not exists (select * from " & psTempAssignment & " where tu.user_id = " & psTempAssignment & ".user_id and " & psTempAssignment & ".type = 'U') "
            .IncludeFilter = True
        End With
        With gacFilterFields(72)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eSpecWrkgrpFilter
            .SQLStatement = 6
            .TempTableSQL = "AND tu.user_id = " & psTempAssignment & ".user_id and " & psTempAssignment & ".type = 'U' "
            .SpecialtyString = "AND not exists (select * from " & psTempAssignment & " where tu.user_id = " & psTempAssignment & ".user_id and " & psTempAssignment & ".type = 'U') "
            .IncludeFilter = True
        End With
        ' Expired, Hidden and the practice-through-source filters are repeated once more for
        ' statements 4 and 7. Those INSERTs join neither tr nor tu, and no Assigned To entry is
        ' defined for them.
        With gacFilterFields(73)
            .SQLInfo = " and (expiration_date"
            .DataType = 22
            .FormatString = Nothing
            .DefaultData = " > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
            .CaptionInfo = "Expired Tasks"
            .SQLStatement = 4
        End With

        With gacFilterFields(74)
            .SQLInfo = " and (expiration_date"
            .DataType = 22
            .FormatString = Nothing
            .DefaultData = " > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
            .CaptionInfo = "Expired Tasks"
            .SQLStatement = 7
        End With
        With gacFilterFields(75)
            .SQLInfo = " and (t.delete_ind"
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 4
        End With
        With gacFilterFields(76)
            .SQLInfo = " and (t.delete_ind"
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 7
        End With
        With gacFilterFields(77)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.ePracticeMstr
            .SQLStatement = 4
            .TempTableSQL = "AND t.practice_id = " & psTempPractice & ".practice_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(78)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.ePracticeMstr
            .SQLStatement = 7
            .TempTableSQL = "AND t.practice_id = " & psTempPractice & ".practice_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(79)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskTypeMstr
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_type_id = " & psTempTaskType & ".task_type_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(80)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskTypeMstr
            .SQLStatement = 7
            .TempTableSQL = "AND t.task_type_id = " & psTempTaskType & ".task_type_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(81)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskStatusMstr
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_status = " & psTempStatus & ".status_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(82)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskStatusMstr
            .SQLStatement = 7
            .TempTableSQL = "AND t.task_status = " & psTempStatus & ".status_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(83)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskPriorityMstr
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_priority = " & psTempPriority & ".priority_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(84)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskPriorityMstr
            .SQLStatement = 7
            .TempTableSQL = "AND t.task_priority = " & psTempPriority & ".priority_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(85)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eUserMstr
            .SQLStatement = 4
            .TempTableSQL = "AND t.completed_by_user_id = " & psTempCompletedBy & ".user_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(86)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eUserMstr
            .SQLStatement = 7
            .TempTableSQL = "AND t.completed_by_user_id = " & psTempCompletedBy & ".user_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(87)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSourceMstr
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_source_type = " & psTempSource & ".source_type_code "
            .IncludeFilter = True
        End With

        With gacFilterFields(88)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSourceMstr
            .SQLStatement = 7
            .TempTableSQL = "AND t.task_source_type = " & psTempSource & ".source_type_code "
            .IncludeFilter = True
        End With

        ' Unlike its neighbours, this entry has SQLStatement -1, and its fragment names the task
        ' temp table instead of alias t. location_id exists only in the temp table, where
        ' statements 16, 17 and 50 fill it, not in task_mstr.
        With gacFilterFields(89)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eLocationMstr
            .SQLStatement = -1
            .TempTableSQL = "AND " & psTempTasks & ".location_id = " & psTempLocation & ".location_id "
            .IncludeFilter = True
        End With

        ' Approver filters 90 to 95 cover all six INSERTs through the shared alias tt. A task
        ' matches when any of its ten approver user ids is in the approval temp table and that
        ' step's queue is below '2'. A selected user at step 3 with queue 1 matches; the same user
        ' with queue 2 does not.
        With gacFilterFields(90)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eApprovalMstr
            .SQLStatement = 2
            .TempTableSQL = "AND ((tt.Approval_user_id1 = " & psTempApproval & ".user_id and tt.approval_queue1 < '2') or (tt.Approval_user_id2 = " & psTempApproval & ".user_id and tt.approval_queue2 < '2') or (tt.Approval_user_id3 = " & psTempApproval & ".user_id and tt.approval_queue3 < '2') or (tt.Approval_user_id4 = " & psTempApproval & ".user_id and tt.approval_queue4 < '2') or (tt.Approval_user_id5 = " & psTempApproval & ".user_id and tt.approval_queue5 < '2') or " _
            & " (tt.Approval_user_id6 = " & psTempApproval & ".user_id and tt.approval_queue6 < '2') or (tt.Approval_user_id7 = " & psTempApproval & ".user_id and tt.approval_queue7 < '2') or (tt.Approval_user_id8 = " & psTempApproval & ".user_id and tt.approval_queue8 < '2') or (tt.Approval_user_id9 = " & psTempApproval & ".user_id and tt.approval_queue9 < '2') or (tt.Approval_user_id10 = " & psTempApproval & ".user_id and tt.approval_queue10 < '2')) "
            .IncludeFilter = True
        End With

        With gacFilterFields(91)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eApprovalMstr
            .SQLStatement = 5
            .TempTableSQL = "AND ((tt.Approval_user_id1 = " & psTempApproval & ".user_id and tt.approval_queue1 < '2') or (tt.Approval_user_id2 = " & psTempApproval & ".user_id and tt.approval_queue2 < '2') or (tt.Approval_user_id3 = " & psTempApproval & ".user_id and tt.approval_queue3 < '2') or (tt.Approval_user_id4 = " & psTempApproval & ".user_id and tt.approval_queue4 < '2') or (tt.Approval_user_id5 = " & psTempApproval & ".user_id and tt.approval_queue5 < '2') or " _
            & " (tt.Approval_user_id6 = " & psTempApproval & ".user_id and tt.approval_queue6 < '2') or (tt.Approval_user_id7 = " & psTempApproval & ".user_id and tt.approval_queue7 < '2') or (tt.Approval_user_id8 = " & psTempApproval & ".user_id and tt.approval_queue8 < '2') or (tt.Approval_user_id9 = " & psTempApproval & ".user_id and tt.approval_queue9 < '2') or (tt.Approval_user_id10 = " & psTempApproval & ".user_id and tt.approval_queue10 < '2')) "
            .IncludeFilter = True
        End With
        With gacFilterFields(92)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eApprovalMstr
            .SQLStatement = 3
            .TempTableSQL = "AND ((tt.Approval_user_id1 = " & psTempApproval & ".user_id and tt.approval_queue1 < '2') or (tt.Approval_user_id2 = " & psTempApproval & ".user_id and tt.approval_queue2 < '2') or (tt.Approval_user_id3 = " & psTempApproval & ".user_id and tt.approval_queue3 < '2') or (tt.Approval_user_id4 = " & psTempApproval & ".user_id and tt.approval_queue4 < '2') or (tt.Approval_user_id5 = " & psTempApproval & ".user_id and tt.approval_queue5 < '2') or " _
            & " (tt.Approval_user_id6 = " & psTempApproval & ".user_id and tt.approval_queue6 < '2') or (tt.Approval_user_id7 = " & psTempApproval & ".user_id and tt.approval_queue7 < '2') or (tt.Approval_user_id8 = " & psTempApproval & ".user_id and tt.approval_queue8 < '2') or (tt.Approval_user_id9 = " & psTempApproval & ".user_id and tt.approval_queue9 < '2') or (tt.Approval_user_id10 = " & psTempApproval & ".user_id and tt.approval_queue10 < '2')) "
            .IncludeFilter = True
        End With
        With gacFilterFields(93)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eApprovalMstr
            .SQLStatement = 6
            .TempTableSQL = "AND ((tt.Approval_user_id1 = " & psTempApproval & ".user_id and tt.approval_queue1 < '2') or (tt.Approval_user_id2 = " & psTempApproval & ".user_id and tt.approval_queue2 < '2') or (tt.Approval_user_id3 = " & psTempApproval & ".user_id and tt.approval_queue3 < '2') or (tt.Approval_user_id4 = " & psTempApproval & ".user_id and tt.approval_queue4 < '2') or (tt.Approval_user_id5 = " & psTempApproval & ".user_id and tt.approval_queue5 < '2') or " _
            & " (tt.Approval_user_id6 = " & psTempApproval & ".user_id and tt.approval_queue6 < '2') or (tt.Approval_user_id7 = " & psTempApproval & ".user_id and tt.approval_queue7 < '2') or (tt.Approval_user_id8 = " & psTempApproval & ".user_id and tt.approval_queue8 < '2') or (tt.Approval_user_id9 = " & psTempApproval & ".user_id and tt.approval_queue9 < '2') or (tt.Approval_user_id10 = " & psTempApproval & ".user_id and tt.approval_queue10 < '2')) "
            .IncludeFilter = True
        End With

        With gacFilterFields(94)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eApprovalMstr
            .SQLStatement = 4
            .TempTableSQL = "AND ((tt.Approval_user_id1 = " & psTempApproval & ".user_id and tt.approval_queue1 < '2') or (tt.Approval_user_id2 = " & psTempApproval & ".user_id and tt.approval_queue2 < '2') or (tt.Approval_user_id3 = " & psTempApproval & ".user_id and tt.approval_queue3 < '2') or (tt.Approval_user_id4 = " & psTempApproval & ".user_id and tt.approval_queue4 < '2') or (tt.Approval_user_id5 = " & psTempApproval & ".user_id and tt.approval_queue5 < '2') or " _
            & " (tt.Approval_user_id6 = " & psTempApproval & ".user_id and tt.approval_queue6 < '2') or (tt.Approval_user_id7 = " & psTempApproval & ".user_id and tt.approval_queue7 < '2') or (tt.Approval_user_id8 = " & psTempApproval & ".user_id and tt.approval_queue8 < '2') or (tt.Approval_user_id9 = " & psTempApproval & ".user_id and tt.approval_queue9 < '2') or (tt.Approval_user_id10 = " & psTempApproval & ".user_id and tt.approval_queue10 < '2')) "
            .IncludeFilter = True
        End With

        With gacFilterFields(95)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eApprovalMstr
            .SQLStatement = 7
            .TempTableSQL = "AND ((tt.Approval_user_id1 = " & psTempApproval & ".user_id and tt.approval_queue1 < '2') or (tt.Approval_user_id2 = " & psTempApproval & ".user_id and tt.approval_queue2 < '2') or (tt.Approval_user_id3 = " & psTempApproval & ".user_id and tt.approval_queue3 < '2') or (tt.Approval_user_id4 = " & psTempApproval & ".user_id and tt.approval_queue4 < '2') or (tt.Approval_user_id5 = " & psTempApproval & ".user_id and tt.approval_queue5 < '2') or " _
            & " (tt.Approval_user_id6 = " & psTempApproval & ".user_id and tt.approval_queue6 < '2') or (tt.Approval_user_id7 = " & psTempApproval & ".user_id and tt.approval_queue7 < '2') or (tt.Approval_user_id8 = " & psTempApproval & ".user_id and tt.approval_queue8 < '2') or (tt.Approval_user_id9 = " & psTempApproval & ".user_id and tt.approval_queue9 < '2') or (tt.Approval_user_id10 = " & psTempApproval & ".user_id and tt.approval_queue10 < '2')) "
            .IncludeFilter = True
        End With

        ' The second entry with SQLStatement -1 compares the task temp table's practice_id with
        ' the practice temp table. Both tables have a practice_id column, so the column must be
        ' qualified wherever this join is present.
        With gacFilterFields(96)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.ePracticeMstr
            .SQLStatement = -1
            .TempTableSQL = "AND " & psTempTasks & ".practice_id = " & psTempPractice & ".practice_id "
            .IncludeFilter = True
        End With

        ' Subgrouping filters cover all six INSERTs: 97 to 102 for subgrouping 1 and 103 to 108
        ' for subgrouping 2, one entry per SQLStatement from 2 to 7.
        With gacFilterFields(97)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSubGrouping1
            .SQLStatement = 2
            .TempTableSQL = "AND t.task_subgrouping1_id = " & psTempSubg1 & ".task_subgrouping1_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(98)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSubGrouping1
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_subgrouping1_id = " & psTempSubg1 & ".task_subgrouping1_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(99)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSubGrouping1
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_subgrouping1_id = " & psTempSubg1 & ".task_subgrouping1_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(100)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSubGrouping1
            .SQLStatement = 5
            .TempTableSQL = "AND t.task_subgrouping1_id = " & psTempSubg1 & ".task_subgrouping1_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(101)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSubGrouping1
            .SQLStatement = 6
            .TempTableSQL = "AND t.task_subgrouping1_id = " & psTempSubg1 & ".task_subgrouping1_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(102)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSubGrouping1
            .SQLStatement = 7
            .TempTableSQL = "AND t.task_subgrouping1_id = " & psTempSubg1 & ".task_subgrouping1_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(103)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSubGrouping2
            .SQLStatement = 2
            .TempTableSQL = "AND t.task_subgrouping2_id = " & psTempSubg2 & ".task_subgrouping2_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(104)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSubGrouping2
            .SQLStatement = 3
            .TempTableSQL = "AND t.task_subgrouping2_id = " & psTempSubg2 & ".task_subgrouping2_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(105)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSubGrouping2
            .SQLStatement = 4
            .TempTableSQL = "AND t.task_subgrouping2_id = " & psTempSubg2 & ".task_subgrouping2_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(106)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSubGrouping2
            .SQLStatement = 5
            .TempTableSQL = "AND t.task_subgrouping2_id = " & psTempSubg2 & ".task_subgrouping2_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(107)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSubGrouping2
            .SQLStatement = 6
            .TempTableSQL = "AND t.task_subgrouping2_id = " & psTempSubg2 & ".task_subgrouping2_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(108)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eTaskSubGrouping2
            .SQLStatement = 7
            .TempTableSQL = "AND t.task_subgrouping2_id = " & psTempSubg2 & ".task_subgrouping2_id "
            .IncludeFilter = True
        End With
        ' Approval status filters 109 to 114 accept a task when any of its ten steps has a
        ' selected status code and a queue above '-1'. ISNULL maps a missing queue to '0', so a
        ' step with a null queue still counts, while a step with queue -1 is left out.
        With gacFilterFields(109)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eApprovalStatusMstr
            .SQLStatement = 2
            .TempTableSQL = "AND ((tt.approval_status1 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue1,'0') > '-1') or (tt.approval_status2 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue2,'0') > '-1') or (tt.approval_status3 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue3,'0') > '-1') or (tt.approval_status4 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue4,'0') > '-1') or (tt.approval_status5 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue5,'0') > '-1') or (tt.approval_status6 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue6,'0') > '-1') or (tt.approval_status7 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue7,'0') > '-1') or (tt.approval_status8 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue8,'0') > '-1') or (tt.approval_status9 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue9,'0') > '-1') or (tt.approval_status10 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue10,'0') > '-1'))"
            .IncludeFilter = True
        End With
        With gacFilterFields(110)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eApprovalStatusMstr
            .SQLStatement = 3
            .TempTableSQL = "AND ((tt.approval_status1 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue1,'0') > '-1') or (tt.approval_status2 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue2,'0') > '-1') or (tt.approval_status3 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue3,'0') > '-1') or (tt.approval_status4 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue4,'0') > '-1') or (tt.approval_status5 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue5,'0') > '-1') or (tt.approval_status6 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue6,'0') > '-1') or (tt.approval_status7 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue7,'0') > '-1') or (tt.approval_status8 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue8,'0') > '-1') or (tt.approval_status9 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue9,'0') > '-1') or (tt.approval_status10 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue10,'0') > '-1'))"
            .IncludeFilter = True
        End With
        With gacFilterFields(111)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eApprovalStatusMstr
            .SQLStatement = 4
            .TempTableSQL = "AND ((tt.approval_status1 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue1,'0') > '-1') or (tt.approval_status2 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue2,'0') > '-1') or (tt.approval_status3 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue3,'0') > '-1') or (tt.approval_status4 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue4,'0') > '-1') or (tt.approval_status5 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue5,'0') > '-1') or (tt.approval_status6 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue6,'0') > '-1') or (tt.approval_status7 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue7,'0') > '-1') or (tt.approval_status8 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue8,'0') > '-1') or (tt.approval_status9 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue9,'0') > '-1') or (tt.approval_status10 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue10,'0') > '-1'))"
            .IncludeFilter = True
        End With

        With gacFilterFields(112)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eApprovalStatusMstr
            .SQLStatement = 5
            .TempTableSQL = "AND ((tt.approval_status1 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue1,'0') > '-1') or (tt.approval_status2 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue2,'0') > '-1') or (tt.approval_status3 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue3,'0') > '-1') or (tt.approval_status4 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue4,'0') > '-1') or (tt.approval_status5 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue5,'0') > '-1') or (tt.approval_status6 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue6,'0') > '-1') or (tt.approval_status7 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue7,'0') > '-1') or (tt.approval_status8 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue8,'0') > '-1') or (tt.approval_status9 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue9,'0') > '-1') or (tt.approval_status10 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue10,'0') > '-1'))"
            .IncludeFilter = True
        End With

        With gacFilterFields(113)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eApprovalStatusMstr
            .SQLStatement = 6
            .TempTableSQL = "AND ((tt.approval_status1 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue1,'0') > '-1') or (tt.approval_status2 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue2,'0') > '-1') or (tt.approval_status3 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue3,'0') > '-1') or (tt.approval_status4 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue4,'0') > '-1') or (tt.approval_status5 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue5,'0') > '-1') or (tt.approval_status6 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue6,'0') > '-1') or (tt.approval_status7 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue7,'0') > '-1') or (tt.approval_status8 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue8,'0') > '-1') or (tt.approval_status9 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue9,'0') > '-1') or (tt.approval_status10 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue10,'0') > '-1'))"
            .IncludeFilter = True
        End With

        With gacFilterFields(114)
            .DataType = 21
            .TabType = NGEPMRptTempTableTypes.eApprovalStatusMstr
            .SQLStatement = 7
            .TempTableSQL = "AND ((tt.approval_status1 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue1,'0') > '-1') or (tt.approval_status2 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue2,'0') > '-1') or (tt.approval_status3 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue3,'0') > '-1') or (tt.approval_status4 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue4,'0') > '-1') or (tt.approval_status5 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue5,'0') > '-1') or (tt.approval_status6 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue6,'0') > '-1') or (tt.approval_status7 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue7,'0') > '-1') or (tt.approval_status8 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue8,'0') > '-1') or (tt.approval_status9 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue9,'0') > '-1') or (tt.approval_status10 = " & psTempApprovalStatus & ".approval_status_code and ISNULL(tt.approval_queue10,'0') > '-1'))"
            .IncludeFilter = True
        End With
        'Set up a transaction to get the data
        gcTrans = New MITAREXTransType
        ' gcTrans describes the final read: a select of the listed columns from the task temp
        ' table.
        With gcTrans
            ' Init runs on the new object first; the properties assigned after it define the
            ' query.
            .Init()
            .Trans = "select"
            .Table = psTempTasks
            ' The select list names the displayed columns in report order, followed by the id and
            ' code columns. Every name here must exist in the CREATE held in slot 1.
            .Columns = "practice_name, source_type_desc, source_nbr, name, " _
           & "location_name, person_nbr, task_type_desc, approval_amt, approval_user1, " _
           & "approval_user_id1, approval_status1_desc, approval_queue1, approval_date1, " _
           & "approval_age1, approval_user2, approval_user_id2, approval_status2_desc, " _
           & "approval_queue2, approval_date2, approval_age2, approval_user3, " _
           & "approval_user_id3, approval_status3_desc, approval_queue3, approval_date3, " _
           & "approval_age3, approval_user4, approval_user_id4, approval_status4_desc, " _
           & "approval_queue4, approval_date4, approval_age4, approval_user5, " _
           & "approval_user_id5, approval_status5_desc, approval_queue5, approval_date5, " _
           & "approval_age5, approval_user6, approval_user_id6, approval_status6_desc, " _
           & "approval_queue6, approval_date6, approval_age6, approval_user7, " _
           & "approval_user_id7, approval_status7_desc, approval_queue7, approval_date7, " _
           & "approval_age7, approval_user8, approval_user_id8, approval_status8_desc, " _
           & "approval_queue8, approval_date8, approval_age8, approval_user9, " _
           & "approval_user_id9, approval_status9_desc, approval_queue9, approval_date9, " _
           & "approval_age9, approval_user10, approval_user_id10, approval_status10_desc, " _
           & "approval_queue10, approval_date10, approval_age10, active_approver_name, task_value, subject, start_date, due_date, expiration_date, " _
           & "followup_date, completion_date, completion_reason_desc, status_desc, " _
           & "priority_desc, task_instructions, task_details, task_origin, " _
           & "user_name_desc, completed_by_user_name, appt_date, financial_class_desc, " _
           & "payer_name, contracted_payer_ind, source_amt, delete_ind, tran_date, " _
           & "tran_code_description, tran_amt, tracking_desc_40, resubmission_reference_nbr, " _
           & "transaction_notes, creator_name, create_timestamp, signature_name, " _
           & "modify_timestamp, practice_id, source1_id, source2_id, source3_id, " _
           & "source_type, task_id, create_age, modify_age, task_subgrouping1_desc, " _
           & "task_subgrouping2_desc "
            ' No WHERE is set, so every row left in the temp table is read.
            .Where = Nothing
            ' The ORDER BY text includes its keywords and sorts by practice name, then source type
            ' description. Those are the two columns given SortOrder 1 and 2 below.
            .OrderBy = "order by practice_name, source_type_desc"
        End With

        ' The column array is sized for exactly 115 definitions, and the cursor below ends at 115,
        ' so adding a column means raising this bound.
        gacColumns = Nothing
        ReDim gacColumns(115)
        ' FilterType 6 is the default for every column, overridden only where a column sets its
        ' own FilterType.
        For ilCounter = 1 To UBound(gacColumns)
            gacColumns(ilCounter) = New MITAREXReportColumns
            gacColumns(ilCounter).FilterType = 6
        Next ilCounter

        ' ilCounter now acts as a cursor that each block advances before describing the next
        ' column, so a block's position fixes its column's slot.
        ilCounter = 1
        ' Practice name carries SortOrder 1, matching the first key of the ORDER BY.
        With gacColumns(ilCounter)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnAlias = NGEPMRptColumnDef.ePracticeName
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "ST"
            .ColumnWidth = 80
            .FilterColumn = "source_type_desc"
            .SortOrder = 2
            ' SQLStatement lists gacTransTS slots as text. Slot 11 is the UPDATE that writes
            ' source_type_desc; other columns list every slot that writes their data.
            .SQLStatement = "11"
            .ColumnAlias = NGEPMRptColumnDef.eScheduleSourceTypeDesc
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Source Nbr"
            .ColumnWidth = 69
            .ColumnAlign = 2
            .FilterColumn = "source_nbr"
            .ColumnAlias = NGEPMRptColumnDef.eSourceNumber
            ' Source Nbr and Name share the list 15 to 22 plus 48, the per-source-type UPDATEs
            ' that fill names and source numbers.
            .SQLStatement = "15,16,17,18,19,20,21,22,48"

            'Try to set the mrn and if possible adjust the width
            If gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.MedRecNbrFormat, False) = "C" Or gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.MedRecNbrFormat, False) = "D" Then 'Preference 1620
            Else
                ' FormatCol 87 is set only when the medical record number format preference is
                ' neither 'C' nor 'D'; for those two values the column keeps its default. The
                ' preference is read once for each comparison.
                .FormatCol = 87
            End If

        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Name"
            .ColumnWidth = 93
            .FilterColumn = "name"
            .SQLStatement = "15,16,17,18,19,20,21,22,48"

            .ColumnAlias = NGEPMRptColumnDef.ePatientName
        End With

        ilCounter += 1
        ' Location name lists 16 and 17, which fill location_id; 36, which looks the name up; and
        ' 50, which sets both for 'JJ' tasks.
        With gacColumns(ilCounter)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .FilterColumn = "location_name"
            .SQLStatement = "16,17,36,50"
            .ColumnAlias = NGEPMRptColumnDef.eScheduleLocationName
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            ' Person number uses FormatCol 9 and lists UPDATE slots from the per-source-type
            ' group.
            .FormatCol = 9
            .ColumnAlias = NGEPMRptColumnDef.ePatientNumber
            .SQLStatement = "15,16,17,19,21,22"

        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Type Desc"
            .ColumnWidth = 80
            .FilterColumn = "task_type_desc"
            ' Type description is written by statement 14, which also sets task_value.
            .SQLStatement = "14"
            .ColumnAlias = NGEPMRptColumnDef.eTaskTypeDesc
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            ' approval_amt is copied by the INSERTs, so this column lists no UPDATE. Like the
            ' other numeric columns here, it uses ColumnAlign 2.
            .ColumnName = "App Amt"
            .ColumnWidth = 58
            .FilterColumn = "approval_amt"
            .ColumnAlign = 2
            .ColumnAlias = NGEPMRptColumnDef.eApprovalAmount

        End With

        ilCounter += 1
        ' Each approval step gets six columns in fixed order: user, user id, status text, queue,
        ' date and age. The set repeats for steps 1 to 10 in slots 9 to 68. Users, ids, queues and
        ' dates come from the INSERTs. Status text comes from statement 52, and ages from
        ' statements 42 to 46 and 60 to 64.
        With gacColumns(ilCounter)
            .ColumnName = "App Usr1"
            .ColumnWidth = 58
            .FilterColumn = "approval_user1"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUser1
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usrid1"
            .ColumnWidth = 58
            .FilterColumn = "approval_user_id1"
            .ColumnAlign = 2
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUserid1
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Sts1"
            .ColumnWidth = 58
            .FilterColumn = "approval_status1_desc"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalStatus1
        End With
        ilCounter += 1

        With gacColumns(ilCounter)
            .ColumnName = "App Que1"
            .ColumnWidth = 53
            .FilterColumn = "approval_queue1"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalQueue1
        End With
        ilCounter += 1
        ' Approval date columns are the only per-step columns with a date FilterType. They use
        ' FormatCol 13, the same format given to the other YYYYMMDD date columns.
        With gacColumns(ilCounter)
            .ColumnName = "App Dt1"
            .ColumnWidth = 58
            .FilterColumn = "approval_date1"
            .FormatCol = 13
            .FilterType = MITAREXRptFilterFields.FilterTypes.eDateField
            .ColumnAlias = NGEPMRptColumnDef.eApprovalDt1
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            ' Step age columns are declared with width 0, like many of the detail columns below.
            .ColumnName = "App Age1"
            .ColumnWidth = 0
            .FilterColumn = "approval_age1"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalAge1
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usr2"
            .ColumnWidth = 53
            .FilterColumn = "approval_user2"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUser2
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usrid2"
            .ColumnWidth = 53
            .FilterColumn = "approval_user_id2"
            .ColumnAlign = 2
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUserid2
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Sts2"
            .ColumnWidth = 53
            .FilterColumn = "approval_status2_desc"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalStatus2
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Que2"
            .ColumnWidth = 53
            .FilterColumn = "approval_queue2"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalQueue2
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Dt2"
            .ColumnWidth = 58
            .FilterColumn = "approval_date2"
            .FormatCol = 13
            .FilterType = MITAREXRptFilterFields.FilterTypes.eDateField
            .ColumnAlias = NGEPMRptColumnDef.eApprovalDt2
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Age2"
            .ColumnWidth = 0
            .FilterColumn = "approval_age2"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalAge2
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usr3"
            .ColumnWidth = 53
            .FilterColumn = "approval_user3"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUser3
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usrid3"
            .ColumnWidth = 53
            .FilterColumn = "approval_user_id3"
            .ColumnAlign = 2
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUserid3
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Sts3"
            .ColumnWidth = 53
            .FilterColumn = "approval_status3_desc"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalStatus3
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Que3"
            .ColumnWidth = 53
            .FilterColumn = "approval_queue3"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalQueue3
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Dt3"
            .ColumnWidth = 58
            .FilterColumn = "approval_date3"
            .FormatCol = 13
            .FilterType = MITAREXRptFilterFields.FilterTypes.eDateField
            .ColumnAlias = NGEPMRptColumnDef.eApprovalDt3
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Age3"
            .ColumnWidth = 0
            .FilterColumn = "approval_age3"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalAge3
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usr4"
            .ColumnWidth = 53
            .FilterColumn = "approval_user4"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUser4
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usrid4"
            .ColumnWidth = 53
            .FilterColumn = "approval_user_id4"
            .ColumnAlign = 2
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUserid4
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Sts4"
            .ColumnWidth = 53
            .FilterColumn = "approval_status4_desc"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalStatus4
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Que4"
            .ColumnWidth = 53
            .FilterColumn = "approval_queue4"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalQueue4
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Dt4"
            .ColumnWidth = 58
            .FilterColumn = "approval_date4"
            .FormatCol = 13
            .FilterType = MITAREXRptFilterFields.FilterTypes.eDateField
            .ColumnAlias = NGEPMRptColumnDef.eApprovalDt4
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Age4"
            .ColumnWidth = 0
            .FilterColumn = "approval_age4"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalAge4
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usr5"
            .ColumnWidth = 53
            .FilterColumn = "approval_user5"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUser5
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usrid5"
            .ColumnWidth = 53
            .FilterColumn = "approval_user_id5"
            .ColumnAlign = 2
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUserid5
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Sts5"
            .ColumnWidth = 53
            .FilterColumn = "approval_status5_desc"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalStatus5
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Que5"
            .ColumnWidth = 53
            .FilterColumn = "approval_queue5"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalQueue5
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Dt5"
            .ColumnWidth = 58
            .FilterColumn = "approval_date5"
            .FormatCol = 13
            .FilterType = MITAREXRptFilterFields.FilterTypes.eDateField
            .ColumnAlias = NGEPMRptColumnDef.eApprovalDt5
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Age5"
            .ColumnWidth = 0
            .FilterColumn = "approval_age5"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalAge5
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usr6"
            .ColumnWidth = 53
            .FilterColumn = "approval_user6"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUser6
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usrid6"
            .ColumnWidth = 53
            .FilterColumn = "approval_user_id6"
            .ColumnAlign = 2
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUserid6
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Sts6"
            .ColumnWidth = 53
            .FilterColumn = "approval_status6_desc"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalStatus6
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Que6"
            .ColumnWidth = 53
            .FilterColumn = "approval_queue6"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalQueue6
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Dt6"
            .ColumnWidth = 58
            .FilterColumn = "approval_date6"
            .FormatCol = 13
            .FilterType = MITAREXRptFilterFields.FilterTypes.eDateField
            .ColumnAlias = NGEPMRptColumnDef.eApprovalDt6
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Age6"
            .ColumnWidth = 0
            .FilterColumn = "approval_age6"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalAge6
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usr7"
            .ColumnWidth = 53
            .FilterColumn = "approval_user7"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUser7
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usrid7"
            .ColumnWidth = 53
            .FilterColumn = "approval_user_id7"
            .ColumnAlign = 2
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUserid7
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Sts7"
            .ColumnWidth = 53
            .FilterColumn = "approval_status7_desc"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalStatus7
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Que7"
            .ColumnWidth = 53
            .FilterColumn = "approval_queue7"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalQueue7
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Dt7"
            .ColumnWidth = 58
            .FilterColumn = "approval_date7"
            .FormatCol = 13
            .FilterType = MITAREXRptFilterFields.FilterTypes.eDateField
            .ColumnAlias = NGEPMRptColumnDef.eApprovalDt7
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Age7"
            .ColumnWidth = 0
            .FilterColumn = "approval_age7"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalAge7
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usr8"
            .ColumnWidth = 53
            .FilterColumn = "approval_user8"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUser8
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usrid8"
            .ColumnWidth = 53
            .FilterColumn = "approval_user_id8"
            .ColumnAlign = 2
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUserid8
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Sts8"
            .ColumnWidth = 53
            .FilterColumn = "approval_status8_desc"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalStatus8
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Que8"
            .ColumnWidth = 53
            .FilterColumn = "approval_queue8"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalQueue8
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Dt8"
            .ColumnWidth = 58
            .FilterColumn = "approval_date8"
            .FormatCol = 13
            .FilterType = MITAREXRptFilterFields.FilterTypes.eDateField
            .ColumnAlias = NGEPMRptColumnDef.eApprovalDt8
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Age8"
            .ColumnWidth = 0
            .FilterColumn = "approval_age8"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalAge8
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usr9"
            .ColumnWidth = 53
            .FilterColumn = "approval_user9"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUser9
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usrid9"
            .ColumnWidth = 53
            .FilterColumn = "approval_user_id9"
            .ColumnAlign = 2
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUserid9
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Sts9"
            .ColumnWidth = 53
            .FilterColumn = "approval_status9_desc"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalStatus9
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Que9"
            .ColumnWidth = 53
            .FilterColumn = "approval_queue9"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalQueue9
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Dt9"
            .ColumnWidth = 58
            .FilterColumn = "approval_date9"
            .FormatCol = 13
            .FilterType = MITAREXRptFilterFields.FilterTypes.eDateField
            .ColumnAlias = NGEPMRptColumnDef.eApprovalDt9
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Age9"
            .ColumnWidth = 0
            .FilterColumn = "approval_age9"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalAge9
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usr10"
            .ColumnWidth = 53
            .FilterColumn = "approval_user10"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUser10
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Usrid10"
            .ColumnWidth = 53
            .FilterColumn = "approval_user_id10"
            .ColumnAlign = 2
            .ColumnAlias = NGEPMRptColumnDef.eApprovalUserid10
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Sts10"
            .ColumnWidth = 53
            .FilterColumn = "approval_status10_desc"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalStatus10
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Que10"
            .ColumnWidth = 53
            .FilterColumn = "approval_queue10"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalQueue10
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Dt10"
            .ColumnWidth = 58
            .FilterColumn = "approval_date10"
            .FormatCol = 13
            .FilterType = MITAREXRptFilterFields.FilterTypes.eDateField
            .ColumnAlias = NGEPMRptColumnDef.eApprovalDt10
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "App Age10"
            .ColumnWidth = 0
            .FilterColumn = "approval_age10"
            .ColumnAlias = NGEPMRptColumnDef.eApprovalAge10
        End With

        ilCounter += 1
        ' Active Approver lists statements 65 to 74 and is the only column here with
        ' ColumnGroupByName set, naming the same temp column.
        With gacColumns(ilCounter)
            .ColumnName = "Active Approver"
            .ColumnWidth = 53
            .FilterColumn = "active_approver_name"
            .SQLStatement = "65,66,67,68,69,70,71,72,73,74"
            .ColumnGroupByName = "active_approver_name"
            .ColumnAlias = NGEPMRptColumnDef.eActiveApproverName
        End With

        ilCounter += 1
        ' Task value, create age and modify age use FilterType 3 instead of the default.
        With gacColumns(ilCounter)
            .ColumnName = "Value"
            .ColumnWidth = 33
            .FilterColumn = "task_value"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = NGEPMRptColumnDef.eValue
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Subject"
            .ColumnWidth = 0
            .FilterColumn = "subject"
            .ColumnAlias = NGEPMRptColumnDef.eSubject
        End With

        ilCounter += 1
        ' Start and due dates are char(8) YYYYMMDD values in the temp table, shown with FormatCol
        ' 13 but filtered as text fields.
        With gacColumns(ilCounter)
            .ColumnName = "Start Dt"
            .ColumnWidth = 58
            .FilterColumn = "start_date"
            .FormatCol = 13
            .ColumnAlias = NGEPMRptColumnDef.eStartDate
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Due Dt"
            .ColumnWidth = 58
            .FilterColumn = "due_date"
            .FormatCol = 13
            .ColumnAlias = NGEPMRptColumnDef.eDueDate
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 0
            .FilterColumn = "expiration_date"
            .FormatCol = 13
            .ColumnAlias = NGEPMRptColumnDef.eExpirationDate
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Fup Dt"
            .ColumnWidth = 0
            .FilterColumn = "followup_date"
            .FormatCol = 13
            .ColumnAlias = NGEPMRptColumnDef.eFollowupDate
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Comp Dt"
            .ColumnWidth = 0
            .FilterColumn = "completion_date"
            .FormatCol = 13
            .ColumnAlias = NGEPMRptColumnDef.eCompletionDate
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        ' Completion reason text comes from statement 28; status and priority below list
        ' statements 12 and 13.
        With gacColumns(ilCounter)
            .ColumnName = "Comp Reason"
            .ColumnWidth = 0
            .FilterColumn = "completion_reason_desc"
            .SQLStatement = "28"
            .ColumnAlias = NGEPMRptColumnDef.eCompletionReason
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Status Desc"
            .ColumnWidth = 80
            .FilterColumn = "status_desc"
            .SQLStatement = "12"
            .ColumnAlias = NGEPMRptColumnDef.eStatusDescription
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Priority Desc"
            .ColumnWidth = 80
            .FilterColumn = "priority_desc"
            .SQLStatement = "13"
            .ColumnAlias = NGEPMRptColumnDef.ePriorityDescription
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Instr"
            .ColumnWidth = 0
            .FilterColumn = "task_instructions"
            .FormatCol = 53
            .ColumnAlias = NGEPMRptColumnDef.eTaskInstructions
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Dtls"
            .ColumnWidth = 0
            .FilterColumn = "task_details"
            .ColumnAlias = NGEPMRptColumnDef.eTaskDetails
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Origin"
            .ColumnWidth = 0
            .FilterColumn = "task_origin"
            .ColumnAlias = NGEPMRptColumnDef.eTaskOrgin
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            ' Assigned To reads user_name_desc, written by statement 23 from a user or statement
            ' 24 from a workgroup. Its ColumnType is the int type, while its FilterType is text.
            .ColumnName = "Assigned To"
            .ColumnWidth = 0
            .FilterColumn = "user_name_desc"
            .ColumnType = MITAREXReportColumns.ColumnTypes.eIntType
            .SQLStatement = "23,24"
            .ColumnAlias = NGEPMRptColumnDef.eAssignedTo
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Cmp By"
            .ColumnWidth = 0
            .FilterColumn = "completed_by_user_name"
            .SQLStatement = "10"
            .ColumnAlias = NGEPMRptColumnDef.eCompletedBy
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Appt Dt"
            .ColumnWidth = 0
            ' The appointment date is filled for 'CC' tasks by statement 16 and for 'II' tasks by
            ' statement 29; other rows show null.
            .FilterColumn = "appt_date"
            .FormatCol = 13
            .FilterType = MITAREXRptFilterFields.FilterTypes.eDateField
            .ColumnAlias = NGEPMRptColumnDef.eAppointmentDate
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Fin Class"
            .ColumnWidth = 0
            .FilterColumn = "financial_class_desc"
            ' Financial class lists statements 25 and 26, which store the class id, and statement
            ' 27, which turns it into text.
            .SQLStatement = "25,26,27"
            .ColumnAlias = NGEPMRptColumnDef.eFinancialClass
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Payer Name"
            .ColumnWidth = 0
            .FilterColumn = "payer_name"
            .ColumnAlias = NGEPMRptColumnDef.ePayerName
            .SQLStatement = "25,26"
        End With
        ilCounter += 1
        ' The contracted indicator is set only by statement 26, for 'DD' tasks.
        With gacColumns(ilCounter)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = NGEPMRptColumnDef.eContractedInd
        End With

        ilCounter += 1
        ' The responsible payer reason code is set only by statement 17, for 'DD' tasks.
        With gacColumns(ilCounter)
            .ColumnName = "Rsn Code Resp Payer"
            .ColumnWidth = 0
            .FilterColumn = "rsn_code_resp_payer"
            .ColumnAlias = NGEPMRptColumnDef.eRsnCodeRespPayer
        End With

        ilCounter += 1
        ' The balance is summed per group and for the whole report; its list names statements 30
        ' to 35, which compute source_amt.
        With gacColumns(ilCounter)
            .ColumnName = "Bal Amt"
            .ColumnWidth = 0
            .FilterColumn = "source_amt"
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = MITAREXReportColumns.TotalTypes.eSumType
            .ReportTotal = True
            .ReportTotalType = MITAREXReportColumns.TotalTypes.eSumType
            .FilterType = MITAREXRptFilterFields.FilterTypes.eAmountField
            .ColumnAlias = NGEPMRptColumnDef.eBalanceAmount
            .SQLStatement = "30,31,32,33,34,35"
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            ' Create and modify ages are set by the INSERTs through GetDBDateDiff against
            ' GETDATE(), so they count days up to the run.
            .ColumnName = "Create Age"
            .ColumnWidth = 0
            .FilterColumn = "create_age"
            .FilterType = 3
            .ColumnAlias = NGEPMRptColumnDef.eCreateAge
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Modify Age"
            .ColumnWidth = 0
            .FilterColumn = "modify_age"
            .FilterType = 3
            .ColumnAlias = NGEPMRptColumnDef.eModifyAge
        End With

        ilCounter += 1
        ' Batch date, batch number, post indicator and posted-by come from statement 47, so they
        ' are filled only for rows carrying a trans_id.
        With gacColumns(ilCounter)
            .ColumnName = "Bt Dt"
            .ColumnWidth = 0
            .FilterColumn = "batch_date"
            .FormatCol = 13
            .ColumnAlias = NGEPMRptColumnDef.eBatchDate
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Bt Nbr"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "batch_nbr"
            .ColumnAlias = NGEPMRptColumnDef.eBatchNumber
        End With
        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Post Ind"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "post_ind"
            .ColumnAlias = NGEPMRptColumnDef.ePostInd
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Posted by"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "posted_by"
            .ColumnAlias = NGEPMRptColumnDef.ePostedBy
        End With

        ilCounter += 1
        ' Hid shows delete_ind, the same flag the Hidden filters test for 'N'.
        With gacColumns(ilCounter)
            .ColumnName = "Hid"
            .ColumnWidth = 0
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = NGEPMRptColumnDef.eDeleteIndicator
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        ' Transaction date uses FormatCol 39, like the create and modify timestamps; all three are
        ' datetime columns in the temp table.
        With gacColumns(ilCounter)
            .ColumnName = "Tran Dt"
            .ColumnWidth = 58
            .FilterColumn = "tran_date"
            .FormatCol = 39
            .ColumnAlias = NGEPMRptColumnDef.eTransactionDate
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Tran Cd"
            .ColumnWidth = 80
            .FilterColumn = "tran_code_description"
            .ColumnAlias = NGEPMRptColumnDef.eTransactionCode
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        ' Transaction amount is subtotaled and totaled like the balance. It is filled only for
        ' 'JJ' tasks, by statement 51.
        With gacColumns(ilCounter)
            .ColumnName = "Tran Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = MITAREXReportColumns.TotalTypes.eSumType
            .ReportTotal = True
            .ReportTotalType = MITAREXReportColumns.TotalTypes.eSumType
            .FilterType = MITAREXRptFilterFields.FilterTypes.eAmountField
            .FilterColumn = "tran_amt"
            .ColumnAlias = NGEPMRptColumnDef.eTransactionAmount
            .FilterType = MITAREXRptFilterFields.FilterTypes.eAmountField
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Track Desc"
            .ColumnWidth = 93
            .FilterColumn = "tracking_desc_40"
            .ColumnAlias = NGEPMRptColumnDef.eTrackingDesc
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Resub Ref Num"
            .ColumnWidth = 93
            .FilterColumn = "resubmission_reference_nbr"
            .ColumnAlias = NGEPMRptColumnDef.eResubmissionRefNbr
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Tran Notes"
            .FilterColumn = "transaction_notes"
            .ColumnAlias = NGEPMRptColumnDef.eTransactionNotes
            .FormatCol = 53
        End With

        ilCounter += 1
        ' Created By and Modified By show the names built by statements 8 and 9.
        With gacColumns(ilCounter)
            .ColumnName = "Created By"
            .ColumnWidth = 0
            .FilterColumn = "creator_name"
            .SQLStatement = "8"
            .ColumnAlias = NGEPMRptColumnDef.eCreatedBy
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .ColumnAlias = NGEPMRptColumnDef.eCreateDate
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "signature_name"
            .SQLStatement = "9"
            .ColumnAlias = NGEPMRptColumnDef.eModifiedBy
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = NGEPMRptColumnDef.eModifyDate
            .FilterType = MITAREXRptFilterFields.FilterTypes.eTextField
        End With

        ilCounter += 1
        ' The practice id column is qualified with the temp table name because the -1 practice
        ' filter joins a second table that also has practice_id, where a bare name would be
        ' ambiguous. Width -1 is shared by the five id and code columns that follow.
        With gacColumns(ilCounter)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .FilterColumn = psTempTasks & ".practice_id"
            .ColumnType = 1
            .ColumnAlias = 68
        End With

        ilCounter += 1
        ' Source ids 1 to 3 carry ColumnTypes 10, 11 and 12. What each one holds depends on the
        ' task's source type, as set by statements 15 to 22 and 48.
        With gacColumns(ilCounter)
            .ColumnName = "Source1 ID"
            .ColumnWidth = -1
            .FilterColumn = "source1_id"
            .ColumnType = 10
            .ColumnAlias = NGEPMRptColumnDef.eSource1ID
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Source2 ID"
            .ColumnWidth = -1
            .FilterColumn = "source2_id"
            .ColumnType = 11
            .ColumnAlias = NGEPMRptColumnDef.eSource2ID
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            .ColumnName = "Source3 ID"
            .ColumnWidth = -1
            .FilterColumn = "source3_id"
            .ColumnType = 12
            .ColumnAlias = NGEPMRptColumnDef.eSource3ID
        End With

        ilCounter += 1
        ' The raw two-letter source code, ColumnType 9, is the value the per-source UPDATEs branch
        ' on.
        With gacColumns(ilCounter)
            .ColumnName = "Source Type"
            .ColumnWidth = -1
            .FilterColumn = "source_type"
            .ColumnType = 9
            .ColumnAlias = NGEPMRptColumnDef.eScheduleSourceType
        End With

        ilCounter += 1
        ' Task ID is the only column marked as a drill column.
        With gacColumns(ilCounter)
            .ColumnName = "Task ID"
            .ColumnWidth = -1
            .FilterColumn = "task_id"
            .DrillColumn = True
            .ColumnType = 14
            .ColumnAlias = NGEPMRptColumnDef.eTaskId
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            ' The caption comes from the subgrouping 1 enterprise preference when it returns
            ' something other than Nothing, otherwise from the fixed label. IIf evaluates all its
            ' arguments, so the preference is fetched twice either way.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.enTaskSubgrouping1, False) <> Nothing, gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.enTaskSubgrouping1, False), "Task Subgrouping 1")
            .ColumnWidth = 133
            .ColumnType = 30
            ' Here SQLStatement takes its value from the NGEPMRptColumnSQL enumeration instead of
            ' a text list of slot numbers.
            .SQLStatement = NGEPMRptColumnSQL.eSubG1
            .FilterColumn = "task_subgrouping1_desc"
            .ColumnAlias = NGEPMRptColumnDef.eTaskSubgrouping1Desc
        End With

        ilCounter += 1
        With gacColumns(ilCounter)
            ' The same caption rule applies to subgrouping 2, whose text comes from statement 54.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.enTaskSubgrouping2, False) <> Nothing, gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.enTaskSubgrouping2, False), "Task Subgrouping 2")
            .ColumnWidth = 133
            .ColumnType = 31
            .SQLStatement = NGEPMRptColumnSQL.eSubG2
            .FilterColumn = "task_subgrouping2_desc"
            .ColumnAlias = NGEPMRptColumnDef.eTaskSubgrouping2Desc
        End With

    End Sub
End Module
