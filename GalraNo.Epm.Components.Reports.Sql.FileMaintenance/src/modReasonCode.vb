' Prepares a reason-code listing report without running it, by filling shared global arrays with
' temp-table descriptors, an ordered list of SQL statements, one filter field, a select definition
' and column layouts. Statement 1 creates the main temp table, statement 2 copies reason_code_mstr
' rows into it, and statements 3 to 10 fill display text by joining lookup tables. The final
' select reads only from the temp table, so every column it names must be declared in the CREATE
' and be filled by the INSERT or an UPDATE. Each column's SQLStatement string equals the
' gacTransTS index of the UPDATE that fills it, so the two must stay in step if statements move.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables

Module modReasonCode

    ''' <summary>
    ''' Takes no arguments and returns nothing. It replaces the contents of gacTempTbls, gacTransTS,
    ''' gayFilterSQLType, gacFilterFields, gcTrans and gacColumns on every call, so it must run
    ''' before whatever reads those globals builds this report.
    ''' </summary>
    Public Sub NGSetupReasonCode()

        Dim iTblCtr As Short
        Dim sSql As String
        Dim sTempTbl As String
        Dim sTempTblLB As String

        ' Clearing before ReDim drops any entries left by an earlier report; ReDim(2) yields
        ' indexes 0 to 2, and the loop starts at 1, so slot 0 stays Nothing and the array is used
        ' one-based.
        gacTempTbls = Nothing

        ReDim gacTempTbls(2)
        For iTblCtr = 1 To UBound(gacTempTbls)
            gacTempTbls(iTblCtr) = New BelraVo
        Next

        ' The "FI" name is the main table that all statements below create and fill; the "LB" name
        ' is only registered here and referenced by the filter join, with no statement in this
        ' method creating or filling it.
        sTempTbl = gcReportMisc.GetRptTempTableName("FI")
        sTempTblLB = gcReportMisc.GetRptTempTableName("LB")

        With gacTempTbls(1)
            .TempTblName = sTempTbl
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = sTempTblLB
            ' Type 46 is the same value used as TabType on the filter field below, which ties that
            ' filter to this second table.
            .TempTblType = 46
            .TempTblAll = True
        End With


        gacTransTS = Nothing
        ' Ten statement slots, 1 to 10, each given filter SQL type 1 by the loop; the slot order
        ' is the order the statements are stored, and later statements assume the table and rows
        ' made by earlier ones.
        ReDim gacTransTS(10)

        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(10)

        For iTblCtr = 1 To UBound(gacTransTS)
            gacTransTS(iTblCtr) = New MITAREXTransTSType
            gayFilterSQLType(iTblCtr) = 1
        Next iTblCtr

        '*****MAIN TABLE CREATION*****
        sSql = gcODBC.CreateTempTableConversion(sTempTbl, Nothing) & " ("
        sSql = sSql & "library_id  uniqueidentifier "
        sSql = sSql & ", Lib_description  varchar(50) "
        sSql = sSql & ", reason_code_id  uniqueidentifier "
        ' The column is spelled reazon_code here, in the INSERT, in the select list and in the
        ' column setup; all four must keep the same spelling.
        sSql = sSql & ", reazon_code varchar(7) "
        sSql = sSql & ", description varchar(50) "
        sSql = sSql & ", reason_code_type char(1) "
        sSql = sSql & ", trans_status_id varchar(10) "
        sSql = sSql & ", ovrd_rebill_ind char(1) "
        sSql = sSql & ", writeoff_ind char(1) "
        sSql = sSql & ", seq_nbr integer "
        sSql = sSql & ", nyhcra_exempt_ind char(1) "
        sSql = sSql & ", pt_statements_ind char(1) "
        sSql = sSql & ", delete_ind char(1) "
        sSql = sSql & ", skip_era_adj_ind_old char(1) "
        sSql = sSql & ", def_contract_allwd_amt_ind char(1) "
        sSql = sSql & ", override_line_item_ind char(1) "
        sSql = sSql & ", create_timestamp datetime "
        sSql = sSql & ", created_by  int "
        sSql = sSql & ", creator_name  varchar(40) "
        sSql = sSql & ", modify_timestamp datetime "
        sSql = sSql & ", modified_by  int "
        sSql = sSql & ", modify_name  varchar(40) "
        sSql = sSql & ", tran_adj_code_id  uniqueidentifier "
        sSql = sSql & ", NYHCRA_ind char(1) "
        sSql = sSql & ", skip_adj_code char(1) "
        sSql = sSql & ", remark_code_ind char(1) "
        sSql = sSql & ", def_era_credit_ind char(1) "
        sSql = sSql & ", cob_xref_reason_code varchar(7) "

        ' These columns, plus Lib_description, creator_name and modify_name, are not in the INSERT
        ' list, so they start NULL and only get values from statements 3 to 10.
        sSql = sSql & ", ct_description char(200) "
        sSql = sSql & ", skip_adj_code_desc char(40) "
        sSql = sSql & ", tran_description char(40) "
        sSql = sSql & ", reason_code_subgrouping1_id uniqueidentifier "
        sSql = sSql & ", reason_code_subgrouping2_id uniqueidentifier "
        sSql = sSql & ", reason_code_subgrouping1_desc varchar(100) "
        sSql = sSql & ", reason_code_subgrouping2_desc varchar(100) "

        ' The closing parenthesis is followed by whatever table-option suffix gcODBC supplies, so
        ' the same text can serve each database it supports.
        sSql = sSql & ")" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = sSql

        ' Copies every row of reason_code_mstr with no WHERE clause; library filtering is applied
        ' later through the filter field's join. The insert list and the SELECT list must keep the
        ' same columns in the same order, since values are matched by position.
        sSql = "INSERT into " & sTempTbl & "(library_id, reason_code_id, reazon_code, "
        sSql = sSql & "description, reason_code_type, trans_status_id, ovrd_rebill_ind, "
        sSql = sSql & "writeoff_ind, seq_nbr, nyhcra_exempt_ind, "
        sSql = sSql & "pt_statements_ind, delete_ind, "
        sSql = sSql & "skip_era_adj_ind_old, def_contract_allwd_amt_ind, "
        sSql = sSql & "override_line_item_ind, "
        sSql = sSql & "create_timestamp, created_by, modify_timestamp, modified_by ,"
        sSql = sSql & "tran_adj_code_id,NYHCRA_ind, skip_adj_code, remark_code_ind, "
        sSql = sSql & "def_era_credit_ind, cob_xref_reason_code, reason_code_subgrouping1_id, reason_code_subgrouping2_id) "
        sSql = sSql & "SELECT library_id, reason_code_id, reazon_code, "
        sSql = sSql & "description, reason_code_type, trans_status_id, ovrd_rebill_ind, "
        sSql = sSql & " writeoff_ind, seq_nbr, nyhcra_exempt_ind, "
        sSql = sSql & " pt_statements_ind, delete_ind, "
        sSql = sSql & " skip_era_adj_ind_old, def_contract_allwd_amt_ind, "
        sSql = sSql & " override_line_item_ind, "
        sSql = sSql & " create_timestamp, created_by, modify_timestamp, modified_by,"
        sSql = sSql & " tran_adj_code_id,NYHCRA_ind, skip_adj_code, remark_code_ind, "
        sSql = sSql & " def_era_credit_ind, cob_xref_reason_code, reason_code_subgrouping1_id, reason_code_subgrouping2_id "
        sSql = sSql & "FROM reason_code_mstr"
        gacTransTS(2).Sql = sSql

        'Update the Library Description
        sSql = "UPDATE " & sTempTbl & " "
        ' Written in UPDATE ... FROM form and, like every UPDATE here, passed through
        ' OracleUpdateStatementConversion with "~" so gcODBC can adapt it. Rows whose library_id
        ' has no match in library_mstr keep a NULL description.
        sSql = sSql & "SET lib_description = lm.description "
        sSql = sSql & "FROM library_mstr lm "
        sSql = sSql & "WHERE " & sTempTbl & ".library_id = lm.library_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(3).Sql = sSql

        ' Builds "last, first mi" by inserting gcODBC's concatenation operator between pieces,
        ' with isnull turning a missing part into an empty string. For last_name 'Ash', first_name
        ' 'Bo' and mi NULL the result is 'Ash, Bo ' with a trailing space.
        sSql = "UPDATE " & sTempTbl & " SET creator_name = isnull(last_name,'') "
        sSql = sSql & gcODBC.GetDBConcat()
        sSql = sSql & " ', ' "
        sSql = sSql & gcODBC.GetDBConcat()
        sSql = sSql & " isnull(first_name,'') "
        sSql = sSql & gcODBC.GetDBConcat()
        sSql = sSql & " ' ' "
        sSql = sSql & gcODBC.GetDBConcat()
        sSql = sSql & " isnull(mi,'') FROM user_mstr um "
        sSql = sSql & "WHERE " & sTempTbl & ".created_by = user_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(4).Sql = sSql

        sSql = "UPDATE " & sTempTbl & " SET ct_description = ct.description FROM code_tables ct "
        sSql = sSql & " WHERE " & sTempTbl & ".trans_status_id = ct.code "
        ' The code_type test restricts the code_tables join to status entries, so a
        ' trans_status_id that matches a code of another type is not used.
        sSql = sSql & "And ct.code_type = 'sys_td_status'"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(5).Sql = sSql

        ' Same name-building as statement 4, but joined on modified_by and written to modify_name.
        sSql = "UPDATE " & sTempTbl & " SET modify_name = isnull(last_name,'') "
        sSql = sSql & gcODBC.GetDBConcat()
        sSql = sSql & " ', ' "
        sSql = sSql & gcODBC.GetDBConcat()
        sSql = sSql & " isnull(first_name,'') "
        sSql = sSql & gcODBC.GetDBConcat()
        sSql = sSql & " ' ' "
        sSql = sSql & gcODBC.GetDBConcat()
        sSql = sSql & " isnull(mi,'') FROM user_mstr um "
        sSql = sSql & "WHERE " & sTempTbl & ".modified_by = user_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(6).Sql = sSql

        sSql = "UPDATE " & sTempTbl & " SET tran_description = tm.description FROM tran_code_mstr tm "
        sSql = sSql & " WHERE " & sTempTbl & ".tran_adj_code_id = tm.tran_code_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(7).Sql = sSql

        ' Has no WHERE, so every row is set. Any skip_adj_code other than '0' or '1', NULL
        ' included, falls to the ELSE text; for example a NULL code shows 'Use $0 Adj Amount'.
        sSql = "UPDATE " & sTempTbl & " SET skip_adj_code_desc = (Case when skip_adj_code ='0' then 'Do not skip adjustment' when skip_adj_code='1' then 'Skip ERA Adjustment' else 'Use $0 Adj Amount' end) "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(8).Sql = sSql

        sSql = "UPDATE " & sTempTbl & " SET reason_code_subgrouping1_desc = ml.mstr_list_item_desc FROM mstr_lists ml "
        ' Both subgrouping statements look up the same mstr_lists type and differ only in which id
        ' and description columns they use.
        sSql = sSql & " WHERE " & sTempTbl & ".reason_code_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'reason_code_subgrouping' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(9).Sql = sSql

        sSql = "UPDATE " & sTempTbl & " SET reason_code_subgrouping2_desc = ml.mstr_list_item_desc FROM mstr_lists ml "
        sSql = sSql & " WHERE " & sTempTbl & ".reason_code_subgrouping2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'reason_code_subgrouping' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(10).Sql = sSql


        '****************************************************************
        'Set up Filter Fields
        '****************************************************************
        gacFilterFields = Nothing
        ' One filter field, again used one-based from index 1.
        ReDim gacFilterFields(1)
        For iTblCtr = 1 To UBound(gacFilterFields)
            gacFilterFields(iTblCtr) = New MITAREXRptFilterFields
        Next

        With gacFilterFields(1)
            .DataType = 21
            .TabType = 46
            .SQLStatement = -1
            ' Adds an AND condition joining the main temp table to the "LB" table on library_id;
            ' TabType 46 matches the second temp-table descriptor.
            .TempTableSQL = "AND " & sTempTbl & ".library_id = " & sTempTblLB & ".library_id"
            .IncludeFilter = True
        End With

        ' The select definition reads only from the main temp table, so it sees the lookup text
        ' added by the UPDATE statements. Init is called before any property is set.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempTbl
            ' The 27 names here match the 27 entries of gacColumns one for one and in the same
            ' order, so adding, removing or moving a column means changing both, plus the CREATE
            ' if the column is new.
            .Columns = " lib_description, description ,reazon_code,"
            .Columns = .Columns & "reason_code_type, seq_nbr, "
            .Columns = .Columns & "nyhcra_exempt_ind, "
            .Columns = .Columns & "delete_ind, library_id,"
            .Columns = .Columns & "reason_code_id, trans_status_id, "
            .Columns = .Columns & "ovrd_rebill_ind, writeoff_ind, "
            .Columns = .Columns & "pt_statements_ind, def_contract_allwd_amt_ind,"
            .Columns = .Columns & "  skip_adj_code_desc, ct_description,"
            .Columns = .Columns & " override_line_item_ind, tran_description, "
            .Columns = .Columns & "reason_code_subgrouping1_desc, reason_code_subgrouping2_desc, NYHCRA_ind,remark_code_ind,cob_xref_reason_code,creator_name,create_timestamp,modify_name, modify_timestamp "
            ' Contains its own "order by" keyword; library name then description, which agrees
            ' with SortOrder 1 and 2 on the first two column entries.
            .OrderBy = "order by lib_description, description"
        End With
        gacColumns = Nothing
        ' Every column starts with FilterType 6; only some entries below override it, such as
        ' Library Name with 1 and the two dates with 9.
        ReDim gacColumns(27)
        For iTblCtr = 1 To UBound(gacColumns)
            gacColumns(iTblCtr) = New MITAREXReportColumns
            gacColumns(iTblCtr).FilterType = 6
        Next

        ' iTblCtr is reused as the position in gacColumns and advanced after each block, so block
        ' order alone decides which slot, and which select column, each entry describes.
        iTblCtr = 1
        With gacColumns(iTblCtr)
            .ColumnName = "Library Name"
            .ColumnWidth = 106
            .FilterColumn = "lib_description"
            .ColumnAlias = 1306
            .FilterType = 1
            .SortOrder = 1
            ' Points at statement 3, the UPDATE that fills lib_description.
            .SQLStatement = "3"
            .SkipLine = True
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Code Desc"
            .ColumnWidth = 106
            .FilterColumn = "description"
            .ColumnAlias = 702
            .SortOrder = 2
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Code"
            .ColumnWidth = 36
            .FilterColumn = "reazon_code"
            .ColumnAlias = 1302
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Type"
            .ColumnWidth = 36
            .FilterColumn = "reason_code_type"
            .FilterType = 6
            .ColumnAlias = 1587
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Seq#"
            .ColumnWidth = 36
            .FilterColumn = "seq_nbr"
            .ColumnAlign = 2
            .ColumnAlias = 1282
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "NYHCRA Exempt"
            .ColumnWidth = 0
            .FilterColumn = "nyhcra_exempt_ind"
            .FormatCol = 45
            .ColumnAlias = 1586
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Library ID"
            .ColumnWidth = -1
            ' Qualified with the temp table name because the filter join puts the "LB" table,
            ' which also has library_id, in the same query, and a bare name would be ambiguous.
            .FilterColumn = sTempTbl & ".library_id"
            .DrillColumn = True
            .ColumnAlias = 1322
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Reason Code ID"
            .ColumnWidth = -1
            .FilterColumn = "reason_code_id"
            .ColumnAlias = 1585
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Trans Status ID"
            .ColumnWidth = -1
            .FilterColumn = "trans_status_id"
            .ColumnAlias = 1584
        End With
        iTblCtr = iTblCtr + 1


        With gacColumns(iTblCtr)
            .ColumnName = "Force Item Rebill"
            .ColumnWidth = 24
            .FilterColumn = "ovrd_rebill_ind"
            .FormatCol = 45
            .ColumnAlias = 1583
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Writeoff Rem Bal"
            .ColumnWidth = 24
            .FilterColumn = "writeoff_ind"
            .FormatCol = 45
            .ColumnAlias = 1582
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Disp on Pt Statmt"
            .ColumnWidth = 24
            .FilterColumn = "pt_statements_ind"
            .FormatCol = 45
            .ColumnAlias = 1581
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Def Contract Allowed"
            .ColumnWidth = 24
            .FilterColumn = "def_contract_allwd_amt_ind"
            .FormatCol = 45
            .ColumnAlias = 1580
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "ERA Auto Adjust"
            .ColumnWidth = 80
            .FilterColumn = "skip_adj_code_desc"
            .ColumnAlias = 1579
            .SkipLine = True
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Trans Detail Status"
            .ColumnWidth = 60
            .FilterColumn = "ct_description"
            .ColumnAlias = 110
            ' Points at statement 5, which fills ct_description from code_tables.
            .SQLStatement = "5"
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Ovr Ln Itm"
            .ColumnWidth = 60
            .FilterColumn = "override_line_item_ind"
            .FormatCol = 45
            .ColumnAlias = 1702
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Tran Adj Cd"
            .ColumnWidth = 60
            .FilterColumn = "tran_description"
            .ColumnAlias = 105
            ' Points at statement 7, which fills tran_description from tran_code_mstr.
            .SQLStatement = "7"
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            ' The heading is fetched from modReport when this method runs, not given as a literal;
            ' the same holds for the second subgrouping column.
            .ColumnName = modReport.MMGetReasonCodeSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "reason_code_subgrouping1_desc"
            .ColumnAlias = 2241
            ' Points at statement 9; the next column's "10" points at the UPDATE for the second
            ' subgrouping.
            .SQLStatement = "9"
        End With
        iTblCtr = iTblCtr + 1


        With gacColumns(iTblCtr)
            .ColumnName = modReport.MMGetReasonCodeSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "reason_code_subgrouping2_desc"
            .ColumnAlias = 2242
            .SQLStatement = "10"
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "NYHCRA"
            .ColumnWidth = 0
            .FilterColumn = "NYHCRA_ind"
            .FormatCol = 45
            .ColumnAlias = 1239
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Remark Ind"
            .ColumnWidth = 24
            .FilterColumn = "remark_code_ind"
            .FormatCol = 45
            .ColumnAlias = 876

        End With
        iTblCtr = iTblCtr + 1


        With gacColumns(iTblCtr)
            .ColumnName = "COB Rsn Cd"
            .ColumnWidth = 0
            .FilterColumn = "cob_xref_reason_code"
            .ColumnAlias = 2431
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator_name"
            .ColumnAlias = 65
            ' Points at statement 4, which builds creator_name; "Modified By" below points at
            ' statement 6 for modify_name.
            .SQLStatement = "4"
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            ' Both date columns override the default filter type with 9 and share FormatCol 39.
            .FormatCol = 39
            .FilterType = 9
            .ColumnAlias = 64
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "modify_name"
            .ColumnAlias = 67
            .SQLStatement = "6"
        End With
        iTblCtr = iTblCtr + 1

        With gacColumns(iTblCtr)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .FilterType = 9
            .ColumnAlias = 66
        End With
        iTblCtr = iTblCtr + 1

    End Sub

End Module
