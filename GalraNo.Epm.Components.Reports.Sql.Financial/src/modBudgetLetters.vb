''' <summary>
''' Builds, without running, the definition of the budget letter report by rebuilding the
''' module-level report globals each time it is called. It registers two temporary tables in
''' gacTempTbls and stores 26 SQL statements in gacTransTS. Statement 1 creates the FI table,
''' statement 2 fills it with queued budget rows for the requested letter type, and statements 3 to
''' 26 enrich each row with guarantor and description data. It then sets the filters in
''' gacFilterFields, the final select in gcTrans and 63 column definitions in gacColumns. Each
''' global array is set to Nothing and re-dimensioned first, so nothing from an earlier report
''' carries over. Every array is used from index 1, and slot 0 stays empty.
''' </summary>
Module modBudgetLetters


    ''' <summary>
    ''' Builds the whole report definition for one letter type. sLetterType is compared after UCase,
    ''' so case does not matter. 'U', 'M', 'DL' and 'DF' each add one queue indicator to the insert,
    ''' and 'ALL' adds seven indicators plus today's process date. Any other value adds no queue
    ''' condition, so every active, printed budget row qualifies. The parameter is passed ByRef but
    ''' is only read.
    ''' </summary>
    Public Sub NGSetupBudgetLetterRpt(ByRef sLetterType As String)
        ' Short is wide enough for every counter here, because the largest array bound used is 63.
        Dim lIndex As Short
        Dim iColCnt As Short
        Dim FiTbl As String
        Dim PrTbl As String
        Dim sCidInfo As String
        Dim modReportFunctions As New GalraNo.Epm.Components.Reports.Functions.MITAREXReportFunctions
        '------------------------------------------------------------------
        'Create the temporary tables and get the names of the temp tables
        '------------------------------------------------------------------

        'use same start and end date
        Dim startDate As String = gcODBC.DBGetDateTime("YYYYMMDD")
        ' Both bounds come from the database clock in YYYYMMDD form, so the default process-date
        ' range covers a single day. The 'ALL' case compares against that same value.
        Dim endDate As String = gcODBC.DBGetDateTime("YYYYMMDD")

        'Array of temp tables that will be used

        gacTempTbls = Nothing
        ' ReDim(2) gives slots 0 to 2. The loop fills only 1 and 2 because UBound is its end and
        ' it starts at 1, and the With blocks below then configure those two.
        ReDim gacTempTbls(2)
        For lIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(lIndex) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next

        ' The table names come from gcReportMisc by prefix and are not hard-coded. Every statement
        ' below concatenates these variables, so they must be read before any SQL is built.
        FiTbl = gcReportMisc.GetRptTempTableName("FI")
        PrTbl = gcReportMisc.GetRptTempTableName("PR")

        ' FiTbl holds the report rows. It is the only table this routine creates, in statement 1,
        ' and every later statement and the final select read it.
        With gacTempTbls(1) ' Temp table Fi
            .TempTblName = FiTbl
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' No CREATE statement for PrTbl is built here. In this routine it appears only in the
        ' practice filter's TempTableSQL.
        With gacTempTbls(2) ' Temp table Pr
            .TempTblName = PrTbl
            .TempTblType = 6
            .TempTblAll = False
        End With

        gacTransTS = Nothing
        ' There is one slot per statement, 1 to 26: 1 creates FiTbl, 2 inserts the budget rows, 3
        ' and 4 copy person or employer data, and 5 to 26 fill description columns. A new
        ' statement needs this bound raised, because the loop below sizes itself with UBound.
        ReDim gacTransTS(26)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(26)
        ' Each slot gets a fresh transaction object. gayFilterSQLType is sized to the same 26, so
        ' the two arrays stay index-aligned.
        For lIndex = 1 To UBound(gacTransTS)
            gacTransTS(lIndex) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(lIndex) = 1 'call the sql used to populate the temp table
        Next

        '------------------------------------------------------------------
        'Create the temporary tables in the database and determine
        'which tables need to be accessed from the database
        '------------------------------------------------------------------
        sCidInfo = gcODBC.CreateTempTableConversion(FiTbl, Nothing) _
        & " (" & _
        "practice_id char(4) NOT NULL, " & _
        " process_date varchar(8) null, " & _
        "acct_id uniqueidentifier null, " & _
        "acct_nbr numeric null, " & _
        "guar_id uniqueidentifier NULL, " & _
        "guar_type char(1) null, " & _
        "last_budget_letter_date char(8) null, " & _
        "budget_start_date char(8) null, " & _
        "budget_due_date char(8) null, " & _
        "budget_cycle char(5) null, " & _
        "budget_cycle_desc varchar(50) null, " & _
        "budget_num_payments numeric, " & _
        "budget_payment_amt numeric(19,2) null, " & _
        "budget_total_amt numeric(19,2) null, " & _
        "budget_delinquent_date char(8) null, " & _
        "budget_defunct_date char(8) null, " & _
        "budget_termination_date char(8) null, " & _
        "budget_remaining_amt numeric(19,2) null, " & _
        "budget_type char(1) null, " & _
        "budget_type_desc varchar(40) null, " & _
        " create_timestamp datetime null, " & _
        "created_by int null, " & _
        "modify_timestamp datetime null, " & _
        "modified_by int null, " & _
        "creator_name varchar(40) null, " & _
        "sig_name varchar(40) null, " & _
        "name varchar(215) null, " & _
        "ssn char(9) null, " & _
        "date_of_birth char(8) null, " & _
        "sex char(1) null, " & _
        "patient_age char(8) null, " & _
        "sex_desc varchar(30) null, " & _
        "address_line_1 varchar(55) null, " & _
        "address_line_2 varchar(55) null, " & _
        "city varchar(35) null, " & _
        "state char(3) null, " & _
        "zip char(9) null, " & _
        "phone varchar(10) null, " & _
        "country_id uniqueidentifier null, " & _
        "country_desc varchar(100) null, " & _
        "county_id uniqueidentifier null, " & _
        "county_desc varchar(100) null, " & _
        "contact varchar(40) null, " & _
        "contact_phone char(10) null, " & _
        "contact_phone_ext char(5) null, " & _
        "fax varchar(10) null, " & _
        "day_phone char(10) null, " & _
        "day_phone_ext varchar(10) null, " & _
        "email_address char(80) null, " & _
        "person_nbr char(12) null, " & _
        "source_type char(1) null, " & _
        "uds_homeless_status_id uniqueidentifier null, " & _
        "uds_homeless_status_desc varchar(100) null, " & _
        "uds_migrant_worker_status_id uniqueidentifier null, " & _
        "uds_migrant_worker_status_desc varchar(100) null, " & _
        "uds_language_barrier_id uniqueidentifier null, " & _
        "uds_language_barrier_desc varchar(100) null, " & _
        "uds_primary_med_coverage_id uniqueidentifier null, " & _
        "uds_primary_med_coverage_desc varchar(100) null, " & _
        "uds_race_desc varchar(255), " & _
        "uds_ethnicity_id uniqueidentifier null, " & _
        "uds_ethnicity_desc varchar(100) null, " & _
        "uds_tribal_affiliation_id uniqueidentifier null, " & _
        "uds_tribal_affiliation_desc varchar(100) null, " & _
        "uds_blood_quantum_id uniqueidentifier null, " & _
        "uds_blood_quantum_desc varchar(100) null, " & _
        "uds_school_hlth_ctr_id uniqueidentifier null, " & _
        "uds_school_hlth_ctr_desc varchar(100), " & _
        "uds_pub_hsng_pri_care_id uniqueidentifier null, " & _
        "uds_pub_hsng_pri_care_desc varchar(100) null, " & _
        "uds_veteran_status char(1) null, " & _
        "uds_veteran_status_desc varchar(100) null, " & _
        "uds_consent_to_treat_ind char(1) null, " & _
        "uds_descendancy_id uniqueidentifier null, " & _
        "uds_descendancy_desc varchar(100) null, " & _
        "uds_ihs_elig_status_id uniqueidentifier null, " & _
        "uds_ihs_elig_status_desc varchar(100) null, " & _
        "uds_tribal_class_id uniqueidentifier null, " & _
        "uds_tribal_class_desc varchar(100) null, " & _
        "uds_consent_to_treat_date char(8) null, " & _
        "community_code_id uniqueidentifier null, " & _
        "community_code_desc varchar(100), " & _
        "enc_homeless_status_id uniqueidentifier, " & _
        "enc_homeless_status_desc varchar(100) null, " & _
        "primary_dental_prov_id uniqueidentifier null, " & _
        "primary_dental_prov_name varchar(75) null," & _
        "person_id uniqueidentifier NULL, " & _
        "alt_phone Varchar(10) NULL, " & _
        "alt_phone_ext Char(5) NULL, " & _
        "sec_home_phone Varchar(10) NULL, " & _
        "cell_phone Varchar(10) NULL " & _
        " )" _
        & gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Entry 1 is the CREATE statement. The column list is surrounded by the text that two
        ' gcODBC helpers return for the table. Any field that the gcTrans select reads, or that an
        ' update below sets, must be declared in this list.
        gacTransTS(1).Sql = sCidInfo
        ' The insert names 23 target columns. The SELECT below supplies 23 values in the same
        ' order, and SQL pairs them by position, not by name, so both lists must change together.
        sCidInfo = "INSERT INTO " & FiTbl  'Insert data into the temp table
        sCidInfo = sCidInfo & " (practice_id, acct_id, acct_nbr, guar_id,"
        sCidInfo = sCidInfo & " guar_type, last_budget_letter_date, budget_start_date, budget_due_date,"
        sCidInfo = sCidInfo & " budget_cycle,  budget_num_payments, budget_payment_amt,"
        sCidInfo = sCidInfo & " budget_total_amt, budget_delinquent_date, budget_defunct_date, "
        sCidInfo = sCidInfo & " budget_termination_date, budget_remaining_amt, budget_type, create_timestamp,"
        sCidInfo = sCidInfo & " created_by, modify_timestamp, "
        sCidInfo = sCidInfo & " modified_by, process_date, source_type ) "

        ' Budget fields come from accounts_budget, guarantor id and type from accounts, and the
        ' audit stamps and process date from budget_process_data. ab.budget_last_letter_date lands
        ' in last_budget_letter_date even though the names differ.
        sCidInfo = sCidInfo & "SELECT  ab.practice_id, ab.acct_id, a.acct_nbr, a.guar_id, a.guar_type, ab.budget_last_letter_date,"
        sCidInfo = sCidInfo & " ab.budget_start_date, ab.budget_due_date, ab.budget_cycle, ab.budget_num_payments,"
        sCidInfo = sCidInfo & " ab.budget_payment_amt, ab.budget_total_amt, ab.budget_delinquent_date, ab.budget_defunct_date,"
        sCidInfo = sCidInfo & " ab.budget_termination_date, ab.budget_remaining_amt, ab.budget_type,"
        sCidInfo = sCidInfo & " bpd.create_timestamp, bpd.created_by, bpd.modify_timestamp, bpd.modified_by,"
        ' The constant 'A' fills source_type for every inserted row. The report carries it in the
        ' hidden Source Type column.
        sCidInfo = sCidInfo & " bpd.process_date, 'A' "

        ' These are comma joins. The WHERE clause supplies the join keys practice_id and acct_id,
        ' and dropping any of those conditions would multiply rows across the three tables.
        sCidInfo = sCidInfo & "FROM accounts_budget ab, budget_process_data bpd, accounts a "

        sCidInfo = sCidInfo & "WHERE ab.practice_id = bpd.practice_id AND "
        sCidInfo = sCidInfo & "ab.acct_id = bpd.acct_id AND "

        ' Only active budgets whose letter_printed_ind is 'Y' are taken. letter_printed_ind,
        ' process_date and the queue_* indicators are unqualified, so each name must exist in only
        ' one of the three joined tables.
        sCidInfo = sCidInfo & " ab.active_ind = 'Y' AND "
        sCidInfo = sCidInfo & " letter_printed_ind = 'Y' AND "
        sCidInfo = sCidInfo & " a.acct_id = ab.acct_id AND"
        ' The trailing space lets the case-specific AND clause be appended directly.
        sCidInfo = sCidInfo & " a.practice_id = ab.practice_id "
        ' Each case appends one AND clause. For example, 'dl' becomes 'DL' and adds
        ' queue_delinquent_letter_ind = 'Y'.
        Select Case UCase(sLetterType)
            Case "U" ' under payment
                sCidInfo = sCidInfo & "AND queue_under_letter_ind = 'Y' "
            Case "M" ' missed
                sCidInfo = sCidInfo & "AND queue_missed_letter_ind = 'Y' "
            Case "DL" ' delinquent
                sCidInfo = sCidInfo & "AND queue_delinquent_letter_ind = 'Y' "
            Case "DF" ' inactive
                sCidInfo = sCidInfo & "AND queue_defunct_letter_ind = 'Y' "
            ' 'ALL' accepts any of seven queue indicators, including the first, normal and final
            ' ones that no single case selects. Unlike the other cases, it fixes process_date to
            ' today in the SQL itself, because no process-date filter is built for 'ALL' further
            ' down.
            Case "ALL"
                sCidInfo = sCidInfo & "AND (queue_first_letter_ind = 'Y' OR queue_normal_letter_ind = 'Y' OR queue_final_letter_ind = 'Y'" _
                & " OR queue_under_letter_ind = 'Y' " _
                & " OR queue_missed_letter_ind = 'Y' OR queue_delinquent_letter_ind = 'Y' OR queue_defunct_letter_ind = 'Y') AND process_date = '" & startDate & "'"
        End Select

        ' Entry 2 holds the finished insert. The process-date filter below refers to
        ' bpd.process_date, and bpd is an alias that only this statement defines.
        gacTransTS(2).Sql = sCidInfo

        'Based on the PER_GUAR_IND put Payer or Person value into NAME_FIELD
        sCidInfo = "UPDATE " & FiTbl & " SET name = " _
            & "isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " " _
            & "isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' '  " _
            & gcODBC.GetDBConcat() & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN " _
            & "isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " _
            & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end" _
                & "~ ssn = per.ssn" _
                & "~ date_of_birth = per.date_of_birth" _
                & "~ patient_age = per.date_of_birth" _
                & "~ sex = per.sex" _
                & "~ address_line_1 = per.address_line_1" _
                & "~ address_line_2 = per.address_line_2" _
                & "~ city = per.city" _
                & "~ state = per.state" _
                & "~ zip = per.zip" _
                & "~ phone = per.home_phone" _
                & "~ country_id = per.country_id" _
                & "~ county_id = per.county_id" _
                & "~ day_phone = per.day_phone" _
                & "~ day_phone_ext = per.day_phone_ext" _
                & "~  alt_phone = per.alt_phone" _
                & "~ alt_phone_ext = per.alt_phone_ext" _
                & "~ sec_home_phone = per.sec_home_phone" _
                & "~ cell_phone = per.cell_phone" _
                & "~ email_address = per.email_address" _
                & "~ person_nbr = per.person_nbr" _
                & "~ uds_homeless_status_id = per.uds_homeless_status_id" _
                & "~ uds_migrant_worker_status_id = per.uds_migrant_worker_status_id" _
                & "~  uds_language_barrier_id = per.uds_language_barrier_id" _
                & "~ uds_primary_med_coverage_id = per.uds_primary_med_coverage_id" _
                & "~  uds_ethnicity_id = per.uds_ethnicity_id" _
                & "~ uds_tribal_affiliation_id = per.uds_tribal_affiliation_id" _
                & "~ uds_blood_quantum_id = per.uds_blood_quantum_id" _
                & "~ uds_school_hlth_ctr_id = per.uds_school_hlth_ctr_id" _
                & "~ uds_pub_hsng_pri_care_id = per.uds_pub_hsng_pri_care_id" _
                & "~ uds_veteran_status = per.uds_veteran_status" _
                & "~ uds_consent_to_treat_ind = per.uds_consent_to_treat_ind" _
                & "~ uds_descendancy_id = per.uds_decendancy_id" _
                & "~ uds_ihs_elig_status_id = per.uds_ihs_elig_status_id" _
                & "~ uds_tribal_class_id = per.uds_tribal_class_id" _
                & "~ uds_consent_to_treat_date = per.uds_consent_to_treat_date" _
                & "~ community_code_id = per.community_code_id" _
                & "~ primary_dental_prov_id = per.primary_dental_prov_id" _
                & "~ person_id = per.person_id  "

        ' Person data is copied only for rows whose guarantor is a person. The name becomes 'last,
        ' first middle', with the nickname in parentheses when the nickname check passes. For
        ' example, last Doe, first Ann, middle K and nickname Annie give 'Doe, Ann K (Annie)', and
        ' without the nickname 'Doe, Ann K'. patient_age receives the birth date itself, not a
        ' count of years.
        sCidInfo = sCidInfo & "FROM person per "

        ' The update matches guar_id to person_id and requires guar_type 'P'. A row whose
        ' guar_type is neither 'P' nor 'E' is touched by neither this update nor the employer
        ' update, so its name stays NULL.
        sCidInfo = sCidInfo & "WHERE " & FiTbl & ".guar_id = per.person_id and "
        sCidInfo = sCidInfo & FiTbl & ".guar_type = 'P'"
        ' The SET assignments above are joined by '~' instead of commas, and the same marker is
        ' passed here. Every update below that joins another table goes through this call, so new
        ' assignments in those updates must also be separated by '~'.
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        ' Entry 3 must come before the description updates. They look up the columns it copies:
        ' sex, county_id, country_id, the uds_* ids, primary_dental_prov_id and person_id.
        gacTransTS(3).Sql = sCidInfo

        ' Employer guarantors get name, phone, contact and address from employer_mstr, and contact
        ' takes only the contact's last name. Person-only columns such as ssn, person_nbr and the
        ' uds_* ids stay NULL for these rows, so the lookups that depend on them leave their
        ' descriptions NULL.
        sCidInfo = "UPDATE " & FiTbl & " SET name = " _
                & "emp.name" _
                & "~ phone = emp.phone" _
                & "~ contact = emp.contact_last_name" _
                & "~ contact_phone = emp.contact_phone" _
                & "~ contact_phone_ext = emp.contact_phone_ext" _
                & "~ fax = emp.fax" _
                & "~ address_line_1 = emp.address_line_1" _
                & "~ address_line_2 = emp.address_line_2" _
                & "~ city = emp.city" _
                & "~ state = emp.state" _
                & "~ zip = emp.zip" _
                & "~ country_id = emp.country_id" _
                & "~ county_id = emp.county_id " _
                & "FROM employer_mstr emp WHERE "
        ' guar_id is matched to employer_id here and to person_id in statement 3. guar_type keeps
        ' the two updates from writing the same row.
        sCidInfo = sCidInfo & FiTbl & ".guar_id = emp.employer_id and "
        sCidInfo = sCidInfo & FiTbl & ".guar_type = 'E'"
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        ' Entry 4 fills country_id and county_id for employer rows, so entries 6 and 7 can
        ' describe them as well.
        gacTransTS(4).Sql = sCidInfo

        ' Entries 5 to 7 translate stored codes into text. A row with a NULL or unmatched code
        ' keeps a NULL description, because the join finds no row to copy from.
        sCidInfo = "UPDATE " & FiTbl & " SET sex_desc = ct.description " & "FROM code_tables ct WHERE sex = ct.code and ct.code_type = 'sex'"
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(5).Sql = sCidInfo

        ' County and country both read mstr_lists and are told apart only by mstr_list_type. An id
        ' looked up under the other list type would find nothing.
        sCidInfo = "UPDATE " & FiTbl & " SET county_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml WHERE county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(6).Sql = sCidInfo

        sCidInfo = "UPDATE " & FiTbl & " SET country_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml WHERE country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(7).Sql = sCidInfo

        ' The CASE has no ELSE, so a cycle outside the nine listed codes leaves budget_cycle_desc
        ' NULL. For example, '30D' becomes 'Every 30 Days' and '14D' becomes NULL, so a new cycle
        ' code needs its own WHEN here.
        sCidInfo = "UPDATE " & FiTbl & " SET budget_cycle_desc = " & _
        "CASE budget_cycle " & _
            "WHEN '1D' THEN 'Every 1 Day' " & _
              "  WHEN '7D' THEN 'Every 7 Days' " & _
              "  WHEN '10D' THEN 'Every 10 Days' " & _
              "  WHEN '12D' THEN 'Every 12 Days' " & _
              "  WHEN '15D' THEN 'Every 15 Days' " & _
              "  WHEN '20D' THEN 'Every 20 Days' " & _
              "  WHEN '25D' THEN 'Every 25 Days' " & _
              "  WHEN '30D' THEN 'Every 30 Days' " & _
              "  WHEN 'W' THEN 'Every Week' " & _
        "END "
        ' Entries 8 and 9 read only FiTbl columns. They need no FROM join and are stored without
        ' the conversion call.
        gacTransTS(8).Sql = sCidInfo

        ' Only 'N' and 'P' map to a label. Any other budget_type, including NULL, leaves
        ' budget_type_desc NULL.
        sCidInfo = "UPDATE " & FiTbl & " SET budget_type_desc = " & _
        "CASE budget_type " & _
            "WHEN 'N' THEN 'Non-Perpetual' " & _
              "  WHEN 'P' THEN 'Perpetual' " & _
        "END "
        gacTransTS(9).Sql = sCidInfo

        'Update uds_homeless_status_desc in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        ' Entries 10 to 26 each fill one description column from its id column with the same join
        ' shape. The UDS report columns further down carry SQLStatement values 10 through 26,
        ' which match these indices one for one.
        sCidInfo = sCidInfo & "SET uds_homeless_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FiTbl & ".uds_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(10).Sql = sCidInfo

        'Update uds_migrant_worker_status_desc in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        sCidInfo = sCidInfo & "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FiTbl & ".uds_migrant_worker_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_migrant_worker_status' "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(11).Sql = sCidInfo

        'Update uds_language_barrier_desc in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        sCidInfo = sCidInfo & "SET uds_language_barrier_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FiTbl & ".uds_language_barrier_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_language_barrier' "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(12).Sql = sCidInfo

        'Update uds_primary_med_coverage_desc in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        ' Primary medical coverage holds a payer id, so its text comes from payer_mstr.payer_name
        ' and not from a master list. Payers with delete_ind 'Y' are skipped in both branches,
        ' which leaves the description NULL.
        sCidInfo = sCidInfo & "SET uds_primary_med_coverage_desc = pm.payer_name "

        ' When enterprise preference 4020 is on, the payer must also be linked to the current
        ' practice through practice_mstr_files with type 'PY'. Otherwise any payer that is not
        ' deleted matches.
        If gcODBC.GetEnterprisePref(4020, False) Then
            sCidInfo = sCidInfo & "FROM payer_mstr pm, practice_mstr_files pmf "

            ' The practice id is embedded as a literal, with each single quote doubled, so an
            ' apostrophe in the id cannot end the string early.
            sCidInfo = sCidInfo & "where pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and "
            sCidInfo = sCidInfo & "pmf.mstr_file_type = 'PY' and "
            sCidInfo = sCidInfo & "pmf.mstr_file_id = pm.payer_id and "
            sCidInfo = sCidInfo & "(delete_ind IS NULL or delete_ind <> 'Y') and "
            sCidInfo = sCidInfo & FiTbl & ".uds_primary_med_coverage_id = pm.payer_id "
        Else
            sCidInfo = sCidInfo & "FROM payer_mstr pm "
            sCidInfo = sCidInfo & "where (delete_ind IS NULL or delete_ind <> 'Y') and "
            sCidInfo = sCidInfo & FiTbl & ".uds_primary_med_coverage_id = pm.payer_id "
        End If

        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        ' Entry 13 is stored after either branch, so its index stays the same whatever preference
        ' 4020 returns.
        gacTransTS(13).Sql = sCidInfo

        'Update uds_race_desc in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        ' Race comes from the database function dbo.fn_get_person_race, called with person_id.
        ' Only statement 3 fills person_id, and only for person guarantors. The statement has no
        ' FROM but is still passed through the conversion.
        sCidInfo = sCidInfo & "SET uds_race_desc = dbo.fn_get_person_race(person_id) "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(14).Sql = sCidInfo

        'Update uds_ethnicity_desc in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        sCidInfo = sCidInfo & "SET uds_ethnicity_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FiTbl & ".uds_ethnicity_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ethnicity' "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(15).Sql = sCidInfo
        'Update uds_tribal_affiliation_desc in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        sCidInfo = sCidInfo & "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FiTbl & ".uds_tribal_affiliation_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_affiliation' "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(16).Sql = sCidInfo

        'Update uds_blood_quantum_desc in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        sCidInfo = sCidInfo & "SET uds_blood_quantum_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FiTbl & ".uds_blood_quantum_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_blood_quantum' "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(17).Sql = sCidInfo

        'Update uds_school_hlth_ctr_desc in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        sCidInfo = sCidInfo & "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FiTbl & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_school_hlth_ctr' "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(18).Sql = sCidInfo

        'Update uds_pub_hsng_pri_care_desc in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        sCidInfo = sCidInfo & "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FiTbl & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(19).Sql = sCidInfo

        'Update uds_veteran_status_desc in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        sCidInfo = sCidInfo & "SET uds_veteran_status_desc = ct.description FROM code_tables ct WHERE " & FiTbl & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status' "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(20).Sql = sCidInfo

        'Update uds_descendancy_desc in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        sCidInfo = sCidInfo & "SET uds_descendancy_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FiTbl & ".uds_descendancy_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_decendancy' "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(21).Sql = sCidInfo
        'Update uds_ihs_elig_status_desc in FiTemp table

        sCidInfo = "UPDATE " & FiTbl & " "
        sCidInfo = sCidInfo & "SET uds_ihs_elig_status_desc = ml.mstr_list_item_desc " & " FROM mstr_lists ml WHERE " & FiTbl & ".uds_ihs_elig_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ihs_elig_status' "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(22).Sql = sCidInfo

        'Update uds_tribal_class_desc in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        ' The list type literal must match mstr_lists exactly. Tribal class ids are looked up
        ' under 'uds_tribal_classification', not under the column's shorter name.
        sCidInfo = sCidInfo & "SET uds_tribal_class_desc = ml.mstr_list_item_desc " & " FROM mstr_lists ml WHERE " & FiTbl & ".uds_tribal_class_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_classification' "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(23).Sql = sCidInfo

        'Update community_code_desc in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        sCidInfo = sCidInfo & "SET community_code_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FiTbl & ".community_code_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_community_code' "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(24).Sql = sCidInfo

        'Update enc_homeless_status_id in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        ' The encounter homeless status reuses the 'uds_homeless_status' list, so both homeless
        ' descriptions draw on the same items.
        sCidInfo = sCidInfo & "SET enc_homeless_status_desc = ml.mstr_list_item_desc" _
        & " FROM mstr_lists ml WHERE " & FiTbl & ".enc_homeless_status_id = ml.mstr_list_item_id" _
        & " and ml.mstr_list_type = 'uds_homeless_status' "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(25).Sql = sCidInfo

        'Update primary_dental_prov_name in FiTemp table
        sCidInfo = "UPDATE " & FiTbl & " "
        ' Provider names come from provider_mstr.description. Rows without a primary dental
        ' provider match nothing and keep a NULL name.
        sCidInfo = sCidInfo & "SET primary_dental_prov_name = pm.description " _
        & "FROM provider_mstr pm WHERE " & FiTbl & ".primary_dental_prov_id = pm.provider_id and " _
        & FiTbl & ".primary_dental_prov_id is not null "
        sCidInfo = gcODBC.OracleUpdateStatementConversion(sCidInfo, "~")
        gacTransTS(26).Sql = sCidInfo

        ' The filters are cleared for every letter type, so after an 'ALL' setup gacFilterFields
        ' stays Nothing.
        gacFilterFields = Nothing

        ' 'ALL' already limits process_date inside statement 2, so the two filters are built only
        ' for the single letter types. The comparison again uses UCase.
        If UCase(sLetterType) <> "ALL" Then
            'We will add filter for process date only if sletter code is no 'ALL'
            ReDim gacFilterFields(2)

            '------------------------------------------------------------------
            ' Set up the array for creating the filter table
            '------------------------------------------------------------------
            Dim lIndexFilter As Short
            ' Filter 1 works on bpd.process_date, the column that statement 2 reads from
            ' budget_process_data.
            gacFilterFields(1) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
            lIndexFilter = 1 'Budget Process Data table
            With gacFilterFields(lIndexFilter)
                .SQLInfo = " bpd.process_date " 'This is the SQL to be added
                .DataType = 1 'This determines where the filter's data will be populated from.
                .FormatString = "YYYYMMDD"
                ' The default text has the form 'start' and 'end' in YYYYMMDD, built from the two
                ' database dates. Both dates are the same day, so the default range covers only
                ' today's processing.
                .DefaultData = "'" & startDate & "' and '" & endDate & "'"
                .CaptionInfo = "Process Date" 'Caption
                .SQLStatement = 2
                .DateType = 1
                'User will have to supply this filter
                .IncludeFilter = True
            End With

            ' Filter 2 uses the second and last slot of ReDim(2), so a third filter needs a larger
            ' bound.
            gacFilterFields(2) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
            lIndexFilter = lIndexFilter + 1 'Primary table
            With gacFilterFields(lIndexFilter)
                .DataType = 21 'This determines where the filter's data will be populated from.
                .TabType = CStr(6)
                .SQLStatement = 2
                ' The join ties accounts_budget's practice_id, under the same ab alias as
                ' statement 2, to the practice temp table registered in gacTempTbls(2). gc_AND
                ' supplies the leading conjunction.
                .TempTableSQL = gc_AND & " " & "ab.practice_id" & " = " & PrTbl & ".practice_id" 'e.g. AND Fi.guar_id = Pr.ref_id
                'I think we need to populate this filter also for now--- it will display the list of practices
                .IncludeFilter = True
            End With

        End If

        ' gcTrans describes the final select. It reads FiTbl after all 26 statements and joins
        ' practice for the practice name.
        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' tmp is FiTbl and pm is practice. Unqualified names in the lists below must therefore
            ' exist in only one of the two tables.
            .Table = FiTbl & " tmp, practice pm"
            ' Each FilterColumn in gacColumns names fields from this list, and some columns read
            ' several of them, such as the four fields behind City, State Zip. A new report column
            ' needs its field listed here and declared in statement 1.
            .Columns = "pm.practice_name, name, person_nbr, acct_nbr, ssn, date_of_birth, " _
                        & "patient_age, sex, sex_desc, tmp.address_line_1, tmp.address_line_2, " _
                        & "tmp.city, tmp.state, tmp.zip, tmp.country_id, tmp.phone, day_phone, " _
                        & "day_phone_ext, alt_phone, alt_phone_ext, sec_home_phone, cell_phone, " _
                        & "email_address, county_desc, country_desc, contact, contact_phone, " _
                        & "contact_phone_ext, process_date, budget_type_desc, budget_cycle_desc, " _
                        & "budget_start_date, budget_due_date, last_budget_letter_date, budget_delinquent_date, " _
                        & "budget_defunct_date, budget_termination_date, budget_num_payments, " _
                        & "budget_payment_amt, budget_total_amt, budget_remaining_amt, tmp.create_timestamp, " _
                        & "creator_name, tmp.modify_timestamp, sig_name, tmp.practice_id, guar_type, " _
                        & "guar_id, acct_id, source_type, " _
                        & "uds_homeless_status_desc, uds_migrant_worker_status_desc, uds_language_barrier_desc, " _
                        & "uds_primary_med_coverage_desc, uds_race_desc, uds_ethnicity_desc, " _
                        & "uds_tribal_affiliation_desc, uds_blood_quantum_desc, uds_school_hlth_ctr_desc, " _
                        & "uds_pub_hsng_pri_care_desc, uds_veteran_status_desc, uds_consent_to_treat_ind, " _
                        & "uds_descendancy_desc, uds_ihs_elig_status_desc, uds_tribal_class_desc, " _
                        & "uds_consent_to_treat_date, community_code_desc, primary_dental_prov_name, " _
                        & "enc_homeless_status_desc "

            ' This is an inner join, so a temp row whose practice_id has no practice record is
            ' left out of the report.
            .Where = "Where tmp.practice_id = pm.practice_id "

            ' Sorting by practice name and then guarantor name matches SortOrder 1 and 2 on the
            ' first two report columns.
            .OrderBy = "Order by pm.practice_name, name "
        End With

        'Setup the column array
        gacColumns = Nothing
        ' There are 63 slots for 63 column blocks, filled in order from index 1 through iColCnt.
        ' Adding a column means raising this bound.
        ReDim gacColumns(63)
        For lIndex = 1 To UBound(gacColumns)
            gacColumns(lIndex) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            ' Every column starts with FilterType 6. Only the blocks that set their own FilterType
            ' override it.
            gacColumns(lIndex).FilterType = 6
        Next
        ' iColCnt is the running slot. Each block writes gacColumns(iColCnt) and then advances it,
        ' so the order of the blocks is the order of the columns.
        iColCnt = 1

        '---------------------------------------------------------------------
        ' Set Column values -- NAME, TYPE, PRACTICE, PATIENT
        '----------------------------------------------------------------------


        With gacColumns(iColCnt)
            ' Practice name is the only column set to group by and break pages, and it is sorted
            ' first, consistent with the ORDER BY in gcTrans.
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
        iColCnt = iColCnt + 1
        'Guarantor Name
        With gacColumns(iColCnt)
            ' name was built by statement 3 or 4, depending on guar_type, so it holds a person's
            ' formatted name or an employer's name.
            .ColumnName = "Guar Name"
            .ColumnWidth = 106
            .FilterColumn = "name"
            .SortOrder = 2
            .ColumnAlias = 3
        End With
        iColCnt = iColCnt + 1
        'Person Number
        With gacColumns(iColCnt)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
        End With
        iColCnt = iColCnt + 1
        'Account Number
        With gacColumns(iColCnt)
            .ColumnName = "Acct Nbr"
            .ColumnWidth = 53
            .FilterColumn = "acct_nbr"
            .ColumnAlign = 2
            .ColumnAlias = 4
            .FilterType = 3
            ' In a .NET format string '#' is an optional digit placeholder, so the account number
            ' prints with no separators or decimals. For example, 1234 prints as 1234.
            .ColumnFormat = "############"
        End With
        iColCnt = iColCnt + 1
        '--Param begin
        'SSN
        With gacColumns(iColCnt)
            .ColumnName = "SSN"
            .ColumnWidth = 0
            .FilterColumn = "ssn"
            .FormatCol = 7
            .ColumnAlias = 5
        End With
        iColCnt = iColCnt + 1
        'Date of Birth
        With gacColumns(iColCnt)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            .FormatCol = 13
            .ColumnAlias = 97
            .FilterType = 2
        End With
        iColCnt = iColCnt + 1
        'Patient Age -- please note patient age is calculated for report maniacle for report date
        'For the letter, we are printing it based on process date
        'Since Process_date is purged with system date as part of daily purge 
        'patient age as of current date would also be an approximation (and not actual).
        With gacColumns(iColCnt)
            ' patient_age holds the guarantor's birth date as statement 3 copied it, not a number
            ' of years.
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "patient_age"
            .FormatCol = 24
            .ColumnAlias = 6
            .FilterType = 3
        End With
        iColCnt = iColCnt + 1
        'Gender
        With gacColumns(iColCnt)
            .ColumnName = "Gen"
            .ColumnWidth = 0
            .FilterColumn = "sex"
            .ColumnAlias = 7
        End With
        iColCnt = iColCnt + 1
        'Gender Desc
        With gacColumns(iColCnt)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "sex_desc"
            ' The SQLStatement value '5' matches gacTransTS(5), the statement that fills sex_desc.
            ' County '6' and Country '7' below follow the same pairing.
            .SQLStatement = "5"
            .ColumnAlias = 8
        End With
        iColCnt = iColCnt + 1
        'Address 1
        With gacColumns(iColCnt)
            .ColumnName = "Addr 1"
            .ColumnWidth = 80
            .FilterColumn = "tmp.address_line_1"
            .ColumnAlias = 9
        End With
        iColCnt = iColCnt + 1
        'Address 2
        With gacColumns(iColCnt)
            .ColumnName = "Addr 2"
            .ColumnWidth = 80
            .FilterColumn = "tmp.address_line_2"
            .ColumnAlias = 10
        End With
        iColCnt = iColCnt + 1
        'City / State / Zip
        With gacColumns(iColCnt)
            ' Four fields feed this one column, in the same order as they appear in the gcTrans
            ' select list.
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            .FilterColumn = "tmp.city, tmp.state, tmp.zip, tmp.country_id"
            .FormatCol = 21
            .ColumnAlias = 11
        End With
        iColCnt = iColCnt + 1
        'Home Phone
        With gacColumns(iColCnt)
            .ColumnName = "Hm Phone"
            .ColumnWidth = 80
            .FilterColumn = "tmp.phone"
            .FormatCol = 5
            .ColumnAlias = 12
        End With
        iColCnt = iColCnt + 1
        'Day Phone
        With gacColumns(iColCnt)
            .ColumnName = "Day Phone"
            .ColumnWidth = 150
            ' Phone and extension share one column. Alt Phone and Emp Ext use the same FormatCol
            ' 12 for the same number-and-extension pair.
            .FilterColumn = "tmp.day_phone, tmp.day_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 13
        End With
        iColCnt = iColCnt + 1
        'Alt Phone
        With gacColumns(iColCnt)
            .ColumnName = "Alt Phone"
            .ColumnWidth = 80
            .FilterColumn = "alt_phone, alt_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 460
        End With
        iColCnt = iColCnt + 1

        'Second Home Phone
        With gacColumns(iColCnt)
            .ColumnName = "Sec Hm Phone"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone"
            .ColumnAlias = 463
            .FormatCol = 5
        End With
        iColCnt = iColCnt + 1

        ' Cell Phone
        With gacColumns(iColCnt)
            .ColumnName = "Cell Phone"
            .ColumnWidth = 80
            .FilterColumn = "cell_phone"
            .FormatCol = 5
            .ColumnAlias = 2597
        End With
        iColCnt = iColCnt + 1

        'Email Address
        With gacColumns(iColCnt)
            .ColumnName = "Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "tmp.email_address"
            .ColumnAlias = 14
        End With
        iColCnt = iColCnt + 1
        'County Desc
        With gacColumns(iColCnt)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "county_desc"
            .SQLStatement = "6"
            .ColumnAlias = 15
        End With
        iColCnt = iColCnt + 1
        'Country Desc
        With gacColumns(iColCnt)
            .ColumnName = "Country"
            .ColumnWidth = 0
            .FilterColumn = "country_desc"
            .SQLStatement = "7"
            .ColumnAlias = 16
        End With
        iColCnt = iColCnt + 1
        'Employer Contact
        With gacColumns(iColCnt)
            ' The contact fields are filled only by statement 4, so they stay empty for person
            ' guarantors.
            .ColumnName = "Emp Cont"
            .ColumnWidth = 0
            .FilterColumn = "contact"
            .ColumnAlias = 722
        End With
        iColCnt = iColCnt + 1
        'Employer ext
        With gacColumns(iColCnt)
            .ColumnName = "Emp Ext"
            .ColumnWidth = 0
            .FilterColumn = "contact_phone, contact_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 17
        End With
        iColCnt = iColCnt + 1

        'Dates - Process, Budget Start, Budget Due, Bud Last Letter, Budget Delinquent Date
        '           Budget Defunct Date, Budget Termination Date
        With gacColumns(iColCnt)
            ' Process date is shown for every letter type, although only runs other than 'ALL' get
            ' a process-date filter.
            .ColumnName = "Process Dt"
            .ColumnWidth = 58
            .FilterColumn = "process_date"
            .FormatCol = 13
            .ColumnAlias = 89
            .FilterType = 2
        End With
        iColCnt = iColCnt + 1

        'Budget Type Desc
        With gacColumns(iColCnt)
            .ColumnName = "Bdg Type Desc"
            .ColumnWidth = 53
            .FilterColumn = "budget_type_desc"
            .ColumnAlias = 2092
        End With
        iColCnt = iColCnt + 1

        'Budget Cycle Desc
        With gacColumns(iColCnt)
            .ColumnName = "Bdg Cycle Desc"
            .ColumnWidth = 53
            .FilterColumn = "budget_cycle_desc"
            .ColumnAlias = 2093
        End With
        iColCnt = iColCnt + 1

        'Budget Start Date
        With gacColumns(iColCnt)
            .ColumnName = "Bdg St Dt"
            .ColumnWidth = 0
            .FilterColumn = "budget_start_date"
            .FormatCol = 13
            .ColumnAlias = 36
            .FilterType = 2
        End With
        iColCnt = iColCnt + 1
        'Budget Next Letter Date
        With gacColumns(iColCnt)
            .ColumnName = "Bdg Nxt Let"
            .ColumnWidth = 0
            .ColumnType = 2
            .FilterColumn = "budget_due_date"
            .FormatCol = 13
            .ColumnAlias = 37
            .FilterType = 2
        End With
        iColCnt = iColCnt + 1
        'Budget Last Letter Date
        With gacColumns(iColCnt)
            .ColumnName = "Lst Bdg Let"
            .ColumnWidth = 0
            .ColumnType = 2
            .FilterColumn = "last_budget_letter_date"
            .FormatCol = 13
            .ColumnAlias = 38
            .FilterType = 2
        End With
        iColCnt = iColCnt + 1
        'Budget Delinquent Date
        With gacColumns(iColCnt)
            .ColumnName = "Delinq Dt"
            .ColumnWidth = 0
            .ColumnType = 2
            .FilterColumn = "budget_delinquent_date"
            .FormatCol = 13
            .ColumnAlias = 39
            .FilterType = 2
        End With
        iColCnt = iColCnt + 1
        'Budget Defunct Date
        With gacColumns(iColCnt)
            .ColumnName = "Pre-List Dt"
            .ColumnWidth = 0
            .ColumnType = 2
            .FilterColumn = "budget_defunct_date"
            .FormatCol = 13
            .ColumnAlias = 2095
            .FilterType = 2
        End With
        iColCnt = iColCnt + 1
        'Budget Termination Date
        With gacColumns(iColCnt)
            .ColumnName = "Term Dt"
            .ColumnWidth = 0
            .ColumnType = 2
            .FilterColumn = "budget_termination_date"
            .FormatCol = 13
            .ColumnAlias = 40
            .FilterType = 2
        End With

        iColCnt = iColCnt + 1
        'Columns - # Pmt
        With gacColumns(iColCnt)
            .ColumnName = "# Pmt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "budget_num_payments"
            .ColumnAlias = 41
            .FilterType = 3
        End With

        iColCnt = iColCnt + 1
        'Columns - Bdg Pmt Amt
        With gacColumns(iColCnt)
            .ColumnName = "Bdg Pmt Amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            ' The first section formats positive values and the second negative ones. For example,
            ' 1234.5 prints as $1,234.50 and -1234.5 as -$1,234.50.
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "budget_payment_amt"
            .ColumnAlias = 42
            .FilterType = 5
        End With

        iColCnt = iColCnt + 1
        'Columns - Beg Bdg Amt
        With gacColumns(iColCnt)
            .ColumnName = "Beg Bdg Amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "budget_total_amt"
            .ColumnAlias = 43
            .FilterType = 5
        End With

        iColCnt = iColCnt + 1
        'Columns - Beg Rem Amt
        With gacColumns(iColCnt)
            .ColumnName = "Beg Rem Amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "budget_remaining_amt"
            .ColumnAlias = 2094
            .FilterType = 5
        End With

        iColCnt = iColCnt + 1
        'Create Date Time
        With gacColumns(iColCnt)
            ' The create and modify stamps are datetime values from budget_process_data. They use
            ' FormatCol 39 and FilterType 9 rather than the 13 and 2 used by the char(8) date
            ' columns.
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "tmp.create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 64
            .FilterType = 9
        End With
        iColCnt = iColCnt + 1

        'Creator Name
        With gacColumns(iColCnt)
            .ColumnName = "Created By"
            .ColumnWidth = 0
            .FilterColumn = "creator_name"
            .SQLStatement = "18"
            .ColumnAlias = 65
        End With
        iColCnt = iColCnt + 1

        'Modify DateTime
        With gacColumns(iColCnt)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "tmp.modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 66
            .FilterType = 9
        End With
        iColCnt = iColCnt + 1

        'Modifier Name
        With gacColumns(iColCnt)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "sig_name"
            .SQLStatement = "19"
            .ColumnAlias = 67
        End With
        iColCnt = iColCnt + 1


        '----------------------------Hidden Columns------------------------------------------------

        'Practice ID
        With gacColumns(iColCnt)
            ' These five columns carry row keys: practice id, guarantor type and id, account id
            ' and source type. Each has a ColumnType of its own, and none is shown.
            .ColumnName = "Prac ID"
            .ColumnWidth = -1 '=  always hide
            .ColumnType = 1
            .FilterColumn = "tmp.practice_id"
            .ColumnAlias = 68
        End With
        iColCnt = iColCnt + 1

        'Guarantor Type
        With gacColumns(iColCnt)
            .ColumnName = "Guar Type"
            .ColumnWidth = -1 '=  always hide
            .ColumnType = 8
            .FilterColumn = "guar_type"
            .ColumnAlias = 70
        End With
        iColCnt = iColCnt + 1

        'Guarantor ID
        With gacColumns(iColCnt)
            .ColumnName = "Guar ID"
            .ColumnWidth = -1 '=  always hide
            .FilterColumn = "guar_id"
            .ColumnType = 7
            .ColumnAlias = 71
        End With
        iColCnt = iColCnt + 1

        'Acct ID
        With gacColumns(iColCnt)
            .ColumnName = "Acct ID - Hidden"
            .ColumnWidth = -1 '=  always hide
            .FilterColumn = "acct_id"
            ' Acct ID is the only column in the report with DrillColumn set.
            .DrillColumn = True
            .ColumnType = 6
            .ColumnAlias = 72
        End With
        iColCnt = iColCnt + 1

        'Source Type
        With gacColumns(iColCnt)
            .ColumnName = "Source Type"
            .ColumnWidth = -1 '=  always hide
            .ColumnType = 2
            .FilterColumn = "source_type"
            .ColumnAlias = 69
        End With
        iColCnt = iColCnt + 1

        '------------------UDS Fields -------------------------------------------
        ' Homeless status 
        With gacColumns(iColCnt)
            ' Enterprise preference 4084 decides both caption and width for every UDS column
            ' except Community Code. When it is on, the column gets a readable caption and width
            ' 0; when it is off, the raw field name and width -1. The preference is read
            ' separately for caption and width in each block.
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Homeless Status", "uds_homeless_status_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "10"
            .ColumnAlias = 404
        End With
        iColCnt = iColCnt + 1
        ' Migrant Worker
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Migrant Worker", "uds_migrant_worker_status_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "11"
            .ColumnAlias = 405
        End With
        iColCnt = iColCnt + 1
        ' Language Barrier 
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Language Barrier", "uds_language_barrier_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = 0
            .SQLStatement = "12"
            .ColumnAlias = 406
        End With
        iColCnt = iColCnt + 1
        ' Primary Medical 
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Primary Medical", "uds_primary_med_coverage_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = 0
            .SQLStatement = "13"
            .ColumnAlias = 407
        End With
        iColCnt = iColCnt + 1
        ' Race
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Race", "uds_race_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_race_desc"
            .ColumnAlign = 0
            .SQLStatement = "14"
            .ColumnAlias = 2283
        End With
        iColCnt = iColCnt + 1
        ' Ethnicity
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Ethnicity", "uds_ethnicity_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_ethnicity_desc"
            .ColumnAlign = 0
            .SQLStatement = "15"
            .ColumnAlias = 2284
        End With
        iColCnt = iColCnt + 1
        ' Tribal Affiliation
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = 0
            .SQLStatement = "16"
            .ColumnAlias = 2285
        End With
        iColCnt = iColCnt + 1
        ' Blood Quantum
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Blood Quantum", "uds_blood_quantum_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = 0
            .SQLStatement = "17"
            .ColumnAlias = 2286
        End With
        iColCnt = iColCnt + 1
        ' School Based Hlth Care
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = 0
            .SQLStatement = "18"
            .ColumnAlias = 2203
        End With
        iColCnt = iColCnt + 1
        ' Public Housing Primary Care
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = 0
            .SQLStatement = "19"
            .ColumnAlias = 2202
        End With
        iColCnt = iColCnt + 1
        ' Veteran Status
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "20"
            .ColumnAlias = 2287
        End With
        iColCnt = iColCnt + 1
        ' Descendancy 
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Descendancy", "uds_descendancy_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlign = 0
            ' From here the SQLStatement value is written with CStr, which gives the same text as
            ' the quoted values above. For example, CStr(21) is "21".
            .SQLStatement = CStr(21)
            .ColumnAlias = 2464
        End With
        iColCnt = iColCnt + 1
        ' IHS Eligibility Status
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlign = 0
            .SQLStatement = CStr(22)
            .ColumnAlias = 2462
        End With
        iColCnt = iColCnt + 1
        ' Classfication/Beneficiary 
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Classfication/Beneficiary", "uds_tribal_class_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlign = 0
            .SQLStatement = CStr(23)
            .ColumnAlias = 2463
        End With
        iColCnt = iColCnt + 1
        ' Community Code 
        With gacColumns(iColCnt)
            ' Community Code ignores preference 4084. It always has this caption and width 0.
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "community_code_desc"
            .SQLStatement = CStr(24)
            .ColumnAlias = 2289
        End With
        iColCnt = iColCnt + 1
        ' Consent to Treat Ind 
        With gacColumns(iColCnt)
            ' The two consent columns show values copied directly by statement 3, so they have no
            ' SQLStatement. The consent date uses the same format and filter type as the other
            ' char(8) dates.
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_consent_to_treat_ind"
            .FormatCol = 45
            .ColumnAlias = 2288
        End With
        iColCnt = iColCnt + 1
        ' Consent to Treat Date 
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Consent To Treat Date", "uds_consent_to_treat_date")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "uds_consent_to_treat_date"
            .FormatCol = 13
            .FilterType = 2
            .ColumnAlias = 2469
        End With
        iColCnt = iColCnt + 1

        'Encounter Homeless Status -UDS-CD2C
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Enc Homeless Status", "enc_homeless_status_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnAlign = 0
            .SQLStatement = CStr(25)
            .ColumnAlias = 2503
        End With
        iColCnt = iColCnt + 1
        'Primary Dental Provider Name -UDS-CD2C
        With gacColumns(iColCnt)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), "Prim Dental Prov Name", "primary_dental_prov_name")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(4084, False)), 0, -1) ' = always hide
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlign = 0
            .SQLStatement = CStr(26)
            .ColumnAlias = 2504
        End With
        ' After the 63rd block iColCnt is 64, one past the array bound. Adding another column
        ' block requires re-dimensioning gacColumns first.
        iColCnt = iColCnt + 1

    End Sub

End Module
