' Builds the statement library mappings report in stages through a temp table. Seven SQL steps in
' gacTransTS create the table and copy every row of fin_class_stmt_lib_mstr into it. They then
' fill in the financial class description and the primary, secondary and tertiary statement
' library names. The steps must run in index order, since each UPDATE works on rows the INSERT
' loaded. The SELECT in gcTrans then reads the finished temp table, gacColumns describes its seven
' columns in the same order, and a single filter field ties the financial class filter to that
' table.
Option Explicit On

Module modStmtParmMappings

    Public Sub NGStmtParmMappings()
        Dim strTempTbl As String
        Dim strTempSql As String
        Dim lngIndex As Short

        ' Upper bound 1 gives one temp table, at index 1, named from the "FI" argument to
        ' GetRptTempTableName.
        ReDim gacTempTbls(1)
        For lngIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(lngIndex) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next lngIndex
        strTempTbl = gcReportMisc.GetRptTempTableName("FI")
        With gacTempTbls(1)
            .TempTblName = strTempTbl
            .TempTblType = TABLE_SQL
            .TempTblAll = True
        End With ' gacTempTbls(1)

        ' 8 - 1 gives seven step slots, 1 to 7, and each one gets INCLUDE_FILTER_SQL in
        ' gayFilterSQLType at the same index.
        ReDim gacTransTS(8 - 1)
        ReDim gayFilterSQLType(8 - 1)

        For lngIndex = 1 To UBound(gacTransTS)
            gacTransTS(lngIndex) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(lngIndex) = INCLUDE_FILTER_SQL
        Next lngIndex

        ' The creation text and the trailing clause come from gcODBC so that the statement fits
        ' the connected database. The description and library-name columns are left for the UPDATE
        ' steps.
        strTempSql = gcODBC.CreateTempTableConversion(strTempTbl, Nothing) _
             & " (fin_class_id varchar(36), fin_class varchar(100), prim_stmt_lib_id uniqueidentifier, prim_stmt_lib_name varchar(50), " _
             & "sec_stmt_lib_id uniqueidentifier, sec_stmt_lib_name varchar(50), ter_stmt_lib_id uniqueidentifier, ter_stmt_lib_name varchar(50), note varchar(255), delete_ind char(1)) " _
                & gcODBC.CreateTempTableOnCommitPreserveRows()

        gacTransTS(1).Sql = strTempSql

        ' Only the ids, the note and the delete flag are copied, so fin_class and the three
        ' library names stay NULL until steps 3 to 7 run.
        strTempSql = "INSERT INTO " & strTempTbl _
            & "(fin_class_id, prim_stmt_lib_id, sec_stmt_lib_id, ter_stmt_lib_id, note, delete_ind) "
        strTempSql = strTempSql _
            & "SELECT financial_class, prim_stmt_lib_id, sec_stmt_lib_id, ter_stmt_lib_id, note, delete_ind " _
            & "FROM fin_class_stmt_lib_mstr"

        gacTransTS(2).Sql = strTempSql

        '===============================================
        '  update fin_class from mstr_lists
        '===============================================
        strTempSql = "UPDATE " & strTempTbl & " "
        strTempSql = strTempSql _
            & "SET fin_class = ml.mstr_list_item_desc " _
            & "FROM mstr_lists ml "
        ' Rows whose fin_class_id is 'SELF' are skipped here and get their description in step 4
        ' from an enterprise preference.
        strTempSql = strTempSql _
            & "WHERE " & strTempTbl & ".fin_class_id = ml.mstr_list_item_id AND ml.mstr_list_type = 'fin_class' " _
            & "AND " & strTempTbl & ".fin_class_id <> 'SELF'"
        ' The UPDATE ... FROM text is passed through OracleUpdateStatementConversion, as is each
        ' UPDATE below.
        strTempSql = gcODBC.OracleUpdateStatementConversion(strTempSql, "~")

        gacTransTS(3).Sql = strTempSql

        '===============================================
        '  update fin_class from the SELF enterprise preference
        '===============================================
        strTempSql = "UPDATE " & strTempTbl & " "
        ' Appending "" turns a missing preference into an empty string. Replace doubles each
        ' single quote so the value stays one SQL literal; for example, O'Neil becomes 'O''Neil'.
        strTempSql = strTempSql _
            & "SET fin_class = '" & Replace(gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.FIN_CL_SELF, False) & "", "'", "''") & "' " _
            & "WHERE " & strTempTbl & ".fin_class_id = 'SELF'"
        strTempSql = gcODBC.OracleUpdateStatementConversion(strTempSql, "~")

        gacTransTS(4).Sql = strTempSql

        '===============================================
        '  prim_stmt_lib_name
        '===============================================
        strTempSql = "UPDATE " & strTempTbl & " "
        strTempSql = strTempSql _
            & "SET prim_stmt_lib_name = lm.description " _
            & "FROM library_mstr lm "
        ' Only libraries of type 'ST' match, so an id with no such library leaves
        ' prim_stmt_lib_name NULL. Steps 6 and 7 repeat this for the secondary and tertiary ids.
        strTempSql = strTempSql _
            & "WHERE " & strTempTbl & ".prim_stmt_lib_id = lm.library_id AND lm.library_type = 'ST' "
        strTempSql = gcODBC.OracleUpdateStatementConversion(strTempSql, "~")

        gacTransTS(5).Sql = strTempSql

        '===============================================
        '  sec_stmt_lib_name
        '===============================================
        strTempSql = "UPDATE " & strTempTbl & " "
        strTempSql = strTempSql _
            & "SET sec_stmt_lib_name = lm.description " _
            & "FROM library_mstr lm "
        strTempSql = strTempSql _
            & "WHERE " & strTempTbl & ".sec_stmt_lib_id = lm.library_id AND lm.library_type = 'ST' "
        strTempSql = gcODBC.OracleUpdateStatementConversion(strTempSql, "~")

        gacTransTS(6).Sql = strTempSql

        '===============================================
        '  ter_stmt_lib_name
        '===============================================
        strTempSql = "UPDATE " & strTempTbl & " "
        strTempSql = strTempSql _
            & "SET ter_stmt_lib_name = lm.description " _
            & "FROM library_mstr lm "
        strTempSql = strTempSql _
            & "WHERE " & strTempTbl & ".ter_stmt_lib_id = lm.library_id AND lm.library_type = 'ST' "
        strTempSql = gcODBC.OracleUpdateStatementConversion(strTempSql, "~")

        gacTransTS(7).Sql = strTempSql

        ' 2 - 1 leaves one filter field, at index 1.
        ReDim gacFilterFields(2 - 1)
        For lngIndex = 1 To UBound(gacFilterFields)
            gacFilterFields(lngIndex) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Next lngIndex
        With gacFilterFields(1)
            .DataType = DM_FIN_CLASS
            .TabType = CType(ePAF.FIN_CLASS_TAB, String)
            .SQLStatement = PARAMETER
            ' Ties the financial class filter to the temp table by matching the mstr_lists item
            ' id, aliased ml, to fin_class_id.
            .TempTableSQL = "AND ml.mstr_list_item_id  = " & strTempTbl & ".fin_class_id"
            .IncludeFilter = True
        End With ' gacFilterFields(1)

        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            ' The report reads the filled temp table rather than the master tables, so all seven
            ' steps above must run first.
            .Table = strTempTbl

            .Columns = "fin_class, prim_stmt_lib_name, sec_stmt_lib_name, ter_stmt_lib_name, note, delete_ind, fin_class_id "
            .Where = vbNullString
            .OrderBy = "ORDER BY fin_class "

        End With ' gcTrans()

        ' Seven definitions, 1 to 7, follow the seven expressions in .Columns in order, and slot 0
        ' stays Nothing.
        ReDim gacColumns(8 - 1)
        For lngIndex = 1 To UBound(gacColumns)
            gacColumns(lngIndex) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            gacColumns(lngIndex).FilterType = FILTER_TEXT
        Next lngIndex

        With gacColumns(1)
            .ColumnName = "Fin Class"
            .ColumnWidth = 146
            .FilterColumn = "fin_class"
            .ColumnAlias = 702
            ' Replaces the text-filter default set by the loop with the financial class selection
            ' filter.
            .FilterType = FILTER_SELECT_FIN_CLASS
            .SortOrder = 1
        End With ' gacCols(1)

        With gacColumns(2)
            .ColumnName = "Prim Stmt Lib"
            .ColumnWidth = 146
            .FilterColumn = "prim_stmt_lib_name"
            .ColumnAlias = 1896
        End With ' gacCols(2)

        With gacColumns(3)
            .ColumnName = "Sec Stmt Lib"
            .ColumnWidth = 146
            .FilterColumn = "sec_stmt_lib_name"
            .ColumnAlias = 1897
        End With ' gacCols(3)

        With gacColumns(4)
            .ColumnName = "Ter Stmt Lib"
            .ColumnWidth = 146
            .FilterColumn = "ter_stmt_lib_name"
            .ColumnAlias = 1898
        End With ' gacCols(4)

        With gacColumns(5)
            .ColumnName = "Note"
            .ColumnWidth = 24
            .FilterColumn = "note"
            .ColumnAlias = 154
        End With ' gacCols(5)

        With gacColumns(6)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = COLUMN_ALIGN_LEFT
            .FilterColumn = "delete_ind"
            .ColumnAlias = 492
        End With ' gacCols(6)

        ' fin_class_id, the last selected expression, is the drill column.
        With gacColumns(7)
            .ColumnName = "Fin Class ID"
            .ColumnWidth = -1
            .FilterColumn = "fin_class_id"
            .DrillColumn = True
            .ColumnAlias = 1220
        End With ' gacCols(7)
        gcMisc.ReRaiseError()

    End Sub

End Module
