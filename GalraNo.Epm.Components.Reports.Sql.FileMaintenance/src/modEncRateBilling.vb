' Sets up the encounter rate billing library report by filling shared global arrays rather than
' returning anything. NGSetupEncRateBilling picks one temp table name and stores seven SQL
' statements. They create the table, copy every encounter_rate_billing_mstr row into it, and fill
' the display-only columns by joining library_mstr, tran_code_mstr and user_mstr. It then sets a
' select over the temp table and 43 report column definitions whose FilterColumn values name temp
' table fields. The statements only work in index order, since each UPDATE changes rows the INSERT
' loaded into the table the CREATE made.
#Region "Imports"

Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.BusinessModel
#End Region

''' <summary>
''' Declares no fields of its own. Everything the procedure sets lives in shared globals, so calling
''' it replaces whatever report setup those globals held before.
''' </summary>
Friend Module modEncRateBilling
#Region "NGSetupLibBilling"
    ''' <summary>
    ''' Rebuilds gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans and gacColumns from scratch on
    ''' every call. The SQL is only assigned as text to gacTransTS(n).Sql here; the slot number of
    ''' each statement is the order it depends on.
    ''' </summary>
    Public Sub NGSetupEncRateBilling()

        ' cs holds the temp table name once, so the CREATE, the INSERT, every UPDATE and
        ' gcTrans.Table all point at the same table.
        Dim cs As String
        ' sSql is a reused buffer; each statement is built in it and then copied into its own
        ' gacTransTS slot before the next one overwrites it.
        Dim sSql As String

        ' lListIdx1 is the index for all three setup loops below.
        Dim lListIdx1 As Short
        ' lListIdx2 is the running slot in gacColumns. It starts at 1 and is bumped after each
        ' column block, so the order of the blocks is the column order.
        Dim lListIdx2 As Short

        ' ReDim without Preserve already discards the old array. ReDim(1) gives slots 0 and 1, and
        ' only slot 1 is filled and configured; slot 0 stays Nothing.
        gacTempTbls = Nothing
        ReDim gacTempTbls(1)
        For lListIdx1 = 1 To UBound(gacTempTbls)
            gacTempTbls(lListIdx1) = New BelraVo()
        Next lListIdx1

        ' The name is taken from gcReportMisc once and reused everywhere, rather than being built
        ' by hand in each statement.
        cs = gcReportMisc.GetRptTempTableName("FI")
        With gacTempTbls(1)
            .TempTblName = cs
            .TempTblType = 1
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ' ReDim(7) gives slots 0 to 7, and the loop fills 1 to 7, one slot per statement.
        ' gayFilterSQLType is sized in step and every used slot is set to 1, so the two arrays
        ' share indices.
        ReDim gacTransTS(7)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(7)
        For lListIdx1 = 1 To UBound(gacTransTS)
            gacTransTS(lListIdx1) = New MITAREXTransTSType()
            gayFilterSQLType(lListIdx1) = 1
        Next lListIdx1

        ' The gcODBC prefix and suffix wrap a plain column list so the CREATE matches the database
        ' in use. The table has 48 columns: the 42 copied from the master table plus six left null
        ' by the INSERT. Those six are enc_rate_billing_lib_name, sec_adj_trans_desc,
        ' ter_adj_trans_desc, creator, signature and delete_ind, and the later UPDATEs fill them.
        sSql = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(cs, Nothing) &
        "(enc_rate_billing_lib_id uniqueidentifier null, " &
        "enc_rate_billing_lib_name varchar(255) null, " &
        "er_exempt_rule char(1) null, " &
        "sup_claim_er_exempt_ind char(1) null, " &
        "multi_day_decision char(1) null, " &
        "sup_non_er_claim_prim_ind char(1) null, " &
        "er_amt_care_primary char(1) null, " &
        "er_amt_care_less_prim_ind char(1) null, " &
        "er_amt_care_equal_prim_ind char(1) null, " &
        "er_amt_noncare_primary char(1) null, " &
        "er_amt_noncare_less_prim_ind char(1) null, " &
        "er_amt_noncare_equal_prim_ind char(1) null, " &
        "sup_non_er_claim_sec_ind char(1) null, " &
        "adj_charges_other_sec_ind char(1) null, " &
        "adj_balance_cd char(1) null, " &
        "adj_transaction_id uniqueidentifier null, " &
        "sec_adj_trans_desc varchar(40), " &
        "encounter_rate_value_cd char(2) null, " &
        "er_claim_detail_display char(1) null, " &
        "created_by int null, " &
        "modified_by int null, " &
        "create_timestamp datetime null, " &
        "modify_timestamp datetime null, " &
        "alt_payer_exempt_ind char(1) null, " &
        "sec_enc_rate_value_cd char(2) null, " &
        "sec_enc_rate_claim_cd char(1) null, " &
        "ignore_clm_break_ind char(1) null, " &
        "prim_include_copay_ind char(1) null, " &
        "sec_include_copay_ind char(1) null, " &
        "ter_amt_care_code char(1) null, " &
        "ter_amt_care_less_prim_ind char(1) null, " &
        "ter_amt_care_equal_prim_ind char(1) null, " &
        "ter_amt_noncare_code char(1) null, " &
        "ter_amt_noncare_less_prev_ind char(1) null, " &
        "ter_amt_noncare_equal_prev_ind char(1) null, " &
        "ter_sup_non_er_claim_ind char(1) null, " &
        "ter_adj_charges_other_ind char(1) null, " &
        "ter_adj_balance_code  char(1) null, " &
        "ter_adj_transaction_id uniqueidentifier null, " &
        "ter_adj_trans_desc varchar(40), " &
        "ter_enc_rate_value_code char(2) null, " &
        "ter_enc_rate_claim_code char(1) null, " &
        "ter_include_copay_ind char(1) null, " &
        "sec_CAS_reason_cd varchar(7) null, " &
        "ter_CAS_reason_cd varchar(7) null, " &
        "creator varchar(50) null, " &
        "signature varchar(50) null, " &
        "delete_ind char(1) null)" &
        MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Slot 1 is the CREATE, and every later slot needs the table it makes.
        gacTransTS(1).Sql = sSql

        ' The INSERT lists 42 target columns, and the SELECT below lists the same 42 in the same
        ' order. SQL pairs them by position, so a column added to one list must go in at the same
        ' place in the other.
        sSql = "INSERT INTO " & cs & "(enc_rate_billing_lib_id, " &
                    "er_exempt_rule, " &
                    "sup_claim_er_exempt_ind, " &
                    "multi_day_decision, " &
                    "sup_non_er_claim_prim_ind, " &
                    "er_amt_care_primary, " &
                    "er_amt_care_less_prim_ind, " &
                    "er_amt_care_equal_prim_ind, " &
                    "er_amt_noncare_primary, " &
                    "er_amt_noncare_less_prim_ind, " &
                    "er_amt_noncare_equal_prim_ind, " &
                    "sup_non_er_claim_sec_ind, " &
                    "adj_charges_other_sec_ind, " &
                    "adj_balance_cd, " &
                    "adj_transaction_id, " &
                    "encounter_rate_value_cd, " &
                    "er_claim_detail_display, " &
                    "created_by, " &
                    "modified_by, " &
                    "create_timestamp, " &
                    "modify_timestamp, " &
                    "alt_payer_exempt_ind, " &
                    "sec_enc_rate_value_cd, " &
                    "sec_enc_rate_claim_cd, " &
                    "ignore_clm_break_ind, " &
                    "prim_include_copay_ind, " &
                    "sec_include_copay_ind, " &
                    "ter_amt_care_code, " &
                    "ter_amt_care_less_prim_ind, " &
                    "ter_amt_care_equal_prim_ind, " &
                    "ter_amt_noncare_code, " &
                    "ter_amt_noncare_less_prev_ind, " &
                    "ter_amt_noncare_equal_prev_ind, " &
                    "ter_sup_non_er_claim_ind, " &
                    "ter_adj_charges_other_ind, " &
                    "ter_adj_balance_code, " &
                    "ter_adj_transaction_id, " &
                    "ter_enc_rate_value_code, " &
                    "ter_enc_rate_claim_code, " &
                    "ter_include_copay_ind," &
                    "sec_CAS_reason_cd, " &
                    "ter_CAS_reason_cd) "

        ' There is no WHERE clause, so every row of encounter_rate_billing_mstr is loaded. Nothing
        ' here limits the rows by library or by deleted state.
        sSql &= "SELECT enc_rate_billing_lib_id, " &
                    "er_exempt_rule, " &
                    "sup_claim_er_exempt_ind, " &
                    "multi_day_decision, " &
                    "sup_non_er_claim_prim_ind, " &
                    "er_amt_care_primary, " &
                    "er_amt_care_less_prim_ind, " &
                    "er_amt_care_equal_prim_ind, " &
                    "er_amt_noncare_primary, " &
                    "er_amt_noncare_less_prim_ind, " &
                    "er_amt_noncare_equal_prim_ind, " &
                    "sup_non_er_claim_sec_ind, " &
                    "adj_charges_other_sec_ind, " &
                    "adj_balance_cd, " &
                    "adj_transaction_id, " &
                    "encounter_rate_value_cd, " &
                    "er_claim_detail_display, " &
                    "created_by, " &
                    "modified_by, " &
                    "create_timestamp, " &
                    "modify_timestamp, " &
                    "alt_payer_exempt_ind, " &
                    "sec_enc_rate_value_cd, " &
                    "sec_enc_rate_claim_cd, " &
                    "ignore_clm_break_ind, " &
                    "prim_include_copay_ind, " &
                    "sec_include_copay_ind, " &
                    "ter_amt_care_code, " &
                    "ter_amt_care_less_prim_ind, " &
                    "ter_amt_care_equal_prim_ind, " &
                    "ter_amt_noncare_code, " &
                    "ter_amt_noncare_less_prev_ind, " &
                    "ter_amt_noncare_equal_prev_ind, " &
                    "ter_sup_non_er_claim_ind, " &
                    "ter_adj_charges_other_ind, " &
                    "ter_adj_balance_code, " &
                    "ter_adj_transaction_id, " &
                    "ter_enc_rate_value_code, " &
                    "ter_enc_rate_claim_code, " &
                    "ter_include_copay_ind, " &
                    "sec_CAS_reason_cd, " &
                    "ter_CAS_reason_cd " &
                "FROM encounter_rate_billing_mstr "


        ' Slot 2 fills the table. The UPDATEs in slots 3 to 7 only change rows that this INSERT
        ' has already put there.
        gacTransTS(2).Sql = sSql

        ' Joins each row to its library_mstr entry of type 'ER', taking description as the library
        ' name and the library's delete flag. delete_ind on the right is qualified because both
        ' tables have that column. A master row with no matching ER library keeps a null name and
        ' a null delete_ind.
        sSql = "UPDATE " & cs & " SET enc_rate_billing_lib_name = description, delete_ind = library_mstr.delete_ind " &
        "FROM library_mstr WHERE enc_rate_billing_lib_id = library_id and library_type = 'ER'"

        ' The UPDATE ... FROM text is passed through gcODBC before storing, as every UPDATE in
        ' this procedure is; the separator argument differs between statements and is kept as each
        ' one already has it.
        sSql = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, ",")

        gacTransTS(3).Sql = sSql

        ' Fills the secondary adjustment description from tran_code_mstr by adj_transaction_id.
        ' Rows whose id is null or has no matching tran_code_id keep a null sec_adj_trans_desc.
        sSql = "UPDATE " & cs &
                " SET sec_adj_trans_desc = tr.description FROM tran_code_mstr tr WHERE " & cs &
                ".adj_transaction_id = tr.tran_code_id"

        sSql = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(4).Sql = sSql

        ' This needs its own statement because the tertiary description joins tran_code_mstr
        ' through ter_adj_transaction_id, a different key from the secondary one above. Unmatched
        ' rows again stay null.
        sSql = "UPDATE " & cs &
                    " SET ter_adj_trans_desc = tr.description FROM tran_code_mstr tr WHERE " & cs &
                    ".ter_adj_transaction_id = tr.tran_code_id"

        sSql = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(5).Sql = sSql

        ' Builds creator as last name, comma and space, first name, space, middle initial, with
        ' GetDBConcat between each piece. Each part is wrapped in isnull so one missing part
        ' cannot null the whole string. For example, parts 'L', 'F' and a null mi give 'L, F '
        ' with a trailing space. Rows whose created_by matches no user_id are left out of the join
        ' and keep a null creator.
        sSql = "UPDATE " & cs &
                    " SET creator = isnull(um1.last_name,'') " &
                    MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() &
                    " ', ' " &
                    MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() &
                    " isnull(um1.first_name,'') " &
                    MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() &
                    " ' ' " &
                    MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() &
        " isnull(um1.mi,'') FROM user_mstr um1 WHERE um1.user_id = " & cs & ".created_by"
        sSql = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, ",")
        gacTransTS(6).Sql = sSql

        ' Same pattern as creator, but joined through modified_by and written to signature. It
        ' uses its own alias um2 and its own stored statement.
        sSql = "UPDATE " & cs &
                    " SET signature = isnull(um2.last_name,'') " &
                    MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() &
                    " ', ' " &
                    MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() &
                    " isnull(um2.first_name,'') " &
                    MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() &
                " ' ' " &
                    MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() &
        " isnull(um2.mi,'') FROM user_mstr um2 WHERE um2.user_id = " & cs & ".modified_by"
        sSql = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, ",")
        gacTransTS(7).Sql = sSql

#Region "Class Data Members"
        'Set class data members
        gcTrans = New MITAREXTransType()
        ' gcTrans is the select over the temp table that the report columns below describe.
        ' created_by, modified_by and the id columns are not selected, because they served only as
        ' join keys for the UPDATEs.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = cs
            ' This list names the same 43 fields in the same order as the FilterColumn values of
            ' the gacColumns entries below. A field added here would also need an entry there and
            ' a larger ReDim bound.
            .Columns = "enc_rate_billing_lib_name, " &
                        "er_exempt_rule, " &
                        "sup_claim_er_exempt_ind, " &
                        "multi_day_decision, " &
                        "sup_non_er_claim_prim_ind, " &
                        "er_amt_care_primary, " &
                        "er_amt_care_less_prim_ind, " &
                        "er_amt_care_equal_prim_ind, " &
                        "er_amt_noncare_primary, " &
                        "er_amt_noncare_less_prim_ind, " &
                        "er_amt_noncare_equal_prim_ind, " &
                        "sup_non_er_claim_sec_ind, " &
                        "adj_charges_other_sec_ind, " &
                        "adj_balance_cd, " &
                        "sec_adj_trans_desc, " &
                        "encounter_rate_value_cd, " &
                        "er_claim_detail_display, " &
                        "alt_payer_exempt_ind, " &
                        "sec_enc_rate_value_cd, " &
                        "sec_enc_rate_claim_cd, " &
                        "ignore_clm_break_ind, " &
                        "prim_include_copay_ind, " &
                        "sec_include_copay_ind, " &
                        "ter_amt_care_code, " &
                        "ter_amt_care_less_prim_ind, " &
                        "ter_amt_care_equal_prim_ind, " &
                        "ter_amt_noncare_code, " &
                        "ter_amt_noncare_less_prev_ind, " &
                        "ter_amt_noncare_equal_prev_ind, " &
                        "ter_sup_non_er_claim_ind, " &
                        "ter_adj_charges_other_ind, " &
                        "ter_adj_balance_code, " &
                        "ter_adj_trans_desc, " &
                        "ter_enc_rate_value_code, " &
                        "ter_enc_rate_claim_code, " &
                        "ter_include_copay_ind, " &
                        "sec_CAS_reason_cd, " &
                        "ter_CAS_reason_cd," &
                        "delete_ind, " &
                        "create_timestamp, " &
                        "creator, " &
                        "modify_timestamp, " &
                        "signature"
            .OrderBy = "ORDER BY description"
        End With
#End Region

        gacColumns = Nothing
        ' ReDim(43) gives exactly one slot per column block below, slots 1 to 43. Every slot first
        ' gets FilterType 6, so only the entries that need another type set it themselves.
        ReDim gacColumns(43)
        For lListIdx1 = 1 To UBound(gacColumns)
            gacColumns(lListIdx1) = New MITAREXReportColumns()

            gacColumns(lListIdx1).FilterType = 6

        Next lListIdx1

#Region "Class Data"

        ' Adding or removing a block shifts every later slot, and a 44th block would run past the
        ' ReDim bound.
        lListIdx2 = 1
        ' Description is the widest column and the only entry with ColumnGroupBy and SortOrder
        ' set, so the library name is the report's grouping and first sort column.
        With gacColumns(lListIdx2)
            .ColumnName = "Description"
            .ColumnWidth = 240
            .FilterColumn = "enc_rate_billing_lib_name"
            .ColumnGroupByName = "enc_rate_billing_lib_name"
            .ColumnGroupBy = True
            .SortOrder = 1
            .ColumnAlias = 702
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "ER Exempt Rule"
            .ColumnWidth = 24
            .FilterColumn = "er_exempt_rule"
            .ColumnAlias = 2057
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Sup Claim ER Exempt Ind"
            .ColumnWidth = 24
            .FilterColumn = "sup_claim_er_exempt_ind"
            .ColumnAlias = 2058
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Multi Day Decision"
            .ColumnWidth = 24
            .FilterColumn = "multi_day_decision"
            .ColumnAlias = 2059
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Sup Non ER Claim Prim Ind"
            .ColumnWidth = 24
            .FilterColumn = "sup_non_er_claim_prim_ind"
            .ColumnAlias = 2060
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "ER Amt Care Prim"
            .ColumnWidth = 24
            .FilterColumn = "er_amt_care_primary"
            .ColumnAlias = 2061
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "ER Amt Care Less Prim Ind"
            .ColumnWidth = 24
            .FilterColumn = "er_amt_care_less_prim_ind"
            .ColumnAlias = 2062
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "ER Amt Care Equal Prim Ind"
            .ColumnWidth = 24
            .FilterColumn = "er_amt_care_equal_prim_ind"
            .ColumnAlias = 2063
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "ER Amt Noncare Primary"
            .ColumnWidth = 24
            .FilterColumn = "er_amt_noncare_primary"
            .ColumnAlias = 2064
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "ER Amt Noncare Less Prim Ind"
            .ColumnWidth = 24
            .FilterColumn = "er_amt_noncare_less_prim_ind"
            .ColumnAlias = 2065
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "ER Amt Noncare Equal Prim Ind"
            .ColumnWidth = 24
            .FilterColumn = "er_amt_noncare_equal_prim_ind"
            .ColumnAlias = 2066
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Sup Non ER Claim Sec Ind"
            .ColumnWidth = 24
            .FilterColumn = "sup_non_er_claim_sec_ind"
            .ColumnAlias = 2067
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Adj Charges Other Sec Ind"
            .ColumnWidth = 24
            .FilterColumn = "adj_charges_other_sec_ind"
            .ColumnAlias = 2068
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Adj Balance CD"
            .ColumnWidth = 24
            .FilterColumn = "adj_balance_cd"
            .ColumnAlias = 2069
        End With
        lListIdx2 += 1

        ' The 80 width is there because this column shows the text description that slot 4 copies
        ' from tran_code_mstr, not the adj_transaction_id it joined on.
        With gacColumns(lListIdx2)
            .ColumnName = "Sec Adj Transaction"
            .ColumnWidth = 80
            .FilterColumn = "sec_adj_trans_desc"
            .ColumnAlias = 2070
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Enc Rate Value CD"
            .ColumnWidth = 24
            .FilterColumn = "encounter_rate_value_cd"
            .ColumnAlias = 2071
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "ER Prim Claim Display"
            .ColumnWidth = 24
            .FilterColumn = "er_claim_detail_display"
            .ColumnAlias = 2072
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Alt Pyr Exempt Ind"
            .ColumnWidth = 24
            .FilterColumn = "alt_payer_exempt_ind"
            .ColumnAlias = 2073
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Sec Value Code"
            .ColumnWidth = 24
            .FilterColumn = "sec_enc_rate_value_cd"
            .ColumnAlias = 2074
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "ER Sec Claim Display"
            .ColumnWidth = 24
            .FilterColumn = "sec_enc_rate_claim_cd"
            .ColumnAlias = 2075
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Ignore Clm Break Ind"
            .ColumnWidth = 24
            .FilterColumn = "ignore_clm_break_ind"
            .ColumnAlias = 2076
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Prim Include Copay Ind"
            .ColumnWidth = 24
            .FilterColumn = "prim_include_copay_ind"
            .ColumnAlias = 2077
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Sec Include Copay Ind"
            .ColumnWidth = 24
            .FilterColumn = "sec_include_copay_ind"
            .ColumnAlias = 2078
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Ter Amt Care Cd"
            .ColumnWidth = 24
            .FilterColumn = "ter_amt_care_code"
            .ColumnAlias = 2079
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Ter Amt Care Less Ind"
            .ColumnWidth = 24
            .FilterColumn = "ter_amt_care_less_prim_ind"
            .ColumnAlias = 2080
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Ter Amt Care Equal Ind"
            .ColumnWidth = 24
            .FilterColumn = "ter_amt_care_equal_prim_ind"
            .ColumnAlias = 2081
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Ter Amt Non Care Cd"
            .ColumnWidth = 24
            .FilterColumn = "ter_amt_noncare_code"
            .ColumnAlias = 2082
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Ter Amt Non Care Less Ind"
            .ColumnWidth = 24
            .FilterColumn = "ter_amt_noncare_less_prev_ind"
            .ColumnAlias = 2083
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Ter Amt Non Care Equal Ind"
            .ColumnWidth = 24
            .FilterColumn = "ter_amt_noncare_equal_prev_ind"
            .ColumnAlias = 2084
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Ter Supp Non ER Claim Ind"
            .ColumnWidth = 24
            .FilterColumn = "ter_sup_non_er_claim_ind"
            .ColumnAlias = 2085
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Ter Adj Other Ind"
            .ColumnWidth = 24
            .FilterColumn = "ter_adj_charges_other_ind"
            .ColumnAlias = 2086
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Ter Balance Code"
            .ColumnWidth = 24
            .FilterColumn = "ter_adj_balance_code"
            .ColumnAlias = 2087
        End With
        lListIdx2 += 1

        ' Like the secondary transaction column, this shows the description slot 5 filled in and
        ' gets the same 80 width.
        With gacColumns(lListIdx2)
            .ColumnName = "Ter Adj Transaction"
            .ColumnWidth = 80
            .FilterColumn = "ter_adj_trans_desc"
            .ColumnAlias = 2088
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Ter Value Code"
            .ColumnWidth = 24
            .FilterColumn = "ter_enc_rate_value_code"
            .ColumnAlias = 2089
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Ter Claim Display"
            .ColumnWidth = 24
            .FilterColumn = "ter_enc_rate_claim_code"
            .ColumnAlias = 2090
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Ter Include Copay Ind"
            .ColumnWidth = 24
            .FilterColumn = "ter_include_copay_ind"
            .ColumnAlias = 2091
        End With
        lListIdx2 += 1

        ' The two CAS reason columns come straight from the master table and were declared
        ' varchar(7) in the CREATE.
        With gacColumns(lListIdx2)
            .ColumnName = "Sec CAS Reason Cd"
            .ColumnWidth = 24
            .FilterColumn = "sec_CAS_reason_cd"
            .ColumnAlias = 3224
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Ter CAS Reason Cd"
            .ColumnWidth = 24
            .FilterColumn = "ter_CAS_reason_cd"
            .ColumnAlias = 3225
        End With
        lListIdx2 += 1

        ' The column is given zero width but still carries delete_ind as its FilterColumn. That
        ' value comes from library_mstr in slot 3, not from the billing master row.
        With gacColumns(lListIdx2)
            .ColumnName = "Delete Ind"
            .ColumnWidth = 0
            .FilterColumn = "delete_ind"
            .ColumnAlias = 492
        End With
        lListIdx2 += 1

        ' This entry and Mod Dt are the only ones that set FormatCol and change FilterType from
        ' the default 6. They are the two datetime fields copied unchanged from the master table.
        With gacColumns(lListIdx2)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 64
            .FilterType = 9
        End With
        lListIdx2 += 1

        ' Shows the creator text built in slot 6. It is null where created_by matched no user.
        With gacColumns(lListIdx2)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator"
            .ColumnAlias = 65
        End With
        lListIdx2 += 1

        With gacColumns(lListIdx2)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 66
            .FilterType = 9
        End With
        lListIdx2 += 1

        ' Shows the signature text built in slot 7 from modified_by. Its width matches Created By
        ' so the two name columns line up.
        With gacColumns(lListIdx2)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "signature"
            .ColumnAlias = 67
        End With
        ' After this last increment lListIdx2 is 44, one past the final slot, and it is not used
        ' again.
        lListIdx2 += 1

#End Region
    End Sub
#End Region

End Module
