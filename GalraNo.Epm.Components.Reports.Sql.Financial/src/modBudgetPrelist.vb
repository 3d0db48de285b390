' Defines a budget prelist report by filling shared module-level arrays and objects. Nothing here
' runs SQL; it only stores statements and settings for the report engine. gacTempTbls names two
' temporary tables. gacTransTS holds 27 ordered SQL steps: they create the prelist table, insert
' qualifying account budgets, then update each row with guarantor details and decoded
' descriptions. gacFilterFields adds a create-date filter and a practice filter, gcTrans is the
' final select over the filled table, and gacColumns describes the 59 report columns. Step order
' matters: later steps only update rows that step 2 inserted.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security
Module modBudgetPrelist
  ''' <summary>
  ''' Every shared structure is resized with ReDim without Preserve, so a second call throws away
  ''' whatever an earlier call stored. All arrays are used from index 1. ReDim x(n) gives indexes 0
  ''' to n, and slot 0 is never assigned here.
  ''' </summary>
  Public Sub NGSetupBudgetPrelistRpt()
    Dim sSQL As String
    Dim iRptTblCount As Int16
    Dim iRptColumnCount As Int16
    Dim iFilterCount As Int16
    Dim rptFuncs As New Reports.Functions.MITAREXReportFunctions
    ' The database date formatted as YYYYMMDD. It is used only to build the default range of the
    ' create-date filter below.
    Dim sToday As String = gcODBC.DBGetDateTime("YYYYMMDD")
    ' Fetched with the same call and format as sToday. It supplies the second bound of the default
    ' create-date range.
    Dim sFiscalYear As String = gcODBC.DBGetDateTime("YYYYMMDD")
    '
    ' RESIZE ALL ARRAYS HERE
    '
    ReDim gacTempTbls(2)
    ' Gives each of the two temp-table slots a fresh object before its properties are set. The
    ' same counter variable is reused later for the step and column loops.
    For iRptTblCount = 1 To UBound(gacTempTbls)
      gacTempTbls(iRptTblCount) = New BelraVo
    Next

    ' sPrelistTempTbl is the table that every gacTransTS step creates, fills or updates, and that
    ' gcTrans selects from. sReportTempTbl is referenced only by the practice filter's
    ' TempTableSQL.
    Dim sPrelistTempTbl As String = gcReportMisc.GetRptTempTableName("FI")
    Dim sReportTempTbl As String = gcReportMisc.GetRptTempTableName("PR")
    ' The prelist table is registered with type 1 and TempTblAll True.
    With gacTempTbls(1)
      .TempTblName = sPrelistTempTbl
      .TempTblType = 1
      .TempTblAll = True
    End With
    ' The second table has type 6, the same number used for the practice filter's TabType and for
    ' each column's default FilterType.
    With gacTempTbls(2)
      .TempTblName = sReportTempTbl
      .TempTblType = 6
      .TempTblAll = False
    End With
    '
    ' All Account Transactions
    '
    ReDim gacTransTS(27)
    ' gayFilterSQLType is sized together with gacTransTS so that each step index has its own
    ' filter SQL type.
    ReDim gayFilterSQLType(27)


    ' Each step slot gets a new object and filter SQL type 1. The bound of 27 equals the highest
    ' step index assigned below, so adding a step means enlarging both ReDim statements.
    For iRptTblCount = 1 To UBound(gacTransTS)
      gacTransTS(iRptTblCount) = New MITAREXTransTSType
      gayFilterSQLType(iRptTblCount) = 1
    Next
    '
    ' Add tran for perm table with data
    '
    sSQL = gcODBC.CreateTempTableConversion(sPrelistTempTbl, Nothing)
    ' Only practice_id is NOT NULL. The insert in step 2 fills the account and budget fields, and
    ' the later update steps fill the name, address and description fields. Any column no step
    ' sets stays null.
    sSQL = sSQL & " (practice_id char(4) NOT NULL,  process_date varchar(8) null, acct_id uniqueidentifier null, acct_nbr numeric null, guar_id uniqueidentifier NULL, guar_type char(1) null, last_budget_letter_date char(8) null, budget_start_date char(8) null, budget_due_date char(8) null, budget_cycle char(5) null, budget_cycle_desc varchar(50) null, budget_num_payments numeric, budget_payment_amt numeric(19,2) null, budget_total_amt numeric(19,2) null, budget_delinquent_date char(8) null, budget_defunct_date char(8) null, budget_termination_date char(8) null, budget_remaining_amt numeric(19,2) null, budget_type char(1) null, budget_type_desc varchar(40) null,  create_timestamp datetime null, created_by int null, modify_timestamp datetime null, modified_by int null, creator_name varchar(40) null, sig_name varchar(40) null, name varchar(215) null, ssn char(9) null, date_of_birth char(8) null, patient_age char(8) null, sex char(1) null, sex_desc varchar(30) null, address_line_1 varchar(55) null, address_line_2 varchar(55) null, city varchar(35) null, state char(3) null, zip char(9) null, phone varchar(10) null, country_id uniqueidentifier null, country_desc varchar(100) null, county_id uniqueidentifier null, county_desc varchar(100) null, contact varchar(40) null, contact_phone char(10) null, contact_phone_ext char(5) null, fax varchar(10) null, day_phone char(10) null, day_phone_ext varchar(10) null, email_address char(80) null, person_nbr char(12) null,  "
    sSQL = sSQL & "uds_homeless_status_id uniqueidentifier null, uds_homeless_status_desc varchar(100) null, uds_migrant_worker_status_id uniqueidentifier null, "
    sSQL = sSQL & "uds_migrant_worker_status_desc varchar(100) null, uds_language_barrier_id uniqueidentifier null, uds_language_barrier_desc varchar(100) null, "
    sSQL = sSQL & "uds_primary_med_coverage_id uniqueidentifier null, uds_primary_med_coverage_desc varchar(100) null, uds_race_desc varchar(255), "
    sSQL = sSQL & "uds_ethnicity_id uniqueidentifier null, uds_ethnicity_desc varchar(100) null, uds_tribal_affiliation_id uniqueidentifier null, "
    sSQL = sSQL & "uds_tribal_affiliation_desc varchar(100) null, uds_blood_quantum_id uniqueidentifier null, uds_blood_quantum_desc varchar(100) null, "
    sSQL = sSQL & "uds_school_hlth_ctr_id uniqueidentifier null, uds_school_hlth_ctr_desc varchar(100), uds_pub_hsng_pri_care_id uniqueidentifier null, "
    sSQL = sSQL & "uds_pub_hsng_pri_care_desc varchar(100) null, uds_veteran_status char(1) null, uds_veteran_status_desc varchar(100) null, "
    sSQL = sSQL & "uds_consent_to_treat_ind char(1) null, "
    sSQL = sSQL & "uds_descendancy_id uniqueidentifier null, uds_descendancy_desc varchar(100) null, uds_ihs_elig_status_id uniqueidentifier null, uds_ihs_elig_status_desc varchar(100) null, "
    sSQL = sSQL & "uds_tribal_class_id uniqueidentifier null, uds_tribal_class_desc varchar(100) null, uds_consent_to_treat_date char(8) null, "
    sSQL = sSQL & "community_code_id uniqueidentifier null, community_code_desc varchar(100), enc_homeless_status_id uniqueidentifier, enc_homeless_status_desc varchar(100) null, "
    sSQL = sSQL & "primary_dental_prov_id uniqueidentifier null, primary_dental_prov_name varchar(75) null  )"
    ' The suffix is appended after the closing parenthesis of the column list, completing the
    ' statement that CreateTempTableConversion began.
    sSQL = sSQL & gcODBC.CreateTempTableOnCommitPreserveRows()

    ' Step 1 creates the table, so it must run before every other step in gacTransTS.
    gacTransTS(1).Sql = sSQL

    '
    ' account budget
    '
    sSQL = "INSERT INTO " & sPrelistTempTbl & " (practice_id, acct_id, acct_nbr, guar_id, guar_type, last_budget_letter_date, budget_start_date, budget_due_date, budget_cycle, "
    sSQL = sSQL & " budget_num_payments, budget_payment_amt, budget_total_amt, budget_delinquent_date, budget_defunct_date, "
    sSQL = sSQL & " budget_termination_date, budget_remaining_amt, budget_type, create_timestamp, created_by, modify_timestamp, "
    sSQL = sSQL & " modified_by ) "
    ' ab.budget_last_letter_date is stored in last_budget_letter_date. The rest of the select list
    ' maps position by position onto the insert list above.
    sSQL = sSQL & "SELECT  ab.practice_id, ab.acct_id, a.acct_nbr, a.guar_id, a.guar_type, ab.budget_last_letter_date, ab.budget_start_date, ab.budget_due_date, ab.budget_cycle, "
    sSQL = sSQL & "ab.budget_num_payments, ab.budget_payment_amt, ab.budget_total_amt, ab.budget_delinquent_date, "
    sSQL = sSQL & "ab.budget_defunct_date, ab.budget_termination_date, ab.budget_remaining_amt, ab.budget_type, "
    sSQL = sSQL & "ab.create_timestamp, ab.created_by, ab.modify_timestamp, ab.modified_by "
    sSQL = sSQL & "FROM accounts_budget ab, accounts a "
    ' Only active budgets with a defunct date are copied, so every row has a budget_defunct_date
    ' (shown as Pre-List Dt). Each budget must join its account on both acct_id and practice_id.
    ' The guarantor must also have at least one patient_encounter with enc_status 'A' in the same
    ' practice; budgets whose guarantor has none are left out.
    sSQL = sSQL & "WHERE ab.active_ind = 'Y' AND ab.budget_defunct_date IS NOT NULL " & "AND ab.acct_id = a.acct_id " & "AND ab.practice_id = a.practice_id " & "AND EXISTS " & "(SELECT 1 FROM patient_encounter pe " & "WHERE pe.practice_id = ab.practice_id " & "AND pe.guar_id = a.guar_id " & "AND a.acct_id = ab.acct_id " & "AND ab.practice_id = a.practice_id " & "AND pe.enc_status = 'A') "
    ' Step 2 inserts the rows that steps 3 to 27 update. An empty result here leaves those updates
    ' with nothing to change.
    gacTransTS(2).Sql = sSQL
    '
    ' for person
    '
    sSQL = "UPDATE " & sPrelistTempTbl & " SET name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' '  " & gcODBC.GetDBConcat() & " " & "CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end" & "~ ssn = per.ssn" & "~ date_of_birth = per.date_of_birth" '''CCN_4037
    ' patient_age receives the raw date_of_birth string, not a computed number. The Pat Age column
    ' later applies FormatCol 24 to this value.
    sSQL = sSQL & "~ patient_age = per.date_of_birth"
    sSQL = sSQL & "~ sex = per.sex" '''CCN_4037
    ' Only the id fields are copied from person here. Each matching description is filled by its
    ' own later step, joined on these ids.
    sSQL = sSQL & "~ address_line_1 = per.address_line_1" & "~ address_line_2 = per.address_line_2" & "~ city = per.city" & "~ state = per.state" & "~ zip = per.zip" & "~ phone = per.home_phone" & "~ country_id = per.country_id" & "~ county_id = per.county_id" & "~ day_phone = per.day_phone" & "~ day_phone_ext = per.day_phone_ext" & "~ email_address = per.email_address" & "~ person_nbr = per.person_nbr" & "~ uds_homeless_status_id = per.uds_homeless_status_id" & "~ uds_migrant_worker_status_id = per.uds_migrant_worker_status_id" & "~ " & " uds_language_barrier_id = per.uds_language_barrier_id" & "~ uds_primary_med_coverage_id = per.uds_primary_med_coverage_id" & "~ " & " uds_ethnicity_id = per.uds_ethnicity_id" & "~ uds_tribal_affiliation_id = per.uds_tribal_affiliation_id" & "~ uds_blood_quantum_id = per.uds_blood_quantum_id" & "~ uds_school_hlth_ctr_id = per.uds_school_hlth_ctr_id" & "~ uds_pub_hsng_pri_care_id = per.uds_pub_hsng_pri_care_id" & "~ uds_veteran_status = per.uds_veteran_status" & "~ uds_consent_to_treat_ind = per.uds_consent_to_treat_ind" & "~ uds_descendancy_id = per.uds_decendancy_id" & "~ uds_ihs_elig_status_id = per.uds_ihs_elig_status_id" & "~ uds_tribal_class_id = per.uds_tribal_class_id" & "~ uds_consent_to_treat_date = per.uds_consent_to_treat_date" & "~ community_code_id = per.community_code_id" & "~ primary_dental_prov_id = per.primary_dental_prov_id" '#CCN-328982
    ' Only rows whose guarantor type is 'P' are matched to person, on guar_id = person_id. Rows of
    ' any other type keep these columns null.
    sSQL = sSQL & "  FROM person per WHERE " & sPrelistTempTbl & ".guar_id = per.person_id and " & sPrelistTempTbl & ".guar_type = 'P'"
    ' The '~' passed here is the same delimiter used between the SET assignments above.
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(3).Sql = sSQL
    '
    ' for employer
    '
    sSQL = "UPDATE " & sPrelistTempTbl & " SET name = emp.name" & "~ phone = emp.phone" & "~ contact = emp.contact_last_name" & "~ contact_phone = emp.contact_phone" & "~ contact_phone_ext = emp.contact_phone_ext" & "~ fax = emp.fax" & "~ address_line_1 = emp.address_line_1" & "~ address_line_2 = emp.address_line_2" & "~ city = emp.city" & "~ state = emp.state" & "~ zip = emp.zip" & "~ country_id = emp.country_id" & "~ county_id = emp.county_id" & " FROM employer_mstr emp WHERE " & sPrelistTempTbl & ".guar_id = emp.employer_id and " & sPrelistTempTbl & ".guar_type = 'E'"
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(4).Sql = sSQL
    '
    ' sex description
    '
    sSQL = "UPDATE " & sPrelistTempTbl & " SET sex_desc = ct.description FROM code_tables ct WHERE sex = ct.code and ct.code_type = 'sex'"
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(5).Sql = sSQL
    '
    '
    sSQL = "UPDATE " & sPrelistTempTbl & " SET county_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(6).Sql = sSQL
    '
    '
    sSQL = "UPDATE " & sPrelistTempTbl & " SET country_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(7).Sql = sSQL
    '
    ' cycle
    '
    sSQL = "UPDATE " & sPrelistTempTbl & " SET budget_cycle_desc = CASE budget_cycle WHEN '1D' THEN 'Every 1 Day' " & _
              "  WHEN '7D' THEN 'Every 7 Days' " & _
              "  WHEN '10D' THEN 'Every 10 Days' " & _
              "  WHEN '12D' THEN 'Every 12 Days' " & _
              "  WHEN '15D' THEN 'Every 15 Days' " & _
              "  WHEN '20D' THEN 'Every 20 Days' " & _
              "  WHEN '25D' THEN 'Every 25 Days' " & _
              "  WHEN '30D' THEN 'Every 30 Days' " & _
              "  WHEN 'W' THEN 'Every Week' END "
    ' The CASE has no ELSE, so a budget_cycle code not listed yields NULL. For example, '7D'
    ' becomes 'Every 7 Days', while '14D' becomes NULL. This update has no FROM join and is stored
    ' without OracleUpdateStatementConversion.
    gacTransTS(8).Sql = sSQL

    ' Budget type 'N' maps to 'Non-Perpetual' and 'P' to 'Perpetual'; any other code, or null,
    ' yields NULL. Like the cycle step, this update is stored unconverted.
    sSQL = "UPDATE " & sPrelistTempTbl & " SET budget_type_desc = CASE budget_type WHEN 'N' THEN 'Non-Perpetual' " & _
              "  WHEN 'P' THEN 'Perpetual' END "
    gacTransTS(9).Sql = sSQL

    'UDS Fields
    sSQL = "UPDATE " & sPrelistTempTbl & " "
    ' Each UDS description step follows one pattern: join the row's id to
    ' mstr_lists.mstr_list_item_id and restrict to one list type. The step index equals the
    ' SQLStatement value of the report column that shows the description.
    sSQL = sSQL & "SET uds_homeless_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sPrelistTempTbl & ".uds_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(10).Sql = sSQL

    sSQL = "UPDATE " & sPrelistTempTbl & " "
    sSQL = sSQL & "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sPrelistTempTbl & ".uds_migrant_worker_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_migrant_worker_status' "
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(11).Sql = sSQL

    sSQL = "UPDATE " & sPrelistTempTbl & " "
    sSQL = sSQL & "SET uds_language_barrier_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sPrelistTempTbl & ".uds_language_barrier_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_language_barrier' "
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(12).Sql = sSQL

    sSQL = "UPDATE " & sPrelistTempTbl & " "
    sSQL = sSQL & "SET uds_primary_med_coverage_desc = pm.payer_name "
    ' With the shared-payer enterprise preference on, a payer counts only if practice_mstr_files
    ' links it to the current practice with mstr_file_type 'PY'. With the preference off, any
    ' payer_mstr row qualifies. In both cases rows whose delete_ind is 'Y' are skipped.
    If CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.SHARED_PAYER, False)) = True Then
      sSQL = sSQL & "FROM payer_mstr pm, practice_mstr_files pmf "
      ' Single quotes in the practice id are doubled so the value stays one SQL string literal.
      ' For example, O'X becomes 'O''X'.
      sSQL = sSQL & "where pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and pmf.mstr_file_type = 'PY' and pmf.mstr_file_id = pm.payer_id and (delete_ind IS NULL or delete_ind <> 'Y') and "
      sSQL = sSQL & sPrelistTempTbl & ".uds_primary_med_coverage_id = pm.payer_id "
    Else
      sSQL = sSQL & "FROM payer_mstr pm "
      ' Without shared payers the only conditions are the delete flag and the payer id match.
      sSQL = sSQL & "where (delete_ind IS NULL or delete_ind <> 'Y') and " & sPrelistTempTbl & ".uds_primary_med_coverage_id = pm.payer_id "
    End If
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(13).Sql = sSQL
    'Removed for CCN-328640
    gacTransTS(14).Sql = Nothing

    ' Slot 14 is set to Nothing just above, which keeps this ethnicity step at index 15, the value
    ' the Ethnicity column's SQLStatement "15" points to. Removing the slot would shift every
    ' later step down by one.
    sSQL = "UPDATE " & sPrelistTempTbl & " "
    sSQL = sSQL & "SET uds_ethnicity_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sPrelistTempTbl & ".uds_ethnicity_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ethnicity' "
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(15).Sql = sSQL

    sSQL = "UPDATE " & sPrelistTempTbl & " "
    ' Tribal affiliation, blood quantum, school health centre and public housing steps (16 to 19)
    ' all use the mstr_lists lookup pattern with their own list types.
    sSQL = sSQL & "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sPrelistTempTbl & ".uds_tribal_affiliation_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_affiliation' "
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(16).Sql = sSQL

    sSQL = "UPDATE " & sPrelistTempTbl & " "
    sSQL = sSQL & "SET uds_blood_quantum_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sPrelistTempTbl & ".uds_blood_quantum_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_blood_quantum' "
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(17).Sql = sSQL

    sSQL = "UPDATE " & sPrelistTempTbl & " "
    sSQL = sSQL & "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sPrelistTempTbl & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_school_hlth_ctr' "
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(18).Sql = sSQL

    sSQL = "UPDATE " & sPrelistTempTbl & " "
    sSQL = sSQL & "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sPrelistTempTbl & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(19).Sql = sSQL

    sSQL = "UPDATE " & sPrelistTempTbl & " "
    ' Veteran status is a code, not an id, so it is decoded from code_tables under code_type
    ' 'uds_veteran_status' rather than from mstr_lists.
    sSQL = sSQL & "SET uds_veteran_status_desc = ct.description FROM code_tables ct WHERE " & sPrelistTempTbl & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status' "
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(20).Sql = sSQL

    sSQL = "UPDATE " & sPrelistTempTbl & " "
    ' The list type string is used exactly as written. The join only matches mstr_lists rows
    ' stored under that type.
    sSQL = sSQL & "SET uds_descendancy_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sPrelistTempTbl & ".uds_descendancy_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_decendancy' "
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(21).Sql = sSQL

    sSQL = "UPDATE " & sPrelistTempTbl & " "
    ' The IHS eligibility and tribal classification steps (22 and 23) follow the same mstr_lists
    ' pattern.
    sSQL = sSQL & "SET uds_ihs_elig_status_desc = ml.mstr_list_item_desc " & _
                  " FROM mstr_lists ml WHERE " & sPrelistTempTbl & ".uds_ihs_elig_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ihs_elig_status' "
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(22).Sql = sSQL

    sSQL = "UPDATE " & sPrelistTempTbl & " "
    sSQL = sSQL & "SET uds_tribal_class_desc = ml.mstr_list_item_desc " & _
                  " FROM mstr_lists ml WHERE " & sPrelistTempTbl & ".uds_tribal_class_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_classification' "
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(23).Sql = sSQL

    sSQL = "UPDATE " & sPrelistTempTbl & " "
    sSQL = sSQL & "SET community_code_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sPrelistTempTbl & ".community_code_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_community_code' "
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(24).Sql = sSQL

    sSQL = "UPDATE " & sPrelistTempTbl & " "
    ' The encounter homeless description reads the same 'uds_homeless_status' list as the
    ' person-level homeless status in step 10, but is keyed by enc_homeless_status_id.
    sSQL = sSQL & "SET enc_homeless_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sPrelistTempTbl & ".enc_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(25).Sql = sSQL
    'CCN-328982
    sSQL = "UPDATE " & sPrelistTempTbl & " "
    ' The provider description becomes the primary dental provider name. The explicit not-null
    ' test limits the update to rows that have a dental provider id.
    sSQL = sSQL & "SET primary_dental_prov_name = pm.description FROM provider_mstr pm WHERE " & sPrelistTempTbl & ".primary_dental_prov_id = pm.provider_id and " & sPrelistTempTbl & ".primary_dental_prov_id is not null "
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(26).Sql = sSQL
    'UDS-5
    sSQL = "UPDATE " & sPrelistTempTbl & " "
    ' The race description comes from the database function dbo.fn_get_person_race, called once
    ' for each row whose guar_id matches a person. Rows with no matching person keep a null race.
    sSQL = sSQL & "SET uds_race_desc =  dbo.fn_get_person_race(per.person_id) from person per where " & sPrelistTempTbl & ".guar_id = per.person_id"
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Step 27 is the last slot, matching the ReDim bound of gacTransTS and the Race column's
    ' SQLStatement "27".
    gacTransTS(27).Sql = sSQL
    '
    ' Resize Filter Arrays
    '
    ReDim gacFilterFields(2)

    '
    ' Dates
    '
    gacFilterFields(1) = New MITAREXRptFilterFields
    iFilterCount = 1
    With gacFilterFields(iFilterCount)
      ' The filter targets ab.create_timestamp. The alias ab appears only in the step 2 insert, so
      ' this filter can only apply to that statement.
      .SQLInfo = " ab.create_timestamp "
      .DataType = 1
      .FormatString = "YYYYMMDD"
      ' The default is two quoted YYYYMMDD values joined by "and", giving both ends of a range.
      ' For example, it produces '20240105' and '20240105' when both values come from the same
      ' date.
      .DefaultData = "'" & sToday & "' and '" & sFiscalYear & "'"
      .CaptionInfo = "Create Date"
      ' The create-date filter is marked with the SimpleFilter statement kind and date type 1.
      .SQLStatement = SimpleFilter
      .DateType = 1
      .IncludeFilter = True
    End With

    ' Practice override
    gacFilterFields(2) = New MITAREXRptFilterFields
    iFilterCount = iFilterCount + 1
    With gacFilterFields(iFilterCount)
      ' The practice filter has no SQLInfo of its own. Its condition comes from TempTableSQL,
      ' which joins ab.practice_id to the practice_id of the second temp table. This limits the
      ' inserted budgets to the practices held there.
      .DataType = 21
      .TabType = 6
      .SQLStatement = SimpleFilter
      .TempTableSQL = "AND ab.practice_id = " & sReportTempTbl & ".practice_id"
      .IncludeFilter = True
    End With

    '
    ' gcTrans
    '
    gcTrans = New MITAREXTransType
    ' Init is called before any property is set, so the values assigned below are not overwritten
    ' by it.
    With gcTrans
      .Init()
      .Trans = "select"
      ' The prelist table is aliased tmp and joined to practice as pm only to fetch practice_name.
      ' The pm alias here is unrelated to the pm used for payer_mstr and provider_mstr in earlier
      ' steps, since each is a separate statement.
      .Table = sPrelistTempTbl & " tmp, practice pm"
      ' The select list carries every field the report columns read, including the hidden ids.
      ' Columns that combine several fields, such as city/state/zip/country and the
      ' phone/extension pairs, need each of those fields present here.
      .Columns = "pm.practice_name, name, person_nbr, acct_nbr, ssn, date_of_birth, patient_age, sex, sex_desc, tmp.address_line_1, tmp.address_line_2, tmp.city, tmp.state, tmp.zip, tmp.country_id, tmp.phone, day_phone, day_phone_ext, email_address, county_desc, country_desc, contact, contact_phone, contact_phone_ext, process_date, budget_type_desc, budget_cycle_desc, budget_start_date, budget_due_date, last_budget_letter_date, budget_delinquent_date, budget_defunct_date, budget_termination_date, budget_num_payments, budget_payment_amt, budget_total_amt, budget_remaining_amt, tmp.create_timestamp, creator_name, tmp.modify_timestamp, sig_name, tmp.practice_id, guar_type, guar_id, acct_id, "
      .Columns = .Columns & "uds_homeless_status_desc, uds_migrant_worker_status_desc, uds_language_barrier_desc, uds_primary_med_coverage_desc, uds_race_desc, uds_ethnicity_desc, uds_tribal_affiliation_desc, uds_blood_quantum_desc, uds_school_hlth_ctr_desc, uds_pub_hsng_pri_care_desc, uds_veteran_status_desc, uds_consent_to_treat_ind, uds_descendancy_desc, uds_ihs_elig_status_desc, uds_tribal_class_desc, uds_consent_to_treat_date, community_code_desc, primary_dental_prov_name, enc_homeless_status_desc "
      ' Inner join on practice_id: a row whose practice has no practice record is dropped from the
      ' output.
      .Where = "Where tmp.practice_id = pm.practice_id "
      ' Sorting by practice name, then guarantor name, agrees with SortOrder 1 and 2 on the first
      ' two column definitions.
      .OrderBy = "Order by pm.practice_name, name "
    End With
    '
    ' Resize columns array
    '

    ReDim gacColumns(59)

    ' 59 slots match the 59 column definitions below, so a new column needs a larger ReDim. Each
    ' column starts with FilterType 6, and definitions that filter differently override it.
    For iRptTblCount = 1 To UBound(gacColumns)
      gacColumns(iRptTblCount) = New MITAREXReportColumns
      gacColumns(iRptTblCount).FilterType = 6
    Next
    '
    ' Report Columns
    '
    iRptColumnCount = 1
    ' Practice name is the grouping column. It is sorted first and starts a new page on each
    ' change, and its FilterType 1 replaces the default 6.
    With gacColumns(iRptColumnCount)
      .ColumnName = "Prac Name"
      .ColumnWidth = 93
      .ColumnGroupBy = True
      .FilterColumn = "pm.practice_name"
      .SortOrder = 1
      .ColumnType = 4
      .PageBreak = True
      .ColumnAlias = 1
      .FilterType = 1
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' guar name
    '
    With gacColumns(iRptColumnCount)
      ' Guarantor name is the second sort key. It holds the combined name built in step 3, or the
      ' employer name from step 4.
      .ColumnName = "Guar Name"
      .ColumnWidth = 106
      .FilterColumn = "name"
      .SortOrder = 2
      .ColumnAlias = 3
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' person nbr
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Per Nbr"
      ' Person number is defined but starts invisible, with FormatCol 9 applied when shown.
      .ColumnWidth = RPT_INVISIBLE 'CCN-223533
      .FilterColumn = "person_nbr"
      .FormatCol = 9
      .ColumnAlias = 574
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' account number
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Acct Nbr"
      .ColumnWidth = 53
      .FilterColumn = "acct_nbr"
      .ColumnAlign = ColumnAlignCenter
      .ColumnAlias = 4
      .FilterType = RF_INTEGER
      ' Twelve digit placeholders with no separators print the number as is. For example, 1234
      ' prints as 1234 rather than 1,234.
      .ColumnFormat = "############"
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' ssn
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "SSN"
      .ColumnWidth = RPT_INVISIBLE
      .FilterColumn = "ssn"
      ' SSN is invisible by default and uses FormatCol 7.
      .FormatCol = 7
      .ColumnAlias = 5
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' birthdate
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Birth Dt"
      .ColumnWidth = RPT_INVISIBLE 'CCN-223533
      .FilterColumn = "date_of_birth"
      ' Birth date is stored as char(8). The SQLC_DATE format and RF_DATE filter type are paired
      ' here, as on every other date column below.
      .FormatCol = SQLC_DATE
      .ColumnAlias = 97
      .FilterType = RF_DATE
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' patient age
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Pat Age"
      .ColumnWidth = RPT_INVISIBLE
      .FilterColumn = "patient_age"
      ' This column shows patient_age, which step 3 fills with the birth date string. FormatCol 24
      ' and an integer filter type are applied to it.
      .FormatCol = 24
      .ColumnAlias = 6
      .FilterType = RF_INTEGER
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' sex
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Gen"
      .ColumnWidth = RPT_INVISIBLE
      .FilterColumn = "sex"
      .ColumnAlias = 7
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' sex desc
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Gender Desc"
      .ColumnWidth = RPT_INVISIBLE
      .FilterColumn = "sex_desc"
      ' SQLStatement "5" equals the index of the step that fills sex_desc from code_tables.
      .SQLStatement = "5"
      .ColumnAlias = 8
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    'address
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Addr 1"
      .ColumnWidth = 80 'CCN-223533
      ' The address columns are qualified with tmp, matching the qualified names in the gcTrans
      ' select list.
      .FilterColumn = "tmp.address_line_1"
      .ColumnAlias = 9
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    'address
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Addr 2"
      .ColumnWidth = 80 'CCN-223533
      .FilterColumn = "tmp.address_line_2"
      .ColumnAlias = 10
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    'city
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "City, State Zip"
      .ColumnWidth = 106 'CCN-223533
      ' One report column draws on four fields, combined through FormatCol 21.
      .FilterColumn = "tmp.city, tmp.state, tmp.zip, tmp.country_id"
      .FormatCol = 21
      .ColumnAlias = 11
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' home phone
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Hm Phone"
      .ColumnWidth = 80 'CCN-223533
      .FilterColumn = "tmp.phone"
      .FormatCol = 5
      .ColumnAlias = 12
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' day phone
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Day Phone"
      .ColumnWidth = 150
      .FilterColumn = "tmp.day_phone, tmp.day_phone_ext"
      ' The day phone and its extension are combined into one column through SQLC_PHONE_EXT. The
      ' employer contact column further down uses the same format.
      .FormatCol = SQLC_PHONE_EXT
      .ColumnAlias = 13
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' email_address
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Email Addr"
      .ColumnWidth = RPT_INVISIBLE
      .FilterColumn = "tmp.email_address"
      .ColumnAlias = 14
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' county_desc
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "County"
      .ColumnWidth = RPT_INVISIBLE
      .FilterColumn = "county_desc"
      ' County uses SQLStatement "6" and Country uses "7", the indexes of the steps that fill
      ' county_desc and country_desc.
      .SQLStatement = "6"
      .ColumnAlias = 15
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' country
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Country"
      .ColumnWidth = RPT_INVISIBLE
      .FilterColumn = "country_desc"
      .SQLStatement = "7"
      .ColumnAlias = 16
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' contact name
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Emp Cont"
      .ColumnWidth = RPT_INVISIBLE
      .FilterColumn = "contact"
      ' The contact column comes only from employer rows, via step 4, and holds the contact's last
      ' name.
      .ColumnAlias = 722
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' contact ext
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Emp Ext"
      .ColumnWidth = RPT_INVISIBLE 'CCN-223533
      .FilterColumn = "contact_phone, contact_phone_ext"
      .FormatCol = SQLC_PHONE_EXT
      .ColumnAlias = 17
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' Process Date
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Process Dt"
      .ColumnWidth = RPT_INVISIBLE
      ' Process date is declared in the temp table. None of the steps in this setup assign it.
      .FilterColumn = "process_date"
      .FormatCol = SQLC_DATE
      .ColumnAlias = 28
      .FilterType = RF_DATE
    End With

    iRptColumnCount = iRptColumnCount + 1
    '
    ' budget_type_desc
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Bdg Type Desc"
      .ColumnWidth = 53
      .FilterColumn = "budget_type_desc"
      ' The budget type description comes from step 9, but this column carries no SQLStatement
      ' value, unlike the looked-up description columns.
      .ColumnAlias = 2092 '''CCN-57455
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' budget_cycle_desc
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Bdg Cycle Desc"
      .ColumnWidth = 53
      .FilterColumn = "budget_cycle_desc"
      ' The cycle description comes from the CASE in step 8. Codes that step does not list show as
      ' empty.
      .ColumnAlias = 2093
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' start date
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Bdg St Dt"
      .ColumnWidth = 58
      .FilterColumn = "budget_start_date"
      .FormatCol = SQLC_DATE
      .ColumnAlias = 36
      .FilterType = RF_DATE
    End With

    iRptColumnCount = iRptColumnCount + 1
    '
    'next letter date
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Bdg Nxt Let"
      .ColumnWidth = RPT_INVISIBLE
      .ColumnType = SQLC_BDG_NEXT_LTR_DT
      ' The column titled as next letter date reads budget_due_date and uses the
      ' SQLC_BDG_NEXT_LTR_DT column type. The last-letter, delinquent, pre-list and termination
      ' columns share that type.
      .FilterColumn = "budget_due_date"
      .FormatCol = SQLC_DATE
      .ColumnAlias = 37
      .FilterType = RF_DATE
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    'last letter date
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Lst Bdg Let"
      .ColumnWidth = 58
      .ColumnType = SQLC_BDG_NEXT_LTR_DT
      ' The last letter date holds accounts_budget.budget_last_letter_date, copied under this name
      ' by step 2.
      .FilterColumn = "last_budget_letter_date"
      .FormatCol = SQLC_DATE
      .ColumnAlias = 38
      .FilterType = RF_DATE
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' delinquent date
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Delinq Dt"
      .ColumnWidth = RPT_INVISIBLE
      .ColumnType = SQLC_BDG_NEXT_LTR_DT
      .FilterColumn = "budget_delinquent_date"
      .FormatCol = SQLC_DATE
      .ColumnAlias = 39
      .FilterType = RF_DATE
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' defunct date
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Pre-List Dt"
      .ColumnWidth = 58
      .ColumnType = SQLC_BDG_NEXT_LTR_DT
      ' The pre-list date shows budget_defunct_date. The insert requires this date, so it is never
      ' null in this report.
      .FilterColumn = "budget_defunct_date"
      .FormatCol = SQLC_DATE
      .ColumnAlias = 2095    '''CCN-57455
      .FilterType = RF_DATE
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' termination date
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Term Dt"
      .ColumnWidth = 58
      .ColumnType = SQLC_BDG_NEXT_LTR_DT
      .FilterColumn = "budget_termination_date"
      .FormatCol = SQLC_DATE
      .ColumnAlias = 40
      .FilterType = RF_DATE
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' number of payments
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "# Pmt"
      .ColumnWidth = 36
      .ColumnAlign = ColumnAlignCenter
      ' Number of payments is centred and filtered as an integer.
      .FilterColumn = "budget_num_payments"
      .ColumnAlias = 41
      .FilterType = RF_INTEGER
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' budget_payment_amt
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Bdg Pmt Amt"
      .ColumnWidth = 66
      .ColumnAlign = ColumnAlignCenter
      ' Positive and negative amounts use separate sections. For example, 1234.5 prints as
      ' $1,234.50 and -20 prints as -$20.00. The total and remaining amount columns use the same
      ' format.
      .ColumnFormat = "$#,##0.00;-$#,##0.00"
      .FilterColumn = "budget_payment_amt"
      .ColumnAlias = 42
      .FilterType = RF_CURRENCY
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' budget_total_amt
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Beg Bdg Amt"
      .ColumnWidth = 66
      .ColumnAlign = ColumnAlignCenter
      .ColumnFormat = "$#,##0.00;-$#,##0.00"
      .FilterColumn = "budget_total_amt"
      .ColumnAlias = 43
      .FilterType = RF_CURRENCY
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' budget_remaining_amt
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Bdg Rem Amt"
      .ColumnWidth = 66
      .ColumnAlign = ColumnAlignCenter
      .ColumnFormat = "$#,##0.00;-$#,##0.00"
      .FilterColumn = "budget_remaining_amt"
      .ColumnAlias = 2094    '''CCN-57455
      .FilterType = RF_CURRENCY
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' account create date
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Crt Dt"
      .ColumnWidth = RPT_INVISIBLE 'CCN-223533
      .FilterColumn = "tmp.create_timestamp"
      ' Create and modify timestamps come from accounts_budget through step 2. They use
      ' SQLC_TIMESTAMP and the RF_USER_POPULATED filter type.
      .FormatCol = SQLC_TIMESTAMP
      .ColumnAlias = 64
      .FilterType = RF_USER_POPULATED 'CCN-300574
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' account creator name
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Created By"
      .ColumnWidth = RPT_INVISIBLE 'CCN-223533
      .FilterColumn = "creator_name"
      ' The creator and modifier name columns read creator_name and sig_name, which none of the
      ' steps in this setup assign.
      .SQLStatement = "18"
      .ColumnAlias = 65
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' account modify date
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Mod Dt"
      .ColumnWidth = RPT_INVISIBLE 'CCN-223533
      .FilterColumn = "tmp.modify_timestamp"
      .FormatCol = SQLC_TIMESTAMP
      .ColumnAlias = 66
      .FilterType = RF_USER_POPULATED 'CCN-300574
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' Account last modifier name
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Modified By"
      .ColumnWidth = RPT_INVISIBLE 'CCN-223533
      .FilterColumn = "sig_name"
      .SQLStatement = "19"
      .ColumnAlias = 67
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' practice_id
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Prac ID"
      ' The four identifier columns (practice, guarantor type, guarantor id, account id) are
      ' RPT_HIDDEN and each sets its own ColumnType. The optional display columns above use
      ' RPT_INVISIBLE instead.
      .ColumnWidth = RPT_HIDDEN
      .ColumnType = 1
      .FilterColumn = "tmp.practice_id"
      .ColumnAlias = 68
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' guarantor type
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Guar Type"
      .ColumnWidth = RPT_HIDDEN
      .ColumnType = 8
      .FilterColumn = "guar_type"
      .ColumnAlias = 70
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' Guar ID
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Guar ID"
      .ColumnWidth = RPT_HIDDEN
      .FilterColumn = "guar_id"
      .ColumnType = 7
      .ColumnAlias = 71
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    ' Acct ID
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = "Acct ID - Hidden"
      .ColumnWidth = RPT_HIDDEN
      .FilterColumn = "acct_id"
      ' Only the account id column is marked as the drill column.
      .DrillColumn = True
      .ColumnType = 6
      .ColumnAlias = 72
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    'CCN-328640
    ' UDS Migration
    '
    'homeless status id
    '
    With gacColumns(iRptColumnCount)
      ' When the UDS enterprise preference is on, the column gets a readable caption and width 0.
      ' When it is off, the caption is the raw field name and the width is RPT_HIDDEN. Each IIf
      ' reads the preference again, so every UDS column reads it twice.
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Homeless Status", "uds_homeless_status_desc")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_homeless_status_desc"
      .ColumnAlign = 0
      ' SQLStatement "10" equals the index of the homeless status lookup step. The UDS columns
      ' that follow use the same pairing with steps 11 to 13 and 15 to 26.
      .SQLStatement = "10"
      .ColumnAlias = 404
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    'migrant worker status id
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Migrant Worker", "uds_migrant_worker_status_desc")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_migrant_worker_status_desc"
      .ColumnAlign = 0
      .SQLStatement = "11"
      .ColumnAlias = 405
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    'language barrier id
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Language Barrier", "uds_language_barrier_desc")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_language_barrier_desc"
      .ColumnAlign = 0
      .SQLStatement = "12"
      .ColumnAlias = 406
    End With
    iRptColumnCount = iRptColumnCount + 1
    '
    'primary med coverage id
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Primary Medical", "uds_primary_med_coverage_desc")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_primary_med_coverage_desc"
      .ColumnAlign = 0
      .SQLStatement = "13"
      .ColumnAlias = 407
    End With
    iRptColumnCount = iRptColumnCount + 1

    'UDS-5 Race id
    With gacColumns(iRptColumnCount)
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Race", "uds_race_desc")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_race_desc"
      .ColumnAlign = 0
      ' The race column's "27" points to the last step. Its position among the columns differs
      ' from its position among the steps.
      .SQLStatement = "27"
      .ColumnAlias = 2283
    End With
    iRptColumnCount = iRptColumnCount + 1

    'ethnicity id
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Ethnicity", "uds_ethnicity_desc")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_ethnicity_desc"
      .ColumnAlign = 0
      .SQLStatement = "15"
      .ColumnAlias = 2284
    End With
    iRptColumnCount = iRptColumnCount + 1

    '
    'tribal affiliation id
    '
    With gacColumns(iRptColumnCount)
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Tribal Affiliation", "uds_tribal_affiliation_desc")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_tribal_affiliation_desc"
      .ColumnAlign = 0
      .SQLStatement = "16"
      .ColumnAlias = 2285
    End With
    iRptColumnCount = iRptColumnCount + 1

    'blood quantum
    With gacColumns(iRptColumnCount)
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Blood Quantum", "uds_blood_quantum_desc")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_blood_quantum_desc"
      .ColumnAlign = 0
      .SQLStatement = "17"
      .ColumnAlias = 2286
    End With
    iRptColumnCount = iRptColumnCount + 1

    'school based heal center
    With gacColumns(iRptColumnCount)
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "School Based Hlth Care", "uds_school_hlth_ctr_desc")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_school_hlth_ctr_desc"
      .ColumnAlign = 0
      .SQLStatement = "18"
      .ColumnAlias = 2203
    End With
    iRptColumnCount = iRptColumnCount + 1

    'public housing prim care

    With gacColumns(iRptColumnCount)
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_pub_hsng_pri_care_desc"
      .ColumnAlign = 0
      .SQLStatement = "19"
      .ColumnAlias = 2202
    End With
    iRptColumnCount = iRptColumnCount + 1

    'veteran status
    With gacColumns(iRptColumnCount)
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Veteran Status", "uds_veteran_status_desc")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_veteran_status_desc"
      .ColumnAlign = 0
      .SQLStatement = "20"
      .ColumnAlias = 2287
    End With
    iRptColumnCount = iRptColumnCount + 1

    'decendancy
    With gacColumns(iRptColumnCount)
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Descendancy", "uds_descendancy_desc")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_descendancy_desc"
      .ColumnAlign = 0
      .SQLStatement = "21"
      .ColumnAlias = 2464
    End With
    iRptColumnCount = iRptColumnCount + 1

    'IHS Eligibility Status
    With gacColumns(iRptColumnCount)
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "IHS Eligibility Status", "uds_ihs_elig_status_desc")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_ihs_elig_status_desc"
      .ColumnAlign = 0
      .SQLStatement = "22"
      .ColumnAlias = 2462
    End With
    iRptColumnCount = iRptColumnCount + 1

    'Tribal Class
    With gacColumns(iRptColumnCount)
      ' The caption text is used exactly as written when the UDS preference is on.
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Classfication/Beneficiary", "uds_tribal_class_desc")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_tribal_class_desc"
      .ColumnAlign = 0
      .SQLStatement = "23"
      .ColumnAlias = 2463
    End With
    iRptColumnCount = iRptColumnCount + 1

    'community_code_id
    '
    With gacColumns(iRptColumnCount)
      ' Community code is the one UDS-block column not switched by the preference: it always has
      ' this caption and RPT_INVISIBLE width.
      .ColumnName = "Community Code"
      .ColumnWidth = RPT_INVISIBLE
      .ColumnAlign = 0
      .FilterColumn = "community_code_desc"
      .SQLStatement = "24"
      .ColumnAlias = 2289
    End With
    iRptColumnCount = iRptColumnCount + 1

    'CCN-328640
    ' UDS Migration ends

    'CCN-328982
    'consent to treat ind
    With gacColumns(iRptColumnCount)
      ' The consent indicator is copied directly by step 3 with no description lookup, so it has
      ' no SQLStatement. It uses FormatCol 45.
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Consent To Treat Ind", "uds_consent_to_treat_ind")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_consent_to_treat_ind"
      .FormatCol = 45
      .ColumnAlias = 2288
    End With
    iRptColumnCount = iRptColumnCount + 1

    'consent to treat date
    With gacColumns(iRptColumnCount)
      ' The consent date is char(8) like the other dates, so it gets SQLC_DATE formatting and a
      ' date filter.
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Consent To Treat Date", "uds_consent_to_treat_date")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "uds_consent_to_treat_date"
      .FormatCol = SQLC_DATE
      .FilterType = RF_DATE
      .ColumnAlias = 2469
    End With
    iRptColumnCount = iRptColumnCount + 1
    'CCN-328982

    'homeless_status_id
    With gacColumns(iRptColumnCount)
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Enc Homeless Status", "enc_homeless_status_desc")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "enc_homeless_status_desc"
      .ColumnAlign = 0
      .SQLStatement = "25"
      .ColumnAlias = 2503
    End With
    iRptColumnCount = iRptColumnCount + 1

    'CCN-328982
    'primary_dental_prov_id
    With gacColumns(iRptColumnCount)
      ' The dental provider name is filled by step 26, which its SQLStatement "26" points to.
      .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, "Prim Dental Prov Name", "primary_dental_prov_name")
      .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_ENABLED, False)) = True, 0, RPT_HIDDEN)
      .FilterColumn = "primary_dental_prov_name"
      .ColumnAlign = 0
      .SQLStatement = "26"
      .ColumnAlias = 2504
    End With
    ' This final increment leaves the counter at 60, one past the last slot. Nothing reads it
    ' afterwards.
    iRptColumnCount = iRptColumnCount + 1
  End Sub
End Module
