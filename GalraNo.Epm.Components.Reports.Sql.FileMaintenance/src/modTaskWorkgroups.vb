' Builds the Task Workgroups report definition in shared module-level arrays: two temp tables,
' four SQL steps, one practice filter, a distinct select and ten columns. Step 1 creates the main
' temp table, step 2 loads one row per workgroup and member user, and steps 3 and 4 fill the
' creator and modifier names from created_by and modified_by. The second temp table is a practice
' table referenced only by the filter field, whose join condition uses the twm alias from the
' insert. The final select reads the main temp table, and its ten columns line up in order with
' gacColumns(1) to gacColumns(10).
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

Module modTaskWorkgroups

    ''' --- Sets up SQL for Task Workgroups ---
    Public Sub NGSetupTaskWorkgroups()

        Dim iCount As Short
        Dim sTempCriteriaTbl As String
        Dim sDropNPrepTriggerSQL As String
        Dim sTempCriteriaTbl1 As String

        gacTempTbls = Nothing
        ' Index 0 is left unused; slot 1 holds the main table and slot 2 the practice table.
        ReDim gacTempTbls(2)

        For iCount = 1 To UBound(gacTempTbls)
            gacTempTbls(iCount) = New BelraVo
        Next iCount

        ' The first generated name is where the report data is built and selected from; the second
        ' is joined only by the practice filter below.
        sTempCriteriaTbl = gcReportMisc.GetRptTempTableName("FI")
        sTempCriteriaTbl1 = gcReportMisc.GetRptTempTableName("PR")

        With gacTempTbls(1)
            .TempTblName = sTempCriteriaTbl
            .TempTblType = NGEnumTempTableType.MAINmsts
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = sTempCriteriaTbl1
            .TempTblType = NGEnumTempTableType.Practice
            ' This table is marked as a Practice table with TempTblAll set to False, unlike the
            ' main table, and its type matches the TabType of the practice filter.
            .TempTblAll = False
        End With

        gacTransTS = Nothing
        ReDim gacTransTS(4)
        ReDim gayFilterSQLType(4)

        For iCount = 1 To UBound(gacTransTS)
            gacTransTS(iCount) = New MITAREXTransTSType
            gayFilterSQLType(iCount) = NGEnumFilterSQLType.NoType
        Next iCount

        'Step #1 - Create the temp table
        sDropNPrepTriggerSQL = gcODBC.CreateTempTableConversion(sTempCriteriaTbl, Nothing)
        ' The creator and signature columns are NULL after the insert and are filled only by steps
        ' 3 and 4.
        sDropNPrepTriggerSQL &= "(practice_id char(4) NULL, workgroup_id int NULL, workgroup_name varchar(32) NULL, workgroup_desc varchar(255) NULL, user_name VARCHAR(255) NULL," & _
        "note varchar(255) NULL, delete_ind char(1) NULL, create_timestamp datetime NULL, created_by int NULL, modify_timestamp datetime NULL, modified_by int NULL, creator varchar(50) NULL, signature varchar(50) NULL )" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = sDropNPrepTriggerSQL

        'Step #2 - Insert workgroups and their users
        sDropNPrepTriggerSQL = "INSERT INTO " & sTempCriteriaTbl & "(practice_id, workgroup_id, workgroup_name, workgroup_desc, user_name, note, delete_ind, create_timestamp, created_by, modify_timestamp, modified_by) "
        ' The CASE adds a second space only after a non-empty middle initial: first Ann, no mi and
        ' last Lee give "Ann Lee", while mi B gives "Ann B Lee". The outer joins keep workgroups
        ' with no members, whose user_name becomes a single space. DISTINCT drops exact repeats.
        sDropNPrepTriggerSQL &= "SELECT DISTINCT twm.practice_id, twm.workgroup_id, twm.workgroup_name, twm.workgroup_desc, ISNULL(LTRIM(RTRIM(first_name)),'') + ' ' + ISNULL(LTRIM(RTRIM(mi)),'') " & _
        " + CASE WHEN ISNULL(LTRIM(RTRIM(mi)),'') = '' THEN '' ELSE ' ' END + ISNULL(LTRIM(RTRIM(last_name)),'') ,twm.note, twm.delete_ind, twm.create_timestamp, twm.created_by, twm.modify_timestamp, twm.modified_by " &
        "FROM task_workgroup_mstr twm LEFT OUTER JOIN task_workgroup_user_xref tx ON (twm.workgroup_id = tx.workgroup_id) LEFT OUTER JOIN user_mstr um ON (um.user_id = tx.user_id ) "
        gacTransTS(2).Sql = sDropNPrepTriggerSQL

        ' Step #3 - Update Creator and Modifier names
        sDropNPrepTriggerSQL = "UPDATE " & sTempCriteriaTbl
        ' Formats "last, first mi" with the backend concat operator, matching the approval profile
        ' report. Rows whose created_by matches no user keep a NULL creator.
        sDropNPrepTriggerSQL &= " SET creator = isnull(um1.last_name,'') " & gcODBC.GetDBConcat()
        sDropNPrepTriggerSQL &= " ', ' " & gcODBC.GetDBConcat() & " isnull(um1.first_name,'') " & _
            gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um1.mi,'') "
        sDropNPrepTriggerSQL &= "FROM user_mstr um1 WHERE um1.user_id = " & sTempCriteriaTbl & ".created_by"
        ' Passes the UPDATE ... FROM form through the same gcODBC conversion as the other update
        ' steps.
        sDropNPrepTriggerSQL = gcODBC.OracleUpdateStatementConversion(sDropNPrepTriggerSQL, "~")
        gacTransTS(3).Sql = sDropNPrepTriggerSQL

        ' The signature column holds the modifier's name, which is the value shown in the Modified
        ' By column.
        sDropNPrepTriggerSQL = "UPDATE " & sTempCriteriaTbl
        sDropNPrepTriggerSQL &= " SET signature = isnull(um2.last_name,'') " & gcODBC.GetDBConcat()
        sDropNPrepTriggerSQL &= " ', ' " & gcODBC.GetDBConcat() & " isnull(um2.first_name,'') " & _
            gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um2.mi,'') "
        sDropNPrepTriggerSQL &= "FROM user_mstr um2 WHERE um2.user_id = " & sTempCriteriaTbl & ".modified_by"
        sDropNPrepTriggerSQL = gcODBC.OracleUpdateStatementConversion(sDropNPrepTriggerSQL, "~")
        gacTransTS(4).Sql = sDropNPrepTriggerSQL

        ' There is one filter field, used from index 1 like the other arrays.
        ReDim gacFilterFields(1)

        For iCount = 1 To UBound(gacFilterFields)
            gacFilterFields(iCount) = New MITAREXRptFilterFields
        Next iCount

        'Filter #1 - Practice Limits
        With gacFilterFields(1)
            .DataType = NGSQLDataTypes.NGVarChar
            .TabType = NGEnumTempTableType.Practice
            .SQLStatement = NGEnumTempTables.CreatePracticeTbl
            ' This join condition between the twm alias and the practice temp table begins with
            ' "and", so it must follow an existing condition.
            .TempTableSQL = "and twm.practice_id = " & sTempCriteriaTbl1 & ".practice_id "
            .IncludeFilter = True
        End With

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            ' Using "select distinct" collapses repeated temp rows; workgroup_id is selected last
            ' to feed the drill column.
            .Trans = "select distinct"
            .Table = sTempCriteriaTbl
            .Columns = "workgroup_name, workgroup_desc, user_name, note, delete_ind, create_timestamp, creator, modify_timestamp, signature, workgroup_id"
            .OrderBy = "ORDER BY workgroup_name"
        End With

        ' Each entry defaults to the Grp filter type and only the two timestamp columns override
        ' it, so the delete flag column here keeps Grp, unlike in the approval profile and task
        ' type reports.
        ReDim gacColumns(10)
        For iCount = 1 To UBound(gacColumns)
            gacColumns(iCount) = New MITAREXReportColumns
            gacColumns(iCount).FilterType = NGFilterReportColumnType.Grp
        Next iCount

        'Workgroup Name
        With gacColumns(1)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Workgroup_Name", gacMultiLangItmType)
            .ColumnWidth = 146
            .FilterColumn = "workgroup_name"
            .SortOrder = 1
            .ColumnAlias = SQLID.Workgroup_Name
        End With

        'Workgroup Desc
        With gacColumns(2)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Workgroup_Desc", gacMultiLangItmType)
            .ColumnWidth = 146
            .FilterColumn = "workgroup_desc"
            .ColumnAlias = SQLID.description
        End With

        'Workgroup User Name
        With gacColumns(3)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("User Name", gacMultiLangItmType)
            .ColumnWidth = 146
            .FilterColumn = "user_name"
            .ColumnAlias = SQLID.UserName
        End With

        'Workgroup Note
        With gacColumns(4)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Note", gacMultiLangItmType)
            .ColumnWidth = 93
            .FilterColumn = "note"
            .ColumnAlias = SQLID.note
        End With

        'Workgroup Delete Ind
        With gacColumns(5)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Delete Ind", gacMultiLangItmType)
            ' Zero width with format 45 matches the delete flag settings in the other reports.
            .ColumnWidth = 0
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = SQLID.Hid
        End With

        'Workgroup Created Date
        With gacColumns(6)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Crt Dt", gacMultiLangItmType)
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .FilterType = NGFilterReportColumnType.TimeStamp
            .ColumnAlias = SQLID.CreateDate
        End With

        'Created By
        With gacColumns(7)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Created By", gacMultiLangItmType)
            .ColumnWidth = 93
            .FilterColumn = "creator"
            .ColumnAlias = SQLID.CreateId
        End With

        'Workgroup Modified Date
        With gacColumns(8)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Mod Dt", gacMultiLangItmType)
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .FilterType = NGFilterReportColumnType.TimeStamp
            .ColumnAlias = SQLID.ModifyDate
        End With

        'Modified By
        With gacColumns(9)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("Modified By", gacMultiLangItmType)
            .ColumnWidth = 93
            .FilterColumn = "signature"
            .ColumnAlias = SQLID.ModifyID
        End With

        ' Width -1 and DrillColumn match the Task ID column of the task type report, with RowID as
        ' the alias for the workgroup ID.
        With gacColumns(10)
            .ColumnName = NGMultiLanguage.GetMacroStringDictionaryValue("ID", gacMultiLangItmType)
            .ColumnWidth = -1
            .FilterColumn = "workgroup_id"
            .ColumnAlias = SQLID.RowID
            .DrillColumn = True
        End With

    End Sub

End Module
