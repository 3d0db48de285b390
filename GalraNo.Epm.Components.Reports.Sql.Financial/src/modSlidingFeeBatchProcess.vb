' Prepares the global report definition that lists the sliding fee adjustment log entries of one
' session in the current practice; it builds SQL text but runs none of it. It names a temp table,
' then fills gacTransTS with 22 SQL steps: step 1 creates the table, step 2 copies the session's
' log rows joined to person and encounter data, and steps 3 to 22 update the copied rows with
' descriptions and names. gcTrans then selects the finished rows ordered by patient name, and
' gacColumns describes the 48 printable columns. Steps 2 to 22 need the table made by step 1, and
' the updates need the rows inserted by step 2.
#Region " Imports "

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.App

#End Region

''' <summary>
''' Holds only the setup routine; everything it writes goes to variables outside this module, so a
''' second call replaces the whole definition left by the first.
''' </summary>
Module modSlidingFeeBatchProcess

    ''' <summary>
    ''' Builds the full definition for one batch session. sSessionID is only read, quoted into the
    ''' step 2 filter, and is not changed even though it is passed ByRef.
    ''' </summary>
    Public Sub NGSetupSlidingFeeBatchProcess(ByRef sSessionID As String)

        Dim yCounter As Short
        Dim sTempTblName As String
        Dim sSql As String

        ' Dropping the old array first means no temp table entry from an earlier report setup
        ' survives the ReDim.
        gacTempTbls = Nothing
        ' ReDim(1) gives slots 0 and 1; the arrays in this routine are used from index 1, so slot
        ' 0 stays Nothing.
        ReDim gacTempTbls(1)
        For yCounter = 1 To UBound(gacTempTbls)
            gacTempTbls(yCounter) = New BelraVo
        Next yCounter

        'Set up temp table.
        sTempTblName = gcReportMisc.GetRptTempTableName("FA")
        ' Records the generated name in the single temp table entry, the same name every SQL step
        ' below embeds.
        With gacTempTbls(1)
            .TempTblName = sTempTblName
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' setup trans table
        gacTransTS = Nothing
        ' Steps live in slots 1 to 22; adding a step means raising this bound and the one for
        ' gayFilterSQLType, then writing the new slot's Sql.
        ReDim gacTransTS(22)
        ' gayFilterSQLType runs parallel to gacTransTS, one entry per step.
        ReDim gayFilterSQLType(22)
        For yCounter = 1 To UBound(gacTransTS)
            gacTransTS(yCounter) = New MITAREXTransTSType
            ' Every step gets filter SQL type 1; no step in this routine uses another value.
            gayFilterSQLType(yCounter) = 1
        Next yCounter

        'TransTS 1
        sSql = gcODBC.CreateTempTableConversion(sTempTblName, Nothing) & "(practice_id char(4) not null, "
        sSql = sSql & "enc_id uniqueidentifier null, charge_id uniqueidentifier null,  "
        sSql = sSql & "process_type char(1) null, person_id uniqueidentifier null, service_item_id varchar(10) null,  "
        sSql = sSql & "service_item_lib_id uniqueidentifier null, sliding_fee_action char(1) null, sliding_fee_adj_amt numeric(19,2) null,  "
        sSql = sSql & "sliding_fee_id uniqueidentifier null, family_size_nbr numeric null,  "
        sSql = sSql & "family_income numeric(19,2) null, percentage_discount numeric(19,2) null, eff_date varchar(10) null,  "
        sSql = sSql & "exp_date varchar(10) null, begin_date_of_service varchar(10) null, charge_amt numeric(19,2) null,  "
        sSql = sSql & "pat_amt numeric(19,2) null, schedule_mode varchar(50) null, create_timestamp datetime null,  "
        sSql = sSql & "created_by numeric null, modify_timestamp datetime null, modified_by numeric null, "
        sSql = sSql & "ssn char(9) null, date_of_birth char(8) null, sex char(1) null, "
        sSql = sSql & "sex_desc varchar(30) null, address_line_1 varchar(55) null, address_line_2 varchar(55) null, city varchar(35) null, "
        sSql = sSql & "state char(3) null, zip char(9) null, phone varchar(10) null, country_id uniqueidentifier null, country_desc varchar(100) null, "
        sSql = sSql & "county_id uniqueidentifier null, county_desc varchar(100) null, contact varchar(40) null, contact_phone varchar(10) null, "
        sSql = sSql & "contact_phone_ext varchar(5) null, fax varchar(10) null, day_phone char(10) null, day_phone_ext varchar(10) null, "
        sSql = sSql & "email_address varchar(80) null, sliding_fee_action_desc varchar(500) null, sliding_fee_desc varchar(500) null, enc_nbr numeric null, "
        sSql = sSql & "practice_name varchar(500) null, creator_name varchar(40) null, modify_name varchar(40) null, name varchar(215) null,"

        sSql = sSql & "uds_homeless_status_id uniqueidentifier null, uds_homeless_status_desc varchar(100) null, uds_migrant_worker_status_id uniqueidentifier null, "
        sSql = sSql & "uds_migrant_worker_status_desc varchar(100) null, uds_language_barrier_id uniqueidentifier null, uds_language_barrier_desc varchar(100) null, "
        ' uds_race_desc has no matching id column; step 2 puts null in its position and step 10
        ' fills it from a database function.
        sSql = sSql & "uds_primary_med_coverage_id uniqueidentifier null, uds_primary_med_coverage_desc varchar(100) null, uds_race_desc varchar(255), "
        sSql = sSql & "uds_ethnicity_id uniqueidentifier null, uds_ethnicity_desc varchar(100) null, uds_tribal_affiliation_id uniqueidentifier null, "
        sSql = sSql & "uds_tribal_affiliation_desc varchar(100) null, uds_blood_quantum_id uniqueidentifier null, uds_blood_quantum_desc varchar(100) null, "
        sSql = sSql & "uds_school_hlth_ctr_id uniqueidentifier null, uds_school_hlth_ctr_desc varchar(100), uds_pub_hsng_pri_care_id uniqueidentifier null, "
        sSql = sSql & "uds_pub_hsng_pri_care_desc varchar(100) null, uds_veteran_status char(1) null, uds_veteran_status_desc varchar(100) null, "
        sSql = sSql & "uds_consent_to_treat_ind char(1) null) " & gcODBC.CreateTempTableOnCommitPreserveRows

        gacTransTS(1).Sql = sSql

        'TransTS 2
        sSql = "INSERT into " & sTempTblName & " "
        ' Step 2 copies the session's log rows. DISTINCT drops rows that repeat in every selected
        ' value.
        sSql = sSql & "SELECT distinct sl.practice_id, sl.enc_id, charge_id, process_type, sl.person_id, service_item_id, service_item_lib_id, sliding_fee_action, sliding_fee_adj_amt, sliding_fee_id, family_size_nbr, family_income, percentage_discount, eff_date, exp_date, begin_date_of_service, charge_amt, pat_amt, schedule_mode, sl.create_timestamp, sl.created_by, sl.modify_timestamp, sl.modified_by,"
        ' Description and name positions receive null placeholders so the values line up with step
        ' 1, and later steps fill them; p.home_phone lands in phone, while contact, contact_phone,
        ' contact_phone_ext and fax receive null and no step here writes them.
        sSql = sSql & "p.ssn, p.date_of_birth, p.sex, null, p.address_line_1, p.address_line_2, p.city, p.state, p.zip, p.home_phone, p.country_id, null, p.county_id, null, null, null, null, null, p.day_phone, p.day_phone_ext, p.email_address, NULL, NULL, pe.enc_nbr, NULL, NULL, NULL, NULL, "
        sSql = sSql & "p.uds_homeless_status_id, null, p.uds_migrant_worker_status_id, null,  p.uds_language_barrier_id, null, p.uds_primary_med_coverage_id, null,  null, "
        sSql = sSql & "p.uds_ethnicity_id, null, p.uds_tribal_affiliation_id, null, p.uds_blood_quantum_id, null, p.uds_school_hlth_ctr_id, null, p.uds_pub_hsng_pri_care_id, null, "
        sSql = sSql & "p.uds_veteran_status, null, p.uds_consent_to_treat_ind "
        ' The tables are joined by the WHERE conditions, so each kept row has a matching person
        ' and an encounter in the same practice; log rows with a null enc_id or no such encounter
        ' are not copied.
        sSql = sSql & "FROM sliding_fee_adjustment_log sl, person p, patient_encounter pe "
        ' Replace doubles each single quote so the practice id and session id stay inside their
        ' SQL literals; a session id of ab'c is sent as 'ab''c'. Only the current practice and the
        ' given session are copied.
        sSql = sSql & "WHERE (sl.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "') AND sl.session_id = '" & Replace(sSessionID, "'", "''") & "' AND sl.person_id = p.person_id AND pe.practice_id = sl.practice_id AND pe.enc_id = sl.enc_id "

        ' Steps 1 and 2 are stored as built; only the UPDATE statements pass through
        ' OracleUpdateStatementConversion.
        gacTransTS(2).Sql = sSql

        'TransTS 3
        sSql = "UPDATE " & sTempTblName & " SET sex_desc = ct.description FROM code_tables ct WHERE sex = ct.code and ct.code_type = 'sex'"
        ' The "~" given to the conversion is the character step 22 puts between its SET
        ' assignments in place of commas, keeping them apart from the commas inside isnull(...);
        ' single-assignment updates like this one contain none. In this UPDATE ... FROM form, rows
        ' with no match are left unchanged, so their description stays null from step 2.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(3).Sql = sSql

        'TransTS 4
        sSql = "UPDATE " & sTempTblName & " SET county_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"
        ' mstr_lists is filtered by list type so an id is matched only within the 'county' list.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(4).Sql = sSql

        'TransTS 5
        sSql = "UPDATE " & sTempTblName & " SET country_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"
        ' Country uses the same table with list type 'country', so county and country ids are
        ' looked up separately.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(5).Sql = sSql

        'TransTS 6
        sSql = "UPDATE " & sTempTblName & " "
        ' Steps 6 to 8 and 11 to 15 share one pattern: the temp table's id column, qualified with
        ' the temp table name, is matched to mstr_lists.mstr_list_item_id within one fixed list
        ' type.
        sSql = sSql & "SET uds_homeless_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTblName & ".uds_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(6).Sql = sSql

        'TransTS 7
        sSql = "UPDATE " & sTempTblName & " "
        ' A null id in the temp row leaves its description null, since NULL never equals an
        ' mstr_list_item_id.
        sSql = sSql & "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTblName & ".uds_migrant_worker_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_migrant_worker_status' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(7).Sql = sSql

        'TransTS 8
        sSql = "UPDATE " & sTempTblName & " "
        sSql = sSql & "SET uds_language_barrier_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTblName & ".uds_language_barrier_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_language_barrier' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(8).Sql = sSql

        'TransTS 9
        sSql = "UPDATE " & sTempTblName & " "
        ' Primary medical coverage is matched against payer_mstr, so its description is the payer
        ' name rather than a list item.
        sSql = sSql & "SET uds_primary_med_coverage_desc = pm.payer_name "
        ' The enterprise preference, read as a Boolean, picks the join: when true, the payer must
        ' also appear in practice_mstr_files as a 'PY' entry for the current practice; otherwise
        ' any payer_mstr row not flagged deleted qualifies.
        If CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.dtmReleaseDate, False)) Then
            sSql = sSql & "FROM payer_mstr pm, practice_mstr_files pmf "
            sSql = sSql & "where pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and pmf.mstr_file_type = 'PY' and pmf.mstr_file_id = pm.payer_id and (delete_ind IS NULL or delete_ind <> 'Y') and " & sTempTblName & ".uds_primary_med_coverage_id = pm.payer_id "
        Else
            sSql = sSql & "FROM payer_mstr pm "
            ' delete_ind IS NULL is tested on its own because NULL <> 'Y' is not true in SQL, so
            ' payers with no flag would otherwise be skipped.
            sSql = sSql & "where (delete_ind IS NULL or delete_ind <> 'Y') and " & sTempTblName & ".uds_primary_med_coverage_id = pm.payer_id "
        End If
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(9).Sql = sSql

        'TransTS 10
        sSql = "UPDATE " & sTempTblName & " "
        ' Race comes from a database function of person_id, so there is no FROM clause and every
        ' row is updated, not only rows with a match.
        sSql = sSql & "SET uds_race_desc = dbo.fn_get_person_race(" & sTempTblName & ".person_id)"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(10).Sql = sSql

        'TransTS 11
        sSql = "UPDATE " & sTempTblName & " "
        sSql = sSql & "SET uds_ethnicity_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTblName & ".uds_ethnicity_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ethnicity' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(11).Sql = sSql

        'TransTS 12
        sSql = "UPDATE " & sTempTblName & " "
        sSql = sSql & "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTblName & ".uds_tribal_affiliation_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_affiliation' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(12).Sql = sSql

        'TransTS 13
        sSql = "UPDATE " & sTempTblName & " "
        sSql = sSql & "SET uds_blood_quantum_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTblName & ".uds_blood_quantum_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_blood_quantum' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(13).Sql = sSql

        'TransTS 14
        sSql = "UPDATE " & sTempTblName & " "
        sSql = sSql & "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTblName & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_school_hlth_ctr' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(14).Sql = sSql

        'TransTS 15
        sSql = "UPDATE " & sTempTblName & " "
        sSql = sSql & "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTblName & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(15).Sql = sSql

        'TransTS 16
        sSql = "UPDATE " & sTempTblName & " "
        ' Veteran status is a code, so its description comes from code_tables with code_type
        ' 'uds_veteran_status', as sex does in step 3.
        sSql = sSql & "SET uds_veteran_status_desc = ct.description FROM code_tables ct WHERE " & sTempTblName & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(16).Sql = sSql


        'TransTS 17

        sSql = "UPDATE " & sTempTblName & " "
        ' The schedule description joins on the sliding_fee_id copied from the log in step 2.
        sSql = sSql & "SET sliding_fee_desc = sm.description FROM sliding_fee_sched_mstr sm WHERE " & sTempTblName & ".sliding_fee_id = sm.sliding_fee_id "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(17).Sql = sSql

        'TransTS 18

        sSql = "UPDATE " & sTempTblName & " "
        ' Turns the one-letter sliding_fee_action copied from the log into a readable message. The
        ' CASE has no ELSE, so a letter not listed here, or a null action, sets
        ' sliding_fee_action_desc to NULL.
        sSql = sSql & "SET sliding_fee_action_desc = CASE sliding_fee_action " &
                      "WHEN 'A' THEN 'Sliding fee adjustment already applied to this charge.' " &
                      "WHEN 'B' THEN 'Charges pat_amt is not greater than zero.' " &
                      "WHEN 'C' THEN 'No charges found to process -or- error occurred during the query.' " &
                      "WHEN 'D' THEN 'Third-party (insurance) responsibility is outstanding; cannot apply sliding fee until all remaining balance is PATIENT responsibility ONLY.' " &
                      "WHEN 'E' THEN 'Encounter-based sliding fee adjustment already applied to this encounter.' " &
                      "WHEN 'I' THEN 'Invalid parameter combination.' " &
                      "WHEN 'M' THEN 'SIM is set up to be Sliding Fee Exempt in current SIM library.' " &
                      "WHEN 'O' THEN 'Successful sliding fee adjustment entry.' " &
                      "WHEN 'P' THEN 'Account family information not verified within X reverify days -or- charge date of service is not within the effective date / expiration date range for the account family information record.' " &
                      "WHEN 'R' THEN 'Charge date of service is not within the effective date / expiration date range for this sliding fee schedule detail grid.' " &
                      "WHEN 'S' THEN 'Charge date of service is not within the effective date / expiration date range for this master sliding fee schedule.' " &
                      "WHEN 'T' THEN 'No discount percentage found.' " &
                      "WHEN 'Z' THEN 'No sliding fee schedules are associated having at an account/encounter level within the active date range -or- error occurred during the query.' " &
                      "WHEN 'W' THEN 'Patient responsibility not greater than zero.' " &
                      "WHEN 'X' THEN 'Patient has insurance attached.' " &
                      "WHEN 'V' THEN 'User override account family information not verified within X reverify days -or- charge date of service is not within the effective date / expiration date range for the account family information record.' " &
        "WHEN 'F' THEN 'Charge CPT4 is not within the specified range of the sliding fee schedule detail.' " &
        "WHEN 'G' THEN 'Charge ICD9 is not within the specified range of the sliding fee schedule detail.' " &
        "WHEN 'H' THEN 'Gender of the patient attached to the charge does not comply with the gender constraint on the sliding fee schedule detail.' " &
        "WHEN 'J' THEN 'Age of the patient attached to the charge does not comply with the age constraint on the sliding fee schedule detail.' " &
        "WHEN 'K' THEN 'Service location attached to the charge does not comply with the service location constraint on the sliding fee schedule detail.' " &
        "END "
        ' This statement has no FROM clause but still goes through the same conversion as the
        ' other updates.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(18).Sql = sSql

        'TransTS 19
        sSql = "UPDATE " & sTempTblName & " "
        ' Practice name is joined on each row's practice_id; since step 2 keeps one practice only,
        ' all rows get the same name.
        sSql = sSql & "SET practice_name = p.practice_name FROM practice p WHERE " & sTempTblName & ".practice_id = p.practice_id "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(19).Sql = sSql

        'TransTS 20
        sSql = "UPDATE " & sTempTblName & " "
        ' Builds last, first and middle initial from user_mstr for the creating user; isnull turns
        ' each missing part into an empty string so one null part does not blank the whole result,
        ' and GetDBConcat supplies the concatenation operator. Example: Smith, Ann and a null mi
        ' give 'Smith, Ann ' with a trailing space.
        sSql = sSql & "SET creator_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'') "
        sSql = sSql & "FROM user_mstr um "
        sSql = sSql & "WHERE " & sTempTblName & ".created_by = um.user_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(20).Sql = sSql

        'TransTS 21
        sSql = "UPDATE " & sTempTblName & " "
        ' Same format as step 20, for the user in modified_by; a modified_by that matches no user
        ' leaves modify_name null.
        sSql = sSql & "SET modify_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'') "
        sSql = sSql & "FROM user_mstr um "
        sSql = sSql & "WHERE " & sTempTblName & ".modified_by = um.user_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(21).Sql = sSql

        'TransTS 22
        sSql = "UPDATE " & sTempTblName & " " &
                "SET name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' '  " & gcODBC.GetDBConcat() & " " &
                "CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end~ " &
                "ssn = per.ssn~ " &
                "date_of_birth = per.date_of_birth~  " &
                "sex = per.sex~ " &
                "address_line_1 = per.address_line_1~ " &
                "address_line_2 = per.address_line_2~ " &
                "city = per.city~ " &
                "state = per.state~ " &
                "zip = per.zip~ " &
                "phone = per.home_phone~ " &
                "country_id = per.country_id~ " &
                "county_id = per.county_id~ " &
                "day_phone = per.day_phone~ " &
                "day_phone_ext = per.day_phone_ext~ " &
                "email_address = per.email_address " &
                "FROM person per WHERE " & sTempTblName & ".person_id = per.person_id "
        ' Step 22 sets name and refreshes the demographic fields from person in one statement,
        ' with "~" between assignments. The name is last, first, then middle, with the nickname in
        ' brackets when GetDBIsNotBlankOrNull accepts it: Smith, Ann, Lee and Annie give 'Smith,
        ' Ann Lee (Annie)'; with a blank nickname the result is 'Smith, Ann Lee'.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(22).Sql = sSql

        ' Create the array
        gacFilterFields = Nothing

        ' Set up trans type record.
        gcTrans = New MITAREXTransType
        ' gcTrans describes the final read of the finished temp table; Init runs before any field
        ' is set.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempTblName
            ' Every name here must exist in the step 1 table. Ids such as person_id, country_id
            ' and sliding_fee_action are not selected; only their descriptions are.
            .Columns = "practice_name, name,  ssn, date_of_birth, sex_desc, address_line_1, address_line_2, city, state, zip, " &
                        "country_desc, county_desc, phone, contact, contact_phone, contact_phone_ext, fax, day_phone, " &
                        "day_phone_ext, email_address, enc_nbr, process_type, service_item_id, sliding_fee_action_desc, " &
                        "sliding_fee_adj_amt, sliding_fee_desc, family_size_nbr, family_income, percentage_discount, " &
                        "eff_date, exp_date, begin_date_of_service, charge_amt, pat_amt, schedule_mode, create_timestamp, " &
                        "creator_name, modify_timestamp, modify_name, "

            ' The UDS columns are appended in the same order as gacColumns 37 to 48.
            .Columns = .Columns & "uds_homeless_status_desc, uds_migrant_worker_status_desc, uds_language_barrier_desc, " &
            "uds_primary_med_coverage_desc, uds_race_desc, uds_ethnicity_desc, uds_tribal_affiliation_desc, " &
            "uds_blood_quantum_desc, uds_school_hlth_ctr_desc, uds_pub_hsng_pri_care_desc, uds_veteran_status_desc, uds_consent_to_treat_ind "

            ' Sorting by the name built in step 22 matches the SortOrder set on column 2.
            .OrderBy = "order by name "
        End With

        ' Set up columns to be printed..  This section is prone to change as new columns are added.
        gacColumns = Nothing
        ' Definitions live in slots 1 to 48; the loop gives each a fresh object with the default
        ' FilterType, which the blocks below may override.
        ReDim gacColumns(48)
        For yCounter = 1 To UBound(gacColumns)
            gacColumns(yCounter) = New MITAREXReportColumns

            ' Make fieldtype character by default
            gacColumns(yCounter).FilterType = 6
        Next yCounter

        ' Each block below sets one printed column: its heading, width, the temp table field or
        ' fields it reads, and a fixed ColumnAlias number. Properties a block does not set keep
        ' what the new object holds.
        With gacColumns(1)
            .ColumnName = "Prac Name"
            .ColumnWidth = 146
            .FilterColumn = "practice_name"
            .ColumnAlias = 1
        End With
        With gacColumns(2)
            .ColumnName = "Pat Name"
            .ColumnWidth = 93
            .FilterColumn = "name"
            .ColumnAlias = 94
            ' Column 2 is the only one given a SortOrder.
            .SortOrder = 2
        End With
        With gacColumns(3)
            .ColumnName = "SSN"
            ' Widths are positive for columns 1, 2, 16, 18, 20 to 23, 26, 30 and 31, 0 for most
            ' others, and -1 for column 32 and, depending on a preference, for columns 37 to 48.
            .ColumnWidth = 0
            .FilterColumn = "ssn"
            .FormatCol = 7
            .ColumnAlias = 5
        End With
        With gacColumns(4)
            .ColumnName = "DOB"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            .FormatCol = 13
            .ColumnAlias = 97
            ' DOB is one of four columns with a FilterType other than the default: column 4 uses
            ' 2, column 22 uses 5, and columns 33 and 35 use 9.
            .FilterType = 2
        End With
        With gacColumns(5)
            .ColumnName = "Sex"
            .ColumnWidth = 0
            .FilterColumn = "sex_desc"
            .ColumnAlias = 8
        End With
        With gacColumns(6)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "address_line_1"
            .ColumnAlias = 9
        End With
        With gacColumns(7)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "address_line_2"
            .ColumnAlias = 10
        End With
        With gacColumns(8)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "city"
            ' Setting FilterType to 6 here, and on columns 9, 10, 11 and 13, repeats the loop's
            ' default and changes nothing.
            .FilterType = 6
            .ColumnAlias = 95
        End With
        With gacColumns(9)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "state"
            .FilterType = 6
            .ColumnAlias = 255
        End With
        With gacColumns(10)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            ' FilterColumn can name two fields: zip with country_id here, and a phone with its
            ' extension in columns 14 and 16.
            .FilterColumn = "zip, country_id"
            .FilterType = 6
            .FormatCol = 75
            .ColumnAlias = 96
        End With
        With gacColumns(11)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "county_desc"
            .FilterType = 6
            .ColumnAlias = 15
        End With
        With gacColumns(12)
            .ColumnName = "Phone"
            .ColumnWidth = 0
            .FilterColumn = "phone"
            .FormatCol = 5
            .ColumnAlias = 1490
        End With
        With gacColumns(13)
            .ColumnName = "Contact"
            .ColumnWidth = 0
            .FilterColumn = "contact"
            .FilterType = 6
            .ColumnAlias = 614
        End With
        With gacColumns(14)
            .ColumnName = "Contact Ph"
            .ColumnWidth = 0
            .FilterColumn = "contact_phone, contact_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 886
        End With
        With gacColumns(15)
            .ColumnName = "Fax"
            .ColumnWidth = 0
            .FilterColumn = "fax"
            .FormatCol = 5
            .ColumnAlias = 1671
        End With
        With gacColumns(16)
            .ColumnName = "Day Phone"
            .ColumnWidth = 150
            .FilterColumn = "day_phone, day_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 13
        End With
        With gacColumns(17)
            .ColumnName = "Email"
            .ColumnWidth = 0
            .FilterColumn = "email_address"
            .FormatCol = 12
            .ColumnAlias = 14
        End With
        With gacColumns(18)
            .ColumnName = "Encounter"
            ' Only columns 18, 19 and 37 to 47 set ColumnAlign, each to 0; the rest keep the
            ' object's value.
            .ColumnWidth = 60
            .ColumnAlign = 0
            .FilterColumn = "enc_nbr"
            .ColumnAlias = 270
        End With
        With gacColumns(19)
            .ColumnName = "Process Type"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "process_type"
            .FormatCol = 0
            .ColumnAlias = 2484
        End With
        With gacColumns(20)
            .ColumnName = "Sv It"
            .ColumnWidth = 60
            .FilterColumn = "service_item_id"
            .FormatCol = 0
            .ColumnAlias = 118
        End With
        With gacColumns(21)
            .ColumnName = "SF Action Desc"
            .ColumnWidth = 146
            .FilterColumn = "sliding_fee_action_desc"
            .FormatCol = 53
            .ColumnAlias = 2485
        End With
        With gacColumns(22)
            .ColumnName = "SAdj Amt"
            .ColumnWidth = 66
            .FilterColumn = "sliding_fee_adj_amt"
            .ColumnAlias = 2179
            .FilterType = 5
            .FormatCol = 67
        End With
        With gacColumns(23)
            .ColumnName = "SF Desc"
            .ColumnWidth = 73
            .FilterColumn = "sliding_fee_desc"
            .ColumnAlias = 46
            .FormatCol = 53
        End With
        With gacColumns(24)
            .ColumnName = "Fm Sz"
            .ColumnWidth = 0
            .FilterColumn = "family_size_nbr"
            .FormatCol = 9
            .ColumnAlias = 47
        End With
        With gacColumns(25)
            .ColumnName = "Fm Inc"
            .ColumnWidth = 0
            .FilterColumn = "family_income"
            .FormatCol = 11
            .ColumnAlias = 48
        End With
        With gacColumns(26)
            .ColumnName = "Disc%"
            .ColumnWidth = 53
            .FilterColumn = "percentage_discount"
            .FormatCol = 10
            .ColumnAlias = 2486
        End With
        With gacColumns(27)
            .ColumnName = "SF Eff Dt"
            .ColumnWidth = 0
            .FilterColumn = "eff_date"
            .FormatCol = 13
            .ColumnAlias = 50
        End With
        With gacColumns(28)
            .ColumnName = "SF Exp Dt"
            .ColumnWidth = 0
            .FilterColumn = "exp_date"
            .FormatCol = 13
            .ColumnAlias = 51
        End With
        With gacColumns(29)
            .ColumnName = "Dt of Svc"
            .ColumnWidth = 0
            .FilterColumn = "begin_date_of_service"
            .FormatCol = 13
            .ColumnAlias = 114
        End With
        With gacColumns(30)
            .ColumnName = "Chg Amt"
            .ColumnWidth = 53
            .FilterColumn = "charge_amt"
            .FormatCol = 11
            .ColumnAlias = 125
        End With
        With gacColumns(31)
            .ColumnName = "Pat Amt"
            .ColumnWidth = 53
            .FilterColumn = "pat_amt"
            .FormatCol = 11
            .ColumnAlias = 21
        End With
        With gacColumns(32)
            .ColumnName = "Sched Mode"
            ' Column 32 is the only one outside 37 to 48 given width -1.
            .ColumnWidth = -1
            .FormatCol = 0
            .FilterColumn = "schedule_mode"
            .ColumnAlias = 2487
        End With
        With gacColumns(33)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 201
            .FilterType = 9
        End With
        With gacColumns(34)
            .ColumnName = "Created By"
            .ColumnWidth = 0
            .FilterColumn = "creator_name"
            .ColumnAlias = 202
        End With
        With gacColumns(35)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 203
            .FilterType = 9
        End With
        With gacColumns(36)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "modify_name"
            .ColumnAlias = 204
        End With

        ' Columns 37 to 48 depend on the intServerRelease enterprise preference, read as a
        ' Boolean: when true they get a readable heading and width 0, when false the heading is
        ' the raw field name and the width is -1. IIf evaluates both arms and returns an Object,
        ' which is converted on assignment.
        With gacColumns(37)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), "Homeless Status",
                              "uds_homeless_status_desc")
            ' The preference is read again for the width, so heading and width switch together
            ' only when both reads return the same value.
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), 0, -1)
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = 0
            ' SQLStatement holds the index of the gacTransTS step that fills this column's field:
            ' "6" here, where step 6 sets uds_homeless_status_desc, and so on up to "16" for
            ' veteran status in column 47.
            .SQLStatement = "6"
            .ColumnAlias = 404
        End With

        With gacColumns(38)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), "Migrant Worker",
                              "uds_migrant_worker_status_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), 0, -1)
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "7"
            .ColumnAlias = 405
        End With

        With gacColumns(39)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), "Language Barrier",
                              "uds_language_barrier_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), 0, -1)
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = 0
            .SQLStatement = "8"
            .ColumnAlias = 406
        End With

        With gacColumns(40)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), "Primary Medical",
                              "uds_primary_med_coverage_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), 0, -1)
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = 0
            .SQLStatement = "9"
            .ColumnAlias = 407
        End With

        With gacColumns(41)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), "Race",
                              "uds_race_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), 0, -1)
            .FilterColumn = "uds_race_desc"
            .ColumnAlign = 0
            .SQLStatement = "10"
            .ColumnAlias = 2283
        End With

        With gacColumns(42)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), "Ethnicity",
                              "uds_ethnicity_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), 0, -1)
            .FilterColumn = "uds_ethnicity_desc"
            .ColumnAlign = 0
            .SQLStatement = "11"
            .ColumnAlias = 2284
        End With

        With gacColumns(43)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), "Tribal Affiliation",
                              "uds_tribal_affiliation_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), 0, -1)
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = 0
            .SQLStatement = "12"
            .ColumnAlias = 2285
        End With

        With gacColumns(44)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), "Blood Quantum",
                              "uds_blood_quantum_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), 0, -1)
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = 0
            .SQLStatement = "13"
            .ColumnAlias = 2286
        End With

        With gacColumns(45)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), "School Based Hlth Care",
                              "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), 0, -1)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = 0
            .SQLStatement = "14"
            .ColumnAlias = 2203
        End With

        With gacColumns(46)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), "Public Housing Primary",
                              "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), 0, -1)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = 0
            .SQLStatement = "15"
            .ColumnAlias = 2202
        End With

        With gacColumns(47)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), "Veteran Status",
                              "uds_veteran_status_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), 0, -1)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "16"
            .ColumnAlias = 2287
        End With

        ' Column 48 sets no SQLStatement; no update step writes uds_consent_to_treat_ind, which
        ' step 2 copies straight from person.
        With gacColumns(48)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), "Consent To Treat Ind",
                              "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.intServerRelease, False)), 0, -1)
            .FilterColumn = "uds_consent_to_treat_ind"
            .FormatCol = 45
            .ColumnAlias = 2288
        End With

    End Sub

End Module
