' Builds the setup for a budget-process letter report without running any SQL itself: the one
' routine fills module-level globals with a work-table definition, an ordered batch of statements,
' a select and column settings. gacTransTS holds twenty-four statements whose indexes follow their
' dependencies. Slot 1 creates the work table. Slots 2 and 3 fill it with person-guarantor and
' employer-guarantor rows for one practice, process date and session. Slots 4 to 24 turn stored
' ids and codes into readable descriptions. gcTrans then reads the finished table sorted by name,
' and gacColumns describes 52 report columns, several of which name by number the slot that fills
' them, so slot numbering and column setup must change together.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables

Module modBudgetProcess

  ''' <summary>
  ''' sProcessDate and sSessionID are only read, with quotes escaped, and embedded as literals, so
  ''' passing them ByRef never changes the caller's values. sSelectedTypes is a comma-separated list
  ''' of letter kinds, and empty means all kinds. Passing Nothing explicitly fails at the Trim call.
  ''' Every global array is erased and rebuilt on each call, so a second call replaces the first
  ''' call's setup entirely rather than adding to it.
  ''' </summary>
  Sub NGSetupBudgetProcess(ByRef sProcessDate As String,
                              ByRef sSessionID As String, _
                              Optional ByRef sSelectedTypes As String = "")

    ' iTables counts the temp-table slots first and is then reused as the token index in the
    ' letter-type loop; both counters are Int16, which comfortably covers the fixed bounds used in
    ' this routine.
    Dim iTables, iRows As Int16
    Dim sTempTable, TempValue As String
    Dim sArgs() As String
    Dim sSQL As String
    ' Starts as an empty string rather than Nothing so the Length tests on it work when no letter
    ' type was recognised.
    Dim sCheckOption As String = ""


    'Set up temp tables.
    Erase gacTempTbls
    ' ReDim(1) yields indexes 0 and 1; only index 1 is used, following the 1-based convention of
    ' every array loop in this routine.
    ReDim gacTempTbls(1)

    ' ReDim leaves class-typed elements as Nothing, so each slot needs a new object before the
    ' With block below can set its properties.
    For iTables = 1 To UBound(gacTempTbls)
      gacTempTbls(iTables) = New BelraVo
    Next
    'Temp table for the add budget data uniqueidentifiering phase.
    sTempTable = gcReportMisc.GetRptTempTableName("FA")
    ' The name stored here is the one every statement below and gcTrans.Table use, so all
    ' twenty-four statements and the final select address the same work table.
    With gacTempTbls(1)
      .TempTblName = sTempTable
      .TempTblType = 1
      .TempTblAll = True
    End With

    'Set up transaction timestamps.
    Erase gacTransTS
    ' Twenty-four slots, one per statement assigned below: 1 creates, 2 and 3 insert, 4 to 24
    ' update. Adding a statement means enlarging this bound and keeping the SQLStatement numbers
    ' in gacColumns in step with the new indexes.
    ReDim gacTransTS(24)
    Erase gayFilterSQLType
    ' Sized in parallel with gacTransTS so every statement index has a matching entry; the loop
    ' gives each entry the value 1.
    ReDim gayFilterSQLType(24)

    For iRows = 1 To UBound(gacTransTS)
      ' Each slot receives a fresh object here because the .Sql assignments below would otherwise
      ' hit Nothing.
      gacTransTS(iRows) = New MITAREXTransTSType
      gayFilterSQLType(iRows) = 1
    Next

    'Build the letter filter from the selected letter types.
    If sSelectedTypes.Trim().Length > 0 Then
      ' Splits on commas only, with tokens neither trimmed nor case-folded, so "first, final"
      ' yields "first" and " final", and the second token matches nothing. Unrecognised tokens are
      ' skipped silently, and if none match, the default condition further down applies.
      sArgs = sSelectedTypes.Split(","c)
      For iTables = 0 To sArgs.Length - 1
        TempValue = sArgs(iTables)
        ' Each recognised token appends one indicator test, and IIf puts "OR" in front only once
        ' the string is non-empty. Example with "first,final": after the first pass the text is "
        ' bpd.queue_first_letter_ind = 'Y' ", and after the second it is "
        ' bpd.queue_first_letter_ind = 'Y' OR bpd.queue_final_letter_ind = 'Y' ". The trailing
        ' space of each piece keeps OR separated. A repeated token just repeats a test and leaves
        ' the result unchanged.
        If TempValue = "first" Then
          sCheckOption += IIf(sCheckOption.Length > 0, "OR", "") + " bpd.queue_first_letter_ind = 'Y' "
        ElseIf TempValue = "normal" Then
          sCheckOption += IIf(sCheckOption.Length > 0, "OR", "") + " bpd.queue_normal_letter_ind = 'Y' "
        ElseIf TempValue = "final" Then
          sCheckOption += IIf(sCheckOption.Length > 0, "OR", "") + " bpd.queue_final_letter_ind = 'Y' "
        ElseIf TempValue = "delinquent" Then
          sCheckOption += IIf(sCheckOption.Length > 0, "OR", "") + " bpd.queue_delinquent_letter_ind = 'Y' "
        ElseIf TempValue = "defunct" Then
          sCheckOption += IIf(sCheckOption.Length > 0, "OR", "") + " bpd.queue_defunct_letter_ind = 'Y' "
        ElseIf TempValue = "under" Then
          sCheckOption += IIf(sCheckOption.Length > 0, "OR", "") + " bpd.queue_under_letter_ind = 'Y' "
        ElseIf TempValue = "missed" Then
          sCheckOption += IIf(sCheckOption.Length > 0, "OR", "") + " bpd.queue_missed_letter_ind = 'Y' "
        ElseIf TempValue = "terminate" Then
          ' "terminate" is the one option that tests terminate_ind rather than a
          ' queue_..._letter_ind column, but it is combined by OR like the rest.
          sCheckOption += IIf(sCheckOption.Length > 0, "OR", "") + " bpd.terminate_ind = 'Y' "
        End If
      Next
    End If


    'Set the gacTransTS for the first table stores the SQL to create the temp table.
    sSQL = gcODBC.CreateTempTableConversion(sTempTable, Nothing) & _
           "(practice_id char(4) not null, "

    ' Column order here is a positional contract: both INSERT ... SELECT statements give no column
    ' list, so values land by position. Adding, removing or moving a column here needs the same
    ' change at the same position in both select lists. Most description columns are inserted as
    ' null and filled later by the updates in slots 4 to 24.
    sSQL = sSQL + "acct_id uniqueidentifier null, " & _
                  "acct_nbr numeric, " & _
                  "process_date char(8) null,  " & _
                  "name varchar(215) null, " & _
                  "guar_type char(1) null, " & _
                  "ssn char(9) null, " & _
                  "date_of_birth char(8) null, " & _
                  "sex char(1) null, " & _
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
                  "contact_phone varchar(10) null, " & _
                  "contact_phone_ext varchar(5) null, " & _
                  "fax varchar(10) null, " & _
                  "day_phone char(10) null, " & _
                  "day_phone_ext varchar(10) null, " & _
                  "email_address varchar(80) null, " & _
                  "paid_amt numeric, " & _
                  "pat_bal numeric, " & _
                  "budget_cycle varchar(10), " & _
                  "budget_cycle_desc varchar(50)," & _
                  "current_due_date varchar(8) null, " & _
                  "next_due_date varchar(8) null, " & _
                  "queue_first_letter_ind char(1) null, " & _
                  "queue_normal_letter_ind char(1) null, " & _
                  "queue_final_letter_ind char(1) null, " & _
                  "queue_delinquent_letter_ind char(1) null, " & _
                  "queue_defunct_letter_ind char(1) null, " & _
                  "queue_under_letter_ind char(1) null, " & _
                  "queue_missed_letter_ind char(1) null, " & _
                  "payment_amt numeric null, " & _
                  "terminate_ind char(1) null, " & _
                  "source_type char(1) null, " & _
                  "uds_homeless_status_id uniqueidentifier null, " & _
                  "uds_homeless_status_desc varchar(100) null, " & _
                  "uds_migrant_worker_status_id uniqueidentifier null, " & _
                  "uds_migrant_worker_status_desc varchar(100) null, " & _
                  "uds_language_barrier_id uniqueidentifier null, " & _
                  "uds_language_barrier_desc varchar(100) null, " & _
                  "uds_primary_med_coverage_id uniqueidentifier null, " & _
                  "uds_primary_med_coverage_desc varchar(100) null, " & _
                  "uds_race_desc varchar(255),person_id uniqueidentifier null, " & _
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
                  "primary_dental_prov_name varchar(75) null  )"

    ' The closing suffix comes after the parenthesised column list; gcODBC supplies both the
    ' prefix and the suffix, so only the column list is written here. Storing the full text in
    ' slot 1 places creation ahead of the inserts that need the table.
    sSQL = sSQL & gcODBC.CreateTempTableOnCommitPreserveRows()
    gacTransTS(1).Sql = sSQL

    'Select the client data from client table and insert them into workfile
    sSQL = "INSERT into " & sTempTable & " " & _
           "SELECT bpd.practice_id, bpd.acct_id, a.acct_nbr, bpd.process_date, bpd.fullname, a.guar_type, p.ssn, p.date_of_birth, p.sex, null, bpd.address_line_1, bpd.address_line_2, bpd.city, bpd.state, bpd.zip, p.home_phone, p.country_id, null, p.county_id, null, null, null, null, null, p.day_phone, p.day_phone_ext, p.email_address, bpd.paid, bpd.pat_bal, " & _
           "bpd.budget_cycle, null, bpd.current_due_date, bpd.next_due_date, bpd.queue_first_letter_ind, bpd.queue_normal_letter_ind, bpd.queue_final_letter_ind, bpd.queue_delinquent_letter_ind, bpd.queue_defunct_letter_ind, bpd.queue_under_letter_ind, bpd.queue_missed_letter_ind, ab.budget_payment_amt, bpd.terminate_ind, " & _
           "'A', p.uds_homeless_status_id, null, p.uds_migrant_worker_status_id, null, " & _
           " p.uds_language_barrier_id, null, p.uds_primary_med_coverage_id, null, " & _
           " null, p.person_id,p.uds_ethnicity_id, null, p.uds_tribal_affiliation_id, null, p.uds_blood_quantum_id, null, p.uds_school_hlth_ctr_id, null, p.uds_pub_hsng_pri_care_id, null, " & _
           "p.uds_veteran_status, null, p.uds_consent_to_treat_ind, p.uds_decendancy_id, null, p.uds_ihs_elig_status_id, null, p.uds_tribal_class_id, null, " & _
           "p.uds_consent_to_treat_date, p.community_code_id, null, null, null, p.primary_dental_prov_id, null  "

    ' The comma-separated FROM with its join tests in WHERE acts as an inner join. An account
    ' appears only when its guar_id matches a person and it has an accounts_budget row whose
    ' budget_id equals the budget_process_data row's budget_id.
    sSQL = sSQL & "FROM budget_process_data bpd, " & _
                  "accounts a, " & _
                  "person p, " & _
                  "accounts_budget ab "

    ' Restricts to the current practice, the given process date and the given session. Each value
    ' is wrapped in single quotes with embedded quotes doubled, so a value a'b becomes 'a''b'
    ' inside the SQL text.
    sSQL = sSQL & "WHERE (bpd.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "') " & _
                  "AND bpd.process_date = '" & Replace(sProcessDate, "'", "''") & "' " & _
                  "AND bpd.session_id = '" & Replace(sSessionID, "'", "''") & "' " & _
                  "AND bpd.practice_id = a.practice_id " & _
                  "and bpd.acct_id = a.acct_id AND " & _
                  "a.guar_id = p.person_id AND " & _
                  "a.acct_id = ab.acct_id AND " & _
                  "a.practice_id = ab.practice_id AND " & _
                  "ab.budget_id = bpd.budget_id "

    ' Selected types narrow the rows to the chosen indicators. When none were recognised, the else
    ' branch admits a row if any of the eight indicators is 'Y', so a row with no indicator set to
    ' 'Y' never enters the work table.
    If sCheckOption.Length > 0 Then
      sSQL = sSQL & " AND (" & sCheckOption & ")"
    Else
      sSQL = sSQL & " AND (bpd.queue_first_letter_ind = 'Y' OR " & _
            "bpd.queue_normal_letter_ind = 'Y' OR " & _
            "bpd.queue_final_letter_ind = 'Y' OR " & _
            "bpd.queue_delinquent_letter_ind = 'Y' OR " & _
            "bpd.queue_defunct_letter_ind = 'Y' OR " & _
            "bpd.queue_under_letter_ind = 'Y' OR " & _
            "bpd.queue_missed_letter_ind = 'Y' OR " & _
            "bpd.terminate_ind = 'Y')"
    End If

    ' Slot 2 holds the person-guarantor insert; it must stay after the create in slot 1.
    gacTransTS(2).Sql = sSQL

    'Also, select the guarantor data from guarantor table and insert them into workfile
    sSQL = "INSERT into " & sTempTable & " " & _
           "SELECT bpd.practice_id, bpd.acct_id, a.acct_nbr, bpd.process_date, bpd.fullname, a.guar_type, null, null, " & _
           "null, null, bpd.address_line_1, bpd.address_line_2, bpd.city, bpd.state, bpd.zip, e.phone, e.country_id, null, e.county_id, null, " & _
           "e.contact_first_name + e.contact_last_name,e.contact_phone, e.contact_phone_ext, e.fax, e.contact_phone, e.contact_phone_ext, " & _
           " e.email_address, bpd.paid, bpd.pat_bal, bpd.budget_cycle, null, bpd.current_due_date, bpd.next_due_date, bpd.queue_first_letter_ind, " & _
           "bpd.queue_normal_letter_ind, bpd.queue_final_letter_ind, bpd.queue_delinquent_letter_ind, bpd.queue_defunct_letter_ind, bpd.queue_under_letter_ind, " & _
           "bpd.queue_missed_letter_ind, ab.budget_payment_amt, bpd.terminate_ind, " & _
           "'A', null, null,null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null "


    ' Same joins, but guar_id is matched to employer_mstr.employer_id. Employer rows get null ssn,
    ' birth date, sex and every UDS and person field, and day_phone and its extension copy the
    ' contact phone. The contact name joins first and last name with + and no separator, so 'Ann'
    ' and 'Lee' give 'AnnLee'. Both inserts write 'A' as source_type.
    sSQL = sSQL & "FROM budget_process_data bpd, " & _
                  "accounts a, " & _
                  "employer_mstr e, " & _
                  "accounts_budget ab  "

    ' Same practice, date and session filters as slot 2, with the same quote doubling, so both
    ' inserts draw from one process run.
    sSQL = sSQL & "WHERE (bpd.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "') " & _
                  "AND bpd.process_date = '" & Replace(sProcessDate, "'", "''") & "' " & _
                  "AND bpd.session_id = '" & Replace(sSessionID, "'", "''") & "' " & _
                  "AND bpd.practice_id = a.practice_id " & _
                  "and bpd.acct_id = a.acct_id AND " & _
                  "a.guar_id = e.employer_id  AND " & _
                  "a.acct_id = ab.acct_id AND " & _
                  "a.practice_id = ab.practice_id AND " & _
                  "ab.budget_id = bpd.budget_id "

    ' Same letter-type condition as the person-guarantor insert, built from the same sCheckOption
    ' text.
    If sCheckOption.Length > 0 Then
      sSQL = sSQL & " AND (" & sCheckOption & ")"
    Else
      sSQL = sSQL & "AND (bpd.queue_first_letter_ind = 'Y' OR " & _
            "bpd.queue_normal_letter_ind = 'Y' OR " & _
            "bpd.queue_final_letter_ind = 'Y' OR " & _
            "bpd.queue_delinquent_letter_ind = 'Y' OR " & _
            "bpd.queue_defunct_letter_ind = 'Y' OR " & _
            "bpd.queue_under_letter_ind = 'Y' OR " & _
            "bpd.queue_missed_letter_ind = 'Y' OR " & _
            "bpd.terminate_ind = 'Y')"
    End If

    ' Slot 3 holds the employer insert; every update below depends on the rows these two inserts
    ' create.
    gacTransTS(3).Sql = sSQL

    ' Looks up the sex description in code_tables under code_type 'sex'. Rows with no matching
    ' code, including employer rows whose sex is null, keep a null sex_desc.
    sSQL = "UPDATE " & sTempTable & " " & _
           "SET sex_desc = ct.description " & _
           "FROM code_tables ct WHERE sex = ct.code and ct.code_type = 'sex'"

    ' Each UPDATE ... FROM built from here on goes through OracleUpdateStatementConversion with
    ' the same "~" argument before it is stored, so each slot holds the converted text rather than
    ' the text built above.
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(4).Sql = sSQL

    ' mstr_lists serves many lists; the mstr_list_type test keeps a county id from matching an
    ' item of another list that happens to share the id.
    sSQL = "UPDATE " & sTempTable & " " & _
           "SET county_desc = ml.mstr_list_item_desc " & _
           "FROM mstr_lists ml WHERE county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(5).Sql = sSQL

    ' Country description from the 'country' list in the same shared mstr_lists table, resolved
    ' the same way as county.
    sSQL = "UPDATE " & sTempTable & " " & _
           "SET country_desc = ml.mstr_list_item_desc " & _
           "FROM mstr_lists ml WHERE country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slots 4 to 6 have no report column pointing back to them; their descriptions reach the
    ' report only through the gcTrans select list.
    gacTransTS(6).Sql = sSQL

    'Update cycle description
    sSQL = "UPDATE " & sTempTable & " " & _
            "SET budget_cycle_desc = " & _
            "CASE budget_cycle " & _
            "WHEN '1D' THEN 'Every 1 Days' " & _
            "WHEN '7D' THEN 'Every 7 Days' " & _
            "WHEN '10D' THEN 'Every 10 Days' " & _
            "WHEN '12D' THEN 'Every 12 Days' " & _
            "WHEN '15D' THEN 'Every 15 Days' " & _
            "WHEN '20D' THEN 'Every 20 Days' " & _
            "WHEN '25D' THEN 'Every 25 Days' " & _
            "WHEN '30D' THEN 'Every 30 Days' " & _
            "WHEN 'W' THEN 'Every Week' " & _
            "WHEN 'M' THEN 'Every Month' " & _
            "END "

    ' With no WHERE, every row is updated, and with no ELSE, a code outside the ten listed becomes
    ' null. For example '7D' gives 'Every 7 Days' and 'W' gives 'Every Week', while an unlisted
    ' code such as '14D' gives null.
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    gacTransTS(7).Sql = sSQL

    'UDS enhancements - update uds_homeless_status_desc
    sSQL = "UPDATE " & sTempTable & " "
    ' From here on, the id in each update is qualified with the work table's name. Each lookup
    ' reads mstr_lists under the list type named in the statement.
    sSQL = sSQL & "SET uds_homeless_status_desc = ml.mstr_list_item_desc " & _
                  "FROM mstr_lists ml WHERE " & _
                  sTempTable & ".uds_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 8 is the one gacColumns(34).SQLStatement names; renumbering this slot requires changing
    ' that entry too.
    gacTransTS(8).Sql = sSQL

    'UDS enhancements - update uds_migrant_worker_status_desc
    sSQL = "UPDATE " & sTempTable & " "
    sSQL = sSQL & "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc " & _
                  "FROM mstr_lists ml WHERE " & _
                  sTempTable & ".uds_migrant_worker_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_migrant_worker_status' "

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 9 pairs with gacColumns(35).
    gacTransTS(9).Sql = sSQL

    'UDS enhancements - update uds_language_barrier_desc
    sSQL = "UPDATE " & sTempTable & " "
    sSQL = sSQL & "SET uds_language_barrier_desc = ml.mstr_list_item_desc " & _
                  "FROM mstr_lists ml WHERE " & _
                  sTempTable & ".uds_language_barrier_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_language_barrier' "

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 10 pairs with gacColumns(36).
    gacTransTS(10).Sql = sSQL

    'UDS enhancements - update uds_primary_med_coverage_desc
    sSQL = "UPDATE " & sTempTable & " " & _
           "SET uds_primary_med_coverage_desc = pm.payer_name "

    ' With the preference on, a payer must also be linked to the current practice through
    ' practice_mstr_files with type 'PY'. A payer whose id matches but is not linked to this
    ' practice then leaves the description null.
    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epKeyUsePayerMstrPracticeMstrFilesRelationship, False) Then
      ' The practice id is quote-escaped the same way as in the inserts.
      sSQL = sSQL & "FROM payer_mstr pm, practice_mstr_files pmf " & _
                    "where pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and " & _
                    "pmf.mstr_file_type = 'PY' and " & _
                    "pmf.mstr_file_id = pm.payer_id and " & _
                    "(delete_ind IS NULL or delete_ind <> 'Y') and " & _
                    sTempTable & ".uds_primary_med_coverage_id = pm.payer_id "
    Else
      ' With the preference off, any payer_mstr row with a matching id supplies the name. Both
      ' branches treat a null delete_ind as not deleted and skip only rows marked 'Y'.
      sSQL = sSQL & "FROM payer_mstr pm "
      sSQL = sSQL & "where (delete_ind IS NULL or delete_ind <> 'Y') and " & _
                    sTempTable & ".uds_primary_med_coverage_id = pm.payer_id "
    End If

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 11 pairs with gacColumns(37).
    gacTransTS(11).Sql = sSQL

    'UDS enhancements - update uds_race_desc
    sSQL = "UPDATE " & sTempTable & " "
    ' Calls the database function once per row with that row's person_id. There is no FROM and no
    ' WHERE, so every row is passed, including employer rows whose person_id was inserted as null.
    sSQL = sSQL & "SET uds_race_desc =dbo.fn_get_person_race(" & sTempTable & ".person_id)"
    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 12 pairs with gacColumns(38).
    gacTransTS(12).Sql = sSQL


    'UDS enhancements - update uds_ethnicity_desc
    sSQL = "UPDATE " & sTempTable & " "
    sSQL = sSQL & "SET uds_ethnicity_desc = ml.mstr_list_item_desc " & _
                  "FROM mstr_lists ml WHERE " & _
                  sTempTable & ".uds_ethnicity_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ethnicity' "

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 13 pairs with gacColumns(39).
    gacTransTS(13).Sql = sSQL


    'UDS enhancements - update uds_tribal_affiliation_desc
    sSQL = "UPDATE " & sTempTable & " "
    sSQL = sSQL & "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc " & _
                  "FROM mstr_lists ml WHERE " & _
                  sTempTable & ".uds_tribal_affiliation_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_affiliation' "

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 14 pairs with gacColumns(40).
    gacTransTS(14).Sql = sSQL


    'UDS enhancements - update uds_blood_quantum_desc
    sSQL = "UPDATE " & sTempTable & " "
    sSQL = sSQL & "SET uds_blood_quantum_desc = ml.mstr_list_item_desc " & _
                  "FROM mstr_lists ml WHERE " & _
                  sTempTable & ".uds_blood_quantum_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_blood_quantum' "

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 15 pairs with gacColumns(41).
    gacTransTS(15).Sql = sSQL


    'UDS enhancements - update uds_school_hlth_ctr_desc
    sSQL = "UPDATE " & sTempTable & " "
    sSQL = sSQL & "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc " & _
                  "FROM mstr_lists ml WHERE " & _
                  sTempTable & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_school_hlth_ctr' "

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 16 pairs with gacColumns(42).
    gacTransTS(16).Sql = sSQL


    'UDS enhancements - update uds_pub_hsng_pri_care_desc
    sSQL = "UPDATE " & sTempTable & " "
    sSQL = sSQL & "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc " & _
                  "FROM mstr_lists ml WHERE " & _
                  sTempTable & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 17 pairs with gacColumns(43).
    gacTransTS(17).Sql = sSQL


    'UDS enhancements - update uds_veteran_status_desc
    sSQL = "UPDATE " & sTempTable & " "
    ' Veteran status is a one-character code rather than an id, so it is resolved through
    ' code_tables by code_type, like sex, instead of mstr_lists.
    sSQL = sSQL & "SET uds_veteran_status_desc = ct.description " & _
                  "FROM code_tables ct WHERE " & _
                  sTempTable & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status' "

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 18 pairs with gacColumns(44).
    gacTransTS(18).Sql = sSQL

    'UDS enhancements - update uds_descendancy_desc
    sSQL = "UPDATE " & sTempTable & " "
    ' The list-type literal is spelled 'uds_decendancy', like the person column read in slot 2,
    ' and unlike this work-table column; a lookup matches only when the literal equals the stored
    ' mstr_list_type exactly.
    sSQL = sSQL & "SET uds_descendancy_desc = ml.mstr_list_item_desc " & _
                  "FROM mstr_lists ml WHERE " & _
                  sTempTable & ".uds_descendancy_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_decendancy' "

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 19 pairs with gacColumns(45).
    gacTransTS(19).Sql = sSQL

    'UDS enhancements - update uds_ihs_elig_status_desc
    sSQL = "UPDATE " & sTempTable & " "
    sSQL = sSQL & "SET uds_ihs_elig_status_desc = ml.mstr_list_item_desc " & _
                  " FROM mstr_lists ml WHERE " & _
                  sTempTable & ".uds_ihs_elig_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ihs_elig_status' "

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 20 pairs with gacColumns(46).
    gacTransTS(20).Sql = sSQL

    'UDS enhancements - update uds_tribal_class_desc
    sSQL = "UPDATE " & sTempTable & " "
    ' The list type here is 'uds_tribal_classification', which does not follow the column name;
    ' the lookup depends on that exact string.
    sSQL = sSQL & "SET uds_tribal_class_desc = ml.mstr_list_item_desc " & _
                  " FROM mstr_lists ml WHERE " & _
                  sTempTable & ".uds_tribal_class_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_classification' "

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 21 pairs with gacColumns(47).
    gacTransTS(21).Sql = sSQL


    'UDS enhancements - update community_code_desc
    sSQL = "UPDATE " & sTempTable & " "
    sSQL = sSQL & "SET community_code_desc = ml.mstr_list_item_desc " & _
                  "FROM mstr_lists ml WHERE " & _
                  sTempTable & ".community_code_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_community_code' "

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 22 pairs with gacColumns(48).
    gacTransTS(22).Sql = sSQL

    'UDS enhancements - update enc_homeless_status_desc
    sSQL = "UPDATE " & sTempTable & " "
    ' Uses the same 'uds_homeless_status' list as slot 8, applied to the encounter id column
    ' rather than the person one.
    sSQL = sSQL & "SET enc_homeless_status_desc = ml.mstr_list_item_desc " & _
                  "FROM mstr_lists ml WHERE " & _
                  sTempTable & ".enc_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 23 pairs with gacColumns(51).
    gacTransTS(23).Sql = sSQL

    'IP-46975 - update primary_dental_prov_name 
    sSQL = "UPDATE " & sTempTable & " "
    ' Takes the provider's description from provider_mstr; rows whose dental provider id is null
    ' keep a null name.
    sSQL = sSQL & "SET primary_dental_prov_name = pm.description " & _
                  "FROM provider_mstr pm WHERE " & _
                  sTempTable & ".primary_dental_prov_id = pm.provider_id and " & _
                  sTempTable & ".primary_dental_prov_id is not null "

    sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 24 is the last one allocated, and gacColumns(52) points to it.
    gacTransTS(24).Sql = sSQL

    'Erase gacFilterFields
    Erase gacFilterFields

    'Set up the gcTrans Object that stores the select statement.
    gcTrans = New MITAREXTransType
    ' gcTrans describes the single select that reads the prepared work table once every statement
    ' above has been applied.
    With gcTrans
      ' Init runs before any property is set, so whatever it assigns is overwritten by the values
      ' below rather than overwriting them.
      .Init()
      .Trans = "select"
      ' Same work-table name as every stored statement.
      .Table = sTempTable
      ' The list reads the description columns rather than raw ids and codes, for example sex_desc
      ' instead of sex and county_desc instead of county_id. acct_id and source_type are carried
      ' for column entries 32 and 33. The text ends in ", " because the next assignment continues
      ' it.
      .Columns = "process_date, " & _
                 "acct_nbr, " & _
                 "name, " & _
                 "guar_type, " & _
                 "ssn, " & _
                 "date_of_birth, " & _
                 "sex_desc, " & _
                 "address_line_1, " & _
                 "address_line_2, " & _
                 "city, " & _
                 "state, " & _
                 "zip, " & _
                 "country_desc, " & _
                 "county_desc, " & _
                 "phone, " & _
                 "contact, " & _
                 "contact_phone, " & _
                 "contact_phone_ext, " & _
                 "fax, " & _
                 "day_phone, " & _
                 "day_phone_ext, " & _
                 "email_address, " & _
                 "payment_amt, " & _
                 "paid_amt, " & _
                 "budget_cycle_desc, " & _
                 "current_due_date, " & _
                 "next_due_date, " & _
                 "queue_first_letter_ind, " & _
                 "queue_normal_letter_ind, " & _
                 "queue_final_letter_ind," & _
                 "queue_delinquent_letter_ind, " & _
                 "queue_defunct_letter_ind, " & _
                 "queue_under_letter_ind, " & _
                 "queue_missed_letter_ind, " & _
                 "acct_id, " & _
                 "source_type, "

      ' The continuation ends without a trailing comma, so the assembled list stays valid; any
      ' column added at the end needs the comma moved.
      .Columns = .Columns & _
                  "uds_homeless_status_desc, " & _
                  "uds_migrant_worker_status_desc, " & _
                  "uds_language_barrier_desc, " & _
                  "uds_primary_med_coverage_desc, " & _
                  "uds_race_desc, " & _
                  "uds_ethnicity_desc, " & _
                  "uds_tribal_affiliation_desc, " & _
                  "uds_blood_quantum_desc, " & _
                  "uds_school_hlth_ctr_desc, " & _
                  "uds_pub_hsng_pri_care_desc, " & _
                  "uds_veteran_status_desc, " & _
                  "uds_consent_to_treat_ind, " & _
                  "uds_descendancy_desc, " & _
                  "uds_ihs_elig_status_desc, " & _
                  "uds_tribal_class_desc, " & _
                  "uds_consent_to_treat_date, " & _
                  "community_code_desc, " & _
                  "primary_dental_prov_name, " & _
                  "enc_homeless_status_desc "

      ' The value includes the "order by" keywords themselves and sorts by guarantor name, the
      ' same field that gacColumns(3) gives a SortOrder.
      .OrderBy = "order by name "
    End With



    'Erase the gacColumns, so we can add new columns.
    Erase gacColumns
    ' Indexes 1 to 52 each hold one report column, and index 0 stays unused. Every entry starts
    ' with FilterType 6, and only the entries that set it differently below override it.
    ReDim gacColumns(52)
    Dim iCount As Int16
    For iCount = 1 To UBound(gacColumns)
      gacColumns(iCount) = New MITAREXReportColumns
      gacColumns(iCount).FilterType = 6
    Next

    ' The date fields here, process date, birth date, both due dates and the consent date, all use
    ' FormatCol 13 and FilterType 2.
    With gacColumns(1)
      .ColumnName = "Process Dt"
      .ColumnWidth = 58
      .FilterColumn = "process_date"
      .ColumnAlias = 89
      .FormatCol = 13
      .FilterType = 2
    End With
    ' The account number carries a twelve-placeholder ColumnFormat and FilterType 3, the only
    ' entry using that filter type.
    With gacColumns(2)
      .ColumnName = "Acct Nbr"
      .ColumnWidth = 53
      .FilterColumn = "acct_nbr"
      .ColumnAlias = 4
      .FilterType = 3
      .ColumnFormat = "############"
    End With
    ' The only entry given a SortOrder, matching the order by name in gcTrans.
    With gacColumns(3)
      .ColumnName = "Guar Nm"
      .ColumnWidth = 93
      .FilterColumn = "name"
      .ColumnAlias = 3
      .SortOrder = 2
    End With
    ' SSN is the only entry with FormatCol 7, and its width is 0 like most address and contact
    ' fields.
    With gacColumns(4)
      .ColumnName = "Guar SSN"
      .ColumnWidth = 0
      .FilterColumn = "ssn"
      .FormatCol = 7
      .ColumnAlias = 5
    End With
    With gacColumns(5)
      .ColumnName = "Guar DOB"
      .ColumnWidth = 0
      .FilterColumn = "date_of_birth"
      .FormatCol = 13
      .ColumnAlias = 97
      .FilterType = 2
    End With

    With gacColumns(6)
      .ColumnName = "Guar Sex"
      .ColumnWidth = 0
      .FilterColumn = "sex_desc"
      .ColumnAlias = 8

    End With
    With gacColumns(7)
      .ColumnName = "Addr 1"
      .ColumnWidth = 0
      .FilterColumn = "address_line_1"
      .ColumnAlias = 9
    End With

    With gacColumns(8)
      .ColumnName = "Addr 2"
      .ColumnWidth = 0
      .FilterColumn = "address_line_2"
      .ColumnAlias = 10
    End With

    With gacColumns(9)
      .ColumnName = "City"
      .ColumnWidth = 0
      .FilterColumn = "city"
      .FilterType = 6
      .ColumnAlias = 95
    End With

    With gacColumns(10)
      .ColumnName = "State"
      .ColumnWidth = 0
      .FilterColumn = "state"
      .FilterType = 6
      .ColumnAlias = 255
    End With

    ' FilterColumn names two fields, zip and country_id, for this one column, with FormatCol 75.
    With gacColumns(11)
      .ColumnName = "Zip"
      .ColumnWidth = 0
      .FilterColumn = "zip, country_id"
      .FilterType = 6
      .FormatCol = 75
      .ColumnAlias = 96
    End With

    With gacColumns(12)
      .ColumnName = "County"
      .ColumnWidth = 0
      .FilterColumn = "county_desc"
      .FilterType = 6
      .ColumnAlias = 15
    End With
    ' Phone and fax share FormatCol 5.
    With gacColumns(13)
      .ColumnName = "Phone"
      .ColumnWidth = 80
      .FilterColumn = "phone"
      .FormatCol = 5
      .ColumnAlias = 1490
    End With

    With gacColumns(14)
      .ColumnName = "Contact"
      .ColumnWidth = 0
      .FilterColumn = "contact"
      .FilterType = 6
      .ColumnAlias = 614
    End With
    ' Phone and extension are combined into one column by naming both fields; Day Phone below does
    ' the same.
    With gacColumns(15)
      .ColumnName = "Contact Ph"
      .ColumnWidth = 0
      .FilterColumn = "contact_phone, contact_phone_ext"
      .FormatCol = 12
      .ColumnAlias = 886
    End With
    With gacColumns(16)
      .ColumnName = "Fax"
      .ColumnWidth = 0
      .FilterColumn = "fax"
      .FormatCol = 5
      .ColumnAlias = 1671
    End With
    With gacColumns(17)
      .ColumnName = "Day Phone"
      .ColumnWidth = 150
      .FilterColumn = "day_phone, day_phone_ext"
      .FormatCol = 12
      .ColumnAlias = 13
    End With
    With gacColumns(18)
      .ColumnName = "Email"
      .ColumnWidth = 0
      .FilterColumn = "email_address"
      .FormatCol = 12
      .ColumnAlias = 14
    End With
    ' Payment Amt comes from accounts_budget.budget_payment_amt, while Paid Amt below comes from
    ' budget_process_data.paid. Both use ColumnAlign 2, FilterType 5 and FormatCol 67.
    With gacColumns(19)
      .ColumnName = "Payment Amt"
      .ColumnWidth = 66
      .ColumnAlign = 2
      .FilterType = 5
      .FilterColumn = "payment_amt"
      .FormatCol = 67
      .ColumnAlias = 42
    End With
    With gacColumns(20)
      .ColumnName = "Paid Amt"
      .ColumnWidth = 66
      .ColumnAlign = 2
      .FilterType = 5
      .FilterColumn = "paid_amt"
      .FormatCol = 67
      .ColumnAlias = 2123
    End With

    ' Reads the description produced by the CASE update in slot 7, not the raw cycle code.
    With gacColumns(21)
      .ColumnName = "Budget Cycle"
      .ColumnWidth = 93
      .FilterColumn = "budget_cycle_desc"
      .ColumnAlias = 2093
    End With
    ' The header reads "Prev Due Dt", but the field shown is current_due_date.
    With gacColumns(22)
      .ColumnName = "Prev Due Dt"
      .ColumnWidth = 58
      .FilterColumn = "current_due_date"
      .ColumnAlias = 2122
      .FilterType = 2
      .FormatCol = 13
    End With
    With gacColumns(23)
      .ColumnName = "Next Due Dt"
      .ColumnWidth = 58
      .FilterColumn = "next_due_date"
      .ColumnAlias = 2121
      .FilterType = 2
      .FormatCol = 13
    End With
    ' Entries 24 to 31 show the eight indicator flags with width 53 and FormatCol 45, the same
    ' format the consent indicator uses later.
    With gacColumns(24)
      .ColumnName = "First Letter"
      .ColumnWidth = 53
      .FilterColumn = "queue_first_letter_ind"
      .FormatCol = 45
      .ColumnAlias = 2113
    End With

    With gacColumns(25)
      .ColumnName = "Normal Letter"
      .ColumnWidth = 53
      .FilterColumn = "queue_normal_letter_ind"
      .FormatCol = 45
      .ColumnAlias = 2114
    End With
    With gacColumns(26)
      .ColumnName = "Final Letter"
      .ColumnWidth = 53
      .FilterColumn = "queue_final_letter_ind"
      .FormatCol = 45
      .ColumnAlias = 2115
    End With
    With gacColumns(27)
      .ColumnName = "Delinq Letter"
      .ColumnWidth = 53
      .FilterColumn = "queue_delinquent_letter_ind"
      .FormatCol = 45
      .ColumnAlias = 2116
    End With
    ' The header "Pre-List Letter" is placed over queue_defunct_letter_ind.
    With gacColumns(28)
      .ColumnName = "Pre-List Letter"
      .ColumnWidth = 53
      .FilterColumn = "queue_defunct_letter_ind"
      .FormatCol = 45
      .ColumnAlias = 2117
    End With
    ' Here missed-payment comes before under-payment, the reverse of their order in the table and
    ' the select list; each entry is tied to its field through FilterColumn.
    With gacColumns(29)
      .ColumnName = "Missed Pmt Letter"
      .ColumnWidth = 53
      .FilterColumn = "queue_missed_letter_ind"
      .FormatCol = 45
      .ColumnAlias = 2118
    End With
    With gacColumns(30)
      .ColumnName = "Under Pmt Letter"
      .ColumnWidth = 53
      .FilterColumn = "queue_under_letter_ind"
      .FormatCol = 45
      .ColumnAlias = 2119
    End With
    With gacColumns(31)
      .ColumnName = "Terminated"
      .ColumnWidth = 53
      .FilterColumn = "terminate_ind"
      .FormatCol = 45
      .ColumnAlias = 2120

    End With
    ' The only entry marked DrillColumn, carrying acct_id with width -1 and ColumnType 6.
    With gacColumns(32)
      .ColumnName = "Acct ID - Hidden"
      .ColumnWidth = -1
      .FilterColumn = "acct_id"
      .DrillColumn = True
      .ColumnType = 6
      .ColumnAlias = 72
    End With
    ' Carries source_type, which both inserts set to 'A', with width -1 and ColumnType 2.
    With gacColumns(33)
      .ColumnName = "Source Type"
      .ColumnWidth = -1
      .ColumnType = 2
      .FilterColumn = "source_type"
      .ColumnAlias = 69
    End With

    'UDS enhancements
    With gacColumns(34)
      ' Entries 34 to 47 and 49 to 52 choose their header and width from epAdvanceEncounter. When
      ' it is on, they get a readable header and width 0; when it is off, the raw column name
      ' becomes the header and the width is -1. GetEnterprisePref runs twice per entry. IIf
      ' evaluates both branches, which here are plain constants.
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Homeless Status", "uds_homeless_status_desc")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_homeless_status_desc"
      .ColumnAlign = 0
      ' The value is the gacTransTS index of the update that fills this field, so "8" refers to
      ' the uds_homeless_status_desc update; entries 35 to 48, 51 and 52 follow the same pairing.
      .SQLStatement = "8"
      .ColumnAlias = 404
    End With
    With gacColumns(35)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Migrant Worker", "uds_migrant_worker_status_desc")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_migrant_worker_status_desc"
      .ColumnAlign = 0
      ' Refers to slot 9, the migrant worker update.
      .SQLStatement = "9"
      .ColumnAlias = 405
    End With

    With gacColumns(36)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Language Barrier", "uds_language_barrier_desc")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_language_barrier_desc"
      .ColumnAlign = 0
      ' Refers to slot 10, the language barrier update.
      .SQLStatement = "10"
      .ColumnAlias = 406
    End With

    With gacColumns(37)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Primary Medical", "uds_primary_med_coverage_desc")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_primary_med_coverage_desc"
      .ColumnAlign = 0
      ' Refers to slot 11, the payer-name update whose source depends on the practice-file
      ' preference.
      .SQLStatement = "11"
      .ColumnAlias = 407
    End With

    With gacColumns(38)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Race", "uds_race_desc")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_race_desc"
      .ColumnAlign = 0
      ' Refers to slot 12, the race function update.
      .SQLStatement = "12"
      .ColumnAlias = 2283

    End With

    With gacColumns(39)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Ethnicity", "uds_ethnicity_desc")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_ethnicity_desc"
      .ColumnAlign = 0
      ' Refers to slot 13.
      .SQLStatement = "13"
      .ColumnAlias = 2284
    End With

    With gacColumns(40)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Tribal Affiliation", "uds_tribal_affiliation_desc")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_tribal_affiliation_desc"
      .ColumnAlign = 0
      ' Refers to slot 14.
      .SQLStatement = "14"
      .ColumnAlias = 2285
    End With

    With gacColumns(41)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Blood Quantum", "uds_blood_quantum_desc")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_blood_quantum_desc"
      .ColumnAlign = 0
      ' Refers to slot 15.
      .SQLStatement = "15"
      .ColumnAlias = 2286
    End With

    With gacColumns(42)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_school_hlth_ctr_desc"
      .ColumnAlign = 0
      ' Refers to slot 16.
      .SQLStatement = "16"
      .ColumnAlias = 2203
    End With

    With gacColumns(43)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_pub_hsng_pri_care_desc"
      .ColumnAlign = 0
      ' Refers to slot 17.
      .SQLStatement = "17"
      .ColumnAlias = 2202
    End With

    With gacColumns(44)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Veteran Status", "uds_veteran_status_desc")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_veteran_status_desc"
      .ColumnAlign = 0
      ' Refers to slot 18, the code_tables lookup.
      .SQLStatement = "18"
      .ColumnAlias = 2287
    End With

    With gacColumns(45)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Descendancy", "uds_descendancy_desc")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_descendancy_desc"
      .ColumnAlign = 0
      ' Refers to slot 19.
      .SQLStatement = "19"
      .ColumnAlias = 2464
    End With

    With gacColumns(46)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_ihs_elig_status_desc"
      .ColumnAlign = 0
      ' Refers to slot 20.
      .SQLStatement = "20"
      .ColumnAlias = 2462
    End With

    With gacColumns(47)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Classfication/Beneficiary", "uds_tribal_class_desc")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_tribal_class_desc"
      .ColumnAlign = 0
      ' Refers to slot 21.
      .SQLStatement = "21"
      .ColumnAlias = 2463
    End With

    ' The one entry in the UDS group not tied to epAdvanceEncounter: its readable header and width
    ' 0 are fixed.
    With gacColumns(48)
      .ColumnName = "Community Code"
      .ColumnWidth = 0
      .ColumnAlign = 0
      .FilterColumn = "community_code_desc"
      ' Refers to slot 22.
      .SQLStatement = "22"
      .ColumnAlias = 2289
    End With

    ' Entries 49 and 50 have no SQLStatement because their values are copied straight from the
    ' person row in slot 2, and no update fills them.
    With gacColumns(49)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Consent To Treat Ind", "uds_consent_to_treat_ind")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_consent_to_treat_ind"
      .FormatCol = 45
      .ColumnAlias = 2288
    End With

    With gacColumns(50)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Consent To Treat Date", "uds_consent_to_treat_date")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "uds_consent_to_treat_date"
      .FormatCol = 13
      .FilterType = 2
      .ColumnAlias = 2469
    End With

    With gacColumns(51)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Enc Homeless Status", "enc_homeless_status_desc")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "enc_homeless_status_desc"
      .ColumnAlign = 0
      ' Refers to slot 23, the encounter homeless-status lookup.
      .SQLStatement = "23"
      .ColumnAlias = 2503
    End With

    'IP-46975 - Primary Dental Provider Name
    With gacColumns(52)
      .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), "Prim Dental Prov Name", "primary_dental_prov_name")
      .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAdvanceEncounter, False), 0, -1)
      .FilterColumn = "primary_dental_prov_name"
      .ColumnAlign = 0
      ' Refers to slot 24, the last allocated; a new column with its own update needs a new slot
      ' and a matching bound change.
      .SQLStatement = "24"
      .ColumnAlias = 2504
    End With

  End Sub


End Module
