' Sets up the service-item-by-payer report by filling the shared modReport arrays and the global
' select. It stores three temp-table descriptors, sixteen SQL statements, five filter fields, the
' final select and the report column layout. The statements build one FI table: statement 1
' creates it, statements 2 and 3 insert rows from sim_lib_payer_defaults and sim_lib_payer_groups,
' and statements 4 to 16 fill names and descriptions by joining lookup tables. Filter fields
' attach extra conditions to statements 2 and 3 by index, and several columns refer by number to
' the UPDATE that fills them. Nothing is executed here; only SQL text and settings are stored,
' each array indexed from 1.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields

Module modSIMPayer
    ''' <summary>
    ''' Rebuilds every modReport array from scratch on each call, because ReDim without Preserve
    ''' discards earlier contents, so a second call leaves only the second setup. Statement, filter
    ''' and column indexes refer to each other, so renumbering one array means checking the other
    ''' two.
    ''' </summary>
    Public Sub NGSetupSIMPayer()

        ' Any runtime error, including an index past an array bound, jumps to Init_Error, which
        ' reports it and then leaves through Init_Exit.
        On Error GoTo Init_Error

        ' Bound 3 gives indexes 0 to 3, but the loop fills only 1 to 3, so index 0 stays Nothing
        ' and every descriptor lives at 1, 2 or 3.
        ReDim modReport.gacTempTbls(3)
        ' Shared counter for every fill loop and later the running column position; Short easily
        ' holds the largest bound used here, 82.
        Dim a As Short

        For a = 1 To UBound(modReport.gacTempTbls)
            modReport.gacTempTbls(a) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next a

        Dim sFITempTable As String
        Dim sPYTempTable As String
        Dim sLBTempTable As String

        ' Each name is fetched once and reused in the DDL, the INSERT and UPDATE texts, the filter
        ' fragments and the final select, so all of them refer to the same tables.
        sFITempTable = gcReportMisc.GetRptTempTableName("FI")
        sPYTempTable = gcReportMisc.GetRptTempTableName("PY")
        sLBTempTable = gcReportMisc.GetRptTempTableName("LB")

        ' FI acct table
        With modReport.gacTempTbls(1)
            .TempTblName = sFITempTable
            .TempTblType = 1
            .TempTblAll = True
        End With

        With modReport.gacTempTbls(2)
            .TempTblName = sPYTempTable
            ' TempTblType 13 matches the TabType "13" of filter fields 2 and 4, whose fragments
            ' join payer_id to this same PY table.
            .TempTblType = 13
            .TempTblAll = True
        End With

        ' Library Temp Table
        With modReport.gacTempTbls(3)
            .TempTblName = sLBTempTable
            ' TempTblType 14 matches the TabType "14" of filter fields 1 and 3, whose fragments
            ' join the library ID to this same LB table.
            .TempTblType = 14
            .TempTblAll = True
        End With


        ' sTemp is reused for every statement; each statement begins with a fresh assignment
        ' rather than an append, so text from the previous statement never carries over.
        Dim sTemp As String

        ' Both arrays are sized for the sixteen statements below, indexes 1 to 16. The statements
        ' are written for this order, because most of them read columns that earlier ones set.
        ' Filter fields and report columns also refer back to these numbers.
        ReDim modReport.gacTransTS(16)
        ReDim modReport.gayFilterSQLType(16)
        For a = 1 To UBound(modReport.gacTransTS)
            modReport.gacTransTS(a) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            ' Each of the sixteen entries gets filter SQL type 1, and no statement below overrides
            ' it.
            modReport.gayFilterSQLType(a) = 1
        Next a

        ' Statement 1 creates the FI table, with the column list placed between the conversion
        ' prefix and the on-commit-preserve-rows suffix. Declare here every column that statements
        ' 2 to 16 or the final select read or write. A column missing from this list makes only
        ' that later statement fail, and only when it runs.
        sTemp = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sFITempTable, Nothing) & _
            "(library_id uniqueidentifier null, " & _
            "library_name varchar(50) null, " & _
            "payer_id uniqueidentifier null, " & _
            "payer_name varchar(40) null, " & _
            "service_item_id char(12) null, " & _
            "modifier_1 char(2) null, " & _
            "modifier_2 char(2) null, " & _
            "service_item_desc varchar(80) null, " & _
            "cpt4_code_id char(13) null, " & _
            "cpt4_desc varchar(80) null, " & _
            "alt_cpt4_code_id char(13) null, " & _
            "eff_date char(8) null, " & _
            "exp_date char(8) null, " & _
            "def_proc_code_1 char(10) null, " & _
            "def_proc_code_2 char(10) null, " & _
            "def_proc_code_3 char(10) null, " & _
            "def_proc_code_4 char(10) null, " & _
            "def_proc_code_5 char(10) null, " & _
            "def_proc_code_6 char(10) null, " & _
            "def_diag_code_1 char(10) null, " & _
            "def_diag_code_2 char(10) null, " & _
            "def_diag_code_3 char(10) null, " & _
            "def_diag_code_4 char(10) null, " & _
            "create_timestamp datetime null, " & _
            "created_by int null, " & _
            "creator_name varchar(40) null, " & _
            "modified_by int null, " & _
            "sig_name varchar(40) null, " & _
            "modify_timestamp datetime null, " & _
            "revenue_code char(4) null, " & _
            "department uniqueidentifier null, " & _
            "department_desc varchar(100) null, " & _
            "modality uniqueidentifier null, " & _
            "modality_desc varchar(100) null, " & _
            "component char(1) null, " & _
            "component_desc varchar(100) null, " & _
            "place_of_service char(2) null, " & _
            "place_of_service_desc varchar(200) null, " & _
            "narrative varchar(255) null, " & _
            "rvu1 float null, " & _
            "rvu2 float null, " & _
            "rvu3 float null, " & _
            "rvu4 float null, " & _
            "pat_resp_ind char(1) null, " & _
            "aftercare_days integer null, " & _
            "alt_rev_code_id char(4) null, " & _
            "form_payer char(10) null, " & _
            "form_svc char(10) null, " & _
            "form_payer_desc varchar(100) null, " & _
            "form_svc_desc varchar(100) null, " & _
            "alert_msg varchar(255) null, " & _
            "fqhc_enc_ind char(1) null, " & _
            "cpt4_rollup_ind char(1), " & _
            "revcode_rollup_ind char(1), " & _
            "rvu5 float null, " & _
            "rvu6 float null, " & _
            "rvu7 float null, " & _
            "rvu8 float null, " & _
            "cost_to_perform numeric(19,2) null, " & _
            "def_cond_cd varchar(5) null, " & _
            "operating_phys_ind char(1) null, " & _
            "edi_descriptor_ind char(1) null, " & _
             "unassigned_benefits_lib_id uniqueidentifier null, " & _
            "unassigned_benefits_lib_desc varchar(50) null, " &
            " def_sim_parent_lib uniqueidentifier null, " & _
            "def_sim_parent_lib_desc varchar(50) null, " & _
            "def_sim_parent_pct int null, " & _
            "def_sim_base_lib uniqueidentifier null, " & _
            "def_sim_base_lib_desc varchar(50) null, " & _
            "def_sim_base_pct int null, " & _
            " def_sim_uc_lib uniqueidentifier null, " & _
            "def_sim_uc_lib_desc varchar(50) null, " & _
            "def_sim_uc_pct int null, " & _
            "pricing_amount_lib uniqueidentifier null, " & _
            "pricing_amount_lib_desc varchar(50) null, " & _
            "pricing_amount numeric(19,2) null, " & _
            "pricing_pct int null, " & _
            "pricing_amount_lib_facility uniqueidentifier null, " & _
            "pricing_amount_lib_facility_desc varchar(50) null, " & _
            "pricing_pct_facility int null, " & _
            "user_defined1_amt_library uniqueidentifier null, " & _
            "ud_lib_1_desc varchar(50) null, " & _
            "user_defined1_amount numeric(19,2) null, " & _
            "user_defined1_amt_pct int null, " & _
            "user_defined2_amt_library uniqueidentifier null, " & _
            "ud_lib_2_desc varchar(50) null, " & _
            "user_defined2_amount numeric(19,2) null, " & _
            "user_defined2_amt_pct int null, " & _
            "base_amount_lib_facility uniqueidentifier null, " & _
            "base_amount_lib_facility_desc varchar(50) null, " & _
            "base_amount_facility numeric(19,2) null, " & _
            "base_pct_facility int null, " & _
            "uc_amount_lib_facility uniqueidentifier null, " & _
            "uc_amount_lib_facility_desc varchar(50) null, " & _
            "uc_amount_facility numeric(19,2) null, " & _
            "uc_pct_facility int null," & _
            "adv_sim_mode_ind CHAR(1) ," & _
            "pricing_region_selfpay_lib_id UNIQUEIDENTIFIER NULL," & _
             "pricing_region_lib_id UNIQUEIDENTIFIER NULL, " & _
             "pricing_region_selfpay_lib_desc VARCHAR(80) NULL, " & _
             "pricing_region_lib_desc VARCHAR(80) NULL, " & _
            "zero_dollar_charge_ind char(1) null, " &
            "dme_ind char(1) null " &
            ") " & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Must stay first, since every later statement reads or writes the table it creates.
        gacTransTS(1).Sql = sTemp

        ' Statement 2 copies payer default rows. The insert and select lists match by position, 23
        ' items each; for example, the 22nd select item, form, goes into form_payer. A new column
        ' must be added at the same position in both lists.
        sTemp = "INSERT into " & sFITempTable & _
        "(library_id, payer_id, service_item_id, alt_cpt4_code_id, eff_date, exp_date, def_proc_code_1, def_proc_code_2, " & _
        "def_proc_code_3, def_proc_code_4, def_proc_code_5, def_proc_code_6, def_diag_code_1, def_diag_code_2, def_diag_code_3, " & _
        "def_diag_code_4, create_timestamp, created_by, modified_by, modify_timestamp, alt_rev_code_id, form_payer, def_cond_cd) "
        sTemp = sTemp & "SELECT ac.service_item_lib_id, " & _
            "ac.payer_id, " & _
            "ac.service_item_id, " & _
            "ac.alt_cpt4_code_id, " & _
            "ac.eff_date, " & _
            "ac.exp_date, " & _
            "def_proc_code_1, " & _
            "def_proc_code_2, " & _
            "def_proc_code_3, " & _
            "def_proc_code_4, " & _
            "def_proc_code_5, " & _
            "def_proc_code_6, " & _
            "def_diag_code_1, " & _
            "def_diag_code_2, " & _
            "def_diag_code_3, " & _
            "def_diag_code_4, " & _
            "ac.create_timestamp, " & _
            "ac.created_by, " & _
            "ac.modified_by, " & _
            "ac.modify_timestamp, " & _
            "ac.alt_rev_code_id, " & _
            "form, " & _
            "def_cond_cd "


        sTemp = sTemp & _
            "FROM sim_lib_payer_defaults ac, practice_libraries pl "
        ' Rows without a library are skipped, so every row inserted here has a library_id for the
        ' lookups in statements 4 and 8.
        sTemp = sTemp & "WHERE service_item_lib_id is not null "
        ' Only libraries linked to the current practice through practice_libraries are copied.
        ' Doubling single quotes keeps the practice ID inside its string literal: a value a'b is
        ' written as 'a''b'.
        sTemp = sTemp & "and pl.practice_id = '" & Replace(MITAREXFileMaintRptsGlobals.gcMisc.PracticeID, "'", "''") & "' and ac.service_item_lib_id = pl.library_id  "

        ' Filter fields 1, 2 and 5 name SQLStatement 2 and write their conditions against the ac
        ' alias, so this alias must stay ac.
        gacTransTS(2).Sql = sTemp

        ' Statement 3 adds payer group rows, 15 columns matched by position. Its NOT EXISTS skips
        ' any library, payer and service item already copied by statement 2, so statement 2 must
        ' run first and a default row wins. Example: if both tables hold L1/P1/X and only the
        ' groups table holds L1/P2/X, the FI table ends with the default row for P1 and the group
        ' row for P2.
        sTemp = "INSERT into " & sFITempTable & _
        "(library_id, payer_id, service_item_id, alert_msg, create_timestamp, created_by, modified_by, modify_timestamp,fqhc_enc_ind, cpt4_rollup_ind, " & _
        "revcode_rollup_ind, operating_phys_ind, edi_descriptor_ind,zero_dollar_charge_ind, dme_ind ) "
        sTemp = sTemp & "SELECT slpg.service_item_lib_id, " & _
            "slpg.payer_id, " & _
            "slpg.service_item_id, " & _
            "slpg.alert_msg, " & _
            "slpg.create_timestamp, " & _
            "slpg.created_by, " & _
            "slpg.modified_by, " & _
            "slpg.modify_timestamp,slpg.fqhc_enc_ind, slpg.cpt4_rollup_ind, slpg.revcode_rollup_ind, " & _
            "slpg.operating_phys_ind, slpg.edi_descriptor_ind, slpg.zero_dollar_charge_ind, slpg.dme_ind "
        ' Unlike statement 2, there is no practice_libraries join here; the rows are limited only
        ' by the NOT EXISTS and by any appended filter fragments.
        sTemp = sTemp & "FROM sim_lib_payer_groups slpg "
        sTemp = sTemp & "WHERE NOT EXISTS (SELECT * FROM " & sFITempTable & " WHERE library_id = slpg.service_item_lib_id "
        sTemp = sTemp & "AND payer_id = slpg.payer_id "
        ' The text ends at the subquery's closing parenthesis, so fragments from filter fields 3
        ' and 4, which start with AND, attach to the outer WHERE and the slpg alias.
        sTemp = sTemp & "AND service_item_id = slpg.service_item_id )"

        gacTransTS(3).Sql = sTemp

        ' Statement 4 looks up library names only among libraries whose library_type is 'SI'; a
        ' library_id with no such match keeps a null library_name.
        sTemp = "UPDATE " & sFITempTable & " "
        sTemp = sTemp & "SET library_name = " & _
                "lib.description " & _
            "FROM library_mstr lib " & _
            "WHERE " & sFITempTable & ".library_id = lib.library_id and lib.library_type = 'SI'"

        ' The "~" passed here is the separator this routine uses between SET assignments (see
        ' statements 8 and 16). Any UPDATE added later with several assignments must separate them
        ' with ~ rather than commas.
        sTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTemp, "~")

        gacTransTS(4).Sql = sTemp

        ' Statement 5 fills payer_name from payer_mstr for rows from both inserts, since both copy
        ' payer_id.
        sTemp = "UPDATE " & sFITempTable & " "
        sTemp = sTemp & "SET payer_name = " & _
                    "p.payer_name " & _
                "FROM payer_mstr p " & _
                "WHERE " & sFITempTable & ".payer_id = p.payer_id"

        sTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTemp, "~")

        gacTransTS(5).Sql = sTemp

        ' Statement 6 builds creator_name as last name, comma and space, first name, space, middle
        ' initial, joined with the database's concatenation operator. isnull turns each missing
        ' part into an empty string, so one null part does not blank the whole name: last L, first
        ' F and a null mi give 'L, F '.
        sTemp = "UPDATE " & sFITempTable & " "
        sTemp = sTemp & "SET creator_name = isnull(um.last_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & _
            MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um.mi,'') " & _
            "FROM user_mstr um WHERE " & sFITempTable & ".created_by = um.user_id"
        sTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTemp, "~")

        gacTransTS(6).Sql = sTemp

        ' Statement 7 uses the same name formula on modified_by to fill sig_name; keep the two
        ' formulas in step so both name columns look alike.
        sTemp = "UPDATE " & sFITempTable & " "
        sTemp = sTemp & "SET sig_name = isnull(um.last_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & _
            MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um.mi,'') " & _
            "FROM user_mstr um WHERE " & sFITempTable & ".modified_by = um.user_id"

        sTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTemp, "~")

        gacTransTS(7).Sql = sTemp

        ' Statement 8 copies master data from service_item_mstr, matching on both library and
        ' service item, so the same item ID in two libraries gets each library's own values. It
        ' must come before statements 9 to 14, which read the CPT4 code, the modifiers,
        ' place_of_service, department, modality, component and form_svc that only this statement
        ' sets.
        sTemp = "UPDATE " & sFITempTable & " "
        sTemp = sTemp & "SET service_item_desc = sm.description~ " & _
            "cpt4_code_id = sm.cpt4_code_id~ " & _
            "revenue_code = sm.revenue_code~ " & _
            "department = sm.department~ " & _
            "modality = sm.modality~ " & _
            "component = sm.component~ " & _
            "place_of_service = sm.place_of_service~ " & _
            "modifier_1 = sm.modifier_1~ " & _
            "modifier_2 = sm.modifier_2~ " & _
            "narrative = sm.narrative~ " & _
            "rvu1 = sm.rvu1~ " & _
            "rvu2 = sm.rvu2~ " & _
            "rvu3 = sm.rvu3~ " & _
            "rvu4 = sm.rvu4~ " & _
            "rvu5 = sm.rvu5~ " & _
            "rvu6 = sm.rvu6~ " & _
            "rvu7 = sm.rvu7~ " & _
            "rvu8 = sm.rvu8~ " & _
            "pat_resp_ind = sm.pat_resp_ind~ " & _
            "aftercare_days = sm.aftercare_days~ " & _
            "form_svc = sm.form~ " & _
            "cost_to_perform = sm.cost_to_perform " & _
            "FROM service_item_mstr sm WHERE " & sFITempTable & ".library_id = sm.service_item_lib_id and " & sFITempTable & ".service_item_id = sm.service_item_id"

        ' The master's form column goes into form_svc, kept apart from form_payer, which statement
        ' 2 fills. The last assignment, cost_to_perform, has no ~ after it because FROM follows.
        sTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTemp, "~")

        gacTransTS(8).Sql = sTemp

        sTemp = "UPDATE " & sFITempTable & " "
        ' Statement 9 finds the CPT4 description by joining the code and both modifiers,
        ' concatenated, to cp.cpt4_code_id. The three values written by statement 8 together must
        ' spell one cpt4_code_mstr key.
        sTemp = sTemp & "SET cpt4_desc = cp.description " & _
            "FROM cpt4_code_mstr cp WHERE " & sFITempTable & ".cpt4_code_id + " & sFITempTable & ".modifier_1 + " & sFITempTable & ".modifier_2 = cp.cpt4_code_id"

        sTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTemp, "~")

        gacTransTS(9).Sql = sTemp

        sTemp = "UPDATE " & sFITempTable & " "
        ' Statements 10 to 15 turn codes into descriptions, looked up in code_tables by code and
        ' code_type or in mstr_lists by item ID and list type. A code with no row of the right
        ' type leaves its description null.
        sTemp = sTemp & "SET place_of_service_desc = ct.description " & _
            "FROM code_tables ct WHERE " & sFITempTable & ".place_of_service = ct.code and ct.code_type = 'place_serv' "

        sTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTemp, "~")

        gacTransTS(10).Sql = sTemp

        sTemp = "UPDATE " & sFITempTable & " "
        ' Department and modality are matched as mstr_lists item IDs, whereas place of service,
        ' component and both forms go through code_tables.
        sTemp = sTemp & "SET department_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml WHERE " & sFITempTable & ".department = ml.mstr_list_item_id and ml.mstr_list_type = 'department' "

        sTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTemp, "~")

        gacTransTS(11).Sql = sTemp

        sTemp = "UPDATE " & sFITempTable & " "
        sTemp = sTemp & "SET modality_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml WHERE " & sFITempTable & ".modality = ml.mstr_list_item_id and ml.mstr_list_type = 'modality' "

        sTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTemp, "~")

        gacTransTS(12).Sql = sTemp

        sTemp = "UPDATE " & sFITempTable & " "
        ' Component codes are looked up under code_type 'sys_component'; report column Component
        ' names this statement as "13".
        sTemp = sTemp & "SET component_desc = ct.description " & _
            "FROM code_tables ct WHERE " & sFITempTable & ".component = ct.code and ct.code_type = 'sys_component' "

        sTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTemp, "~")

        gacTransTS(13).Sql = sTemp

        ' Statements 14 and 15 both read code_type 'sys_forms'. Statement 14 uses form_svc from
        ' statement 8 and statement 15 uses form_payer from statement 2, so group rows from
        ' statement 3 never get a form_payer_desc.
        sTemp = "UPDATE " & sFITempTable & " "
        sTemp = sTemp & "SET form_svc_desc = ct.description " & _
            "FROM code_tables ct WHERE " & sFITempTable & ".form_svc = ct.code and ct.code_type = 'sys_forms' "

        sTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTemp, "~")

        gacTransTS(14).Sql = sTemp

        sTemp = "UPDATE " & sFITempTable & " "
        sTemp = sTemp & "SET form_payer_desc = ct.description " & _
            "FROM code_tables ct WHERE " & sFITempTable & ".form_payer = ct.code and ct.code_type = 'sys_forms' "

        sTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTemp, "~")

        gacTransTS(15).Sql = sTemp

        ' Statement 16 has no join condition on the FI table, so every row receives the same three
        ' values from the current enterprise's enterprise_prefs row. For example, a 'Y'
        ' adv_sim_mode_ind there shows as 'Y' on every report line.
        sTemp = "UPDATE " & sFITempTable & " " _
                & "SET adv_sim_mode_ind = ep.adv_sim_mode_ind~ " _
                & "pricing_region_selfpay_lib_id = ep.pricing_region_selfpay_lib_id~ " _
                & "pricing_region_lib_id = ep.pricing_region_lib_id " _
                & "FROM enterprise_prefs ep " _
                & "WHERE ep.enterprise_id = " & MITAREXFileMaintRptsGlobals.gcMisc.EnterpriseID

        sTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTemp, "~")

        gacTransTS(16).Sql = sTemp

        ' Five filter fields, indexes 1 to 5. SQLStatement names the statement a field belongs to:
        ' the ac fragments go with statement 2 and the slpg fragments with statement 3. Each
        ' library and payer filter therefore appears twice, once for each insert.
        ReDim modReport.gacFilterFields(5)

        For a = 1 To UBound(modReport.gacFilterFields)
            modReport.gacFilterFields(a) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Next a

        With modReport.gacFilterFields(1)
            .DataType = 21
            .TabType = CStr(14)
            .SQLStatement = 2
            ' Each fragment starts with AND so it can follow the WHERE that its statement already
            ' has.
            .TempTableSQL = "AND ac.service_item_lib_id = " & sLBTempTable & ".library_id"
            .IncludeFilter = True
        End With

        With modReport.gacFilterFields(2)
            .DataType = 21
            .TabType = CStr(13)
            .SQLStatement = 2
            ' The PY counterpart of field 1, restricting statement 2 rows to payers that appear in
            ' the PY table.
            .TempTableSQL = "AND ac.payer_id = " & sPYTempTable & ".payer_id"
            .IncludeFilter = True
        End With

        With modReport.gacFilterFields(3)
            .DataType = 21
            .TabType = CStr(14)
            .SQLStatement = 3
            ' Fields 3 and 4 repeat the library and payer joins of fields 1 and 2 against the slpg
            ' alias of statement 3, so both sources of rows are filtered alike.
            .TempTableSQL = "AND slpg.service_item_lib_id = " & sLBTempTable & ".library_id"
            .IncludeFilter = True
        End With

        With modReport.gacFilterFields(4)
            .DataType = 21
            .TabType = CStr(13)
            .SQLStatement = 3
            .TempTableSQL = "AND slpg.payer_id = " & sPYTempTable & ".payer_id"
            .IncludeFilter = True
        End With

        With modReport.gacFilterFields(5)
            ' The Active Codes option keeps rows whose eff_date is on or before today and whose
            ' exp_date is on or after today. Both sides are 8-character YYYYMMDD strings, which
            ' sort in the same order as the dates they hold, so the string comparison gives the
            ' date comparison. Because it uses the ac alias, it applies only to statement 2.
            .SQLInfo = "and (ac.eff_date <= " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConvert("getdate()", "char(8)", "YYYYMMDD") & "and ac.exp_date >= " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConvert("getdate()", "char(8)", "YYYYMMDD") & ")"
            .DataType = 22
            .CaptionInfo = "Active Codes"
            .DefaultData = "'N'"
            .SQLStatement = 2
            ' Unlike the four join filters above, this field has IncludeFilter False and a quoted
            ' default of 'N'.
            .IncludeFilter = False
        End With

        ' The report's final select reads only the FI table, so every column it lists must be
        ' declared in statement 1.
        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sFITempTable

            ' library_id is selected to supply the Library ID drill column. The order of this list
            ' does not have to match the order of the report column blocks; columns are tied to it
            ' by FilterColumn.
            .Columns = "library_name, payer_name, service_item_id, service_item_desc, cpt4_code_id, modifier_1, modifier_2, cpt4_desc, " & _
                "place_of_service_desc, department_desc, modality_desc, component_desc, alt_cpt4_code_id, eff_date, exp_date, " & _
                "form_svc_desc, form_payer_desc, rvu1, rvu2, rvu3, rvu4, revenue_code,  " & _
                "alt_rev_code_id, aftercare_days, narrative, def_proc_code_1, def_proc_code_2, def_proc_code_3, def_proc_code_4, " & _
                "def_proc_code_5, def_proc_code_6, def_diag_code_1, def_diag_code_2, def_diag_code_3, def_diag_code_4, pat_resp_ind, " & _
                "alert_msg, create_timestamp, creator_name, modify_timestamp, sig_name, library_id, fqhc_enc_ind, cpt4_rollup_ind, " & _
                "revcode_rollup_ind, rvu5, rvu6, rvu7, rvu8, cost_to_perform, def_cond_cd, operating_phys_ind, edi_descriptor_ind, " & _
                "adv_sim_mode_ind, pricing_region_selfpay_lib_desc, pricing_region_lib_desc, " & _
                "unassigned_benefits_lib_desc, " & _
                "def_sim_parent_lib_desc, def_sim_parent_pct, def_sim_base_lib_desc, def_sim_base_pct, " & _
                 "def_sim_uc_lib_desc, def_sim_uc_pct, " & _
                "pricing_amount_lib_desc, pricing_amount, pricing_pct, " & _
                "pricing_amount_lib_facility_desc, pricing_pct_facility, " & _
                "ud_lib_1_desc, user_defined1_amount, user_defined1_amt_pct, " & _
                "ud_lib_2_desc, user_defined2_amount, user_defined2_amt_pct, " & _
                "base_amount_lib_facility_desc, base_pct_facility, base_amount_facility, " & _
                "uc_amount_lib_facility_desc, uc_amount_facility, uc_pct_facility, " & _
                "zero_dollar_charge_ind, dme_ind  "

            ' Matches SortOrder 1, 2 and 3 on the first three report columns: library name, then
            ' payer name, then service item.
            .OrderBy = "order by library_name, payer_name, service_item_id "
        End With
        ' Bound 82 fits exactly the 82 column blocks below, at indexes 1 to 82. Adding a block
        ' without raising this bound causes an index error that goes to Init_Error.
        ReDim modReport.gacColumns(82)
        For a = 1 To UBound(modReport.gacColumns)
            modReport.gacColumns(a) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            ' FilterType 6 is the default for every column; blocks that need another type override
            ' it.
            modReport.gacColumns(a).FilterType = 6
        Next a

        ' a is the position of the next column, and each block ends with a = a + 1, so column
        ' order follows block order and moving a block moves its column.
        a = 1
        With modReport.gacColumns(a)
            .ColumnName = "Lib Name"
            .ColumnWidth = 106
            .FilterColumn = "library_name"
            .SkipLine = True
            .PageBreak = True
            .ColumnAlias = 1373
            .SortOrder = 1
            ' "4" is the index of the UPDATE that fills library_name. In the same way, "5" goes
            ' with payer_name, "6" and "7" with the two name columns, and "9" to "15" with the
            ' description columns. Renumbering the statements means updating these strings.
            .SQLStatement = "4"
            .FilterType = 1
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .SkipLine = True
            .PageBreak = True
            .ColumnAlias = 579
            .SortOrder = 2
            .SQLStatement = "5"
            .FilterType = 1
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Sv It"
            .ColumnWidth = 36
            .FilterColumn = "service_item_id"
            .ColumnAlias = 118
            ' Third sort key, after library and payer, matching the select's ORDER BY.
            .SortOrder = 3
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 80
            .FilterColumn = "service_item_desc"
            .ColumnAlias = 119
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "CPT4"
            .ColumnWidth = 72
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = 1307
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Mod1"
            .ColumnWidth = 000
            .FilterColumn = "modifier_1"
            .ColumnAlias = 120
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Mod2"
            .ColumnWidth = 000
            .FilterColumn = "modifier_2"
            .ColumnAlias = 121
        End With
        a = a + 1

        ' Filled only when statement 9 finds the concatenated code and modifiers in
        ' cpt4_code_mstr.
        With modReport.gacColumns(a)
            .ColumnName = "CPT4 Desc"
            .ColumnWidth = 80
            .FilterColumn = "cpt4_desc"
            .ColumnAlias = 117
            .SQLStatement = "9"
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 000
            .FilterColumn = "place_of_service_desc"
            .ColumnAlias = 148
            .SQLStatement = "10"
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Department"
            .ColumnWidth = 000
            .FilterColumn = "department_desc"
            .ColumnAlias = 702
            .SQLStatement = "11"
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Modality"
            .ColumnWidth = 000
            .FilterColumn = "modality_desc"
            .ColumnAlias = 146
            .SQLStatement = "12"
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Component"
            .ColumnWidth = 000
            .FilterColumn = "component_desc"
            .ColumnAlias = 1618
            .SQLStatement = "13"
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Alt CPT4"
            .ColumnWidth = 72
            .FilterColumn = "alt_cpt4_code_id"
            .ColumnAlias = 1622
        End With
        a = a + 1

        ' eff_date and exp_date are stored as char(8) text, not datetime; they use FormatCol 13
        ' and FilterType 2, while the datetime timestamps use 39 and 9. Only statement 2 rows
        ' carry them.
        With modReport.gacColumns(a)
            .ColumnName = "Eff Dt"
            .ColumnWidth = 58
            .FilterColumn = "eff_date"
            .FormatCol = 13
            .ColumnAlias = 1308
            .FilterType = 2
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "exp_date"
            .FormatCol = 13
            .ColumnAlias = 1309
            .FilterType = 2
        End With
        a = a + 1

        ' Shows the form_svc description from statement 14; FilterType 6 repeats the loop default
        ' explicitly.
        With modReport.gacColumns(a)
            .ColumnName = "Form-Master"
            .ColumnWidth = 0
            .FilterColumn = "form_svc_desc"
            .FilterType = 6
            .ColumnAlias = 1405
            .SQLStatement = "14"
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Form-Payer"
            .ColumnWidth = 80
            .FilterColumn = "form_payer_desc"
            .FilterType = 6
            .ColumnAlias = 1623
            .SQLStatement = "15"
        End With
        a = a + 1

        ' "##0.00" shows two decimals and at least one integer digit: 1.5 displays as 1.50 and
        ' 0.257 as 0.26. All eight RVU columns use the same format, FilterType 7 and ColumnAlign
        ' 2.
        With modReport.gacColumns(a)
            .ColumnName = "RVU 1"
            .ColumnWidth = 33
            .FilterColumn = "rvu1"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = 129
            .FilterType = 7
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "RVU 2"
            .ColumnWidth = 33
            .FilterColumn = "rvu2"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = 131
            .FilterType = 7
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "RVU 3"
            .ColumnWidth = 33
            .FilterColumn = "rvu3"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = 133
            .FilterType = 7
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "RVU 4"
            .ColumnWidth = 33
            .FilterColumn = "rvu4"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = 135
            .FilterType = 7
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "RVU 5"
            .ColumnWidth = 33
            .FilterColumn = "rvu5"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = 1795
            .FilterType = 7
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "RVU 6"
            .ColumnWidth = 33
            .FilterColumn = "rvu6"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = 1797
            .FilterType = 7
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "RVU 7"
            .ColumnWidth = 33
            .FilterColumn = "rvu7"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = 1799
            .FilterType = 7
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "RVU 8"
            .ColumnWidth = 33
            .FilterColumn = "rvu8"
            .ColumnFormat = "##0.00"
            .ColumnAlign = 2
            .ColumnAlias = 1801
            .FilterType = 7
        End With
        a = a + 1

        ' Comes from service_item_mstr through statement 8, whereas the alternate revenue code in
        ' the next block comes from the payer defaults in statement 2.
        With modReport.gacColumns(a)
            .ColumnName = "Rv Cd"
            .ColumnWidth = 33
            .FilterColumn = "revenue_code"
            .ColumnAlias = 150
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Alt Rv Cd"
            .ColumnWidth = 33
            .FilterColumn = "alt_rev_code_id"
            .ColumnAlias = 1624
        End With
        a = a + 1

        ' aftercare_days is an integer column and uses FilterType 3, the same type as the int
        ' percent columns further down.
        With modReport.gacColumns(a)
            .ColumnName = "Aft Care"
            .ColumnWidth = 000
            .FilterColumn = "aftercare_days"
            .ColumnAlign = 2
            .ColumnAlias = 151
            .FilterType = 3
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Narrative"
            .ColumnWidth = 000
            .FilterColumn = "narrative"
            .ColumnAlias = 200
        End With
        a = a + 1

        ' The six procedure and four diagnosis defaults are copied only by statement 2, so rows
        ' added by statement 3 leave them empty.
        With modReport.gacColumns(a)
            .ColumnName = "Proc 1"
            .ColumnWidth = 36
            .FilterColumn = "def_proc_code_1"
            .ColumnAlias = 1625
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Proc 2"
            .ColumnWidth = 36
            .FilterColumn = "def_proc_code_2"
            .ColumnAlias = 1626
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Proc 3"
            .ColumnWidth = 36
            .FilterColumn = "def_proc_code_3"
            .ColumnAlias = 1627
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Proc 4"
            .ColumnWidth = 36
            .FilterColumn = "def_proc_code_4"
            .ColumnAlias = 1628
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Proc 5"
            .ColumnWidth = 36
            .FilterColumn = "def_proc_code_5"
            .ColumnAlias = 1629
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Proc 6"
            .ColumnWidth = 36
            .FilterColumn = "def_proc_code_6"
            .ColumnAlias = 1630
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Diag 1"
            .ColumnWidth = 36
            .FilterColumn = "def_diag_code_1"
            .ColumnAlias = 1631
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Diag 2"
            .ColumnWidth = 36
            .FilterColumn = "def_diag_code_2"
            .ColumnAlias = 1632
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Diag 3"
            .ColumnWidth = 36
            .FilterColumn = "def_diag_code_3"
            .ColumnAlias = 1633
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Diag 4"
            .ColumnWidth = 36
            .FilterColumn = "def_diag_code_4"
            .ColumnAlias = 1634
        End With
        a = a + 1

        ' Single-character indicator columns share width 24, ColumnAlign 1 and FormatCol 45;
        ' Advanced SIM Mode below is the only flag column without FormatCol 45.
        With modReport.gacColumns(a)
            .ColumnName = "Rsp"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "pat_resp_ind"
            .FormatCol = 45
            .ColumnAlias = 1619
        End With
        a = a + 1

        ' alert_msg is copied only by statement 3, so rows that come from the payer defaults leave
        ' it empty.
        With modReport.gacColumns(a)
            .ColumnName = "Alert Msg"
            .ColumnWidth = 000
            .FilterColumn = "alert_msg"
            .ColumnAlias = 1635
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 64
            .FilterType = 9
        End With
        a = a + 1

        ' creator_name is the formatted name built by statement 6, which this column names as "6".
        With modReport.gacColumns(a)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator_name"
            .ColumnAlias = 65
            .SQLStatement = "6"
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 66
            .FilterType = 9
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "sig_name"
            .SQLStatement = "7"
            .ColumnAlias = 67
        End With
        a = a + 1

        ' The only column with a negative width. It carries library_id and is the one column
        ' marked DrillColumn.
        With modReport.gacColumns(a)
            .ColumnName = "Library ID"
            .ColumnWidth = -1
            .FilterColumn = "library_id"
            .DrillColumn = True
            .ColumnAlias = 1322
        End With
        a = a + 1

        ' This flag and the roll-up, DME, operating-physician, EDI and zero-charge flags are
        ' copied only by statement 3.
        With modReport.gacColumns(a)
            .ColumnName = "Qualifying Encounter"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "fqhc_enc_ind"
            .FormatCol = 45
            .ColumnAlias = 1636
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "CPT4 Roll Up"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "cpt4_rollup_ind"
            .ColumnAlias = 1637
            .FormatCol = 45
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Revenue Roll Up"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "revcode_rollup_ind"
            .FormatCol = 45
            .ColumnAlias = 1638
        End With
        a = a + 1

        ' cost_to_perform is numeric(19,2) from statement 8 and shares FilterType 5 with the price
        ' columns further down.
        With modReport.gacColumns(a)
            .ColumnName = "Cost to Perform"
            .ColumnWidth = 53
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = "cost_to_perform"
            .ColumnAlias = 1803
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "DME"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "dme_ind"
            .FormatCol = 45
            .ColumnAlias = 3250
        End With
        a = a + 1

        ' def_cond_cd is copied only by statement 2.
        With modReport.gacColumns(a)
            .ColumnName = "Def Cond Cd"
            .ColumnWidth = 36
            .FilterColumn = "def_cond_cd"
            .ColumnAlias = 2096
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Send Op Phys"
            .ColumnWidth = 24
            .FilterColumn = "operating_phys_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 2098
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "EDI Descriptor Ind"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "edi_descriptor_ind"
            .FormatCol = 45
            .ColumnAlias = 2554
        End With
        a = a + 1

        ' Filled by statement 16 from enterprise_prefs; this flag uses FilterType 1 rather than
        ' FormatCol 45.
        With modReport.gacColumns(a)
            .ColumnName = "Advanced SIM Mode"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterType = 1
            .FilterColumn = "adv_sim_mode_ind"
            .ColumnAlias = 2640
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Self Pay Pricing Region Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = 6
            .FilterColumn = "pricing_region_selfpay_lib_desc"
            .ColumnAlias = 2641
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Default Pricing Region Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = 6
            .FilterColumn = "pricing_region_lib_desc"
            .ColumnAlias = 2642
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Unassigned Benefits Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = 6
            .FilterColumn = "unassigned_benefits_lib_desc"
            .ColumnAlias = 2643
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Parent SIM Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = 6
            .FilterColumn = "def_sim_parent_lib_desc"
            .ColumnAlias = 2644
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Parent SIM Lib Pricing Pct"
            .ColumnWidth = 33
            .ColumnFormat = "#0 %"
            .ColumnAlign = 0
            .FilterType = 3
            .FilterColumn = "def_sim_parent_pct"
            .ColumnAlias = 2645
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Alternative SIM Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = 6
            .FilterColumn = "def_sim_base_lib_desc"
            .ColumnAlias = 2646
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Alternative SIM Lib Pricing Pct"
            .ColumnWidth = 33
            .ColumnFormat = "#0 %"
            .ColumnAlign = 0
            .FilterType = 3
            .FilterColumn = "def_sim_base_pct"
            .ColumnAlias = 2647
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Second Alternative SIM Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = 6
            .FilterColumn = "def_sim_uc_lib_desc"
            .ColumnAlias = 2648
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Second Alternative Lib Pricing Pct"
            .ColumnWidth = 33
            .ColumnFormat = "#0 %"
            .ColumnAlign = 0
            .FilterType = 3
            .FilterColumn = "def_sim_uc_pct"
            .ColumnAlias = 2649
        End With
        a = a + 1


        ' The pricing blocks come in groups of library, amount and percent. Their order here
        ' differs from the select list; for example, the facility groups are selected as library,
        ' percent, amount. When editing, check FilterColumn rather than position.
        With modReport.gacColumns(a)
            .ColumnName = "Child Non-Facility Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = 6
            .FilterColumn = "pricing_amount_lib_desc"
            .ColumnAlias = 2650
        End With
        a = a + 1

        ' Price columns use FilterType 5 and width 66.
        With modReport.gacColumns(a)
            .ColumnName = "Current Non Facility Price"
            .ColumnWidth = 66
            .ColumnAlign = 0
            .FilterType = 5
            .FilterColumn = "pricing_amount"
            .ColumnAlias = 2652
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Child Non-Facility Lib Pricing Pct"
            .ColumnWidth = 33
            .ColumnFormat = "#0 %"
            .ColumnAlign = 0
            .FilterType = 3
            .FilterColumn = "pricing_pct"
            .ColumnAlias = 2653
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Child Facility Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = 6
            .FilterColumn = "pricing_amount_lib_facility_desc"
            .ColumnAlias = 2651
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "Child Facility Lib Pricing Pct"
            .ColumnWidth = 33
            .ColumnFormat = "#0 %"
            .ColumnAlign = 0
            .FilterType = 3
            .FilterColumn = "pricing_pct_facility"
            .ColumnAlias = 2654
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "User Def 1 Child Non-Fac Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = 6
            .FilterColumn = "ud_lib_1_desc"
            .ColumnAlias = 2655
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "User Def 1 Cur Non Fac Price"
            .ColumnWidth = 66
            .ColumnAlign = 0
            .FilterType = 5
            .FilterColumn = "user_defined1_amount"
            .ColumnAlias = 2656
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "User Def 1 Child Non-Fac Pricing Pct"
            .ColumnWidth = 33
            .ColumnFormat = "#0 %"
            .ColumnAlign = 0
            .FilterType = 3
            .FilterColumn = "user_defined1_amt_pct"
            .ColumnAlias = 2657
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "User Def 2 Child Non-Fac Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = 6
            .FilterColumn = "ud_lib_2_desc"
            .ColumnAlias = 2658
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "User Def 2 Cur Non Fac Price"
            .ColumnWidth = 66
            .ColumnAlign = 0
            .FilterType = 5
            .FilterColumn = "user_defined2_amount"
            .ColumnAlias = 2659
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "User Def 2 Child Non-Fac Pricing Pct"
            .ColumnWidth = 33
            .ColumnFormat = "#0 %"
            .ColumnAlign = 0
            .FilterType = 3
            .FilterColumn = "user_defined2_amt_pct"
            .ColumnAlias = 2660
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "User Def 1 Child Fac Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = 6
            .FilterColumn = "base_amount_lib_facility_desc"
            .ColumnAlias = 2661
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "User Def 1 Cur Fac Price"
            .ColumnWidth = 66
            .ColumnAlign = 0
            .FilterType = 5
            .FilterColumn = "base_amount_facility"
            .ColumnAlias = 2662
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "User Def 1 Child Fac Pricing Pct"
            .ColumnWidth = 33
            .ColumnFormat = "#0 %"
            .ColumnAlign = 0
            .FilterType = 3
            .FilterColumn = "base_pct_facility"
            .ColumnAlias = 2663
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "User Def 2 Child Fac Lib"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterType = 6
            .FilterColumn = "uc_amount_lib_facility_desc"
            .ColumnAlias = 2664
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "User Def 2 Cur Fac Price"
            .ColumnWidth = 66
            .ColumnAlign = 0
            .FilterType = 5
            .FilterColumn = "uc_amount_facility"
            .ColumnAlias = 2665
        End With
        a = a + 1

        With modReport.gacColumns(a)
            .ColumnName = "User Def 2 Child Fac Pricing Pct"
            .ColumnWidth = 33
            .ColumnFormat = "#0 %"
            .ColumnAlign = 0
            .FilterType = 3
            .FilterColumn = "uc_pct_facility"
            .ColumnAlias = 2666
        End With
        a = a + 1

        ' Last block, index 82, which fills the array exactly.
        With modReport.gacColumns(a)
            .ColumnName = "Send $0 charge on claim"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "zero_dollar_charge_ind"
            .FormatCol = 45
            .ColumnAlias = 3155
        End With
        a = a + 1

' Both the normal path and the error path pass through here and call ReRaiseError before leaving.
Init_Exit:
        MITAREXFileMaintRptsGlobals.gcMisc.ReRaiseError()
        Exit Sub
Init_Error:
        ' Reports the error with this module's and routine's names, then jumps back to Init_Exit.
        MITAREXFileMaintRptsGlobals.gcMisc.MMErrorMsg(Err(), "modSIMPayer", "NGSetupSIMPayer")
        GoTo Init_Exit
    End Sub

End Module
