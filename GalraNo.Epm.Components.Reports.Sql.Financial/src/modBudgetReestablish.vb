' Builds the definition of a report listing active account budgets that carry a reestablish flag
' date. It returns nothing and instead refills shared module-level state: the temp-table
' descriptors, a numbered list of SQL statements, the report filters, the final select and sixty
' report column definitions. The statements create a working temp table, load it from
' accounts_budget joined to accounts, copy in guarantor details from person or employer records,
' and then turn stored ids and codes into readable descriptions. The filters and several columns
' refer back to statement slots by number, so the slot numbering is shared across the whole
' procedure. Each call discards whatever the globals held before and rebuilds them from scratch.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System

Friend Module modBudgetReestablish

    ''' <summary>
    ''' Fills gacTempTbls, gacTransTS, gayFilterSQLType, gacFilterFields, gcTrans and gacColumns in
    ''' that order. The SQL it stores refers to the temp table names chosen near the top, so the
    ''' names, the CREATE column list, the INSERT, the UPDATEs and the final select must all agree
    ''' on column names. Renaming a temp column in one place means renaming it in every statement
    ''' that reads or writes it.
    ''' </summary>
    Public Sub NGSetupBudgetReestablishRpt()

        Dim lcReportFunctions As GalraNo.Epm.Components.Reports.Functions.MITAREXReportFunctions
        ' Counts the report column being configured. It starts at 1 and is advanced after each
        ' block, so it ends at 61 once all sixty columns are set.
        Dim liColCntr As Short
        ' Reused as the loop index for the temp-table, statement and column arrays. Each loop
        ' starts at 1, so element 0 of every array is never assigned.
        Dim liFilterCntr As Short
        ' Index into gacFilterFields. It is set to 1 and bumped to 2 in step with the explicit
        ' gacFilterFields(1) and gacFilterFields(2) assignments.
        Dim liFilterIndex As Short
        Dim lcTTProc As String
        Dim lcTTPrac As String
        Dim lcSQL As String
        Dim lcStartDateDefault As String
        Dim lcEndDateDefault As String


        lcReportFunctions = New GalraNo.Epm.Components.Reports.Functions.MITAREXReportFunctions

        ' Both default dates come from the same DBGetDateTime call in YYYYMMDD form, so the
        ' default Create Date filter range starts and ends on the same value and covers a single
        ' day.
        lcStartDateDefault = gcODBC.DBGetDateTime("YYYYMMDD")
        lcEndDateDefault = gcODBC.DBGetDateTime("YYYYMMDD")

        'UPGRADE_NOTE: Erase was upgraded to Erase.  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
        gacTempTbls = Nothing

        'UPGRADE_WARNING: Lower bound of array gacTempTbls was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AEBE-476D-8F1A-2EA2CE978718"'
        ReDim gacTempTbls(1)
        'UPGRADE_WARNING: Lower bound of array gacTempTbls was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AEBE-476D-8F1A-2EA2CE978718"'
        ReDim gacTempTbls(2)
        ' ReDim without Preserve leaves a fresh array of Nothing, so each slot from 1 up must get
        ' a new BelraVo before the With blocks below set its properties.
        For liFilterCntr = 1 To UBound(gacTempTbls)
            gacTempTbls(liFilterCntr) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next

        ' Two temp tables are named through GetRptTempTableName, one for the budget rows ("FI")
        ' and one for practice ids ("PR"). Every later statement builds on these returned names
        ' instead of fixed table names.
        lcTTProc = gcReportMisc.GetRptTempTableName("FI")  'booknorm   --  procedured temp table - FI = Fin Class
        lcTTPrac = gcReportMisc.GetRptTempTableName("PR")  'isprac  --  hold practice ids for joining practice IDs in procedured temp table
        ' Slot 1 describes the main working table that the CREATE in gacTransTS(1) builds and the
        ' final select reads as tmp. It is the only one of the two flagged TempTblAll.
        With gacTempTbls(1)
            .TempTblName = lcTTProc
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' Slot 2 describes the practice id table. Its TempTblType of 6 matches the TabType 6 set
        ' on the practice filter below, and that filter joins ab.practice_id against this table's
        ' practice_id column.
        With gacTempTbls(2)
            .TempTblName = lcTTPrac
            .TempTblType = 6
            .TempTblAll = False
        End With


        'UPGRADE_NOTE: Erase was upgraded to Erase.  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
        gacTransTS = Nothing
        'UPGRADE_NOTE: Erase was upgraded to Erase.  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
        gayFilterSQLType = Nothing


        ' Statement slots 1 to 27 are used. gayFilterSQLType is sized to the same bound, so every
        ' statement slot has a matching type entry.
        ReDim gacTransTS(27)
        ReDim gayFilterSQLType(27)

        ' Every statement slot gets its own MITAREXTransTSType and a filter SQL type of 1 before
        ' any Sql text is stored. The later assignments then only need to set .Sql.
        For liFilterCntr = 1 To UBound(gacTransTS)
            gacTransTS(liFilterCntr) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(liFilterCntr) = 1
        Next liFilterCntr

        'TEMP TABLE CREATION
        lcSQL = gcODBC.CreateTempTableConversion(lcTTProc, Nothing)
        ' The CREATE body for the working table is built from the prefix returned by
        ' CreateTempTableConversion. Most columns are nullable because the INSERT fills only the
        ' budget and account fields, and the later UPDATEs fill the rest. A row that no UPDATE
        ' matches keeps NULL in those columns.
        lcSQL = lcSQL & " (practice_id char(4) NOT NULL, " & " process_date varchar(8) null, " & "acct_id uniqueidentifier null, acct_nbr numeric null, " & "guar_id uniqueidentifier NULL, guar_type char(1) null, " & "last_budget_letter_date char(8) null, budget_start_date char(8) null, " & "budget_due_date char(8) null, budget_cycle char(5) null, " & "budget_cycle_desc varchar(50) null, budget_num_payments numeric, " & "budget_payment_amt numeric(19,2) null, budget_total_amt numeric(19,2) null, " & "budget_delinquent_date char(8) null, budget_defunct_date char(8) null, " & "budget_termination_date char(8) null, budget_remaining_amt numeric(19,2) null, " & "budget_type char(1) null, budget_type_desc varchar(40) null, " & " create_timestamp datetime null, created_by int null, " & "modify_timestamp datetime null, modified_by int null, " & "creator_name varchar(40) null, sig_name varchar(40) null, " & "name varchar(215) null, ssn char(9) null, " & "date_of_birth char(8) null, " & "patient_age char(8) null, sex char(1) null, sex_desc varchar(30) null, " & "address_line_1 varchar(55) null, address_line_2 varchar(55) null, " & "city varchar(35) null, state char(3) null, zip char(9) null, phone varchar(10) null, " & "country_id uniqueidentifier null, country_desc varchar(100) null, " & "county_id uniqueidentifier null, county_desc varchar(100) null, " & "contact varchar(40) null, contact_phone char(10) null, " & "contact_phone_ext char(5) null, fax varchar(10) null, day_phone char(10) null, " & "day_phone_ext varchar(10) null, email_address char(80) null, " & "person_nbr char(12) null, reestablish_flag_date char(8) null, " & " "

        ' US #3144 UDS Maint - Reports
        lcSQL = lcSQL & "uds_homeless_status_id uniqueidentifier null, " & "uds_homeless_status_desc varchar(100) null, " & _
        "uds_migrant_worker_status_id uniqueidentifier null, "
        ' The id and description columns are declared in pairs. An UPDATE copies each id from
        ' person, and a later lookup fills the matching _desc column from it.
        lcSQL = lcSQL & "uds_migrant_worker_status_desc varchar(100) null, " & _
                "uds_language_barrier_id uniqueidentifier null, "
        lcSQL = lcSQL & "uds_language_barrier_desc varchar(100) null, " & _
                "uds_primary_med_coverage_id uniqueidentifier null, " & _
                "uds_primary_med_coverage_desc varchar(100) null, " & _
                "uds_race_desc varchar(255), "
        lcSQL = lcSQL & "uds_ethnicity_id uniqueidentifier null, " & _
                "uds_ethnicity_desc varchar(100) null, " & _
                "uds_tribal_affiliation_id uniqueidentifier null, "
        lcSQL = lcSQL & "uds_tribal_affiliation_desc varchar(100) null, " & _
                "uds_blood_quantum_id uniqueidentifier null, " & _
                "uds_blood_quantum_desc varchar(100) null, " & _
                "uds_school_hlth_ctr_id uniqueidentifier null, "
        lcSQL = lcSQL & "uds_school_hlth_ctr_desc varchar(100), " & _
                "uds_pub_hsng_pri_care_id uniqueidentifier null, "
        lcSQL = lcSQL & "uds_pub_hsng_pri_care_desc varchar(100) null, " & _
            "uds_veteran_status char(1) null, " & _
            "uds_veteran_status_desc varchar(100) null, "

        '#2931
        lcSQL = lcSQL & "uds_consent_to_treat_ind char(1) null, "

        '#2134
        lcSQL = lcSQL & "uds_descendancy_id uniqueidentifier null, uds_descendancy_desc varchar(100) null, uds_ihs_elig_status_id uniqueidentifier null, uds_ihs_elig_status_desc varchar(100) null, "
        ' These id columns are copied from person in gacTransTS(3), and their descriptions are
        ' filled in slots 21 to 23.
        lcSQL = lcSQL & "uds_tribal_class_id uniqueidentifier null, uds_tribal_class_desc varchar(100) null, uds_consent_to_treat_date char(8) null, "
        '#2814 Add Community Code field 
        lcSQL = lcSQL & "community_code_id uniqueidentifier null, community_code_desc varchar(100), enc_homeless_status_id uniqueidentifier, enc_homeless_status_desc varchar(100) null, "

        '#21185
        lcSQL = lcSQL & "primary_dental_prov_id uniqueidentifier null, primary_dental_prov_name varchar(75) null " & " )" & gcODBC.CreateTempTableOnCommitPreserveRows
        ' The statement is closed with ")" and the suffix from
        ' CreateTempTableOnCommitPreserveRows, then stored as slot 1. The INSERT in slot 2 and
        ' every UPDATE after it write to this table, so the table must exist before any of them
        ' run.
        gacTransTS(1).Sql = lcSQL

        'INSERT FINCLASS INTO PROCEDURED TEMP 
        lcSQL = "INSERT INTO " & lcTTProc & " (practice_id, acct_id, " & "acct_nbr, guar_id, guar_type, last_budget_letter_date, " & "budget_start_date, budget_due_date, budget_cycle,  " & "budget_num_payments, budget_payment_amt, budget_total_amt, " & "budget_delinquent_date, budget_defunct_date,  " & "budget_termination_date, budget_remaining_amt, budget_type, " & "create_timestamp, created_by, modify_timestamp,  " & "modified_by, reestablish_flag_date ) "

        ' The SELECT list must line up one-for-one with the INSERT column list above.
        ' ab.budget_last_letter_date lands in last_budget_letter_date, so the temp column name
        ' differs from the source column.
        lcSQL = lcSQL & "SELECT  ab.practice_id, ab.acct_id, a.acct_nbr, " & "a.guar_id, a.guar_type, " & "ab.budget_last_letter_date, ab.budget_start_date, ab.budget_due_date, " & "ab.budget_cycle, ab.budget_num_payments, ab.budget_payment_amt, " & "ab.budget_total_amt, ab.budget_delinquent_date, ab.budget_defunct_date, " & "ab.budget_termination_date, ab.budget_remaining_amt, ab.budget_type, " & "ab.create_timestamp, " & "ab.created_by, ab.modify_timestamp, ab.modified_by, ab.reestablish_flag_date "
        ' The only rows kept are budgets with active_ind 'Y' and a non-null reestablish_flag_date.
        ' accounts is joined on both acct_id and practice_id, so a budget whose account is
        ' recorded under a different practice is dropped.
        lcSQL = lcSQL & "FROM accounts_budget ab, accounts a " & "WHERE ab.active_ind = 'Y' AND  ab.acct_id = a.acct_id AND ab.practice_id = a.practice_id AND ab.reestablish_flag_date IS NOT NULL "

        ' Both filters below set SQLStatement 2 and use the alias ab, which only this
        ' INSERT...SELECT defines. Changing the ab alias or moving this statement to another slot
        ' would detach those filters.
        gacTransTS(2).Sql = lcSQL

        ' Builds "last, first middle" with the nickname in parentheses when
        ' GetDBIsNotBlankOrNull("nickname") holds. For example, Smith, Ann, B and Annie give
        ' "Smith, Ann B (Annie)", and without a nickname they give "Smith, Ann B". Each part is
        ' wrapped in isnull so one missing part doesn't null the whole name. patient_age receives
        ' the raw date_of_birth value, and no statement here computes an age from it.
        lcSQL = "UPDATE " & lcTTProc & " SET name = isnull(per.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(per.first_name,'') " & gcODBC.GetDBConcat & " ' '  " & gcODBC.GetDBConcat & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN " & "isnull(per.middle_name,'') " & gcODBC.GetDBConcat & " ' (' " & gcODBC.GetDBConcat & " isnull(per.nickname,'') " & gcODBC.GetDBConcat & " ')' else isnull(per.middle_name,'') end~ " & "ssn = per.ssn~ " & "date_of_birth = per.date_of_birth~ " & "patient_age = per.date_of_birth~ " & "sex = per.sex~ " & "address_line_1 = per.address_line_1~ " & "address_line_2 = per.address_line_2~ " & "city = per.city~ " & "state = per.state~ " & "zip = per.zip~ " & "phone = per.home_phone~ " & "country_id = per.country_id~ " & "county_id = per.county_id~ " & "day_phone = per.day_phone~ " & "day_phone_ext = per.day_phone_ext~ " & "email_address = per.email_address~ " & "person_nbr = per.person_nbr~ " & "uds_homeless_status_id = per.uds_homeless_status_id~ " & "uds_migrant_worker_status_id = per.uds_migrant_worker_status_id~ " & " uds_language_barrier_id = per.uds_language_barrier_id~ " & "uds_primary_med_coverage_id = per.uds_primary_med_coverage_id~ " & " uds_ethnicity_id = per.uds_ethnicity_id~ " & "uds_tribal_affiliation_id = per.uds_tribal_affiliation_id~ " & "uds_blood_quantum_id = per.uds_blood_quantum_id~ " & "uds_school_hlth_ctr_id = per.uds_school_hlth_ctr_id~ " & "uds_pub_hsng_pri_care_id = per.uds_pub_hsng_pri_care_id~ " & "uds_veteran_status = per.uds_veteran_status~ " & "uds_consent_to_treat_ind = per.uds_consent_to_treat_ind~ " & "uds_descendancy_id = per.uds_decendancy_id~ " & "uds_ihs_elig_status_id = per.uds_ihs_elig_status_id~ " & "uds_tribal_class_id = per.uds_tribal_class_id~ " & "uds_consent_to_treat_date = per.uds_consent_to_treat_date~ " & "community_code_id = per.community_code_id~ " & "primary_dental_prov_id = per.primary_dental_prov_id " & " FROM person per " & "WHERE " & lcTTProc & ".guar_id = per.person_id and " & lcTTProc & ".guar_type = 'P'"

        ' The SET assignments above are separated by "~" instead of commas. The same "~" is passed
        ' to OracleUpdateStatementConversion, so the separator in the text and the argument must
        ' stay identical.
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(3).Sql = lcSQL

        ' Only rows with guar_type 'E' are matched here, against employer_mstr, while slot 3
        ' handles guar_type 'P'. A row with any other guar_type keeps the NULL name and address it
        ' was inserted with. contact takes only the employer's contact_last_name.
        lcSQL = "UPDATE " & lcTTProc & " SET name = emp.name~ " & "phone = emp.phone~ " & "contact = emp.contact_last_name~ " & "contact_phone = emp.contact_phone~ " & "contact_phone_ext = emp.contact_phone_ext~ " & "fax = emp.fax~ " & "address_line_1 = emp.address_line_1~ " & "address_line_2 = emp.address_line_2~ " & "city = emp.city~ " & "state = emp.state~ " & "zip = emp.zip~ " & "country_id = emp.country_id~ " & "county_id = emp.county_id" & " FROM employer_mstr emp " & "WHERE " & lcTTProc & ".guar_id = emp.employer_id and " & lcTTProc & ".guar_type = 'E'"
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(4).Sql = lcSQL

        ' LOOKUP DESCRIPTIONS FOR CODES FROM CODE TABLES
        lcSQL = "UPDATE " & lcTTProc & " SET sex_desc = ct.description FROM code_tables ct " & "WHERE sex = ct.code and ct.code_type = 'sex'"
        ' sex is filled only by the person update in slot 3, so this lookup has to stay after it.
        ' Rows with no matching code_tables entry of type 'sex' keep a NULL sex_desc.
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(5).Sql = lcSQL

        ' county_id can come from either the person or the employer update, so this lookup has to
        ' follow both slots 3 and 4.
        lcSQL = "UPDATE " & lcTTProc & " SET county_desc = ml.mstr_list_item_desc FROM mstr_lists ml " & "WHERE county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(6).Sql = lcSQL

        ' Same shape as the county lookup, but reads mstr_lists entries of type 'country'.
        lcSQL = "UPDATE " & lcTTProc & " SET country_desc = ml.mstr_list_item_desc FROM mstr_lists ml " & "WHERE country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(7).Sql = lcSQL

        ' The CASE has no ELSE, so any cycle code outside the nine listed gets a NULL description.
        ' For example, '14D' gives NULL, while '7D' gives 'Every 7 Days'.
        lcSQL = "UPDATE " & lcTTProc & " SET budget_cycle_desc = " & "CASE budget_cycle WHEN '1D' THEN 'Every 1 Day' " & "  WHEN '7D' THEN 'Every 7 Days' " & "  WHEN '10D' THEN 'Every 10 Days' " & "  WHEN '12D' THEN 'Every 12 Days' " & "  WHEN '15D' THEN 'Every 15 Days' " & "  WHEN '20D' THEN 'Every 20 Days' " & "  WHEN '25D' THEN 'Every 25 Days' " & "  WHEN '30D' THEN 'Every 30 Days' " & "  WHEN 'W' THEN 'Every Week' END "
        ' This UPDATE and the budget type one below read only the temp table and have no FROM
        ' join. They are stored as written, without the OracleUpdateStatementConversion call the
        ' join updates go through.
        gacTransTS(8).Sql = lcSQL

        ' Only 'N' and 'P' are mapped, so any other budget_type leaves budget_type_desc NULL.
        lcSQL = "UPDATE " & lcTTProc & " SET budget_type_desc = " & "CASE budget_type WHEN 'N' THEN 'Non-Perpetual' " & "  WHEN 'P' THEN 'Perpetual' END "
        gacTransTS(9).Sql = lcSQL

        'US #3144 UDS Maint - Reports
        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET uds_homeless_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml " _
                & "WHERE " & lcTTProc & ".uds_homeless_status_id = ml.mstr_list_item_id " _
                & "and ml.mstr_list_type = 'uds_homeless_status' "
        ' This is the first of a run of lookups with the same shape. Each fills one _desc column
        ' from mstr_lists, matching the temp id column to mstr_list_item_id and restricting
        ' mstr_list_type. Ids with no list entry keep a NULL description.
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        ' The Homeless Status column below sets SQLStatement "10", which matches this slot.
        gacTransTS(10).Sql = lcSQL

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml " _
                & "WHERE " & lcTTProc & ".uds_migrant_worker_status_id = ml.mstr_list_item_id " _
                & "and ml.mstr_list_type = 'uds_migrant_worker_status' "
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(11).Sql = lcSQL

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET uds_language_barrier_desc = ml.mstr_list_item_desc FROM mstr_lists ml " _
                & "WHERE " & lcTTProc & ".uds_language_barrier_id = ml.mstr_list_item_id " _
                & "and ml.mstr_list_type = 'uds_language_barrier' "
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(12).Sql = lcSQL

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET uds_primary_med_coverage_desc = pm.payer_name "
        ' With enterprise preference 4020 on, the payer name is taken only from payers linked to
        ' the current practice through practice_mstr_files rows of type 'PY'. With it off, any
        ' payer that is not marked deleted qualifies.
        If gcODBC.GetEnterprisePref(4020, False) Then
            ' Single quotes in the practice id are doubled before it is embedded in the literal.
            ' For example, A'B becomes 'A''B' in the SQL.
            lcSQL = lcSQL & "FROM payer_mstr pm, practice_mstr_files pmf " _
                    & "where pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " _
                    & "and pmf.mstr_file_type = 'PY' " _
                    & "and pmf.mstr_file_id = pm.payer_id " _
                    & "and (delete_ind IS NULL or delete_ind <> 'Y') " _
                    & "and " & lcTTProc & ".uds_primary_med_coverage_id = pm.payer_id "
        Else
            ' A payer counts as not deleted when delete_ind is NULL or anything other than 'Y'.
            ' The same test is used in both branches.
            lcSQL = lcSQL & "FROM payer_mstr pm " _
                    & "where (delete_ind IS NULL or delete_ind <> 'Y') " _
                    & "and " & lcTTProc & ".uds_primary_med_coverage_id = pm.payer_id "
        End If
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(13).Sql = lcSQL
        ' Slot 14 is given no statement. The slot numbers after it keep their positions, so later
        ' column references such as "15" still land on the ethnicity lookup.
        gacTransTS(14).Sql = Nothing

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET uds_ethnicity_desc = ml.mstr_list_item_desc FROM mstr_lists ml " _
                & "WHERE " & lcTTProc & ".uds_ethnicity_id = ml.mstr_list_item_id " _
                & "and ml.mstr_list_type = 'uds_ethnicity' "
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        ' The Ethnicity column's SQLStatement "15" matches this slot.
        gacTransTS(15).Sql = lcSQL

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc FROM mstr_lists ml " _
                & "WHERE " & lcTTProc & ".uds_tribal_affiliation_id = ml.mstr_list_item_id " _
                & "and ml.mstr_list_type = 'uds_tribal_affiliation' "
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(16).Sql = lcSQL

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET uds_blood_quantum_desc = ml.mstr_list_item_desc FROM mstr_lists ml " _
                & "WHERE " & lcTTProc & ".uds_blood_quantum_id = ml.mstr_list_item_id " _
                & "and ml.mstr_list_type = 'uds_blood_quantum' "
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        ' Stored in slot 17, which the Blood Quantum column's SQLStatement "17" names.
        gacTransTS(17).Sql = lcSQL

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc FROM mstr_lists ml " _
                & "WHERE " & lcTTProc & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id " _
                & "and ml.mstr_list_type = 'uds_school_hlth_ctr' "
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(18).Sql = lcSQL

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc FROM mstr_lists ml " _
                & "WHERE " & lcTTProc & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id " _
                & "and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(19).Sql = lcSQL

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET uds_veteran_status_desc = ct.description FROM code_tables ct " _
                & "WHERE " & lcTTProc & ".uds_veteran_status = ct.code " _
                & "and ct.code_type = 'uds_veteran_status' "
        ' Veteran status is a one-character code looked up in code_tables, not mstr_lists. It
        ' reads uds_veteran_status, which slot 3 copies from person.
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(20).Sql = lcSQL

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET uds_descendancy_desc = ml.mstr_list_item_desc FROM mstr_lists ml " _
                & "WHERE " & lcTTProc & ".uds_descendancy_id = ml.mstr_list_item_id " _
                & "and ml.mstr_list_type = 'uds_decendancy' "
        ' The list type string is used exactly as spelled here. It has to match the mstr_list_type
        ' values stored in mstr_lists for any description to be found.
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(21).Sql = lcSQL

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET uds_ihs_elig_status_desc = ml.mstr_list_item_desc " _
                & " FROM mstr_lists ml " _
                & "WHERE " & lcTTProc & ".uds_ihs_elig_status_id = ml.mstr_list_item_id " _
                & "and ml.mstr_list_type = 'uds_ihs_elig_status' "
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(22).Sql = lcSQL

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET uds_tribal_class_desc = ml.mstr_list_item_desc " _
                & " FROM mstr_lists ml " _
                & "WHERE " & lcTTProc & ".uds_tribal_class_id = ml.mstr_list_item_id " _
                & "and ml.mstr_list_type = 'uds_tribal_classification' "
        ' The list type 'uds_tribal_classification' is not the same text as the temp column name
        ' uds_tribal_class_id, so the two cannot be derived from each other.
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(23).Sql = lcSQL

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET community_code_desc = ml.mstr_list_item_desc " _
                & "FROM mstr_lists ml " _
                & "WHERE " & lcTTProc & ".community_code_id = ml.mstr_list_item_id " _
                & "and ml.mstr_list_type = 'uds_community_code' "
        ' The Community Code column's SQLStatement "24" matches this slot.
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(24).Sql = lcSQL

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET enc_homeless_status_desc = ml.mstr_list_item_desc " _
                & "FROM mstr_lists ml " _
                & "WHERE " & lcTTProc & ".enc_homeless_status_id = ml.mstr_list_item_id " _
                & "and ml.mstr_list_type = 'uds_homeless_status' "
        ' This reuses the 'uds_homeless_status' list, so the homeless status and encounter
        ' homeless status descriptions come from the same set of entries.
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(25).Sql = lcSQL

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET primary_dental_prov_name = pm.description " _
                & "FROM provider_mstr pm " _
                & "WHERE " & lcTTProc & ".primary_dental_prov_id = pm.provider_id " _
                & "and " & lcTTProc & ".primary_dental_prov_id is not null "
        ' Rows without a primary dental provider are excluded explicitly, so only rows holding a
        ' provider_id are candidates for the provider_mstr description.
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(26).Sql = lcSQL

        lcSQL = "UPDATE " & lcTTProc & " " _
                & "SET uds_race_desc = " _
                    & " dbo.fn_get_person_race(per.person_id) " _
                    & "from person per where " & lcTTProc & ".guar_id = per.person_id"

        ' The race text comes from dbo.fn_get_person_race, called once for each temp row whose
        ' guar_id matches a person. Unlike slot 3, there is no guar_type test here.
        lcSQL = gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        ' This is the last slot, matching the ReDim bound of 27. The Race column refers to it as
        ' SQLStatement "27".
        gacTransTS(27).Sql = lcSQL

        'END US #3144

        'FILTERS
        'UPGRADE_NOTE: Erase was upgraded to Erase.  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
        gacFilterFields = Nothing
        'UPGRADE_WARNING: Lower bound of array gacFilterFields was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AEBE-476D-8F1A-2EA2CE978718"'
        ReDim gacFilterFields(2)

        ' The first filter is a date range on the budget's create_timestamp. Its ab alias ties it
        ' to the INSERT...SELECT in slot 2, not to the final select on the temp table.
        gacFilterFields(1) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        liFilterIndex = 1
        With gacFilterFields(liFilterIndex)
            .SQLInfo = " ab.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            ' The default is written as a ready-made "'start' and 'end'" pair, built from the two
            ' YYYYMMDD defaults computed at the top.
            .DefaultData = "'" & lcStartDateDefault & "' and '" & lcEndDateDefault & "'"
            .CaptionInfo = "Create Date"
            ' SQLStatement 2 matches gacTransTS(2), the only statement that defines alias ab.
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = True

        End With

        ' The second filter restricts by practice. It carries no SQLInfo, only a TempTableSQL join
        ' fragment against the practice temp table named in gacTempTbls(2).
        gacFilterFields(2) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        liFilterIndex = liFilterIndex + 1
        With gacFilterFields(liFilterIndex)
            .DataType = 21
            .TabType = 6
            .SQLStatement = 2
            ' The fragment begins with AND, so it is meant to be appended to an existing WHERE. It
            ' joins ab.practice_id to the practice id temp table by name.
            .TempTableSQL = "AND ab.practice_id = " & lcTTPrac & ".practice_id"
            .IncludeFilter = True
        End With

        'STORED PROCEDURE
        'combined sql of stored procedure
        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        ' gcTrans holds the final select that reads the finished temp table. It is a new object on
        ' each call, so nothing from an earlier report carries over.
        With gcTrans
            ' Init is called before any property is set, so the assignments below are not wiped
            ' afterward.
            .Init()
            .Trans = "select"
            ' US #3144 UDS Maint - Reports 
            .Table = lcTTProc & " tmp, practice pm"
            ' The select list draws on the temp table as tmp and on practice as pm. Columns that
            ' appear in more than one of the query's tables are qualified with tmp., while columns
            ' unique to the temp table are left bare.
            .Columns = "pm.practice_name, name, person_nbr, acct_nbr, ssn, date_of_birth, patient_age, sex, sex_desc," _
                       & " tmp.address_line_1, tmp.address_line_2, tmp.city, tmp.state, tmp.zip, tmp.country_id," _
                       & " tmp.phone, day_phone, day_phone_ext, email_address, county_desc, country_desc, contact," _
                       & " contact_phone, contact_phone_ext, process_date, budget_type_desc, budget_cycle_desc," _
                       & " budget_start_date, budget_due_date, last_budget_letter_date, budget_delinquent_date," _
                       & " budget_defunct_date, budget_termination_date, budget_num_payments, budget_payment_amt," _
                       & " budget_total_amt, budget_remaining_amt, reestablish_flag_date, tmp.create_timestamp," _
                       & " creator_name, tmp.modify_timestamp, sig_name, tmp.practice_id, guar_type, guar_id," _
                       & " acct_id, "
            ' These descriptions and flags are the values filled by the person update and slots 10
            ' through 27. Ids are not selected except for country_id, guar_id and acct_id.
            .Columns = .Columns & "uds_homeless_status_desc, uds_migrant_worker_status_desc, uds_language_barrier_desc, uds_primary_med_coverage_desc, " _
                       & "uds_race_desc, uds_ethnicity_desc, uds_tribal_affiliation_desc, uds_blood_quantum_desc, uds_school_hlth_ctr_desc, " _
                       & "uds_pub_hsng_pri_care_desc, uds_veteran_status_desc, uds_consent_to_treat_ind, uds_descendancy_desc, " _
                       & "uds_ihs_elig_status_desc, uds_tribal_class_desc, uds_consent_to_treat_date, community_code_desc, primary_dental_prov_name, enc_homeless_status_desc "

            ' This inner join to practice drops any temp row whose practice_id has no practice
            ' row.
            .Where = "Where tmp.practice_id = pm.practice_id "
            ' The ordering matches the SortOrder values on the first two columns: practice name is
            ' 1 and guarantor name is 2.
            .OrderBy = "Order by pm.practice_name, name "
        End With

        'REPORT COLUMNS
        'UPGRADE_NOTE: Erase was upgraded to Erase.  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
        gacColumns = Nothing

        ' There are exactly sixty column blocks below, so liColCntr reaches 61 at the end. Adding
        ' another column needs this bound raised first, or the next With would hit a Nothing
        ' element.
        ReDim gacColumns(60)
        For liFilterCntr = 1 To UBound(gacColumns)
            gacColumns(liFilterCntr) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            ' Every column starts with FilterType 6. Only the blocks that need another filter type
            ' override it.
            gacColumns(liFilterCntr).FilterType = 6
        Next liFilterCntr

        liColCntr = 1
        ' The first column groups the report by practice, sorts first, and starts a new page at
        ' each group.
        With gacColumns(liColCntr)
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
        liColCntr = liColCntr + 1

        ' Guarantor name is the second sort key. It holds the last, first middle (nickname) text
        ' built in slot 3 for persons, or the employer name from slot 4.
        With gacColumns(liColCntr)
            .ColumnName = "Guar Name"
            .ColumnWidth = 106
            .FilterColumn = "name"
            .SortOrder = 2
            .ColumnAlias = 3
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Per Nbr"
            ' Several columns use a width of 0, which differs from the -1 used on the internal ID
            ' columns near the end.
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
        End With
        liColCntr = liColCntr + 1

        ' The twelve-# format prints the numeric account number as plain digits, with no grouping
        ' separators. FilterType 3 is given here and on the other numeric columns, Pat Age and #
        ' Pmt.
        With gacColumns(liColCntr)
            .ColumnName = "Acct Nbr"
            .ColumnWidth = 53
            .FilterColumn = "acct_nbr"
            .ColumnAlign = 2
            .ColumnAlias = 4
            .FilterType = 3
            .ColumnFormat = "############"
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "SSN"
            .ColumnWidth = 0
            .FilterColumn = "ssn"
            .FormatCol = 7
            .ColumnAlias = 5
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            ' FormatCol 13 and FilterType 2 appear together on every char(8) date column in this
            ' report. The birth date is stored as text, not as a datetime.
            .FormatCol = 13
            .ColumnAlias = 97
            .FilterType = 2
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            ' The value behind this column is the birth date copied into patient_age by slot 3.
            ' FormatCol 24 is set here and on no other column.
            .FilterColumn = "patient_age"
            .FormatCol = 24
            .ColumnAlias = 6
            .FilterType = 3
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Gen"
            .ColumnWidth = 0
            .FilterColumn = "sex"
            .ColumnAlias = 7
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "sex_desc"
            ' SQLStatement "5" matches gacTransTS(5), the code_tables lookup that fills sex_desc.
            .SQLStatement = "5"
            .ColumnAlias = 8
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Addr 1"
            .ColumnWidth = 80
            .FilterColumn = "tmp.address_line_1"
            .ColumnAlias = 9
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Addr 2"
            .ColumnWidth = 80
            .FilterColumn = "tmp.address_line_2"
            .ColumnAlias = 10
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            ' A single report column draws on four temp fields, city, state, zip and country_id,
            ' under FormatCol 21.
            .FilterColumn = "tmp.city, tmp.state, tmp.zip, tmp.country_id"
            .FormatCol = 21
            .ColumnAlias = 11
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Hm Phone"
            .ColumnWidth = 80
            .FilterColumn = "tmp.phone"
            .FormatCol = 5
            .ColumnAlias = 12
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Day Phone"
            .ColumnWidth = 150
            ' Phone and extension are passed as one pair under FormatCol 12. Emp Ext below uses
            ' the same FormatCol with contact_phone and contact_phone_ext.
            .FilterColumn = "tmp.day_phone, tmp.day_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 13
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "tmp.email_address"
            .ColumnAlias = 14
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "county_desc"
            ' County and Country set SQLStatement "6" and "7", matching the two mstr_lists lookups
            ' in gacTransTS(6) and gacTransTS(7).
            .SQLStatement = "6"
            .ColumnAlias = 15
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Country"
            .ColumnWidth = 0
            .FilterColumn = "country_desc"
            .SQLStatement = "7"
            .ColumnAlias = 16
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Emp Cont"
            .ColumnWidth = 0
            .FilterColumn = "contact"
            .ColumnAlias = 722
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Emp Ext"
            .ColumnWidth = 0
            .FilterColumn = "contact_phone, contact_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 17
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Process Dt"
            .ColumnWidth = 0
            ' process_date is declared in the temp table but is not set by the INSERT or by any
            ' UPDATE here. Its value comes only from whatever the table holds when the final
            ' select runs.
            .FilterColumn = "process_date"
            .FormatCol = 13
            .ColumnAlias = 28
            .FilterType = 2
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Bdg Type Desc"
            .ColumnWidth = 53
            .FilterColumn = "budget_type_desc"
            .ColumnAlias = 2092
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Bdg Cycle Desc"
            .ColumnWidth = 53
            .FilterColumn = "budget_cycle_desc"
            ' The cycle text comes from the CASE in slot 8, so a cycle code outside the listed
            ' ones shows as NULL here.
            .ColumnAlias = 2093
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Bdg St Dt"
            .ColumnWidth = 58
            .FilterColumn = "budget_start_date"
            .FormatCol = 13
            .ColumnAlias = 36
            .FilterType = 2
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Bdg Nxt Let"
            .ColumnWidth = 58
            .ColumnType = 2
            ' The caption "Bdg Nxt Let" is backed by the budget_due_date field.
            .FilterColumn = "budget_due_date"
            .FormatCol = 13
            .ColumnAlias = 37
            .FilterType = 2
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Lst Bdg Let"
            .ColumnWidth = 58
            .ColumnType = 2
            .FilterColumn = "last_budget_letter_date"
            .FormatCol = 13
            .ColumnAlias = 38
            .FilterType = 2
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Delinq Dt"
            .ColumnWidth = 0
            .ColumnType = 2
            .FilterColumn = "budget_delinquent_date"
            .FormatCol = 13
            .ColumnAlias = 39
            .FilterType = 2
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Pre-List Dt"
            .ColumnWidth = 0
            .ColumnType = 2
            ' The caption "Pre-List Dt" is backed by the budget_defunct_date field.
            .FilterColumn = "budget_defunct_date"
            .FormatCol = 13
            .ColumnAlias = 2095
            .FilterType = 2
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Term Dt"
            .ColumnWidth = 0
            .ColumnType = 2
            .FilterColumn = "budget_termination_date"
            .FormatCol = 13
            .ColumnAlias = 40
            .FilterType = 2
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "# Pmt"
            .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "budget_num_payments"
            .ColumnAlias = 41
            .FilterType = 3
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Bdg Pmt Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            ' A positive amount such as 1234.5 shows as $1,234.50, and a negative one such as -20
            ' shows as -$20.00. The three amount columns share this format and FilterType 5.
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "budget_payment_amt"
            .ColumnAlias = 42
            .FilterType = 5
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Beg Bdg Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "budget_total_amt"
            .ColumnAlias = 43
            .FilterType = 5
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Bdg Rem Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "budget_remaining_amt"
            .ColumnAlias = 2094
            .FilterType = 5
        End With
        liColCntr = liColCntr + 1

        ' US #1455 - Add Reestablished Date to Reports
        With gacColumns(liColCntr)
            .ColumnName = "Restblsh Flag Dt"
            .ColumnWidth = 58
            .ColumnType = 2
            ' The report's row selection depends on this date: slot 2 loads only budgets where
            ' reestablish_flag_date is not null.
            .FilterColumn = "reestablish_flag_date"
            .FormatCol = 13
            .ColumnAlias = 2124
            .FilterType = 2
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "tmp.create_timestamp"
            ' The two timestamp columns read the temp table's datetime fields through the tmp.
            ' prefix and use FormatCol 39 with FilterType 9, unlike the char(8) dates above.
            .FormatCol = 39
            .ColumnAlias = 64
            .FilterType = 9
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Created By"
            .ColumnWidth = 0
            .FilterColumn = "creator_name"
            ' The creator_name and sig_name fields are declared in the temp table and selected,
            ' but no statement here assigns them.
            .SQLStatement = "18"
            .ColumnAlias = 65
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "tmp.modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 66
            .FilterType = 9
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "sig_name"
            .SQLStatement = "19"
            .ColumnAlias = 67
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Prac ID"
            ' The practice id, guarantor type, guarantor id and account id columns all use width
            ' -1 and distinct ColumnType values.
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "tmp.practice_id"
            .ColumnAlias = 68
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Guar Type"
            .ColumnWidth = -1
            .ColumnType = 8
            .FilterColumn = "guar_type"
            .ColumnAlias = 70
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Guar ID"
            .ColumnWidth = -1
            .FilterColumn = "guar_id"
            .ColumnType = 7
            .ColumnAlias = 71
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = "Acct ID - Hidden"
            .ColumnWidth = -1
            .FilterColumn = "acct_id"
            ' This is the only column marked DrillColumn, and it carries acct_id from the budget
            ' row.
            .DrillColumn = True
            .ColumnType = 6
            .ColumnAlias = 72
        End With
        liColCntr = liColCntr + 1

        '#2422
        With gacColumns(liColCntr)
            ' Enterprise preference 4084 picks the caption and the width together. When it is on,
            ' the caption reads "Homeless Status" and the width is 0. When it is off, the raw
            ' field name is used as the caption and the width is -1. IIf evaluates both branches,
            ' so the preference is read twice for each such column.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Homeless Status", "uds_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "10"
            .ColumnAlias = 404
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Migrant Worker", "uds_migrant_worker_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "11"
            .ColumnAlias = 405
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Language Barrier", "uds_language_barrier_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = 0
            .SQLStatement = "12"
            .ColumnAlias = 406
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Primary Medical", "uds_primary_med_coverage_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = 0
            ' SQLStatement "13" matches the payer lookup whose FROM clause depends on preference
            ' 4020.
            .SQLStatement = "13"
            .ColumnAlias = 407
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Race", "uds_race_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_race_desc"
            .ColumnAlign = 0
            ' This column sits between slots 13 and 15 in display order, but it refers to slot 27,
            ' where the race function update is stored.
            .SQLStatement = "27"
            .ColumnAlias = 2283
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Ethnicity", "uds_ethnicity_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_ethnicity_desc"
            .ColumnAlign = 0
            .SQLStatement = "15"
            .ColumnAlias = 2284
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = 0
            .SQLStatement = "16"
            .ColumnAlias = 2285
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Blood Quantum", "uds_blood_quantum_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = 0
            .SQLStatement = "17"
            .ColumnAlias = 2286
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = 0
            ' The UDS lookup columns from here through Enc Homeless Status give SQLStatement
            ' values of 18 through 25, each matching the slot that fills its field.
            .SQLStatement = "18"
            .ColumnAlias = 2203
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = 0
            .SQLStatement = "19"
            .ColumnAlias = 2202
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "20"
            .ColumnAlias = 2287
        End With
        liColCntr = liColCntr + 1

        '#2134
        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Descendancy", "uds_descendancy_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlign = 0
            .SQLStatement = "21"
            .ColumnAlias = 2464
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "22"
            .ColumnAlias = 2462
        End With
        liColCntr = liColCntr + 1

        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Classfication/Beneficiary", "uds_tribal_class_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlign = 0
            .SQLStatement = "23"
            .ColumnAlias = 2463
        End With
        liColCntr = liColCntr + 1

        '#2814
        With gacColumns(liColCntr)
            .ColumnName = "Community Code"
            ' Community Code is the one UDS-related column with a fixed caption and width, not one
            ' chosen by preference 4084.
            .ColumnWidth = 0

            .ColumnAlign = 0
            .FilterColumn = "community_code_desc"
            .SQLStatement = "24"
            .ColumnAlias = 2289
        End With
        liColCntr = liColCntr + 1

        '#2931 Consent to Treat
        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_ind"
            ' The consent indicator is a char(1) value copied straight from person and has no
            ' description lookup. FormatCol 45 is used only on this column.
            .FormatCol = 45
            .ColumnAlias = 2288
        End With
        liColCntr = liColCntr + 1

        '#2969  Add UDS 2015 Data Needs to Reports  
        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Consent To Treat Date", "uds_consent_to_treat_date")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_date"
            ' The consent date is a char(8) field, so it takes the same FormatCol 13 and
            ' FilterType 2 pairing as the other text dates.
            .FormatCol = 13
            .FilterType = 2
            .ColumnAlias = 2469
        End With
        liColCntr = liColCntr + 1
        '#30631  
        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Enc Homeless Status", "enc_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)

            .ColumnAlign = 0
            .FilterColumn = "enc_homeless_status_desc"
            ' SQLStatement "25" matches the enc_homeless_status lookup slot. That lookup reads
            ' enc_homeless_status_id, a column that none of the shown UPDATEs fills.
            .SQLStatement = "25"
            .ColumnAlias = 2503
        End With
        liColCntr = liColCntr + 1
        ' #21185
        With gacColumns(liColCntr)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Prim Dental Prov Name", "primary_dental_prov_name")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlign = 0
            .SQLStatement = "26"
            ' This is the sixtieth and last column, matching the gacColumns bound. Its
            ' SQLStatement "26" matches the provider_mstr lookup.
            .ColumnAlias = 2504
        End With
        ' After this step liColCntr is 61, one past the last configured column.
        liColCntr = liColCntr + 1

    End Sub

End Module
