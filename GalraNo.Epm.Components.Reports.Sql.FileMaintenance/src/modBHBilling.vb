' Builds the shared report definition for a listing of BH billing libraries: one temporary table,
' ten queued SQL statements in gacTransTS, a select in gcTrans and nineteen display columns in
' gacColumns. The statements run in index order. First they create the table and copy each
' bh_billing_lib_mstr row with empty name lists. Then they fill the library name, delete flag,
' adjustment description and user names by lookup, and build comma-separated payer and
' place-of-service lists from bh_billing_lib_detail. Last, they replace numeric calculation and
' roll-up codes with the text labels held in the module constants. Every step after the copy only
' updates rows the copy produced, so the order matters.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Components.Reports.Misc.modReportMisc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.Misc.modReport

Module modBHBilling

    ''' <summary>
    ''' Labels substituted by the last queued update for codes 1 and 2. The text is spliced into SQL
    ''' between single quotes, so a label must not contain an apostrophe or the statement breaks.
    ''' </summary>
    Const ngSecondaryVarianceCalc1 As String = "Sum of roll-up less prior payer transactions"
    Const ngSecondaryVarianceCalc2 As String = "Sum of roll-up"
    Const ngTertiaryVarianceCalc1 As String = "Sum of roll-up less prior payer transactions"
    Const ngTertiaryVarianceCalc2 As String = "Sum of roll-up"

    Const ngSecondaryRollupLinesView1 As String = "Sum of roll-up less prior payer transactions"
    Const ngSecondaryRollupLinesView2 As String = "Sum of roll-up"
    Const ngTertiaryRollupLinesView1 As String = "Sum of roll-up less prior payer transactions"
    Const ngTertiaryRollupLinesView2 As String = "Sum of roll-up"

	
	Public Sub NGSetupBHBilling()
		Dim X As Short

		'setup temp tables
		gacTempTbls = Nothing
		ReDim gacTempTbls(1)
		
		For X = 1 To UBound(gacTempTbls)
			gacTempTbls(X) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
		Next 
		
		Dim lcTempName As String
		Dim lcSQL As String
		
		'temp tables
		lcTempName = gcReportMisc.GetRptTempTableName("FI")
		
		With gacTempTbls(1)
			.TempTblName = lcTempName
			.TempTblType = gc_iTmpTblTypeSelect
			.TempTblAll = True
		End With
		
		'setup transaction statements
		gacTransTS = Nothing
		' Eleven slots (0 to 10) are allocated and only 1 to 10 are used; gayFilterSQLType is
		' sized to match because both arrays are filled in the same loop.
		ReDim gacTransTS(10)
		
		ReDim gayFilterSQLType(10)
		
		For X = 1 To UBound(gacTransTS)
			gacTransTS(X) = New MITAREXTransTSType
			gayFilterSQLType(X) = gc_bFilterSQLTypeTransSQL
		Next 
		
		lcSql = gcODBC.CreateTempTableConversion(lcTempName, Nothing) & "(bh_billing_lib_id uniqueidentifier null, " & "bh_billing_lib_name varchar(255) null, " & "variance_service_item_id varchar(13) NULL, " & "variance_sim_desc varchar(80) NULL, " & "variance_calc_sec varchar(200) NULL, " & "variance_calc_tert varchar(200) NULL, " & "var_adj_transaction_id uniqueidentifier NULL, " & "always_send_one_unit_ind char(1) NULL, " & "always_send_one_item_ind char(1) NULL, " & "var_adj_trans_desc varchar(40), " & "claim_rollup_view_sec varchar(200) NULL, " & "claim_rollup_view_tert varchar(200) NULL, " & "created_by int null, " & "modified_by int null, " & "create_timestamp datetime null, " & "modify_timestamp datetime null, " & "creator varchar(50) null, " & "signature varchar(50) null, " & "delete_ind char(1) null, " & "sec_payer_name varchar(2000), " & "tert_payer_name varchar(2000), " & "pos_names varchar(2000), " & "CAS_reason_cd varchar(7))" & gcODBC.CreateTempTableOnCommitPreserveRows
		' The three list columns are varchar(2000), matching the 2000-character substring used
		' when they are filled.
		gacTransTS(1).Sql = lcSql
		
		'selects into temp file

        lcSql = "INSERT INTO " & lcTempName & "(bh_billing_lib_id, variance_service_item_id, variance_sim_desc, variance_calc_sec, variance_calc_tert, var_adj_transaction_id, always_send_one_unit_ind, " & _
        "always_send_one_item_ind, claim_rollup_view_sec, claim_rollup_view_tert, created_by, modified_by, create_timestamp, modify_timestamp, sec_payer_name, tert_payer_name, pos_names, CAS_reason_cd) " & _
        "                SELECT bhm.bh_billing_lib_id, variance_service_item_id, variance_sim_desc, variance_calc_sec, variance_calc_tert, var_adj_transaction_id, always_send_one_unit_ind, " & _
        "always_send_one_item_ind, claim_rollup_view_sec, claim_rollup_view_tert, bhm.created_by, bhm.modified_by, bhm.create_timestamp, bhm.modify_timestamp, '', '', '', CAS_reason_cd FROM bh_billing_lib_mstr bhm "

		' The copy sets sec_payer_name, tert_payer_name and pos_names to empty strings, so they
		' start non-null. Library name, delete flag, adjustment description, creator and signature
		' stay null until the lookups. Each bh_billing_lib_mstr row gives one temp row.
		gacTransTS(2).Sql = lcSql

		lcSql = "UPDATE " & lcTempName & " SET bh_billing_lib_name = description, delete_ind = library_mstr.delete_ind FROM library_mstr WHERE bh_billing_lib_id = library_id and library_type = 'BH'"
		' Library name and delete flag come from the library_mstr row of type 'BH' whose
		' library_id equals the library id; with no such row both stay null.
		lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, ",")
		gacTransTS(3).Sql = lcSql
		
		lcSql = "UPDATE " & lcTempName & " SET var_adj_trans_desc = tr.description FROM tran_code_mstr tr WHERE " & lcTempName & ".var_adj_transaction_id = tr.tran_code_id"
		' var_adj_trans_desc stays null when var_adj_transaction_id is null or not found in
		' tran_code_mstr.
		lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, "~")
		gacTransTS(4).Sql = lcSql
		
		lcSql = "UPDATE " & lcTempName & " " & "SET creator = isnull(um1.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um1.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um1.mi,'') " & "FROM user_mstr um1 WHERE um1.user_id = " & lcTempName & ".created_by"
		' Creator gets the "Last, First M" form from user_mstr, with isnull blanking missing
		' parts; an unmatched created_by leaves it null.
		lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, ",")
		gacTransTS(5).Sql = lcSql
		
		lcSql = "UPDATE " & lcTempName & " " & "SET signature = isnull(um2.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um2.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um2.mi,'') " & "FROM user_mstr um2 WHERE um2.user_id = " & lcTempName & ".modified_by"
		' Same format for the modifying user, keyed on modified_by and written to signature.
		lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, ",")
		gacTransTS(6).Sql = lcSql

        ' secondary payer lib Update 
        lcSql = "UPDATE " & lcTempName & " SET sec_payer_name = (select substring((Main.sec_payer_names),3, 2000) As sec_payer_names From (Select distinct T2.bh_billing_lib_id, " & _
                " (select ', ' + isnull(" & "ps_sec" & ".payer_name,'') FROM " & lcTempName & " T1 LEFT OUTER JOIN bh_billing_lib_detail bhd_ps_sec ON (T1.bh_billing_lib_id = bhd_ps_sec.bh_billing_lib_id " & _
                "AND bhd_ps_sec.parm_type=2) LEFT OUTER JOIN payer_mstr ps_sec ON bhd_ps_sec.parm_value = ps_sec.payer_id where(T1.bh_billing_lib_id = T2.bh_billing_lib_id) for xml path('')) [sec_payer_names] From " & lcTempName & _
                " T2) [Main] Where Main.bh_billing_lib_id = " & lcTempName & ".bh_billing_lib_id)"

        ' For each library, the inner FOR XML PATH('') query concatenates ', ' plus payer_name
        ' over that library's detail rows of parm_type 2. Substring from position 3 then strips
        ' the leading separator: payers Alpha and Beta give ', Alpha, Beta', which becomes 'Alpha,
        ' Beta', cut at 2000 characters. A library with no such rows still joins one null payer,
        ' which isnull turns into '', so the result is ''. An unknown payer id adds an empty
        ' entry, giving for example 'Alpha, '. The query reads the temp table itself, so it must
        ' run after the copy.
        lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, ",")
        gacTransTS(7).Sql = lcSql

        ' tertiary lib payer Update 
        lcSql = "UPDATE " & lcTempName & " SET tert_payer_name = (select substring((Main.tert_payer_names),3, 2000) As tert_payer_names From (Select distinct T2.bh_billing_lib_id, " & _
                " (select ', ' + isnull(" & "ps_tert" & ".payer_name,'') FROM " & lcTempName & " T1 LEFT OUTER JOIN bh_billing_lib_detail bhd_ps_tert ON (T1.bh_billing_lib_id = bhd_ps_tert.bh_billing_lib_id " & _
                "AND bhd_ps_tert.parm_type=3) LEFT OUTER JOIN payer_mstr ps_tert ON bhd_ps_tert.parm_value = ps_tert.payer_id where(T1.bh_billing_lib_id = T2.bh_billing_lib_id) for xml path('')) [tert_payer_names] From " & lcTempName & _
                " T2) [Main] Where Main.bh_billing_lib_id = " & lcTempName & ".bh_billing_lib_id)"

        ' Same technique for detail rows of parm_type 3, written to tert_payer_name.
        lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, ",")
        gacTransTS(8).Sql = lcSql

        ' place of service Update 
        lcSql = "UPDATE " & lcTempName & " SET pos_names = (select substring((Main.pos_names),3, 2000) As pos_names From (Select distinct T2.bh_billing_lib_id, " & _
                " (select ', ' + isnull(" & "ct_pos" & ".description,'') FROM " & lcTempName & " T1 LEFT OUTER JOIN bh_billing_lib_detail bhd_pos ON (T1.bh_billing_lib_id = bhd_pos.bh_billing_lib_id " & _
                "AND bhd_pos.parm_type=1) LEFT OUTER JOIN code_tables ct_pos ON (bhd_pos.parm_value = ct_pos.code and ct_pos.code_type = 'place_serv') where(T1.bh_billing_lib_id = T2.bh_billing_lib_id) for xml path('')) [pos_names] From " & lcTempName & _
                " T2) [Main] Where Main.bh_billing_lib_id = " & lcTempName & ".bh_billing_lib_id)"

        ' Same technique for parm_type 1. Here the names are place-of-service descriptions from
        ' code_tables of type 'place_serv', matched on code equal to parm_value.
        lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, ",")
        gacTransTS(9).Sql = lcSql

        lcSql = "UPDATE " & lcTempName & " SET variance_calc_sec = case variance_calc_sec when 1 then '" & ngSecondaryVarianceCalc1 & "'" & _
        " when 2 then '" & ngSecondaryVarianceCalc2 & "' end, variance_calc_tert = case variance_calc_tert when 1 then '" & ngTertiaryVarianceCalc1 & "' when 2 then '" & ngTertiaryVarianceCalc2 & "' end, " & _
        "claim_rollup_view_sec = case claim_rollup_view_sec when 1 then '" & ngSecondaryRollupLinesView1 & "'" & _
        " when 2 then '" & ngSecondaryRollupLinesView2 & "' end, claim_rollup_view_tert = case claim_rollup_view_tert when 1 then '" & ngTertiaryRollupLinesView1 & "' when 2 then '" & ngTertiaryRollupLinesView2 & "' end"

		' Rewrites the four code columns in place. Code 1 becomes the 'less prior payer
		' transactions' label, code 2 becomes the plain 'Sum of roll-up' label, and any other
		' value, including null, becomes null because the CASE expressions have no ELSE. There is
		' no WHERE clause, so every row is rewritten. It has to follow the copy, since it
		' overwrites the codes the copy placed in those columns.
		lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, ",")
        gacTransTS(10).Sql = lcSql
	
		'setup select
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = gc_sTransSelect
			.Table = lcTempName

            ' The ids used only for lookups (library, adjustment transaction, created_by,
            ' modified_by) stay in the temp table and are not selected.
            .Columns = "bh_billing_lib_name, variance_service_item_id, variance_sim_desc, variance_calc_sec, variance_calc_tert, " & _
            "var_adj_trans_desc, claim_rollup_view_sec, claim_rollup_view_tert, delete_ind, create_timestamp, creator, modify_timestamp, " & _
            "signature, sec_payer_name, tert_payer_name, pos_names, always_send_one_unit_ind, always_send_one_item_ind, CAS_reason_cd"
        End With

        'setup columns
        ReDim gacColumns(19)

		' Every column starts unfiltered; only the two date columns below set a date filter type.
		For X = 1 To UBound(gacColumns)
			gacColumns(X) = New MITAREXReportColumns
			gacColumns(X).FilterType = giFILTER_TYPE_NONE
		Next



        ' X is advanced after each block, so a column is moved by moving its block. The 19 blocks
        ' match ReDim gacColumns(19), and adding one without raising that bound makes
        ' gacColumns(X) fail with an index out of range.
        X = 1

        With gacColumns(X)
            .ColumnName = "Library Description"
            .ColumnWidth = 240
            .FilterColumn = "bh_billing_lib_name"
            .ColumnAlias = NGCOLUMN_BH_BILLING_LIB_NAME
        End With
        X = X + 1

        With gacColumns(X)
            .ColumnName = "Variance SIM"
            .ColumnWidth = 80
            .FilterColumn = "variance_service_item_id"
            .ColumnAlias = NGCOLUMN_BH_BILLING_VARIANCE_SIM
        End With
        X = X + 1

        With gacColumns(X)
            .ColumnName = "Variance SIM Desc"
            .ColumnWidth = 80
            .FilterColumn = "variance_sim_desc"
            .ColumnAlias = NGCOLUMN_BH_BILLING_VARIANCE_SIM_DESC
        End With
        X = X + 1

        ' Shows the label text written by the tenth statement, not the stored code; the tertiary
        ' column below works the same way.
        With gacColumns(X)
            .ColumnName = "Variance Calc Secondary"
            .ColumnWidth = 80
            .FilterColumn = "variance_calc_sec"
            .ColumnAlias = NGCOLUMN_BH_BILLING_VARIANCE_CALC_SEC
        End With
        X = X + 1

        With gacColumns(X)
            .ColumnName = "Variance Calc Tertiary"
            .ColumnWidth = 80
            .FilterColumn = "variance_calc_tert"
            .ColumnAlias = NGCOLUMN_BH_BILLING_VARIANCE_CALC_TERT
        End With
        X = X + 1

        With gacColumns(X)
            .ColumnName = "Variance Adj Trans Code"
            .ColumnWidth = 80
            .FilterColumn = "var_adj_trans_desc"
            ' The shown value is var_adj_trans_desc, the tran_code_mstr description filled by the
            ' fourth statement.
            .ColumnAlias = NGCOLUMN_BH_BILLING_VARIANCE_ADJ_TRANSACTION_ID
        End With
        X = X + 1

        ' Like the variance columns, both roll-up view columns show the labels substituted by the
        ' tenth statement.
        With gacColumns(X)
            .ColumnName = "Claim Rollup View Secondary"
            .ColumnWidth = 80
            .FilterColumn = "claim_rollup_view_sec"
            .ColumnAlias = NGCOLUMN_BH_BILLING_CLAIM_ROLLUP_VIEW_SEC
        End With
        X = X + 1

        With gacColumns(X)
            .ColumnName = "Claim Rollup View Tertiary"
            .ColumnWidth = 80
            .FilterColumn = "claim_rollup_view_tert"
            .ColumnAlias = NGCOLUMN_BH_BILLING_CLAIM_ROLLUP_VIEW_TERT
        End With
        X = X + 1

        With gacColumns(X)
            .ColumnName = "Secondary Clm Prim Prior Payers"
            .ColumnWidth = 240
            .FilterColumn = "sec_payer_name"
            ' Shows the comma-separated payer list built by the seventh statement; the tertiary
            ' list comes from the eighth.
            .ColumnAlias = NGCOLUMN_BH_BILLING_SEC_PAYER_NAME
        End With
        X = X + 1

        With gacColumns(X)
            .ColumnName = "Tertiary Clm Prim Prior Payers"
            .ColumnWidth = 240
            .FilterColumn = "tert_payer_name"
            .ColumnAlias = NGCOLUMN_BH_BILLING_TERT_PAYER_NAME
        End With
        X = X + 1

        With gacColumns(X)
            .ColumnName = "POS Claim Breaks"
            .ColumnWidth = 240
            .FilterColumn = "pos_names"
            ' Shows the place-of-service description list built by the ninth statement.
            .ColumnAlias = NGCOLUMN_BH_BILLING_POS_NAME
        End With
        X = X + 1

        With gacColumns(X)
            .ColumnName = "Hid"
            ' Zero width keeps the library_mstr delete flag in the data without displaying it.
            .ColumnWidth = 0
            .FilterColumn = "delete_ind"
            .ColumnAlias = NGCOLUMN_DELETE_IND
        End With
        X = X + 1

        With gacColumns(X)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            ' Both date columns qualify their filter column with the temp table name, unlike the
            ' other columns, and pair the date format with the date filter type.
            .FilterColumn = lcTempName & ".create_timestamp"
            .FormatCol = gc_bFormatDate
            .ColumnAlias = NGCOLUMN_CREATE_TIMESTAMP
            .FilterType = giFILTER_TYPE_DATE_NO_YEAR_TODAY_CURRENT_PERIOD
        End With
        X = X + 1

        With gacColumns(X)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' Created By and Modified By show the user names built by the fifth and sixth
            ' statements.
            .FilterColumn = "creator"
            .ColumnAlias = NGCOLUMN_CREATOR
        End With
        X = X + 1

        With gacColumns(X)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = lcTempName & ".modify_timestamp"
            .FormatCol = gc_bFormatDate
            .ColumnAlias = NGCOLUMN_MODIFY_TIMESTAMP
            .FilterType = giFILTER_TYPE_DATE_NO_YEAR_TODAY_CURRENT_PERIOD
        End With
        X = X + 1

        With gacColumns(X)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "signature"
            .ColumnAlias = NGCOLUMN_SIGNATURE
        End With
        X = X + 1

        With gacColumns(X)
            .ColumnName = "Always send unit count as 1 on claim charge lines"
            .ColumnWidth = 73
            ' The two indicator columns are copied unchanged from bh_billing_lib_mstr.
            .FilterColumn = "always_send_one_unit_ind"
            .ColumnAlias = NGCOLUMN_BH_ALWAYS_SEND_ONE_UNIT
        End With
        X = X + 1

        With gacColumns(X)
            .ColumnName = "Always send one line item per claim"
            .ColumnWidth = 73
            .FilterColumn = "always_send_one_item_ind"
            .ColumnAlias = NGCOLUMN_BH_ALWAYS_SEND_ONE_ITEM
        End With
        X = X + 1


        With gacColumns(X)
            .ColumnName = "CAS Reason Cd"
            .ColumnWidth = 73
            ' CAS_reason_cd is copied unchanged from bh_billing_lib_mstr; with this block X
            ' reaches 19, the last allocated slot.
            .FilterColumn = "CAS_reason_cd"
            .ColumnAlias = NGColumn_BH_CAS_reason_cd
		End With
		X = X + 1

	End Sub
End Module
