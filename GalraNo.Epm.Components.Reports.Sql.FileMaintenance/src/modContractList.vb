''' <summary>
''' Prepares the contract listing report by filling shared report globals, without running any SQL:
''' two temp-table descriptors, nine SQL statements, one filter field, the final select in gcTrans,
''' and 49 column definitions. The statements first create a contract and fee-schedule temp table
''' and copy rows into it from contract_mstr, fee_schedules and mstr_lists. Later statements update
''' that table: they fill discount descriptions, move percent-of-charge values and compute copay
''' percentages. The final select joins the filled table to CPT4 descriptions and required
''' diagnoses, and each column entry maps a report field to a temp-table or joined column. The
''' updates depend on coming after the insert and on the order given by their array indexes.
''' </summary>
Module modContractList
''' <summary>
''' Every array built here is filled from index 1 upward, so index 0 of each ReDim'd array is left
''' as Nothing.
''' </summary>
Public Sub NGSetupConractList()
    Dim lTableCount As Int16
    Dim lTblIndx As Int16
    Dim lMainReport As String
    Dim LListReport As String
    Dim lSelectSQL As String

    ' Setting the array to Nothing and then using ReDim without Preserve discards any descriptors
    ' an earlier report setup left in this shared array. ReDim(2) gives indexes 0 to 2, of which
    ' only 1 and 2 are filled.
    gacTempTbls = Nothing
    ReDim gacTempTbls(2)
    For lTblIndx = 1 To UBound(gacTempTbls)
        gacTempTbls(lTblIndx) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
    Next lTblIndx
    ' The first name is for the main table that receives the contract and fee rows. The second is
    ' for the list table that the filter field's condition compares contract ids against.
    lMainReport = gcReportMisc.GetRptTempTableName("FA")
    LListReport = gcReportMisc.GetRptTempTableName("CT")

    With gacTempTbls(1)
        .TempTblName = lMainReport
        .TempTblType = gcRptTempTables.HELPER_EMPLOYER
        .TempTblAll = True
    End With
    ' Entry 2 uses CONTRACT_LISTING_TOP_GROUP, the same constant the filter field below takes as
    ' its TabType, which ties that filter to this table.
    With gacTempTbls(2)
        .TempTblName = LListReport
        .TempTblType = gcRptTempTables.CONTRACT_LISTING_TOP_GROUP
        .TempTblAll = True
    End With
    ' Each step gets one statement slot, with indexes that follow the order the steps depend on: 1
    ' creates the table, 2 inserts, 3 to 5 fill discount descriptions, 6 and 7 move
    ' percent-of-charge values, and 8 and 9 compute copay percentages. gayFilterSQLType gets a
    ' matching slot for each statement, and every slot is set to RPTX_USE_ONLY_AND.
    gacTransTS = Nothing
    ReDim gacTransTS(9)
    ReDim gayFilterSQLType(9)
    For lTableCount = 1 To UBound(gacTransTS)
        gacTransTS(lTableCount) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        gayFilterSQLType(lTableCount) = gcRptTempTables.RPTX_USE_ONLY_AND
    Next lTableCount
    ' The gcODBC helpers supply the opening and closing of the CREATE statement and DBCheckSQL
    ' processes the result, so only the column list is written here. The INSERT below names no
    ' target columns, so its SELECT must follow this column order position by position. Adding or
    ' moving a column here means changing the SELECT at the same position.
    lSelectSQL = MITAREXFileMaintRptsGlobals.gcODBC.DBCheckSQL(MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(lMainReport, Nothing) & " (contract_id uniqueidentifier not null, description varchar(50) null, eff_date char(8) null, " & "exp_date char(8) null, def_copay_ind char(1) null, def_deductible_ind char(1) null, " & _
                                    "def_refer_ind char(1) null, def_auth_ind char(1) null, " & _
                                    "def_capitation_ind char(1) null, def_percent_par int null, " & _
                                    "def_percent_nonpar int null, def_hcfa_ind char(1) null, " & _
                                    "cpt4_code_id char(13) null, fee_eff_date char(8) null, " & _
                                    "fee_exp_date char(8) null, capitation_ind char(1) null, " & _
                                    "allowed_amt_par numeric(19,2) null, " & _
                                    "reimbursed_amt_par numeric(19,2) null, percent_nonpar int null, " & _
                                    "reimbursed_amt_nonpar numeric(19,2) null, " & _
                                    "auth_ind char(1) null, refer_ind char(1) null, " & _
                                    "prorate_ind char(1) null, auto_adj_ind char(1) null, " & _
                                    "def_copay_amt numeric(19,2) null, " & _
                                    "fac_allowed_amt_par numeric(19,2) null, " & _
                                    "fac_reimbursed_amt_par numeric(19,2) null, " & _
                                    "fac_reimbursed_amt_nonpar numeric(19,2) null, " & _
                                    "fac_percent_nonpar int null, fac_refer_ind char(1) null, " & _
                                    "fac_auth_ind char(1) null, fac_copay numeric(19,2) null, fac_co_pay_ind char(1) null, note varchar(255) null , control_break_column varchar(100) null, contract_subgrouping1 varchar(100) null, contract_subgrouping2 varchar(100) null, mult_proc_discount_code integer null, mult_proc_discount_desc varchar(20) null, base_cpt4_cd varchar(5) null, percent_of_charge_ind char(1) NULL, fac_percent_of_charge_ind char(1) NULL, fac_percent_par int NULL, percent_par int NULL, copay numeric(19,12), co_pay_ind char(1), NonFac_Copay_Percent INT NULL, Fac_Copay_Percent INT NULL) " & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows())
    gacTransTS(1).Sql = lSelectSQL
    ' Values land in the temp table by position. f.eff_date and f.exp_date fill fee_eff_date and
    ' fee_exp_date, and the null fills mult_proc_discount_desc for statements 3 to 5. The two
    ' trailing zeros fill NonFac_Copay_Percent and Fac_Copay_Percent until statements 8 and 9
    ' overwrite them.
    lSelectSQL = "INSERT into " & lMainReport & " "
    ' control_break_column is built by converting contract_id to varchar(40) and joining on the
    ' fee row's cpt4_code_id, eff_date and exp_date with the database's concatenation operator.
    ' This gives one text key per contract fee line. contract_subgrouping1 and 2 receive the
    ' mstr_lists descriptions, not the item ids.
    lSelectSQL = lSelectSQL & _
                         "SELECT c.contract_id, " & _
                                "c.description, c.eff_date, c.exp_date, c.def_copay_ind, " & _
                                "c.def_deductible_ind, c.def_refer_ind, c.def_auth_ind, " & _
                                "c.def_capitation_ind, c.def_percent_par, c.def_percent_nonpar, " & _
                                "c.def_hcfa_ind, f.cpt4_code_id, f.eff_date, f.exp_date, f.capitation_ind, " & _
                                "f.allowed_amt_par, f.reimbursed_amt_par, f.percent_nonpar, " & _
                                "f.reimbursed_amt_nonpar, f.auth_ind, f.refer_ind, " & _
                                "prorate_ind, auto_adj_ind, def_copay_amt, " & _
                                "fac_allowed_amt_par, fac_reimbursed_amt_par, " & _
                                "fac_reimbursed_amt_nonpar, fac_percent_nonpar, fac_refer_ind, " & _
                                "fac_auth_ind, fac_copay, fac_co_pay_ind, c.note ," & _
                                MITAREXFileMaintRptsGlobals.gcODBC.GetDBConvert("c.contract_id", "varchar(40)", "") & " " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat & " f.cpt4_code_id " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat & " f.eff_date " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat & " f.exp_date, ml1.mstr_list_item_desc, ml2.mstr_list_item_desc, mult_proc_discount_code, null, base_cpt4_cd, percent_of_charge_ind, fac_percent_of_charge_ind, fac_percent_par, percent_par, copay, co_pay_ind , 0 , 0 "
    ' The LEFT JOINs keep contracts that have no fee schedule or no subgrouping; for those rows
    ' the fee columns and subgrouping descriptions are NULL. Here the alias c means contract_mstr,
    ' which is what the filter field's condition refers to.
    lSelectSQL = lSelectSQL & "FROM contract_mstr c " & _
                    "LEFT JOIN fee_schedules f " & _
                        "ON (c.contract_id = f.contract_id)" & _
                        "LEFT JOIN mstr_lists ml1 ON ml1.mstr_list_item_id = c.contract_subgrouping1 " & _
                        "LEFT JOIN mstr_lists ml2 ON ml2.mstr_list_item_id = c.contract_subgrouping2 "
    ' The INSERT has no WHERE clause of its own. The filter field below sets SQLStatement to 2,
    ' this statement's index, and its condition uses this statement's alias c.
    gacTransTS(2).Sql = lSelectSQL

    ' Statements 3 to 5 turn the discount code into text: 2 becomes Multiple Surgery, 0 becomes No
    ' and 1 becomes Endoscopy. Any other code keeps the NULL inserted by statement 2. These must
    ' run after the insert, but their order among themselves does not matter because each matches
    ' a different code.
    lSelectSQL = "update " & lMainReport & " SET mult_proc_discount_desc = 'Multiple Surgery' " & _
                 "where mult_proc_discount_code = '2' "
    gacTransTS(3).Sql = lSelectSQL

    lSelectSQL = "update " & lMainReport & " SET mult_proc_discount_desc = 'No' " & _
                 "where mult_proc_discount_code = '0' "
    gacTransTS(4).Sql = lSelectSQL

    lSelectSQL = "update " & lMainReport & " SET mult_proc_discount_desc = 'Endoscopy' " & _
                 "where mult_proc_discount_code = '1' "
    gacTransTS(5).Sql = lSelectSQL

    ' For rows flagged as percent of charge, the value in allowed_amt_par is carried into
    ' percent_par and allowed_amt_par is then cleared. For example, a row with allowed_amt_par
    ' 80.00 and percent_of_charge_ind 'Y' ends with percent_par 80 and allowed_amt_par NULL.
    ' percent_par is assigned before the clearing in the SET list, so the value is carried over.
    lSelectSQL = "update " & lMainReport & " SET percent_par = allowed_amt_par, allowed_amt_par = null " & _
                 "where percent_of_charge_ind = 'Y' "
    gacTransTS(6).Sql = lSelectSQL

    ' This is the same move for the facility columns, keyed on fac_percent_of_charge_ind.
    lSelectSQL = "update " & lMainReport & " SET fac_percent_par = fac_allowed_amt_par, fac_allowed_amt_par = null " & _
                 "where fac_percent_of_charge_ind = 'Y' "
    gacTransTS(7).Sql = lSelectSQL

    ' Computes copay as a percent of the allowed amount: copay 20 with allowed_amt_par 80 gives
    ' 20*100/80 = 25. The CASE yields NULL when either value is NULL or not positive, which also
    ' avoids dividing by zero. The result goes into an INT column, so a fractional result such as
    ' 200/3 does not keep its fraction. Statement 6 has already cleared allowed_amt_par on
    ' percent-of-charge rows, so those rows get NULL here; running this before statement 6 would
    ' change that.
    lSelectSQL = "Update " & lMainReport & " SET NonFac_Copay_Percent = (CASE WHEN (copay IS NOT NULL AND copay > 0 AND allowed_amt_par > 0  AND allowed_amt_par IS NOT NULL) THEN ((copay*100)/allowed_amt_par) ELSE  NULL END ) "
    gacTransTS(8).Sql = lSelectSQL

    ' This is the facility version against fac_allowed_amt_par. Because statement 7 has run first,
    ' facility percent-of-charge rows get NULL here.
    lSelectSQL = "Update " & lMainReport & " SET Fac_Copay_Percent =  (CASE WHEN (fac_copay IS NOT NULL AND fac_copay > 0 AND fac_allowed_amt_par > 0  AND fac_allowed_amt_par IS NOT NULL) THEN ((fac_copay*100)/fac_allowed_amt_par) ELSE  NULL END ) "
    gacTransTS(9).Sql = lSelectSQL

    ' Builds a single filter field for the contract subgrouping data type under the
    ' CONTRACT_LISTING_TOP_GROUP tab, matching temp-table entry 2.
    gacFilterFields = Nothing
    ReDim gacFilterFields(1)
    For lTableCount = 1 To UBound(gacFilterFields)
        gacFilterFields(lTableCount) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
    Next lTableCount

    With gacFilterFields(1)
        .DataType = gcRptTempTables.RPTX_CONTRACT_SUBGROUPING
        .TabType = gcRptTempTables.CONTRACT_LISTING_TOP_GROUP
        .SQLStatement = 2
        ' The condition starts with AND and compares alias c, which is contract_mstr in statement
        ' 2, with the contract_id column of the list temp table.
        .TempTableSQL = "AND c.contract_id = " & LListReport & ".contract_id"
        .IncludeFilter = True
    End With


    ' This is the final select that reads the filled main temp table. Init runs before Trans,
    ' Table, Columns and OrderBy are assigned.
    gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
    With gcTrans
        .Init()
        .Trans = "select"
        ' Here alias c means cpt4_code_mstr, not contract_mstr as in statement 2, so c.description
        ' is the CPT4 description. The diagnosis join matches contract, CPT4 code and the fee
        ' row's effective and expiration dates. A fee line with several required diagnoses
        ' therefore appears on several result rows, and a fee line with none keeps NULL d columns.
        .Table = lMainReport & " LEFT JOIN cpt4_code_mstr c ON (" & lMainReport & ".cpt4_code_id = c.cpt4_code_id)" & " LEFT JOIN fee_schedule_req_diags d ON (" & lMainReport & ".contract_id = d.contract_id and " & lMainReport & ".cpt4_code_id = d.cpt4_code_id and " & lMainReport & ".fee_eff_date = d.eff_date and " & lMainReport & ".fee_exp_date = d.exp_date)"

        .Columns = lMainReport & ".contract_id, " & _
                   lMainReport & ".description, " & _
                   lMainReport & ".eff_date, " & _
                   lMainReport & ".exp_date, " & _
                   lMainReport & ".def_copay_ind, " & _
                   lMainReport & ".def_copay_amt, " & _
                   lMainReport & ".def_deductible_ind, " & _
                   lMainReport & ".def_refer_ind, " & _
                   lMainReport & ".def_auth_ind, " & _
                   lMainReport & ".prorate_ind, " & _
                   lMainReport & ".def_capitation_ind, " & _
                   lMainReport & ".def_percent_par, " & _
                   lMainReport & ".def_percent_nonpar, " & _
                   lMainReport & ".def_hcfa_ind, " & _
                   lMainReport & ".cpt4_code_id, c.description, " & _
                   lMainReport & ".fee_eff_date, " & _
                   lMainReport & ".fee_exp_date, " & _
                   lMainReport & ".capitation_ind, " & _
                   lMainReport & ".mult_proc_discount_desc, " & _
                   lMainReport & ".base_cpt4_cd, " & _
                   lMainReport & ".percent_of_charge_ind, " & _
                   lMainReport & ".fac_percent_of_charge_ind, " & _
                   lMainReport & ".percent_par, " & _
                   lMainReport & ".fac_percent_par, " & _
                   lMainReport & ".allowed_amt_par, " & _
                   lMainReport & ".reimbursed_amt_par, " & _
                   lMainReport & ".percent_nonpar, " & _
                   lMainReport & ".reimbursed_amt_nonpar, " & _
                   lMainReport & ".auto_adj_ind, " & _
                   lMainReport & ".auth_ind, " & _
                   lMainReport & ".refer_ind, d.icd9cm_code_id, control_break_column "
        ' Sorting by contract description and then CPT4 code matches SortOrder 1 on entry 2 and
        ' SortOrder 2 on entry 15. Because of the LEFT JOIN, c.cpt4_code_id is NULL when the fee
        ' row has no code or the code has no master row.
        .OrderBy = "order by " & lMainReport & ".description, c.cpt4_code_id"
    End With

    ' ReDim(49) with the 1-based loop fills indexes 1 to 49. Each entry first gets FilterType 6,
    ' which stays for every entry below that does not set its own FilterType.
    gacColumns = Nothing
    ReDim gacColumns(49)
    For lTableCount = 1 To UBound(gacColumns)
        gacColumns(lTableCount) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        gacColumns(lTableCount).FilterType = 6
    Next lTableCount

    ' Entry 1 has width -1 and is a drill column, like the control break entry 40.
    With gacColumns(1)
        .ColumnName = "Contract ID"
        .ColumnWidth = -1
        .SkipLine = True
        .FilterColumn = lMainReport & ".contract_id"
        .DrillColumn = True
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasCtrctContractID 'Contract ID	CTRCT_CONTRACT_ID
    End With
    ' Entry 2 is typed RPT_SECTION_HEADER_GROUP and carries SortOrder 1, matching the first key of
    ' the select's OrderBy.
    With gacColumns(2)
        .ColumnName = "Ctrct Name"
        .ColumnWidth = 106
        .SkipLine = True
        .FilterColumn = lMainReport & ".description"
        .SortOrder = 1
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasCtrctName 'name_full_formatted
        .FilterType = gcRptTempTables.RPT_SECTION_HEADER_GROUP
    End With
    With gacColumns(3)
        .ColumnName = "Eff Dt"
        .ColumnWidth = 58
        .FilterColumn = lMainReport & ".eff_date"
        .FormatCol = gcRptTempTables.FORMAT_DATE
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasEffDate 'contract_eff_date	CTRCT_EFFECTIVE_DATE
        .FilterType = gcRptTempTables.FILTER_DATE
    End With
    With gacColumns(4)
        .ColumnName = "Exp Dt"
        .ColumnWidth = 58
        .FilterColumn = lMainReport & ".exp_date"
        .FormatCol = gcRptTempTables.FORMAT_DATE
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasExpDate 'ctrct_expiration_date	CTRCT_EXPIRATION_DATE
        .FilterType = gcRptTempTables.FILTER_DATE
    End With
    With gacColumns(5)
        .ColumnName = "D Co"
        .ColumnWidth = 24
        .FilterColumn = lMainReport & ".def_copay_ind"
        .FormatCol = gcRptTempTables.FORMAT_INDICATOR
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasDefCoPayIndicator 'def_copay_ind	CTRCT_DEF_COPAY_IND
    End With
    With gacColumns(6)
        .ColumnName = "D Co Amt"
        .ColumnWidth = 66
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .FilterType = gcRptTempTables.FILTER_NUMERIC2
        .FilterColumn = lMainReport & ".def_copay_amt"
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasDefCoPayAmount 'def_copay_amt	CTRCT_DEF_COPAY_AMT
        .FilterType = gcRptTempTables.FILTER_NUMERIC2
    End With
    With gacColumns(7)
        .ColumnName = "D De"
        .ColumnWidth = 24
        .FilterColumn = lMainReport & ".def_deductible_ind"
        .FormatCol = gcRptTempTables.FORMAT_INDICATOR
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasDefDeductibleIndicator 'def_deductible_ind	CTRCT_DEF_DEDUCTIBLE_IND
    End With
    With gacColumns(8)
        .ColumnName = "D Rf"
        .ColumnWidth = 24
        .FilterColumn = lMainReport & ".def_refer_ind"
        .FormatCol = gcRptTempTables.FORMAT_INDICATOR
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasDefReferringPhysicianReqInd 'def_refer_ind	CTRCT_DEF_REF_PHY_REQ_YN_IND
    End With
    With gacColumns(9)
        .ColumnName = "D Au"
        .ColumnWidth = 24
        .FilterColumn = lMainReport & ".def_auth_ind"
        .FormatCol = gcRptTempTables.FORMAT_INDICATOR
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasDefAuthIndicator 'def_auth_ind	CTRCT_DEF_AUTH_IND
    End With
    With gacColumns(10)
        .ColumnName = "D Pr"
        .ColumnDescription = "Prorate Insurance Balance"
        .ColumnWidth = 24
        .FilterColumn = lMainReport & ".prorate_ind"
        .FormatCol = gcRptTempTables.FORMAT_INDICATOR
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasProrateIndicator 'prorate_ind	CTRCT_SPLIT_PAY_IND
    End With
    With gacColumns(11)
        .ColumnName = "D Cp"
        .ColumnWidth = 24
        .FilterColumn = lMainReport & ".def_capitation_ind"
        .FormatCol = gcRptTempTables.FORMAT_INDICATOR
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasDefCapitation 'def_capitation_ind	CTRCT_DEF_CAPITATED_IND
    End With
    With gacColumns(12)
        .ColumnName = "D %Par"
        .ColumnWidth = 36
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .ColumnFormat = gcRptTempTables.FORMAT_WHOLE_NUMBER
        .FilterColumn = "def_percent_par"
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasDefPercentOfChargeParInd 'def_percent_par	CTRCT_DEF_PERCENT_PAR_IND
        .FilterType = gcRptTempTables.FILTER_NUMERIC0
    End With
    With gacColumns(13)
        .ColumnName = "D %NPar"
        .ColumnWidth = 36
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .ColumnFormat = gcRptTempTables.FORMAT_WHOLE_NUMBER
        .FilterColumn = lMainReport & ".def_percent_nonpar"
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasDefPercentOfChargeNonInd 'def_percent_nonpar	CTRCT_PERCENT_CHARGE_NON_IND
        .FilterType = gcRptTempTables.FILTER_NUMERIC0
    End With
    With gacColumns(14)
        .ColumnName = "Clm"
        .ColumnWidth = 24
        .FilterColumn = lMainReport & ".def_hcfa_ind"
        .FormatCol = gcRptTempTables.FORMAT_INDICATOR
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasClaimType 'def_hcfa_ind	CTRCT_CLAIM_TYPE
    End With
    ' The CPT4 code comes from the temp table, and SortOrder 2 makes it the second sort key after
    ' contract name.
    With gacColumns(15)
        .ColumnName = "CPT4"
        .ColumnWidth = 72
        .FilterColumn = lMainReport & ".cpt4_code_id"
        .SortOrder = 2
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasCPT4Code 'CPT4 Code	CPT_CODE
    End With
    ' Alias c here is cpt4_code_mstr from gcTrans.Table, so this is the code's description. It is
    ' NULL when the code is not found in that table.
    With gacColumns(16)
        .ColumnName = "CPT4 Desc"
        .ColumnWidth = 80
        .FilterColumn = "c.description"
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasCPT4Desc 'cpt4_code_description NAME_FULL_FORMATTED
    End With
    With gacColumns(17)
        .ColumnName = "F Eff Dt"
        .ColumnWidth = 58
        .FilterColumn = lMainReport & ".fee_eff_date"
        .FormatCol = gcRptTempTables.FORMAT_DATE
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasFeeEffectiveDate 'fee_eff_date CTRCT_FEE_EFFECTIVE_DATE
        .FilterType = gcRptTempTables.FILTER_DATE
    End With
    With gacColumns(18)
        .ColumnName = "F Exp Dt"
        .ColumnWidth = 58
        .FilterColumn = lMainReport & ".fee_exp_date"
        .FormatCol = gcRptTempTables.FORMAT_DATE
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasFeeExpirationDate 'fee_exp_date CTRCT_FEE_EXPIRATION_DATE
        .FilterType = gcRptTempTables.FILTER_DATE
    End With
    With gacColumns(19)
        .ColumnName = "Capitated"
        .ColumnWidth = 24
        .FilterColumn = lMainReport & ".capitation_ind"
        .FormatCol = gcRptTempTables.FORMAT_INDICATOR
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasCptCapitationIndicator 'capitation_ind	CTRCT_CPT_CAPITATION_IND
    End With
    ' Holds the text set by statements 3 to 5, and NULL for codes other than 0, 1 and 2.
    With gacColumns(20)
        .ColumnName = "Proc Disc"
        .ColumnWidth = 0
        .FilterColumn = lMainReport & ".mult_proc_discount_desc"
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasMultiProcDiscountDescOverride 'Multi Procedure Discount Description Override	MULT_PROC_DISCOUNT_DESC_OVERRIDE
    End With
    With gacColumns(21)
        .ColumnName = "Bs Cpt4"
        .ColumnWidth = 0
        .FilterColumn = lMainReport & ".base_cpt4_cd"
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasBaseCpt4cd 'Base CPT Code	BASE_CPT_CD
    End With
    ' This flag decided in statement 6 whether allowed_amt_par was moved into percent_par.
    With gacColumns(22)
        .ColumnName = "% Chg"
        .ColumnWidth = 0
        .FilterColumn = lMainReport & ".percent_of_charge_ind"
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .FormatCol = gcRptTempTables.FORMAT_INDICATOR
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasNfSPercentOfChargeIndicator 'Non Facility Percent of Charge Indicator	NF_PERCENT_OF_CHARGE_IND
    End With
    ' This facility flag decided in statement 7 whether fac_allowed_amt_par was moved into
    ' fac_percent_par.
    With gacColumns(23)
        .ColumnName = "Fa % Chg"
        .ColumnWidth = 0
        .FilterColumn = lMainReport & ".fac_percent_of_charge_ind"
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .FormatCol = gcRptTempTables.FORMAT_INDICATOR
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasNfPPercentOfChargeIndicator 'Non Facility Professional Percent of Charge Indicator	NF_PROF_PERCENT_OF_CHARGE_IND
    End With
    ' For rows with percent_of_charge_ind 'Y', this value was moved here from allowed_amt_par by
    ' statement 6. Other rows show the percent_par value copied from the source row.
    With gacColumns(24)
        .ColumnName = "% Chg Par"
        .ColumnWidth = 0
        .FilterColumn = lMainReport & ".percent_par"
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .ColumnFormat = gcRptTempTables.FORMAT_WHOLE_NUMBER
        .FilterType = gcRptTempTables.FILTER_NUMERIC0
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasNfSSupplementalPercentOfChargeInd 'NF Supplemental Percent Of Charge Indicator	NF_SUPP_PERCENT_PAR_IND
    End With
    ' For rows with fac_percent_of_charge_ind 'Y', this value came from fac_allowed_amt_par
    ' through statement 7.
    With gacColumns(25)
        .ColumnName = "Fa % Chg Par"
        .ColumnWidth = 0
        .FilterColumn = lMainReport & ".fac_percent_par"
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .ColumnFormat = gcRptTempTables.FORMAT_WHOLE_NUMBER
        .FilterType = gcRptTempTables.FILTER_NUMERIC0
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasNfPSupplementalPercentOfChargeInd    'NF Professional Supplemental Percent of Charge Indicator	NF_PROF_SUPP_PERCENT_PAR_IND
    End With
    ' Empty for percent-of-charge rows, because statement 6 cleared the value after moving it to
    ' percent_par.
    With gacColumns(26)
        .ColumnName = "Allow"
        .ColumnWidth = 66
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .FilterType = gcRptTempTables.FILTER_NUMERIC2
        .FilterColumn = lMainReport & ".allowed_amt_par"
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasAllowedAmount 'allowed_amt_par	CTRCT_ALLOWED_AMOUNT
    End With
    With gacColumns(27)
        .ColumnName = "Par Rmb"
        .ColumnWidth = 66
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .FilterType = gcRptTempTables.FILTER_NUMERIC2
        .FilterColumn = lMainReport & ".reimbursed_amt_par"
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasReimbursedAmount 'reimbursed_amt_par	CTRCT_CPT_REIM_AMT
    End With
    With gacColumns(28)
        .ColumnName = "%NPar"
        .ColumnWidth = 36
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .ColumnFormat = gcRptTempTables.FORMAT_WHOLE_NUMBER
        .FilterColumn = lMainReport & ".percent_nonpar"
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasPercentOfChargeNonInd 'percent_nonpar	CTRCT_CPT_PERCENT_NON_IND
        .FilterType = gcRptTempTables.FILTER_NUMERIC0
    End With
    With gacColumns(29)
        .ColumnName = "NP Rmb"
        .ColumnWidth = 66
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .FilterType = gcRptTempTables.FILTER_NUMERIC2
        .FilterColumn = lMainReport & ".reimbursed_amt_nonpar"
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasNonParReimbursed 'reimbursed_amt_nonpar	CTRCT_CPT_REIM_NON_AMT
    End With
    ' Empty for facility percent-of-charge rows, because statement 7 cleared the value after
    ' moving it to fac_percent_par.
    With gacColumns(30)
        .ColumnName = "Fa Allow"
        .ColumnWidth = 66
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .FilterType = gcRptTempTables.FILTER_NUMERIC2
        .FilterColumn = lMainReport & ".fac_allowed_amt_par"
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasFacAllowedAmount 'fac_allowed_amt_par	CTRCT_PF_ALLOWED_AMOUNT
    End With
    With gacColumns(31)
        .ColumnName = "Fa Par Rmb"
        .ColumnWidth = 66
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .FilterType = gcRptTempTables.FILTER_NUMERIC2
        .FilterColumn = lMainReport & ".fac_reimbursed_amt_par"
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasFacReimbursed 'fac_reimbursed_amt_par	CTRCT_PF_REIM_AMT
    End With
    With gacColumns(32)
        .ColumnName = "Fa %NP"
        .ColumnWidth = 36
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .ColumnFormat = gcRptTempTables.FORMAT_WHOLE_NUMBER
        .FilterColumn = lMainReport & ".fac_percent_nonpar"
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasNonParFacPercent 'fac_percent_nonpar	CTRCT_PF_PERCENT_NON_IND
        .FilterType = gcRptTempTables.FILTER_NUMERIC0
    End With
    With gacColumns(33)
        .ColumnName = "Fa NP Rmb"
        .ColumnWidth = 66
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .FilterType = gcRptTempTables.FILTER_NUMERIC2
        .FilterColumn = lMainReport & ".fac_reimbursed_amt_nonpar"
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasFacNonParReimbursed 'fac_reimbursed_amt_nonpar	CTRCT_PF_REIM_NON_AMT
    End With
    With gacColumns(34)
        .ColumnName = "AAdj"
        .ColumnWidth = 24
        .FilterColumn = lMainReport & ".auto_adj_ind"
        .FormatCol = gcRptTempTables.FORMAT_INDICATOR
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasAutoAdjustementIndicator 'auto_adj_ind	CTRCT_AUTO_ADJUSTMENT_IND
    End With
    With gacColumns(35)
        .ColumnName = "Aut"
        .ColumnWidth = 24
        .FilterColumn = lMainReport & ".auth_ind"
        .FormatCol = gcRptTempTables.FORMAT_INDICATOR
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasAuthorizationIndicator 'auth_ind	CTRCT_AUTH_IND
    End With
    With gacColumns(36)
        .ColumnName = "Ref"
        .ColumnDescription = "Fee Schedule Referring Physician Required"
        .ColumnWidth = 24
        .FilterColumn = lMainReport & ".refer_ind"
        .FormatCol = gcRptTempTables.FORMAT_INDICATOR
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasReferPhysicianIndicator 'refer_ind	CTRCT_REF_PHY_REQ_YN_IND
    End With
    With gacColumns(37)
        .ColumnName = "Fa A"
        .ColumnWidth = 24
        .FilterColumn = lMainReport & ".fac_auth_ind"
        .FormatCol = gcRptTempTables.FORMAT_INDICATOR
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasFinAuthorizationIndicator 'fac_auth_ind	CTRCT_PF_AUTH_IND
    End With
    With gacColumns(38)
        .ColumnName = "Fa R"
        .ColumnWidth = 24
        .FilterColumn = lMainReport & ".fac_refer_ind"
        .FormatCol = gcRptTempTables.FORMAT_INDICATOR
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasFacReferPhysicianIndicator 'fac_refer_ind	CTRCT_PF_REFERRING_PHYSICIAN
    End With
    ' Comes from the fee_schedule_req_diags join, which can give several rows per fee line. The
    ' entry is marked RepeatColumn and typed as an ICD9CM code.
    With gacColumns(39)
        .ColumnName = "Req Diag"
        .ColumnWidth = 36
        .FilterColumn = "d.icd9cm_code_id"
        .RepeatColumn = True
        .ColumnType = gcRptTempTables.COLUMN_TYPE_ICD9CM_CODE
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasReqDiagCode 'icd9cm code CTRCT_REQ_DIAG_CODE
    End With
    ' Shows the key that statement 2 concatenated from contract id, CPT4 code and fee dates. It is
    ' typed as a subgroup band, with width -1 and drill enabled like entry 1.
    With gacColumns(40)
        .ColumnName = "Control Break"
        .FilterColumn = "control_break_column"
        .ColumnWidth = -1
        .ColumnType = gcRptTempTables.COLUMN_SUBGROUP_BAND
        .DrillColumn = True
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasControlBreakColumn 'Control Break column.
    End With

    ' Entries 41 and 42 show the mstr_lists descriptions copied in statement 2. They are NULL when
    ' the contract has no subgrouping or its id has no master list row.
    With gacColumns(41)
        .ColumnName = "Contract Subgrouping 1"
        .FilterColumn = "contract_subgrouping1"
        .ColumnWidth = 0
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasContractSubgrouping1 'Contract Subgrouping 1
    End With
    With gacColumns(42)
        .ColumnName = "Contract Subgrouping 2"
        .FilterColumn = "contract_subgrouping2"
        .ColumnWidth = 0
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasContractSubgrouping2 'Contract Subgrouping 2
    End With
    ' The contract note is copied from contract_mstr, and like entries 1 and 2 this entry sets
    ' SkipLine.
    With gacColumns(43)
        .ColumnName = "Note"
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasNote 'Note
        .FilterColumn = lMainReport & ".note"
        .ColumnWidth = 0
        .FormatCol = 154
        .SkipLine = True
    End With
    ' Entries 44 to 49 cover non-facility and facility copay in the same three parts: the
    ' indicator, the percentage from statement 8 or 9, and the amount.
    With gacColumns(44)
        .ColumnName = "Apply Co-Pay"
        .ColumnDescription = "Apply Co-Pay"
        .FilterColumn = lMainReport & ".co_pay_ind"
        .ColumnWidth = 0
        .FilterType = gcRptTempTables.FILTER_CHECK_BOX
        .FormatCol = NGMnemonicFormatConstants.FORMAT_INDICATOR
        .ColumnAlign = NGMnemonicColumnAlignConstants.COLUMN_ALIGN_LEFT
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasHCoPayIndicator
    End With

    ' Filled by statement 8. It is NULL when copay or allowed_amt_par is missing or not positive,
    ' which includes every percent-of-charge row.
    With gacColumns(45)
        .ColumnName = "% Apply Co-Pay"
        .ColumnDescription = "% Apply Co-Pay"
        .FilterColumn = lMainReport & ".NonFac_Copay_Percent"
        .ColumnWidth = 0
        .FilterType = NGMnemonicFilterTypeConstants.FILTER_NUMERIC0
        .ColumnAlign = NGMnemonicColumnAlignConstants.COLUMN_ALIGN_RIGHT
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasPercentOfCoPayIndicator
    End With

    ' FormatCol is FORMAT_NUMBER4, while the temp table keeps copay as numeric(19,12).
    With gacColumns(46)
        .ColumnName = "Apply Co-Pay Amt"
        .ColumnDescription = "Apply Co-Pay Amount"
        .FilterColumn = lMainReport & ".copay"
        .ColumnWidth = 0
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .FilterType = gcRptTempTables.FILTER_NUMERIC2
        .FormatCol = NGMnemonicFormatConstants.FORMAT_NUMBER4
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasCoPayAmount    'copay	CO_PAY_AMOUNT
    End With

    With gacColumns(47)
        .ColumnName = "Fa Apply Co-Pay"
        .ColumnDescription = "Facility Apply Co-Pay"
        .FilterColumn = lMainReport & ".fac_co_pay_ind"
        .ColumnWidth = 0
        .FilterType = gcRptTempTables.FILTER_CHECK_BOX
        .FormatCol = NGMnemonicFormatConstants.FORMAT_INDICATOR
        .ColumnAlign = NGMnemonicColumnAlignConstants.COLUMN_ALIGN_LEFT
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasFacCoPayIndicator
    End With

    ' Filled by statement 9. It is NULL in the same cases as entry 45, tested on the facility
    ' columns.
    With gacColumns(48)
        .ColumnName = "Fa % Apply Co-Pay"
        .ColumnDescription = "Facility % Apply Co-Pay"
        .FilterColumn = lMainReport & ".Fac_Copay_Percent"
        .ColumnWidth = 0
        .FilterType = NGMnemonicFilterTypeConstants.FILTER_NUMERIC0
        .ColumnAlign = NGMnemonicColumnAlignConstants.COLUMN_ALIGN_RIGHT
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasPercentOfFacCoPayIndicator
    End With

    ' fac_copay is numeric(19,2) in the temp table, unlike copay's numeric(19,12), though entries
    ' 46 and 49 both use FORMAT_NUMBER4.
    With gacColumns(49)
        .ColumnName = "Fa Apply Co-Pay Amt"
        .ColumnDescription = "Facility Apply Co-Pay Amount"
        .FilterColumn = lMainReport & ".fac_copay"
        .ColumnWidth = 0
        .ColumnAlign = gcRptTempTables.COLUMN_ALIGN_RIGHT
        .FilterType = gcRptTempTables.FILTER_NUMERIC2
        .FormatCol = NGMnemonicFormatConstants.FORMAT_NUMBER4
        .ColumnAlias = NGMnemonicAliasTypeConstants.AliasFacCoPayAmount
    End With
End Sub
End Module
