' Prepares the claim production status report by filling shared module-level state instead of
' returning a value: one temp table entry in gacTempTbls, a numbered list of SQL steps in
' gacTransTS, the final select in gcTrans and the column layout in gacColumns. The steps create
' the temp table and load it from the caller's source table sTmpTbl. They then decode severities,
' count errors, fill lookup descriptions and task flags, and set a status whose wording depends on
' sMode. Later steps read columns written by earlier ones, so the step numbers carry an order.
' Several report columns point back at the steps that fill them through SQLStatement.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns

Module modClmProdSts

  '--------------------------------------------------------------------------------------------
  '    This procedure will setup the Report's Temp Tables and Report's SQL statments.
  '--------------------------------------------------------------------------------------------
  Public Sub NGSetupClaimProdStatus(ByRef sTmpTbl As String, ByRef sMode As String, ByRef bClaimInMemory As Boolean)
    ' The Short counter is reused as the 1-based loop index for gacTempTbls, gacTransTS and
    ' gacColumns.
    Dim lTmpTblType As Short
    Dim sTmpTblName As String
    Dim sSql As String

    'Temp Table
    ReDim gacTempTbls(1)
    ' ReDim (1) gives indexes 0 and 1, and the loop starts at 1, so slot 0 stays Nothing and only
    ' slot 1 describes the report table.
    For lTmpTblType = 1 To UBound(gacTempTbls)
      gacTempTbls(lTmpTblType) = New BelraVo()
    Next lTmpTblType
    ' Every statement below uses this generated name, so the create, insert, updates and final
    ' select all target the same table.
    sTmpTblName = gcReportMisc.GetRptTempTableName("FA")
    With gacTempTbls(1)
      .TempTblName = sTmpTblName
      .TempTblType = 1
      .TempTblAll = True
    End With

    ' Both arrays are sized 0 to 22 and used from 1, with one gayFilterSQLType entry for each
    ' gacTransTS step.
    ReDim gacTransTS(22)
    ReDim gayFilterSQLType(22)

    ' Every step starts as an empty MITAREXTransTSType with filter type 1; steps not assigned below
    ' keep that empty object.
    For lTmpTblType = 1 To UBound(gacTransTS)
      gacTransTS(lTmpTblType) = New MITAREXTransTSType()
      gayFilterSQLType(lTmpTblType) = 1
    Next

    ' Step 1 places the column list between the create prefix and the preserve-rows suffix that
    ' gcODBC produces. Fields such as error_cnt, status, the descriptions and the task fields are
    ' left null by the insert and are only filled by later steps.
    sSql = gcODBC.CreateTempTableConversion(sTmpTblName, Nothing)
    sSql = sSql & " (enc_id uniqueidentifier, pat_first_name varchar(60) null, pat_middle_name varchar(25) null, pat_last_name varchar(60) null, ins_first_name varchar(60) null, ins_middle_name varchar(25) null, ins_last_name varchar(60) null, payer_name varchar(40) null, error_cnt integer null, last_name varchar(25) null, first_name varchar(25) null, middle_name varchar(25) null, error_severity char(1), error_severity_desc varchar(20) null, error_type char(1) null, status varchar(30) null, error_msg varchar(255), segment char(8), claim_nbr char(36), create_timestamp datetime null, created_by int null, modify_timestamp datetime null, modified_by int null, creator_name varchar(40) null, sig_name varchar(40) null, form_type varchar(36) null, form_type_desc varchar(40) null, location_id uniqueidentifier null, location_desc varchar(40) null, practice_id char(4) null, person_id uniqueidentifier null, claim_edit_helptext varchar(255), enc_nbr integer, task_ind char(1) null, task_id uniqueidentifier null, payer_id uniqueidentifier null, claim_edit_id int null, source_type char(1) null, claim_edit_url varchar(500) null, cob int null, rendering_provider_id uniqueidentifier null, rendering_provider_name varchar(75) null) "
    sSql = sSql & gcODBC.CreateTempTableOnCommitPreserveRows
    gacTransTS(1).Sql = sSql

    ' Step 2 loads source rows whose encounter belongs to the current practice. Payer and insured
    ' are left joins, so their names may be null, while patient_encounter and person are joined
    ' through WHERE, so unmatched source rows are dropped. The form value feeds both form_type and
    ' form_type_desc, and source_type is set to 'V' for every inserted row.
    sSql = "INSERT INTO " & sTmpTblName & " (enc_id, pat_first_name, pat_middle_name, pat_last_name, payer_name, ins_first_name, ins_middle_name, ins_last_name, error_severity, error_type, error_msg, segment, claim_nbr, create_timestamp, created_by, modify_timestamp, modified_by, form_type, location_id, practice_id, person_id, claim_edit_helptext, enc_nbr, form_type_desc, payer_id, claim_edit_id, source_type, claim_edit_url, cob, rendering_provider_id ) "
    sSql = sSql & "SELECT t.enc_id, pat.first_name, pat.middle_name, pat.last_name, payer_name, ins.first_name, ins.middle_name, ins.last_name, t.error_severity, t.error_type, t.error_msg, t.segment, t.claim_nbr, pe.create_timestamp, pe.created_by, pe.modify_timestamp, pe.modified_by, t.form, t.location_id, pe.practice_id, pe.person_id, t.claim_edit_helptext, pe.enc_nbr, t.form, t.insured_payer, t.claim_edit_id, 'V', t.claim_edit_url, t.cob, t.rendering_provider_id "
    sSql = sSql & "FROM " & sTmpTbl & " t left join person_payer pp on (t.person_payer_id = pp.person_payer_id) left join person ins on (t.insured_person_id = ins.person_id), patient_encounter pe, person pat"
    ' The practice ID is embedded as a literal with each apostrophe doubled. For example, a'b is
    ' written as 'a''b'.
    sSql = sSql & " WHERE pe.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and t.enc_id = pe.enc_id and pe.person_id = pat.person_id"
    gacTransTS(2).Sql = sSql

    ' Steps 3 to 9 decode the one-letter error_severity into error_severity_desc, one code per
    ' step. A code outside B, C, U, W, R, T and F keeps a null description.
    sSql = "UPDATE " & sTmpTblName & " "
    sSql = sSql & "SET error_severity_desc = 'Build' "
    sSql = sSql & "WHERE error_severity = 'B' "
    gacTransTS(3).Sql = sSql

    sSql = "UPDATE " & sTmpTblName & " "
    sSql = sSql & "SET error_severity_desc = 'Critical' "
    sSql = sSql & "WHERE error_severity = 'C'"
    gacTransTS(4).Sql = sSql

    sSql = "UPDATE " & sTmpTblName & " "
    sSql = sSql & "SET error_severity_desc = 'Custom' "
    sSql = sSql & "WHERE error_severity = 'U' "
    gacTransTS(5).Sql = sSql

    sSql = "UPDATE " & sTmpTblName & " "
    sSql = sSql & "SET error_severity_desc = 'Warning' "
    sSql = sSql & "WHERE error_severity = 'W' "
    gacTransTS(6).Sql = sSql

    sSql = "UPDATE " & sTmpTblName & " "
    sSql = sSql & "SET error_severity_desc = 'Required' "
    sSql = sSql & "WHERE error_severity = 'R' "
    gacTransTS(7).Sql = sSql

    sSql = "UPDATE " & sTmpTblName & " "
    sSql = sSql & "SET error_severity_desc = 'Tech' "
    sSql = sSql & "WHERE error_severity = 'T' "
    gacTransTS(8).Sql = sSql

    sSql = "UPDATE " & sTmpTblName & " "
    sSql = sSql & "SET error_severity_desc = 'Informational' "
    sSql = sSql & "WHERE error_severity = 'F' "
    gacTransTS(9).Sql = sSql

    ' Step 10 is built only for MS Access. On other databases slot 10 keeps its empty object, so
    ' none of these steps sets error_cnt there.
    If gcODBC.DBMS = DBMSList.MSACCESS Then
      sSql = "UPDATE " & sTmpTblName & " "
      ' The correlated subquery counts the severities C, U, R, T and B over rows that share enc_id
      ' and claim_nbr, and W and F are not counted. Example: a claim with rows of severity C, W
      ' and F gets error_cnt 1 on all three rows.
      sSql = sSql & "SET error_cnt = (SELECT count(error_severity) FROM " & sTmpTblName & " t2 " & _
        "WHERE error_severity in ('C','U','R','T','B') " & _
        "And " & sTmpTblName & ".enc_id = t2.enc_id and " & sTmpTblName & ".claim_nbr= t2.claim_nbr)"
      gacTransTS(10).Sql = sSql
    End If

    ' Steps 11 and 12 split rows with errors by message: 'Self-Pay' becomes 'Encounter Not Billed'
    ' and any other message becomes 'No Claim Produced'. Rows with a null error_cnt match neither
    ' these steps nor the zero-count steps, so they keep a null status.
    sSql = "UPDATE " & sTmpTblName & " "
    sSql = sSql & "SET status = 'Encounter Not Billed' WHERE error_cnt > 0 and error_msg = 'Self-Pay'"
    gacTransTS(11).Sql = sSql

    sSql = "UPDATE " & sTmpTblName & " "
    sSql = sSql & "SET status = 'No Claim Produced' WHERE error_cnt > 0 and error_msg <> 'Self-Pay'"
    gacTransTS(12).Sql = sSql

    ' Step 13, also MS Access only, builds "last, first mi" for the creator and for the last
    ' modifier, with isnull turning missing parts into empty strings. Because user_mstr is
    ' comma-joined twice, a row is updated only when both user IDs are found.
    If gcODBC.DBMS = DBMSList.MSACCESS Then
      sSql = "UPDATE " & sTmpTblName & " "
      sSql = sSql & "SET creator_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,''), " & _
        "sig_name = isnull(um2.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um2.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um2.mi,'') " & _
        "FROM user_mstr um, user_mstr um2 WHERE " & _
        sTmpTblName & ".created_by = um.user_id and " & _
        sTmpTblName & ".modified_by = um2.user_id "
      gacTransTS(13).Sql = sSql
    End If

    ' Steps 14 to 17 pass through OracleUpdateStatementConversion with "~", which steps 16 and 17
    ' also use in place of a comma between their SET assignments. A location ID not found in
    ' location_mstr leaves location_desc null.
    sSql = "UPDATE " & sTmpTblName & " "
    sSql = sSql & "SET location_desc = l.location_name FROM location_mstr l WHERE " & sTmpTblName & ".location_id = l.location_id"
    gacTransTS(14).Sql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

    sSql = "UPDATE " & sTmpTblName & " "
    ' Only 36-character form values are looked up in form_templates. Any other form value keeps
    ' the raw text that step 2 copied into form_type_desc, so a 4-character form value stays as
    ' its own description.
    sSql = sSql & "SET form_type_desc = description FROM form_templates WHERE form_type = form_templates.form_template_id and len(form_type) = 36 and  " & gcODBC.GetDBIsNotBlankOrNull("form_type") & " and form_type is not null"

    gacTransTS(15).Sql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

    ' Steps 16 and 17 flag rows that have a 'DD' task. Step 16 matches on the claim edit and payer
    ' stored on task_encounter_xref, and step 17 on those in task_def_claim_edit_detail. If both
    ' match, step 17 assigns task_id after step 16, and rows matched by neither keep a null
    ' task_ind.
    sSql = "UPDATE " & sTmpTblName & " "
    sSql = sSql & "SET task_ind = 'Y'~ task_id = t.task_id FROM task_mstr t join task_encounter_xref te on t.task_id = te.task_id WHERE t.task_source_type = 'DD' and " & sTmpTblName & ".enc_id = te.encounter_id and " & sTmpTblName & ".claim_edit_id = te.claim_edit_id and " & sTmpTblName & ".payer_id = te.claim_payer_id "
    gacTransTS(16).Sql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

    sSql = "UPDATE " & sTmpTblName & " "
    sSql = sSql & "SET task_ind = 'Y'~ task_id = t.task_id FROM task_mstr t join task_encounter_xref te on t.task_id = te.task_id join task_def_claim_edit_detail tdc on t.task_id = tdc.task_id WHERE t.task_source_type = 'DD' and " & sTmpTblName & ".enc_id = te.encounter_id and " & sTmpTblName & ".claim_edit_id = tdc.claim_edit_id and " & sTmpTblName & ".payer_id = tdc.payer_id "
    gacTransTS(17).Sql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

    ' Step 18 is stored as written, without the OracleUpdateStatementConversion call that steps 14
    ' to 17 go through.
    sSql = "UPDATE " & sTmpTblName & " SET rendering_provider_name = provider_mstr.description FROM provider_mstr WHERE " & sTmpTblName & ".rendering_provider_id = provider_mstr.provider_id"
    gacTransTS(18).Sql = sSql

    ' In "NOBATCH" mode only step 19 is set, marking every zero-error row 'Claim Pending' whatever
    ' its message, and slots 20 to 22 keep their empty objects.
    If sMode = "NOBATCH" Then
      'Claim Pending
      sSql = "UPDATE " & sTmpTblName & " "
      sSql = sSql & "SET status = 'Claim Pending' WHERE error_cnt = 0 "
      gacTransTS(19).Sql = sSql
    Else
      'Self-Pay Encounter Billed
      sSql = "UPDATE " & sTmpTblName & " "
      ' Steps 19 to 21 classify zero-error rows by message, and step 22 then overwrites any
      ' message that starts with 'Claim suppressed'. Example: 'Claim suppressed by payer' is
      ' neither 'Zero Bal' nor 'Self-Pay', so step 21 sets 'Claim Produced' and step 22 changes it
      ' to 'No Claim Produced'. With the two steps swapped, the row would end as 'Claim Produced'.
      sSql = sSql & "SET status = 'Self-Pay Encounter Billed' WHERE error_cnt = 0 and error_msg = 'Self-Pay'"
      gacTransTS(19).Sql = sSql

      'Zero Balance Encounter Billed
      sSql = "UPDATE " & sTmpTblName & " "
      sSql = sSql & "SET status = 'Zero Balance Encounter Billed' WHERE error_cnt = 0 and error_msg = 'Zero Bal'"
      gacTransTS(20).Sql = sSql

      'Claim Produced 
      sSql = "UPDATE " & sTmpTblName & " "
      sSql = sSql & "SET status = 'Claim Produced' WHERE error_cnt = 0 and (error_msg <> 'Zero Bal' and error_msg <> 'Self-Pay')"
      gacTransTS(21).Sql = sSql

      sSql = "UPDATE " & sTmpTblName & " "
      sSql = sSql & "SET status = 'No Claim Produced' WHERE error_cnt = 0 and (substring(error_msg,1,16) = 'Claim suppressed')"
      gacTransTS(22).Sql = sSql

    End If

    ' gcTrans is replaced with a new object, and Init is called before its properties are set. It
    ' reads the temp table ordered by encounter, form description and rendering provider, and
    ' creator_name and sig_name are not in its column list.
    gcTrans = New MITAREXTransType()
    With gcTrans
      .Init()
      .Trans = "Select "
      .Table = sTmpTblName
      .Columns = "enc_nbr, form_type_desc, pat_first_name, pat_middle_name, pat_last_name, " & _
        "error_severity_desc, claim_edit_id, error_msg, claim_edit_helptext, " & _
        "rendering_provider_name, location_desc, payer_name, " & _
        "ins_first_name, ins_middle_name, ins_last_name, " & _
        "error_cnt, status, segment, task_ind, error_severity, claim_nbr, " & _
        "practice_id, person_id, enc_id, source_type, claim_edit_url, cob, "
      .OrderBy = "order by enc_id, form_type_desc, rendering_provider_name"
    End With

    'REPORT FIELDS
    ReDim gacColumns(23)
    ' Each of the 23 columns starts with FilterType 6 before its own settings, so a column that
    ' sets nothing else still has a filter type.
    For lTmpTblType = 1 To UBound(gacColumns)
      gacColumns(lTmpTblType) = New MITAREXReportColumns()
      gacColumns(lTmpTblType).FilterType = 6
    Next
    With gacColumns(1)
      .ColumnName = "Encounter"
      .ColumnWidth = 36
      .ColumnAlign = 2
      .FilterColumn = "enc_nbr"
      .ColumnAlias = MITAREXTransColAliasType.igEnc_Nbr
      .FilterType = 6
      .SortOrder = 1
    End With

    With gacColumns(2)
      .ColumnName = "Form"
      .ColumnWidth = 33
      .FilterColumn = "form_type_desc"
      .SortOrder = 2
      ' SQLStatement holds the gacTransTS indexes of the steps that write this column's field, so
      ' "15" names the step that fills form_type_desc.
      .SQLStatement = "15"
      .ColumnAlias = MITAREXTransColAliasType.igForm_Typ
    End With

    With gacColumns(3)
      .ColumnName = "Pat Name"
      .ColumnWidth = 73
      ' The filter orders the name parts last, first, middle, while SQLColumn lists them first,
      ' middle, last. Both name columns use FormatCol 16 and show "None" when empty.
      .FilterColumn = "pat_last_name, pat_first_name, pat_middle_name"
      .SQLColumn = "pat_first_name, pat_middle_name, pat_last_name"
      .EmptyText = "None"
      .FormatCol = 16
      .ColumnAlias = MITAREXTransColAliasType.igPat_Name
      .SortOrder = 4
    End With

    With gacColumns(4)
      .ColumnName = "Severity"
      .ColumnWidth = 60
      .FilterColumn = "error_severity_desc"
      .SortOrder = 8
      .RepeatColumn = True
      .SQLStatement = "3,4,5,6,7,8,9"
      .ColumnAlias = MITAREXTransColAliasType.igErr_Status
    End With

    With gacColumns(5)
      .ColumnName = "Edit ID"
      ' Edit ID and Task have width 0, as does Loc Name when MMShowLocation is false. Columns 16
      ' to 22 use -1, and COB at 23 has width 33.
      .ColumnWidth = 0
      .FilterColumn = "claim_edit_id"
      .ColumnAlign = 2
      .RepeatColumn = True
      .ColumnAlias = MITAREXTransColAliasType.igEdit_Id
    End With

    With gacColumns(6)
      .ColumnName = "Message"
      .ColumnWidth = 160
      .FilterColumn = "error_msg"
      .RepeatColumn = True
      .ColumnAlias = MITAREXTransColAliasType.igError_Msg
    End With

    With gacColumns(7)
      .ColumnName = "Help Text"
      .ColumnWidth = 70
      .FilterColumn = "claim_edit_helptext"
      .RepeatColumn = True
      .ColumnAlias = MITAREXTransColAliasType.igHelp_Text
    End With

    With gacColumns(8)
      .ColumnName = "Rendering"
      .ColumnWidth = 67
      .FilterColumn = "rendering_provider_name"
      .EmptyText = "None"
      .SortOrder = 5
      .SQLStatement = "18"
      .ColumnAlias = MITAREXTransColAliasType.igprovider_name
    End With

    ' The two branches differ only in ColumnWidth, 60 or 0, so Loc Name keeps its filter, sort
    ' order and step 14 either way.
    If MMShowLocation() Then
      With gacColumns(9)
        .ColumnName = "Loc Name"
        .ColumnWidth = 60
        .FilterColumn = "location_desc"
        .EmptyText = "None"
        .SortOrder = 6
        .SQLStatement = "14"
        .ColumnAlias = MITAREXTransColAliasType.igLoc_Name
      End With
    Else
      With gacColumns(9)
        .ColumnName = "Loc Name"
        .ColumnWidth = 0
        .FilterColumn = "location_desc"
        .EmptyText = "None"
        .SortOrder = 6
        .SQLStatement = "14"
        .ColumnAlias = MITAREXTransColAliasType.igLoc_Name
      End With
    End If

    With gacColumns(10)
      .ColumnName = "Payer Name"
      .ColumnWidth = 70
      .FilterColumn = "payer_name"
      .EmptyText = "None"
      .SortOrder = 7
      .ColumnAlias = MITAREXTransColAliasType.igPayer_Nam
    End With

    With gacColumns(11)
      .ColumnName = "Insured"
      .ColumnWidth = 70
      .FilterColumn = "ins_last_name, ins_first_name, ins_middle_name"
      .SQLColumn = "ins_first_name, ins_middle_name, ins_last_name"
      .EmptyText = "None"
      .FormatCol = 16
      .SortOrder = 8
      .ColumnAlias = MITAREXTransColAliasType.igpat_Ins
    End With

    With gacColumns(12)
      .ColumnName = "Err"
      .ColumnWidth = 24
      .ColumnAlign = 2
      .FilterColumn = "error_cnt"
      .ColumnAlias = MITAREXTransColAliasType.igErr_Count
    End With

    With gacColumns(13)
      .ColumnName = "Status"
      .ColumnWidth = 63
      .FilterColumn = "status"
      ' These are all the steps that write status, and steps 20 to 22 are only filled outside
      ' "NOBATCH" mode.
      .SQLStatement = "11,12,19,20,21,22"
      .ColumnAlias = MITAREXTransColAliasType.igClm_Status
    End With

    With gacColumns(14)
      .ColumnName = "Seg"
      .ColumnWidth = 37
      .FilterColumn = "segment"
      .SortOrder = 9
      .RepeatColumn = True
      .ColumnAlias = MITAREXTransColAliasType.igSeg
    End With

    'Task
    With gacColumns(15)
      .ColumnName = "Task"
      .ColumnWidth = 0
      .FilterColumn = "task_ind"
      .RepeatColumn = True
      .ColumnAlias = MITAREXTransColAliasType.igTask_ind
    End With

    With gacColumns(16)
      .ColumnName = "Error Severity"
      .ColumnWidth = -1
      .FilterColumn = "error_severity"
      .RepeatColumn = True
      .ColumnType = ColumnTypes.tpLink1_Str
      .ColumnAlias = MITAREXTransColAliasType.igErr_Severity
    End With

    With gacColumns(17)
      .ColumnName = "Claim Nbr"
      .ColumnWidth = -1
      .FilterColumn = "claim_nbr"
      .ColumnAlias = MITAREXTransColAliasType.igClaim_Nbr
      .ColumnType = ColumnTypes.CLink1_Str
      .SortOrder = 3
    End With

    With gacColumns(18)
      .ColumnName = "Prac ID"
      .ColumnWidth = -1
      .FilterColumn = "practice_id"
      .ColumnType = ColumnTypes.tPractice_ID
      .ColumnAlias = MITAREXTransColAliasType.igPractice_id
    End With

    'person_id
    With gacColumns(19)
      .ColumnName = "PersonID"
      .ColumnWidth = -1
      .ColumnType = ColumnTypes.tPerson_Id
      .FilterColumn = "person_id"
      .ColumnAlias = MITAREXTransColAliasType.igPerson_id
    End With

    'source_id
    With gacColumns(20)
      .ColumnName = "SourceID (Hidden)"
      .ColumnWidth = -1
      .ColumnType = ColumnTypes.tLongInt
      ' This column reads enc_id and is the only column marked DrillColumn.
      .FilterColumn = "enc_id"
      .ColumnAlias = MITAREXTransColAliasType.igSourceId
      .DrillColumn = True
    End With

    'source_type
    With gacColumns(21)
      .ColumnName = "Source Type"
      .ColumnWidth = -1
      ' This column shows the constant 'V' written by step 2.
      .FilterColumn = "source_type"
      .ColumnType = ColumnTypes.tString
      .ColumnAlias = MITAREXTransColAliasType.igSourceType
    End With

    'Claim Edit URL
    With gacColumns(22)
      .ColumnName = "Claim Edit URL (Hidden)"
      .ColumnWidth = -1
      .FilterColumn = "claim_edit_url"
      .RepeatColumn = True
      .ColumnType = ColumnTypes.tWebLink
      .ColumnAlias = MITAREXTransColAliasType.igClaimEditURL
    End With

    'cob
    With gacColumns(23)
      .ColumnName = "COB"
      .ColumnWidth = 33
      .FilterColumn = "cob"
      .ColumnType = ColumnTypes.tCOB
      .ColumnAlias = MITAREXTransColAliasType.igCOBSC
    End With

  End Sub

End Module
