' Builds the definition of a claim edit library report for the current practice by filling shared
' module-level arrays with SQL text and column settings; nothing here runs SQL. NGSetupClaimEdit
' names an "FA" working table and an "LB" table. It stores eleven statements in gacTransTS: create
' the working table, insert the claim edits of the practice's libraries, then updates that fill
' the library description, turn severity codes into words and replace user IDs with names. A
' filter record links the "LB" table to the insert statement, gcTrans selects the finished table,
' and gacColumns describes ten report columns in the same order as that select list. All arrays
' are erased and rebuilt from index 1.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

''' <summary>
''' Summary of modClaimEdit.
''' </summary>
Module modClaimEdit
    ''' <summary>
    ''' Takes no arguments; the practice comes from gcMisc.PracticeID when this runs, so calling it
    ''' again after the practice changes rebuilds the SQL for the new one.
    ''' </summary>
    Public Sub NGSetupClaimEdit()
        'Setup Claim Edit Library
        Dim sTempTable As String
        Dim sTempTable2 As String
        Dim sTempTableSQL As String
        Dim nCount1 As Short

        Erase gacTempTbls
        ReDim gacTempTbls(2)
        For nCount1 = 1 To UBound(gacTempTbls)
            gacTempTbls(nCount1) = New BelraVo()
        Next nCount1
        sTempTable = gcReportMisc.GetRptTempTableName("FA")
        ' None of the eleven statements creates or fills the "LB" table; it is named here and in
        ' the filter record, whose TabType 52 matches the TempTblType given to it below.
        sTempTable2 = gcReportMisc.GetRptTempTableName("LB")

        With gacTempTbls(1)
            .TempTblName = sTempTable
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = sTempTable2
            .TempTblType = 52
            .TempTblAll = True
        End With

        'Define total number of transtype sql statements that are used with this report
        'accumswers each query column/value that will be displayed on the report. (MAX MUST
        'MATCH TOTAL NUMBER OF TRANSTYPE QUERY STATEMENTS IN gacTransTS RECORD)
        '*********************************************************************************
        Erase gacTransTS
        ReDim gacTransTS(11)

        Erase gayFilterSQLType
        ReDim gayFilterSQLType(11)
        For nCount1 = 1 To UBound(gacTransTS)
            gacTransTS(nCount1) = New MITAREXTransTSType()
            gayFilterSQLType(nCount1) = 1
        Next nCount1
        '*********************************************************************************

        'TranTypes(1) = Create table to store libraries that have modules setup at the practice level
        '*********************************************************************************
        sTempTableSQL = gcODBC.CreateTempTableConversion(sTempTable, Nothing) & " (" & "library_id uniqueidentifier not null, description varchar(50) null, " & "claim_edit_enabled_ind char(1) null, " & "claim_edit_helptext varchar(255) null, claim_edit_desc varchar(255) null, " & "severity_code char(1) null, severity_desc varchar(20) null, " & "claim_edit_id int null, claim_edit_form varchar(30) null, " & "create_timestamp datetime null, created_by varchar(40) null, " & "modify_timestamp datetime null, modified_by varchar(40) null) " & gcODBC.CreateTempTableOnCommitPreserveRows()

        ' description and severity_desc are not in the insert list, so they start null and are
        ' filled later by steps 3 to 9.
        gacTransTS(1).Sql = sTempTableSQL
        '*********************************************************************************

        'TranTypes(2) = Insert rows into sTempTable
        '******************************************************************************************************************
        sTempTableSQL = "INSERT into " & sTempTable & " (library_id, claim_edit_enabled_ind, claim_edit_id, claim_edit_helptext, " & "severity_code, claim_edit_desc, claim_edit_form, create_timestamp, " & "created_by, modify_timestamp, modified_by) "

        ' The four audit columns come from library_mstr, so every edit of one library carries that
        ' library's create and modify values rather than the edit's own.
        sTempTableSQL = sTempTableSQL & "SELECT ce.library_id, ce.claim_edit_enabled_ind, ce.claim_edit_id, ce.claim_edit_helptext, " & "severity_code, claim_edit_desc, claim_edit_form, lm.create_timestamp, " & "lm.created_by, lm.modify_timestamp, lm.modified_by "

        ' The LEFT JOIN keeps a practice library that has no library_mstr row, leaving its audit
        ' columns null. Doubling apostrophes keeps the practice ID a single literal: a value ab'c
        ' becomes 'ab''c'. The WHERE clause ends on the practice test with a trailing space, and
        ' the filter record below points at this step with text that begins with AND.
        sTempTableSQL = sTempTableSQL & "FROM claim_edit_mstr ce, claim_edits cd, practice_libraries pl " & "LEFT JOIN library_mstr lm ON (pl.library_id = lm.library_id) " & "WHERE ce.claim_edit_id = cd.claim_edit_id AND " & "ce.library_id = pl.library_id AND " & "practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "


        gacTransTS(2).Sql = sTempTableSQL
        '******************************************************************************************************************

        'TranTypes(3) = Update description
        '*********************************************************************************

        sTempTableSQL = "UPDATE " & sTempTable & " set description = l.description" & " FROM library_mstr l" & " WHERE " & sTempTable & ".library_id = l.library_id"
        ' The UPDATE ... FROM text is passed through OracleUpdateStatementConversion with "~"
        ' before it is stored, so slot 3 holds whatever that call returns. Only rows with a
        ' matching library_mstr row are updated; the others keep a null description.
        sTempTableSQL = gcODBC.OracleUpdateStatementConversion(sTempTableSQL, "~")

        gacTransTS(3).Sql = sTempTableSQL
        '*********************************************************************************

        'TranTypes(4) = Update severity_desc based on severity code = ‘C’
        '*********************************************************************************

        sTempTableSQL = "UPDATE " & sTempTable & " set severity_desc = 'Critical'" & " WHERE " & sTempTable & ".severity_code = 'C'"

        ' Steps 4 to 9 each handle one code and touch separate rows, so their order among
        ' themselves does not matter. A code other than C, W, B, R, V or U, or a null code, leaves
        ' severity_desc null.
        gacTransTS(4).Sql = sTempTableSQL
        '*********************************************************************************

        'TranTypes(5) = Update severity_desc based on severity code = ‘W’
        '*********************************************************************************

        sTempTableSQL = "UPDATE " & sTempTable & " set severity_desc = 'Warning'" & " WHERE " & sTempTable & ".severity_code = 'W'"

        gacTransTS(5).Sql = sTempTableSQL
        '*********************************************************************************

        'TranTypes(6) = Update severity_desc based on severity code = ‘B’
        '*********************************************************************************

        sTempTableSQL = "UPDATE " & sTempTable & " set severity_desc = 'Build'" & " WHERE " & sTempTable & ".severity_code = 'B'"

        gacTransTS(6).Sql = sTempTableSQL
        '*********************************************************************************

        'TranTypes(7) = Update severity_desc based on severity code = ‘R’
        '*********************************************************************************

        sTempTableSQL = "UPDATE " & sTempTable & " set severity_desc = 'Required'" & " WHERE " & sTempTable & ".severity_code = 'R'"

        gacTransTS(7).Sql = sTempTableSQL
        '*********************************************************************************

        'TranTypes(8) = Update severity_desc based on severity code = ‘V’
        '*********************************************************************************

        sTempTableSQL = "UPDATE " & sTempTable & " set severity_desc = 'Valid'" & " WHERE " & sTempTable & ".severity_code = 'V'"

        gacTransTS(8).Sql = sTempTableSQL
        '*********************************************************************************

        'TranTypes(9) = Update severity_desc based on severity code = ‘U’
        '*********************************************************************************

        sTempTableSQL = "UPDATE " & sTempTable & " set severity_desc = 'Custom'" & " WHERE " & sTempTable & ".severity_code = 'U'"

        gacTransTS(9).Sql = sTempTableSQL
        '*********************************************************************************

        'TranTypes(10) = Update created_by
        '*********************************************************************************

        sTempTableSQL = "UPDATE " & sTempTable & " set created_by = (select isnull(u.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(u.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(u.mi,'') FROM user_mstr u " & "WHERE " & sTempTable & ".created_by = u.user_id) "

        ' The correlated subquery builds "last, first mi", and isnull turns missing parts into
        ' empty strings: last Smith, first Ann and no mi gives "Smith, Ann " with a trailing
        ' space. If no user_mstr row matches, the subquery yields null and created_by becomes
        ' null. The step overwrites the ID it reads, so it must run once and after step 2.
        gacTransTS(10).Sql = sTempTableSQL
        '*********************************************************************************

        'TranTypes(11) = Update modified_by
        '*********************************************************************************

        sTempTableSQL = "UPDATE " & sTempTable & " set modified_by = (select isnull(u.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(u.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(u.mi,'') FROM user_mstr u " & "WHERE " & sTempTable & ".modified_by = u.user_id) "

        ' Same lookup as step 10, applied to modified_by, with the same null result for an unknown
        ' user ID.
        gacTransTS(11).Sql = sTempTableSQL
        '*********************************************************************************


        'Call to create a new collection of filter records. These records are desplayed on the
        'user interface and contain filter criteria that the user has chosen to enact on the data
        'that has returned from the queries. Also used to accumswer any filter criterion to the WHERE
        'clause in queries.
        '*************************************************************************************************
        Erase gacFilterFields
        ReDim gacFilterFields(1)
        For nCount1 = 1 To UBound(gacFilterFields)
            gacFilterFields(nCount1) = New MITAREXRptFilterFields()
        Next nCount1

        ' SQLStatement 2 points this record at the insert step, and its TempTableSQL begins with
        ' AND, matching a WHERE clause in that step that ends on the practice test. The text
        ' compares ce.library_id with the "LB" table's library_id.
        With gacFilterFields(1)
            .DataType = 21
            .TabType = CStr(52)
            .SQLStatement = 2
            .TempTableSQL = "AND ce.library_id = " & sTempTable2 & ".library_id"
            .IncludeFilter = True
        End With
        '*************************************************************************************************

        'Define the columns to be created and displayed on the report
        '*********************************************************************************
        gcTrans = New MITAREXTransType()
        ' FormatCol indexes count positions in .Columns from 1: 2 is claim_edit_enabled_ind, 7 is
        ' create_timestamp and 9 is modify_timestamp.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempTable
            .Columns = "description, claim_edit_enabled_ind, claim_edit_id, claim_edit_desc, " & "claim_edit_helptext, severity_desc, create_timestamp, " & "created_by, modify_timestamp, modified_by"
            .Where = Nothing
            .OrderBy = "order by description, claim_edit_id"
            .FormatCol(2) = TransTypeFormat.PhoneNumber 'Uses PhoneNumber to avoid hyphen
            .FormatCol(7) = TransTypeFormat.DateMMDDYYYY 'Uses DateMMDDYYYY format type for Date Only
            .FormatCol(9) = TransTypeFormat.DateMMDDYYYY 'Uses DateMMDDYYYY format type for Date Only
        End With
        '*********************************************************************************

        'Define the columns to be created and displayed on the report
        '*********************************************************************************
        Erase gacColumns
        ReDim gacColumns(10)
        ' Every column starts at FilterType 6, and each With block below overrides it only where
        ' it sets it: 1 for the library name and 9 for the two date columns, while column 2 sets 6
        ' again explicitly.
        For nCount1 = 1 To UBound(gacColumns)
            gacColumns(nCount1) = New MITAREXReportColumns()
            gacColumns(nCount1).FilterType = 6
        Next nCount1

        With gacColumns(1)
            .ColumnName = "Lib Name"
            .ColumnWidth = 106
            .FilterColumn = "description"
            .SortOrder = 1
            ' The number matches the gacTransTS slot whose UPDATE writes this column; step 3 fills
            ' description.
            .SQLStatement = "3"
            .ColumnAlias = 259
            .FilterType = 1
        End With

        With gacColumns(2)
            .ColumnName = "Enbld"
            .ColumnWidth = 24
            .FilterColumn = "claim_edit_enabled_ind"
            .FilterType = 6
            .ColumnAlign = 1
            .ColumnAlias = 796
        End With

        With gacColumns(3)
            .ColumnName = "Edit ID"
            .ColumnWidth = 0
            .FilterColumn = "claim_edit_id"
            .ColumnAlign = 2
            .ColumnAlias = 797
        End With

        With gacColumns(4)
            .ColumnName = "Edt Desc"
            .ColumnWidth = 93
            .FilterColumn = "claim_edit_desc"
            .ColumnAlias = 798
            .SortOrder = 2
        End With

        With gacColumns(5)
            .ColumnName = "Help Text"
            .ColumnWidth = 93
            .FilterColumn = "claim_edit_helptext"
            .ColumnAlias = 799
        End With

        With gacColumns(6)
            .ColumnName = "Sev Desc"
            .ColumnWidth = 80
            .FilterColumn = "severity_desc"
            ' Lists steps 4 to 9, the six updates that each write one severity word into
            ' severity_desc.
            .SQLStatement = "4,5,6,7,8,9"
            .ColumnAlias = 800
        End With

        With gacColumns(7)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .ColumnAlias = 64
            ' Date columns 7 and 9 get FilterType 9, and they are also the positions given
            ' DateMMDDYYYY in gcTrans.
            .FilterType = 9
        End With

        With gacColumns(8)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "created_by"
            ' Step 10 replaces the stored user ID with a name, and that name is what this column
            ' shows.
            .SQLStatement = "10"
            .ColumnAlias = 202
        End With

        With gacColumns(9)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .ColumnAlias = 203
            .FilterType = 9
        End With

        With gacColumns(10)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "modified_by"
            ' Step 11 does the same replacement for modified_by.
            .SQLStatement = "11"
            .ColumnAlias = 204
        End With
        '*********************************************************************************
    End Sub

End Module
