' Builds the report definition for anesthesia concurrency audit library configurations and their
' payer details, entirely by filling module-level globals. The temp table descriptor
' (gacTempTbls), five SQL statements (gacTransTS) with their filter types (gayFilterSQLType), the
' final select (gcTrans) and the display columns (gacColumns) are each erased and rebuilt, so
' nothing from an earlier setup survives. The statements depend on their slot order: create the
' temp table, insert the joined configuration rows, then run three updates that fill description
' columns the insert leaves NULL. The select and the columns then read only from that temp table,
' through the one name generated at the start.
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Reports.TempTables

Module modAnesConAuditPayer
    ''' <summary>
    ''' Takes no input and returns nothing. Every call replaces all five globals it touches, so it
    ''' can be repeated safely, but it also discards whatever another report setup left in them.
    ''' </summary>
    Public Sub NGSetupAnesConAuditPayer()

        Dim sSQL As String
        Dim llIdx As Short
        Dim iTTIdx1 As Int16
        Dim sTempName As String

        ' After ReDim to 1 the array has slots 0 and 1. The loop starts at 1, so slot 0 stays
        ' Nothing and exactly one temp table is described.
        Erase gacTempTbls
        ReDim gacTempTbls(1)
        For iTTIdx1 = 1 To UBound(gacTempTbls)
            gacTempTbls(iTTIdx1) = New BelraVo
        Next

        ' This single generated name is spliced into the create, the insert, all three updates and
        ' gcTrans.Table. All of them must therefore refer to the same value, which is why it is
        ' fetched once and kept in sTempName.
        sTempName = gcReportMisc.GetRptTempTableName("AD")

        With gacTempTbls(1)
            .TempTblName = sTempName
            .TempTblType = 1     'Global Temp Table
            .TempTblAll = True
        End With

        Erase gacTransTS
        ' Slots 1 to 5 hold the statements in the order they depend on each other.
        ' gayFilterSQLType is sized to match and set to 1 in each slot, so the two arrays stay
        ' parallel. Adding a statement means enlarging both ReDims.
        ReDim gacTransTS(5)
        Erase gayFilterSQLType
        ReDim gayFilterSQLType(5)
        For iTTIdx1 = 1 To UBound(gacTransTS)
            gacTransTS(iTTIdx1) = New MITAREXTransTSType
            gayFilterSQLType(iTTIdx1) = 1
        Next iTTIdx1

        ' The helper supplies the create prefix for the name, and the column list follows in
        ' parentheses. pat_age_enabled_ind and anes_round_cd are NOT NULL, and the insert copies
        ' both straight from ac_audit_lib_config. A source row holding NULL in either column makes
        ' the insert fail rather than be skipped. The DEFAULT 0 only applies when anes_round_cd is
        ' omitted, which the insert never does.
        sSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sTempName, Nothing) & "(ac_audit_lib_id uniqueidentifier   NULL, library_name varchar(80) NULL, ac_audit_lib_config_id uniqueidentifier NULL, description varchar(100) NULL, " &
               "eff_date varchar(8) NULL,exp_date varchar(8)   NULL,default_ind char(1)   NULL," &
               "	md_performing_mod char(2) NULL,	md_direct_one_mod char(2) NULL,	crna_direct_one_mod char(2) NULL,	md_two_to_four_mod char(2) NULL,	crna_two_to_four_mod char(2) NULL,md_over_five_mod char(2) NULL,	crna_over_five_mod char(2) NULL,	base_unit_reduction int   NULL,	crna_non_direct_mod char(2) NULL,	max_concurrent_procs int   NULL,	same_start_stop_ind char(1)   NULL,	crna_multi_proc_ind char(1)   NULL,	md_direct_render_ind char(1)   NULL,	created_by int   NULL,	modified_by int   NULL, Creator varchar(50) NULL, Modifier varchar(50) NULL, create_timestamp datetime   NULL,	modify_timestamp datetime   NULL,md_chrg_Perc tinyint NULL,	crna_chrg_Perc tinyint NULL,	send_Sur_SVitem_ind char(1)   NULL,	send_Sur_HIBE_ind char(1)   NULL,	send_pat_ind char(1)   NULL,send_Con_code_ind char(1)   NULL, payer_G8G9_ind char(1)   NULL, parm_type int NULL, parm_value varchar(36) NULL, payer_name varchar(50) NULL,default_selfpay_ind char(1) NULL, inprogress_convert_holddays int NULL, add_units_ASA_ind char(1) NULL, " &
               "face_time_ind char(1) NULL, claims_md_chrg_Perc tinyint NULL, claims_crna_chrg_Perc tinyint NULL, pat_age_enabled_ind CHAR(1) NOT NULL, " &
               "default_unit_price numeric (19, 2) NULL, ignore_prov_clm_break_code char(1) NULL, " &
               "ignore_prov_clm_break_desc varchar(80) NULL, " &
               "min_per_unit_spl_MD  char(3) NULL, " &
               "min_per_unit_spl_CRNA  char(3) NULL, " &
               "min_per_unit_spl_AnesAst  char(3) NULL, " &
               "anes_round_cd CHAR(1) NOT NULL DEFAULT 0," &
               "anes_round_cd_desc varchar(80) NULL , " &
               "contract_allwd_unit_price Numeric(19,2) NULL, " &
               "contract_trans_code uniqueIdentifier NULL, " &
               "contract_trans_desc VARCHAR(80) NULL " &
               ")"

        ' The helper's result is appended after the closing parenthesis of the column list, so it
        ' must be valid as a trailing clause of the create statement.
        sSQL = sSQL & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

        With gacTransTS(1)
            .Sql = sSQL
        End With

        '--ac_audit_lib_config table
        sSQL = "INSERT INTO " & sTempName &
            "(ac_audit_lib_id,	library_name,	ac_audit_lib_config_id,	description,	eff_date,	exp_date,	default_ind,	md_performing_mod,md_direct_one_mod	,crna_direct_one_mod,	md_two_to_four_mod,	crna_two_to_four_mod,	md_over_five_mod,crna_over_five_mod,	base_unit_reduction	,crna_non_direct_mod,	max_concurrent_procs,	same_start_stop_ind,	crna_multi_proc_ind,md_direct_render_ind,	created_by,	modified_by,	Creator,	Modifier,	create_timestamp,	modify_timestamp,	md_chrg_Perc,	crna_chrg_Perc,send_Sur_SVitem_ind, send_Sur_HIBE_ind, send_pat_ind, send_Con_code_ind, payer_G8G9_ind, parm_type, parm_value, payer_name, default_selfpay_ind, inprogress_convert_holddays, add_units_ASA_ind, face_time_ind, claims_md_chrg_Perc, claims_crna_chrg_Perc,pat_age_enabled_ind, default_unit_price, ignore_prov_clm_break_code, min_per_unit_spl_MD, min_per_unit_spl_CRNA, min_per_unit_spl_AnesAst,anes_round_cd, contract_allwd_unit_price, contract_trans_code ) " &
                    " select lm.library_id, lm.description as library_name, c.ac_audit_lib_config_id , c.description ," &
                    "c.eff_date, c.exp_date,c.default_ind, c.md_performing_mod, c.md_direct_one_mod, c.crna_direct_one_mod, " &
                    "c.md_two_to_four_mod, c.crna_two_to_four_mod, c.md_over_five_mod ," &
                    "	c.crna_over_five_mod , c.base_unit_reduction," &
                    "	c.crna_non_direct_mod ," &
                    "	c.max_concurrent_procs," &
                    "	c.same_start_stop_ind, c.crna_multi_proc_ind," &
                    "	c.md_direct_render_ind," &
                    "	c.created_by," &
                    "	c.modified_by, " &
             "isnull(um1.last_name,'') + isnull(um1.first_name,'') + isnull(um1.mi,'') as Creator, " &
             "isnull(um2.last_name,'') + isnull(um2.first_name,'') + isnull(um2.mi,'') as Modifier, " &
                    "c.create_timestamp, c.modify_timestamp, " &
                    "c.md_chrg_Perc, c.crna_chrg_Perc, c.send_Sur_SVitem_ind, c.send_Sur_HIBE_ind, c.send_pat_ind, c.send_Con_code_ind, c.payer_G8G9_ind, d.parm_type, d.parm_value, pm.payer_name, c.default_selfpay_ind, c.inprogress_convert_holddays, c.add_units_ASA_ind, c.face_time_ind, c.claims_md_chrg_Perc, c.claims_crna_chrg_Perc, c.pat_age_enabled_ind, c.default_unit_price, c.ignore_prov_clm_break_code, c.min_per_unit_spl_MD, c.min_per_unit_spl_CRNA,c.min_per_unit_spl_AnesAst,c.anes_round_cd, c.contract_allwd_unit_price, c.contract_trans_code " &
             "from ac_audit_lib_config c " &
             " inner join library_mstr lm on c.ac_audit_lib_id = lm.library_id " &
            " left join ac_audit_lib_detail d on c.ac_audit_lib_id = d.ac_audit_lib_id and c.ac_audit_lib_config_id = d.ac_audit_lib_config_id  " &
            " left join payer_mstr pm on d.parm_value = Convert(varchar(36),pm.payer_id) " &
             " inner join user_mstr um1 on c.created_by = um1.user_id  " &
             " left join user_mstr um2 on c.modified_by = um2.user_id"

        ' The insert maps its column list to the select list by position, so both lists must keep
        ' the same order and count. The left join to ac_audit_lib_detail yields one row per detail
        ' row: a configuration with three detail rows appears three times, and one with none
        ' appears once with NULL parm_type, parm_value and payer_name. payer_id is converted to
        ' varchar(36) so it can be compared with the text parm_value. The inner join to user_mstr
        ' drops any configuration whose created_by matches no user. The left join keeps rows with
        ' an unknown modifier.
        With gacTransTS(2)
            .Sql = sSQL
        End With

        ''Update description for ignore_prov_clm_break_desc
        sSQL = "UPDATE " & sTempName & " SET ignore_prov_clm_break_desc = ct.description "
        ' Each name part is wrapped in isnull before being joined, so missing parts become empty
        ' rather than making the whole name NULL. For example, last 'X', first 'Y' and mi NULL
        ' give Creator 'XY', and no user at all gives Modifier ''. ignore_prov_clm_break_desc is
        ' not in the insert list, so it starts NULL. This update fills it only where a code_tables
        ' row of this code_type matches, and unmatched rows stay NULL.
        sSQL = sSQL & "FROM code_tables ct "
        sSQL = sSQL & "WHERE " & sTempName & ".ignore_prov_clm_break_code = ct.code and ct.code_type='sys_anes_prov_clm_break_code' "
        ' Every UPDATE ... FROM here goes through the same ODBC helper conversion before being
        ' stored. A new update should be passed through it the same way.
        sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, ",")
        With gacTransTS(3)
            .Sql = sSQL
        End With

        ''Update description for anes_round_cd_desc
        sSQL = "UPDATE " & sTempName & " SET anes_round_cd_desc = ct.description "
        ' This works like the previous update but for the rounding code. It must run after the
        ' insert in slot 2, because it reads anes_round_cd from rows already in the temp table.
        sSQL = sSQL & "FROM code_tables ct "
        sSQL = sSQL & "WHERE " & sTempName & ".anes_round_cd = ct.code and ct.code_type='anes_round_code' "
        sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, ",")
        With gacTransTS(4)
            .Sql = sSQL
        End With

        ' contract_trans_desc is filled from tran_code_mstr by matching contract_trans_code to
        ' tran_code_id. A NULL or unmatched code leaves the description NULL.
        sSQL = "UPDATE " & sTempName & " SET contract_trans_desc = tr.description" &
        " FROM tran_code_mstr tr" &
        " WHERE " & sTempName & ".contract_trans_code = tr.tran_code_id"
        sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, ",")
        With gacTransTS(5)
            .Sql = sSQL
        End With

        ' gcTrans is replaced with a fresh object and Init is called before its properties are
        ' set. It describes the final select against the temp table that the five statements have
        ' filled.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempName
            ' ac_audit_lib_id is renamed library_id on output. The three description columns are
            ' selected instead of their codes, so the report shows the text the updates filled in.
            ' Code values with no description match therefore appear as NULL.
            .Columns = "ac_audit_lib_id as library_id, library_name, ac_audit_lib_config_id,description,eff_date,exp_date," &
           "default_ind, md_performing_mod,md_direct_one_mod,crna_direct_one_mod,md_two_to_four_mod," &
           "crna_two_to_four_mod,md_over_five_mod,crna_over_five_mod,base_unit_reduction,crna_non_direct_mod," &
           "max_concurrent_procs,same_start_stop_ind,crna_multi_proc_ind,md_direct_render_ind," &
           "created_by,modified_by,Creator,Modifier,create_timestamp,modify_timestamp,md_chrg_Perc," &
           "crna_chrg_Perc,send_Sur_SVitem_ind,send_Sur_HIBE_ind,send_pat_ind,send_Con_code_ind,payer_G8G9_ind, parm_type,parm_value,payer_name, default_selfpay_ind, inprogress_convert_holddays, add_units_ASA_ind, " &
           "face_time_ind, claims_md_chrg_Perc, claims_crna_chrg_Perc,pat_age_enabled_ind, default_unit_price, ignore_prov_clm_break_desc, " &
           "min_per_unit_spl_MD, min_per_unit_spl_CRNA, min_per_unit_spl_AnesAst,anes_round_cd_desc, contract_allwd_unit_price, contract_trans_desc "

            ' Rows are ordered by the configuration description, not the library name. Repeated
            ' rows from the detail join for one configuration sort next to each other.
            .OrderBy = "ORDER BY description"

        End With

        Erase gacColumns
        ' ReDim to 35 gives slots 1 to 35, and the blocks below fill exactly 35 of them. A new
        ' column needs this bound raised, or the next block's index runs past the array.
        ReDim gacColumns(35)
        For iTTIdx1 = 1 To UBound(gacColumns)
            gacColumns(iTTIdx1) = New MITAREXReportColumns
            ' Every column starts with FilterType 6. The create and modify timestamps and the
            ' contract price override it below, and all other columns keep 6.
            gacColumns(iTTIdx1).FilterType = 6
        Next

        ' llIdx is advanced after each block, so the order of the blocks decides which slot each
        ' column lands in.
        llIdx = 1

        With gacColumns(llIdx)
            .ColumnName = "Library Name"
            .ColumnWidth = 240
            .FilterColumn = "library_name"
            .ColumnGroupByName = "library name"
            ' Library Name is the only column with ColumnGroupBy set and the only one given a
            ' SortOrder.
            .ColumnGroupBy = True
            .SortOrder = 1
            .ColumnAlias = 259
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Description"
            .ColumnWidth = 240
            .FilterColumn = "description"
            .ColumnAlias = 702
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Eff Date"
            .ColumnWidth = 80
            .FilterColumn = "eff_date"
            .ColumnAlias = 1308
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Exp Date"
            .ColumnWidth = 80
            .FilterColumn = "exp_date"
            .ColumnAlias = 1309
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            ' Each FilterColumn must name a column in gcTrans.Columns or one of its aliases,
            ' because the report reads only from that select.
            .ColumnName = "default Indicator for all Payers"
            .FilterColumn = "default_ind"
            .ColumnWidth = 146
            .ColumnAlias = 3030
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Med Dir Personally Performing"
            .ColumnWidth = 73
            .FilterColumn = "md_performing_mod"
            .ColumnAlias = 3031

        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Medical Direction of 1 Case MD"
            .ColumnWidth = 73
            .FilterColumn = "md_direct_one_mod"
            .ColumnAlias = 3032
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Medical Direction of 1 Case CRNA"
            .ColumnWidth = 73
            .FilterColumn = "crna_direct_one_mod"
            .ColumnAlias = 3141
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Medical Direction of 2-4 Case MD"
            .ColumnWidth = 73
            .FilterColumn = "md_two_to_four_mod"
            .ColumnAlias = 3033
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Medical Direction of 2-4 Case CRNA"
            .ColumnWidth = 73
            .FilterColumn = "crna_two_to_four_mod"
            .ColumnAlias = 3034
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Medical Direction of 5+ Case MD"
            .ColumnWidth = 73
            .FilterColumn = "md_over_five_mod"
            .ColumnAlias = 3035
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Medical Direction of 5+ Case CRNA"
            .ColumnWidth = 73
            .FilterColumn = "crna_over_five_mod"
            .ColumnAlias = 3052
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            ' base_unit_reduction is an int in the temp table, unlike the char modifier columns
            ' around it, yet it keeps the default FilterType 6.
            .ColumnName = "Base Unit Reduction 5+ cases"
            .ColumnWidth = 73
            .FilterColumn = "base_unit_reduction"
            .ColumnAlias = 3036
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "CRNA Non-Medically Directed"
            .ColumnWidth = 73
            .FilterColumn = "crna_non_direct_mod"
            .ColumnAlias = 3037
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Max concurrent procedures"
            .ColumnWidth = 73
            .FilterColumn = "max_concurrent_procs"
            .ColumnAlias = 3038
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Payer considers same start and stop time concurrent"
            .ColumnWidth = 73
            .FilterColumn = "same_start_stop_ind"
            .ColumnAlias = 3039
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "CRNA cannot perform two procedures at the same time"
            .ColumnWidth = 73
            .FilterColumn = "crna_multi_proc_ind"
            .ColumnAlias = 3040
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Med Dir cannot perform and dir at the same time"
            .ColumnWidth = 73
            .FilterColumn = "md_direct_render_ind"
            .ColumnAlias = 3041
        End With
        llIdx = llIdx + 1

        ''Common audit fields
        With gacColumns(llIdx)
            ' Both timestamp columns set FormatCol 39 and switch FilterType to 9. The other
            ' columns leave FormatCol unset.
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 64
            .FilterType = 9
        End With

        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' Creator holds the concatenated user name built in the insert, not the created_by id.
            .FilterColumn = "creator"
            .ColumnAlias = 65
        End With

        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 66
            .FilterType = 9
        End With

        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            ' Modifier is '' when modified_by matches no user, because of the isnull wrapping in
            ' the insert.
            .FilterColumn = "Modifier"
            .ColumnAlias = 67
        End With

        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "MD Charge Split Perc"
            .ColumnWidth = 93
            .FilterColumn = "md_chrg_Perc"
            .ColumnAlias = 3042
        End With

        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "CRNA Charge Split Perc"
            .ColumnWidth = 93
            .FilterColumn = "crna_chrg_Perc"
            .ColumnAlias = 3043
        End With

        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Send Surgical as Sv Item"
            .ColumnWidth = 73
            .FilterColumn = "send_Sur_SVitem_ind"
            .ColumnAlias = 3044
        End With

        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Send Surgical as HI*BP"
            .ColumnWidth = 73
            .FilterColumn = "send_Sur_HIBE_ind"
            .ColumnAlias = 3045
        End With
        llIdx = llIdx + 1


        With gacColumns(llIdx)
            .ColumnName = "Payer Name"
            .ColumnWidth = 240
            .FilterColumn = "payer_name"
            ' Payer Name is the only column flagged RepeatColumn. It is also the value that
            ' differs between the several rows a configuration can produce through the detail
            ' join.
            .RepeatColumn = True
            .ColumnAlias = 3051
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Use as default for Self Pay"
            .ColumnWidth = 73
            .FilterColumn = "default_selfpay_ind"
            .ColumnAlias = 3063

        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "In Progress Hold Days"
            .ColumnWidth = 73
            .FilterColumn = "inprogress_convert_holddays"
            .ColumnAlias = 3064
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Insert condition code for age in charges"
            .ColumnWidth = 73
            ' pat_age_enabled_ind is always present in every row, because the temp table declares
            ' it NOT NULL.
            .FilterColumn = "pat_age_enabled_ind"
            .ColumnAlias = 3087
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Default Unit Price"
            .ColumnWidth = 73
            .FilterColumn = "default_unit_price"
            .ColumnAlias = 3088
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Disable rendering claim break"
            .ColumnWidth = 93
            ' The filter and display use the description filled by the slot 3 update rather than
            ' the stored code.
            .FilterColumn = "ignore_prov_clm_break_desc"
            .ColumnAlias = 3089
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Anesthesia Rounding Method"
            .ColumnWidth = 120
            ' This reads the description from the slot 4 update. anes_round_cd itself is not in
            ' the select list.
            .FilterColumn = "anes_round_cd_desc"
            .ColumnAlias = 3093
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Contract Price"
            .ColumnWidth = 146
            ' Contract Price is the only column here given FilterType 5. Along with Trans Code, it
            ' is one of the two columns that set a ColumnDescription.
            .FilterType = 5
            .FilterColumn = "contract_allwd_unit_price"
            .ColumnAlias = 3226
            .ColumnDescription = "Contract Allowed Unit Price"
        End With
        llIdx = llIdx + 1

        With gacColumns(llIdx)
            .ColumnName = "Trans Code"
            .ColumnWidth = 146
            ' This shows the description from the slot 5 update rather than contract_trans_code.
            .FilterColumn = "contract_trans_desc"
            .ColumnAlias = 3227
            .ColumnDescription = "Contract Transaction Code"
        End With
        ' After this last increment llIdx is 36. Nothing reads it afterwards, so it is only a
        ' correct slot number if another block is added and the ReDim is raised to match.
        llIdx = llIdx + 1

    End Sub


End Module
