''' <summary>
''' Builds all the report state for a listing of encounter-rate encounters: temp-table descriptors,
''' 21 numbered SQL steps, 12 default filters, the final SELECT and its 35 column layouts. Data
''' passes through one session temp table. Two INSERTs load primary-payer and secondary-payer rows,
''' and a counting table drops rows that are alone for their person, payer and date. UPDATEs then
''' fill the description columns, and gcTrans reads what remains. Everything is stored in
''' module-level globals used from index 1, and each step only touches tables or columns set up by
''' lower-numbered steps.
''' </summary>
Module modEncounterRates
    ''' <summary>
    ''' yDateRange picks how the default start date is chosen and is copied onto the date filter;
    ''' although passed ByRef, it is only read here.
    ''' </summary>
    Public Sub NGSetupEncounterRates(ByRef yDateRange As Byte)

        Dim gcRptFunctions As New Functions.MITAREXReportFunctions
        ' Any runtime error after this point jumps to ERROR_HANDLER, which reports it and then
        ' continues at EXIT_HANDLER.
        On Error GoTo ERROR_HANDLER
        Dim iCounter As Short
        ' Running 1-based index into gacFilterFields, advanced after each filter is configured and
        ' finishing at 12.
        Dim lTempTblCnt As Short
        Dim sEventTableName As String

        Dim sPriProviderTableName As String
        Dim sPracticeTableName As String
        Dim sPrimaryPayerTabName As String
        Dim sSecondaryTabName As String
        ' Main session temp table: both INSERTs, every UPDATE and DELETE target it, and gcTrans
        ' selects from it.
        Dim sReportDtTimeTable As String
        Dim sSQL As String
        Dim sStartDate As String
        Dim sTodaysDate As String


        ' The default start is a YYYYMMDD string from the database clock. Only a range of months
        ' moves it: the first six characters (year and month) are kept and '01' is appended, so a
        ' date whose day part is 15 becomes the same month with day 01. DOS and every other type
        ' start at today, making the default window a single day.
        If yDateRange = RptEnum.DateType_DOS Then
            sStartDate = gcODBC.DBGetDateTime("YYYYMMDD")
        ElseIf yDateRange = RptEnum.DateType_RangeOfMonths Then
            'first of the month
            sStartDate = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
        Else
            sStartDate = gcODBC.DBGetDateTime("YYYYMMDD")
        End If

        ' End of the default window; both bounds come from gcODBC.DBGetDateTime, not the local
        ' clock.
        sTodaysDate = gcODBC.DBGetDateTime("YYYYMMDD")

        ' Setup temp tables here
        ReDim gacTempTbls(6)
        ' ReDim(6) creates indexes 0 to 6, but index 0 is never filled; this loop, like every
        ' later loop and assignment here, treats the global arrays as 1-based.
        For iCounter = 1 To UBound(gacTempTbls)
            gacTempTbls(iCounter) = New TempTables.BelraVo()
        Next iCounter

        ' Each call returns the session table name for a two-letter code. The variables are
        ' assigned once and reused in the CREATE, INSERT, DELETE and filter join text below, so
        ' every reference to a table uses the exact string stored in its descriptor.
        sReportDtTimeTable = gcReportMisc.GetRptTempTableName("FC")
        sPriProviderTableName = gcReportMisc.GetRptTempTableName("PP")
        sPrimaryPayerTabName = gcReportMisc.GetRptTempTableName("PR")
        sPracticeTableName = gcReportMisc.GetRptTempTableName("LO")
        sSecondaryTabName = gcReportMisc.GetRptTempTableName("PY")
        sEventTableName = gcReportMisc.GetRptTempTableName("EV")

        ' Descriptors 1 and 2 are the main and counting tables, created by steps 1 and 2 below.
        ' Descriptors 3 to 6 are typed as secondary payers, practice locations, primary payers and
        ' events, the list tables that filters 5 to 12 join against.
        gacTempTbls(1).TempTblName = sReportDtTimeTable
        gacTempTbls(1).TempTblType = RptEnum.TempTableType_FindClass
        gacTempTbls(1).TempTblAll = True

        gacTempTbls(2).TempTblName = sPriProviderTableName
        gacTempTbls(2).TempTblType = RptEnum.TempTableType_FindClass
        gacTempTbls(2).TempTblAll = True

        gacTempTbls(3).TempTblName = sSecondaryTabName
        gacTempTbls(3).TempTblType = RptEnum.TempTableType_SECONDARY_PAYERS
        gacTempTbls(3).TempTblAll = True


        gacTempTbls(4).TempTblName = sPracticeTableName
        gacTempTbls(4).TempTblType = RptEnum.TempTableType_PRACTICE_LOC
        gacTempTbls(4).TempTblAll = True


        gacTempTbls(5).TempTblName = sPrimaryPayerTabName
        gacTempTbls(5).TempTblType = RptEnum.TempTableType_PRIMARY_PAYERS
        gacTempTbls(5).TempTblAll = False

        'This may be an unnecessary temp table.  We can probably just add
        'the appropriate union for this to the encounter insert.
        gacTempTbls(6).TempTblName = sEventTableName
        gacTempTbls(6).TempTblType = RptEnum.TempTableType_EVENTS
        gacTempTbls(6).TempTblAll = True

        ' One entry per SQL step, 1 to 21. gayFilterSQLType gets a matching entry per step, all
        ' set to Dates_DateWhere, so adding a step means raising both bounds together.
        ReDim gacTransTS(21)
        ReDim gayFilterSQLType(21)
        For iCounter = 1 To UBound(gacTransTS)
            gacTransTS(iCounter) = New Odbc.MITAREXTransTSType()
            gayFilterSQLType(iCounter) = RptEnum.Dates_DateWhere  ' Primary Filter table
        Next iCounter


        'First Insert
        sSQL = gcODBC.CreateTempTableConversion(sReportDtTimeTable, Nothing) & " (practice_id char(4), practice_name varchar(40), person_id uniqueidentifier, enc_id uniqueidentifier, enc_timestamp char(8), patient_name varchar(255), location_name varchar(40), provider_description varchar(75), icd9cm_code_id varchar(10), icd9cm_code_desc varchar(255), sim_departments varchar(255), enc_status char(1), prim_er_billing_status char(1), prim_er_billing_status_txt varchar(200), sec_er_billing_status char(1), sec_er_billing_status_txt varchar(200), primary_payer_name varchar(40), primary_payer_id uniqueidentifier, secondary_payer_name varchar(40), secondary_payer_id uniqueidentifier, payer_type varchar(10), uds_homeless_status_id uniqueidentifier, uds_homeless_status_desc varchar(100), uds_migrant_worker_status_id uniqueidentifier, uds_migrant_worker_status_desc varchar(100), uds_language_barrier_id uniqueidentifier, uds_language_barrier_desc varchar(100), uds_primary_med_coverage_id uniqueidentifier, uds_primary_med_coverage_desc varchar(100), person_nbr char(12) null, uds_race_desc varchar(255), uds_ethnicity_id uniqueidentifier null, uds_ethnicity_desc varchar(100), uds_tribal_affiliation_id uniqueidentifier null, uds_tribal_affiliation_desc varchar(100), uds_blood_quantum_id uniqueidentifier null, uds_blood_quantum_desc varchar(100), uds_school_hlth_ctr_id uniqueidentifier null, uds_school_hlth_ctr_desc varchar(100), uds_pub_hsng_pri_care_id uniqueidentifier null, uds_pub_hsng_pri_care_desc varchar(100) null, uds_veteran_status char(1) null, uds_veteran_status_desc varchar(100), uds_consent_to_treat_ind char(1) null, prim_enc_rate_sim varchar(13) null, prim_enc_rate_amt numeric(19,2) null, sec_enc_rate_sim varchar(13) null, sec_enc_rate_amt numeric(19,2) null, ter_enc_rate_sim varchar(13) null, ter_enc_rate_amt numeric(19,2) null, contracted_payer_ind char(1) null, sec_payer_ind char(1) null) " & gcODBC.CreateTempTableOnCommitPreserveRows()
        ' Step 1 declares every column that later steps insert, update or select, so a column
        ' added to an INSERT, an UPDATE or gcTrans.Columns must also be added here. The
        ' description columns (sim_departments, the *_desc columns and uds_race_desc) are never
        ' inserted; they stay null until their UPDATE step fills them.
        gacTransTS(1).Sql = sSQL

        sSQL = gcODBC.CreateTempTableConversion(sPriProviderTableName, Nothing) & " (person_id uniqueidentifier, primary_payer_id uniqueidentifier, secondary_payer_id uniqueidentifier, enc_timestamp char(8), cnt int) " & gcODBC.CreateTempTableOnCommitPreserveRows()
        ' Step 2 creates the counting table: one row per person, payer and date group with its row
        ' count in cnt. It has both payer id columns so the primary pass (steps 6-7) and the
        ' secondary pass (steps 8-9) can share it.
        gacTransTS(2).Sql = sSQL


        ' Step 3 loads primary-payer rows for the current practice: encounters with enc_status 'U'
        ' whose cob1 payer has an encounter-rate billing library in practice_payers and that have
        ' a charge flagged proc_claim_cob1_ind = 'Y'. payer_type is the literal 'Primary',
        ' contracted_payer_ind comes from the payer, and the secondary_* columns stay null.
        sSQL = "INSERT into " & sReportDtTimeTable & "(practice_id, practice_name, person_id, enc_id, enc_timestamp, patient_name, location_name, provider_description, icd9cm_code_id, icd9cm_code_desc, enc_status, prim_er_billing_status, prim_er_billing_status_txt, sec_er_billing_status, sec_er_billing_status_txt, primary_payer_name, payer_type, primary_payer_id, uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, person_nbr, uds_ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, contracted_payer_ind) "
        ' enc_timestamp here comes from pe.billable_timestamp, converted to 8-character YYYYMMDD
        ' text, and the name is built as last, first middle with the operator from
        ' gcODBC.GetDBConcat. DISTINCT is needed because the charges join returns one row per
        ' flagged charge: an encounter with three such charges would otherwise insert three
        ' identical rows and inflate the counts in step 6.
        sSQL = sSQL & "SELECT DISTINCT pr.practice_id, pr.practice_name, pe.person_id, pe.enc_id, " & gcODBC.GetDBConvert("pe.billable_timestamp", "char(8)", "YYYYMMDD") & ", p.last_name " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " p.first_name " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " p.middle_name, l.location_name, pm.description, ed.icd9cm_code_id, ed.icd9cm_code_desc, pe.enc_status, pe.prim_er_billing_status, ct1.description, pe.sec_er_billing_status, ct2.description, pay.payer_name, 'Primary', pay.payer_id, p.uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, p.person_nbr, uds_ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, pay.contracted_payer_ind "
        ' Only the first diagnosis (seq_nbr = 1) is joined, and as an outer join, so an encounter
        ' without diagnoses still loads with null diagnosis columns. ct1 and ct2 are two lookups
        ' into the same code_tables, one for the primary and one for the secondary billing-status
        ' text.
        sSQL = sSQL & "FROM patient_encounter pe JOIN person p ON pe.person_id = p.person_id JOIN location_mstr l ON pe.location_id = l.location_id LEFT OUTER JOIN encounter_diags ed ON pe.enc_id = ed.enc_id AND ed.seq_nbr = 1 JOIN provider_mstr pm ON pe.rendering_provider_id = pm.provider_id JOIN code_tables ct1 ON pe.prim_er_billing_status = ct1.code JOIN code_tables ct2 ON pe.sec_er_billing_status = ct2.code JOIN payer_mstr pay ON pe.cob1_payer_id = pay.payer_id JOIN practice pr ON pr.practice_id = pe.practice_id JOIN practice_payers pp ON pay.payer_id = pp.payer_id JOIN charges c ON pe.enc_id = c.source_id "
        ' The practice id is embedded as a literal with single quotes doubled. The inner joins on
        ' ct1 and ct2, combined with the code_type tests, drop any encounter whose billing-status
        ' code has no sys_er_billing_status entry.
        sSQL = sSQL & "WHERE   pr.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and pe.enc_status = 'U' and ct1.code_type = 'sys_er_billing_status' and ct2.code_type = 'sys_er_billing_status' and pp.enc_rate_billing_lib_id IS NOT NULL and c.proc_claim_cob1_ind = 'Y' "
        gacTransTS(3).Sql = sSQL

        ' Second Insert (Is Secondary)
        sSQL = "INSERT into " & sReportDtTimeTable & "(practice_id, practice_name, person_id, enc_id, enc_timestamp, patient_name, location_name, provider_description, icd9cm_code_id, icd9cm_code_desc, enc_status, prim_er_billing_status, prim_er_billing_status_txt, sec_er_billing_status, sec_er_billing_status_txt, secondary_payer_name, payer_type, secondary_payer_id, uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, person_nbr, uds_ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, sec_payer_ind) "
        ' Step 4 loads secondary-payer rows into the same table. The payer fills
        ' secondary_payer_name and secondary_payer_id, payer_type is 'Secondary', and the payer's
        ' contracted_payer_ind goes to sec_payer_ind, leaving primary_payer_id null. Here
        ' enc_timestamp comes from pe.enc_timestamp, and each name part is wrapped in isnull, so a
        ' missing middle name yields 'last, first ' instead of null.
        sSQL = sSQL & "SELECT DISTINCT pr.practice_id, pr.practice_name, pe.person_id, pe.enc_id, " & gcODBC.GetDBConvert("pe.enc_timestamp", "char(8)", "YYYYMMDD") & ", isnull(p.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(p.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(p.middle_name,''), l.location_name, pm.description, ed.icd9cm_code_id, ed.icd9cm_code_desc, pe.enc_status, pe.prim_er_billing_status, ct1.description, pe.sec_er_billing_status, ct2.description, pay.payer_name, 'Secondary', pay.payer_id, p.uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, p.person_nbr,uds_ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, pay.contracted_payer_ind "
        sSQL = sSQL & "FROM   patient_encounter pe JOIN person p ON pe.person_id = p.person_id JOIN location_mstr l ON pe.location_id = l.location_id LEFT OUTER JOIN encounter_diags ed ON pe.enc_id = ed.enc_id AND ed.seq_nbr = 1 JOIN provider_mstr pm ON pe.rendering_provider_id = pm.provider_id JOIN code_tables ct1 ON pe.prim_er_billing_status = ct1.code JOIN code_tables ct2 ON pe.sec_er_billing_status = ct2.code JOIN encounter_payer ep ON pe.enc_id = ep.enc_id JOIN practice_payers pp ON ep.payer_id = pp.payer_id JOIN payer_mstr pay ON pp.payer_id = pay.payer_id JOIN practice pr ON pr.practice_id = pe.practice_id JOIN charges c ON pe.enc_id = c.source_id "
        ' Secondary rows require enc_status 'R', an encounter_payer row with cob = 2 whose payer
        ' has a billing library, and a charge with proc_claim_cob2_ind = 'Y'.
        sSQL = sSQL & "WHERE   pr.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'  and pe.enc_status = 'R' and ct1.code_type = 'sys_er_billing_status' and ct2.code_type = 'sys_er_billing_status' and pp.enc_rate_billing_lib_id IS NOT NULL and c.proc_claim_cob2_ind = 'Y' and ep.cob = 2 "
        gacTransTS(4).Sql = sSQL

        'Update upper-most table-
        sSQL = "UPDATE  " & sReportDtTimeTable & " "
        ' Step 5 takes the department from the encounter's first charge (seq_nbr = 1). It matches
        ' the service item on both id and library id, then reads the mstr_lists entry of type
        ' 'department'. Rows with no such charge keep a null sim_departments.
        sSQL = sSQL & "Set sim_departments = mstr_list_item_desc from    charges c, service_item_mstr sim, mstr_lists ml where  enc_id = c.source_id and    c.seq_nbr = 1 and    c.service_item_id = sim.service_item_id and    c.service_item_lib_id = sim.service_item_lib_id and    sim.department = ml.mstr_list_item_id and    mstr_list_type = 'department'"
        ' Every UPDATE ... FROM step here is passed through gcODBC.OracleUpdateStatementConversion
        ' with '~' before being stored; a new UPDATE step should be written the same way.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(5).Sql = sSQL

        'Remove persons with a single encounter for the primary payer on the same day
        sSQL = "insert into " & sPriProviderTableName & " (person_id, primary_payer_id, enc_timestamp, cnt) " & _
               "select  person_id, primary_payer_id, " & gcODBC.GetDBConvert("enc_timestamp", "char(8)", "YYYYMMDD") & ", count(" & gcODBC.GetDBConvert("enc_timestamp", "char(8)", "YYYYMMDD") & ")" & _
               " from    " & sReportDtTimeTable & _
               " group by person_id, primary_payer_id, enc_timestamp"
        ' Step 6 counts main-table rows per person, primary payer and date. For example, a person
        ' with two primary rows on one date under one payer gets cnt 2, while a person with a
        ' single row gets cnt 1. Secondary rows fall into groups with a null primary_payer_id.
        gacTransTS(6).Sql = sSQL

        ' Step 7 deletes rows whose group has cnt = 1, so only people with two or more primary
        ' rows on the same date and payer remain. The match uses =, which is never true for nulls,
        ' so secondary rows, whose primary_payer_id is null, survive this delete.
        sSQL = "delete from    " & _
                sReportDtTimeTable & _
                " where " & _
                " exists( select 1 from " & sPriProviderTableName & _
                " where " & _
                sPriProviderTableName & ".person_id = " & sReportDtTimeTable & ".person_id and     " & _
                sPriProviderTableName & ".enc_timestamp = " & sReportDtTimeTable & ".enc_timestamp and     " & _
                sPriProviderTableName & ".primary_payer_id = " & sReportDtTimeTable & ".primary_payer_id and     " & _
                sPriProviderTableName & ".cnt = 1) "

        gacTransTS(7).Sql = sSQL

        'Remove persons with a single encounter for the secondary payer on the same day
        sSQL = "insert into " & sPriProviderTableName & " (person_id, secondary_payer_id, enc_timestamp, cnt) " & _
               "select  person_id, secondary_payer_id, " & gcODBC.GetDBConvert("enc_timestamp", "char(8)", "YYYYMMDD") & ", count(" & gcODBC.GetDBConvert("enc_timestamp", "char(8)", "YYYYMMDD") & ")" & _
               " from    " & sReportDtTimeTable & _
               " group by person_id, secondary_payer_id, enc_timestamp"
        ' Step 8 appends counts keyed by secondary payer to the counting table, which still holds
        ' the step 6 rows. Those older rows have a null secondary_payer_id, and so do the primary
        ' rows counted now. Neither can satisfy the = test in step 9, so only secondary groups
        ' take part.
        gacTransTS(8).Sql = sSQL

        sSQL = "delete from    " & _
                sReportDtTimeTable & _
                " where " & _
                " exists( select 1 from " & sPriProviderTableName & _
                " where  " & _
                sPriProviderTableName & ".person_id = " & sReportDtTimeTable & ".person_id and     " & _
                sPriProviderTableName & ".enc_timestamp = " & sReportDtTimeTable & ".enc_timestamp and     " & _
                sPriProviderTableName & ".secondary_payer_id = " & sReportDtTimeTable & ".secondary_payer_id and     " & _
                sPriProviderTableName & ".cnt = 1) "
        ' Step 9 deletes secondary rows that are alone for their person, secondary payer and date,
        ' in the same way as step 7.
        gacTransTS(9).Sql = sSQL

        sSQL = "UPDATE " & sReportDtTimeTable & " "
        ' Steps 10 to 12 and 15 to 19 each copy mstr_list_item_desc into a *_desc column, matching
        ' the stored id and the list type with the same name; an id with no match leaves the
        ' description null.
        sSQL = sSQL & "SET uds_homeless_status_desc = ml.mstr_list_item_desc " &
               "FROM mstr_lists ml " &
               "WHERE uds_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(10).Sql = sSQL

        sSQL = "UPDATE " & sReportDtTimeTable & " "
        sSQL = sSQL & "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc " &
               "FROM mstr_lists ml " &
               "WHERE " & sReportDtTimeTable & ".uds_migrant_worker_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_migrant_worker_status' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(11).Sql = sSQL

        sSQL = "UPDATE " & sReportDtTimeTable & " "
        sSQL = sSQL & "SET uds_language_barrier_desc = ml.mstr_list_item_desc " &
               "FROM mstr_lists ml " &
               "WHERE " & sReportDtTimeTable & ".uds_language_barrier_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_language_barrier' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(12).Sql = sSQL

        sSQL = "UPDATE " & sReportDtTimeTable & " "
        sSQL = sSQL & "SET uds_primary_med_coverage_desc = pm.payer_name "
        ' Step 13 uses the payer name as the primary medical coverage description and skips payers
        ' whose delete_ind is 'Y'. When USE_SECURED_PRACTICES_FOR_FILTERS is on, the payer must
        ' also be listed in practice_mstr_files as type 'PY' for the current practice; otherwise
        ' the description stays null.
        If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USE_SECURED_PRACTICES_FOR_FILTERS, False) Then
            sSQL = sSQL & "FROM payer_mstr pm, practice_mstr_files pmf "
            sSQL = sSQL & "where pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and pmf.mstr_file_type = 'PY' and pmf.mstr_file_id = pm.payer_id and (delete_ind IS NULL or delete_ind <> 'Y') and " & sReportDtTimeTable & ".uds_primary_med_coverage_id = pm.payer_id "
        Else
            sSQL = sSQL & "FROM payer_mstr pm "
            sSQL = sSQL & "where (delete_ind IS NULL or delete_ind <> 'Y') and " & sReportDtTimeTable & ".uds_primary_med_coverage_id = pm.payer_id "
        End If
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(13).Sql = sSQL

        sSQL = "UPDATE " & sReportDtTimeTable & " "
        ' Step 14 has no FROM clause: it calls dbo.fn_get_person_race once per row with that row's
        ' person_id.
        sSQL = sSQL & "SET uds_race_desc = dbo.fn_get_person_race(" & sReportDtTimeTable & ".person_id)"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(14).Sql = sSQL

        sSQL = "UPDATE " & sReportDtTimeTable & " "
        sSQL = sSQL & "SET uds_ethnicity_desc = ml.mstr_list_item_desc " &
               "FROM mstr_lists ml " &
               "WHERE " & sReportDtTimeTable & ".uds_ethnicity_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ethnicity' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(15).Sql = sSQL

        sSQL = "UPDATE " & sReportDtTimeTable & " "
        sSQL = sSQL & "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc " &
               "FROM mstr_lists ml " &
               "WHERE " & sReportDtTimeTable & ".uds_tribal_affiliation_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_affiliation' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(16).Sql = sSQL

        sSQL = "UPDATE " & sReportDtTimeTable & " "
        sSQL = sSQL & "SET uds_blood_quantum_desc = ml.mstr_list_item_desc " &
               "FROM mstr_lists ml " &
               "WHERE " & sReportDtTimeTable & ".uds_blood_quantum_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_blood_quantum' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(17).Sql = sSQL

        sSQL = "UPDATE " & sReportDtTimeTable & " "
        sSQL = sSQL & "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc " &
               "FROM mstr_lists ml " &
               "WHERE " & sReportDtTimeTable & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_school_hlth_ctr' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(18).Sql = sSQL

        sSQL = "UPDATE " & sReportDtTimeTable & " "
        sSQL = sSQL & "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc " &
               "FROM mstr_lists ml " &
               "WHERE " & sReportDtTimeTable & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(19).Sql = sSQL

        sSQL = "UPDATE " & sReportDtTimeTable & " "
        ' Step 20 reads the veteran description from code_tables instead of mstr_lists, matching
        ' on the one-character uds_veteran_status code.
        sSQL = sSQL & "SET uds_veteran_status_desc = ct.description " &
               "FROM code_tables ct " &
               "WHERE " & sReportDtTimeTable & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(20).Sql = sSQL

        ' Step 21 has no WHERE clause, so it removes every row of the main table; it sits at the
        ' highest index, after every step that fills the table.
        sSQL = "delete " & sReportDtTimeTable & " "
        gacTransTS(21).Sql = sSQL


        'Setup array size to be held in memory
        'REQUIRED
        ReDim gacFilterFields(12)

        'Loop through each array element and create a new instance
        'REQUIRED
        For iCounter = 1 To UBound(gacFilterFields)
            ' Twelve filter entries: one date range, two billing-status lists and one payer-type
            ' list, then the same four list-table joins twice, first as FromClause and then as
            ' WhereClause.
            gacFilterFields(iCounter) = New FilterFields.MITAREXRptFilterFields()
        Next iCounter

        'Setup each instance that is created (same number of times as the array element
        'REQUIRED

        lTempTblCnt = 1

        ' Filter 1 is the date range on pe.enc_timestamp. DefaultData is the two quoted YYYYMMDD
        ' bounds joined by 'and', for example the first of the month and today's date. DateType
        ' records the yDateRange that chose the start. The pe alias used here exists in the FROM
        ' of steps 3 and 4.
        gacFilterFields(lTempTblCnt).SQLInfo = " pe.enc_timestamp "
        gacFilterFields(lTempTblCnt).DataType = RptEnum.DataType_Date
        gacFilterFields(lTempTblCnt).FormatString = "YYYYMMDD"
        gacFilterFields(lTempTblCnt).DefaultData = "'" & sStartDate & "' and '" & sTodaysDate & "'"

        gacFilterFields(lTempTblCnt).CaptionInfo = "Enc Date"
        gacFilterFields(lTempTblCnt).SQLStatement = RptEnum.FilterFields_FromClause
        gacFilterFields(lTempTblCnt).DateType = yDateRange
        gacFilterFields(lTempTblCnt).IncludeFilter = True
        lTempTblCnt = lTempTblCnt + 1

        ' Filters 2 and 3 limit primary and secondary billing status. SQLInfo ends in 'in', so the
        ' default list text, which starts with '(', follows it directly.
        gacFilterFields(lTempTblCnt).SQLInfo = " and pe.prim_er_billing_status in"
        gacFilterFields(lTempTblCnt).DataType = RptEnum.DataType_PrimErBillStatus
        gacFilterFields(lTempTblCnt).FormatString = Nothing
        gacFilterFields(lTempTblCnt).DefaultData = "('U', 'A', 'E', 'N', 'Y', 'P', 'U')"
        gacFilterFields(lTempTblCnt).CaptionInfo = "Prim Enc Bill Stat"
        gacFilterFields(lTempTblCnt).SQLStatement = RptEnum.FilterFields_FromClause
        lTempTblCnt = lTempTblCnt + 1

        gacFilterFields(lTempTblCnt).SQLInfo = " and pe.sec_er_billing_status in"
        gacFilterFields(lTempTblCnt).DataType = RptEnum.DataType_SecErBillStatus
        gacFilterFields(lTempTblCnt).FormatString = Nothing
        gacFilterFields(lTempTblCnt).DefaultData = "('U', 'A', 'E', 'N', 'Y', 'P', 'U')"
        gacFilterFields(lTempTblCnt).CaptionInfo = "Sec Enc Bill Stat"
        gacFilterFields(lTempTblCnt).SQLStatement = RptEnum.FilterFields_FromClause
        lTempTblCnt = lTempTblCnt + 1

        ' Filter 4 is the only one typed TempWhereClause. Its SQLInfo has no alias because
        ' payer_type is a column of the main temp table, written by steps 3 and 4.
        gacFilterFields(lTempTblCnt).SQLInfo = " and payer_type in "
        gacFilterFields(lTempTblCnt).DataType = RptEnum.DataType_PayerType
        gacFilterFields(lTempTblCnt).FormatString = Nothing
        gacFilterFields(lTempTblCnt).DefaultData = "('P', 'S')"
        gacFilterFields(lTempTblCnt).CaptionInfo = "Payer Type"
        gacFilterFields(lTempTblCnt).SQLStatement = RptEnum.FilterFields_TempWhereClause
        lTempTblCnt = lTempTblCnt + 1

        ' Filters 5 to 8 each pair a list-table type with join text that ties a pe column to that
        ' table's session name: rendering provider to the event table, cob1 payer to the PY table,
        ' location to the LO table and practice to the PR table.
        gacFilterFields(lTempTblCnt).DataType = RptEnum.ReportLevels_Providers
        gacFilterFields(lTempTblCnt).TabType = RptEnum.TempTableType_EVENTS
        gacFilterFields(lTempTblCnt).SQLStatement = RptEnum.FilterFields_FromClause
        gacFilterFields(lTempTblCnt).TempTableSQL = "AND pe.rendering_provider_id = " & sEventTableName & ".provider_id"
        gacFilterFields(lTempTblCnt).IncludeFilter = True
        lTempTblCnt = lTempTblCnt + 1


        gacFilterFields(lTempTblCnt).DataType = RptEnum.ReportLevels_Providers
        gacFilterFields(lTempTblCnt).TabType = RptEnum.TempTableType_SECONDARY_PAYERS
        gacFilterFields(lTempTblCnt).SQLStatement = RptEnum.FilterFields_FromClause
        gacFilterFields(lTempTblCnt).TempTableSQL = "AND pe.cob1_payer_id = " & sSecondaryTabName & ".payer_id"
        gacFilterFields(lTempTblCnt).IncludeFilter = True
        lTempTblCnt = lTempTblCnt + 1

        gacFilterFields(lTempTblCnt).DataType = RptEnum.ReportLevels_Providers
        gacFilterFields(lTempTblCnt).TabType = RptEnum.TempTableType_PRACTICE_LOC
        gacFilterFields(lTempTblCnt).SQLStatement = RptEnum.FilterFields_FromClause
        gacFilterFields(lTempTblCnt).TempTableSQL = "AND pe.location_id = " & sPracticeTableName & ".location_id"
        gacFilterFields(lTempTblCnt).IncludeFilter = True
        lTempTblCnt = lTempTblCnt + 1

        gacFilterFields(lTempTblCnt).DataType = RptEnum.ReportLevels_Providers
        gacFilterFields(lTempTblCnt).TabType = RptEnum.TempTableType_PRIMARY_PAYERS
        gacFilterFields(lTempTblCnt).SQLStatement = RptEnum.FilterFields_FromClause
        gacFilterFields(lTempTblCnt).TempTableSQL = "AND pe.practice_id = " & sPrimaryPayerTabName & ".practice_id"
        gacFilterFields(lTempTblCnt).IncludeFilter = True

        lTempTblCnt = lTempTblCnt + 1

        ' Filters 9 to 12 repeat filters 5 to 8 with WhereClause in place of FromClause.
        gacFilterFields(lTempTblCnt).DataType = RptEnum.ReportLevels_Providers
        gacFilterFields(lTempTblCnt).TabType = RptEnum.TempTableType_EVENTS
        gacFilterFields(lTempTblCnt).SQLStatement = RptEnum.FilterFields_WhereClause
        gacFilterFields(lTempTblCnt).TempTableSQL = "AND pe.rendering_provider_id = " & sEventTableName & ".provider_id"
        gacFilterFields(lTempTblCnt).IncludeFilter = True
        lTempTblCnt = lTempTblCnt + 1

        gacFilterFields(lTempTblCnt).DataType = RptEnum.ReportLevels_Providers
        gacFilterFields(lTempTblCnt).TabType = RptEnum.TempTableType_SECONDARY_PAYERS
        gacFilterFields(lTempTblCnt).SQLStatement = RptEnum.FilterFields_WhereClause
        gacFilterFields(lTempTblCnt).TempTableSQL = "AND pe.cob1_payer_id = " & sSecondaryTabName & ".payer_id"
        gacFilterFields(lTempTblCnt).IncludeFilter = True
        lTempTblCnt = lTempTblCnt + 1

        gacFilterFields(lTempTblCnt).DataType = RptEnum.ReportLevels_Providers
        gacFilterFields(lTempTblCnt).TabType = RptEnum.TempTableType_PRACTICE_LOC
        gacFilterFields(lTempTblCnt).SQLStatement = RptEnum.FilterFields_WhereClause
        gacFilterFields(lTempTblCnt).TempTableSQL = "AND pe.location_id = " & sPracticeTableName & ".location_id"
        gacFilterFields(lTempTblCnt).IncludeFilter = True
        lTempTblCnt = lTempTblCnt + 1

        ' Last filter; no increment follows, so lTempTblCnt ends equal to UBound(gacFilterFields).
        gacFilterFields(lTempTblCnt).DataType = RptEnum.ReportLevels_Providers
        gacFilterFields(lTempTblCnt).TabType = RptEnum.TempTableType_PRIMARY_PAYERS
        gacFilterFields(lTempTblCnt).SQLStatement = RptEnum.FilterFields_WhereClause
        gacFilterFields(lTempTblCnt).TempTableSQL = "AND pe.practice_id = " & sPrimaryPayerTabName & ".practice_id"
        gacFilterFields(lTempTblCnt).IncludeFilter = True

        'Create instance of object gcTrans
        'REQUIRED
        gcTrans = New Odbc.MITAREXTransType()

        'Initialize default values for the gcTrans object
        'REQUIRED
        With gcTrans
            ' gcTrans is the final query. It reads the rows that steps 3 to 20 leave in the main
            ' table, aliased f.
            .Init()
            .Trans = "select"
            .Table = sReportDtTimeTable & " f "

            ' This list and gacColumns are in the same order, 35 entries each, and each gacColumns
            ' entry's FilterColumn names the column at its position. Adding or moving a column
            ' means editing this list, the CREATE in step 1 and gacColumns together. The id
            ' columns used by the lookup steps are not selected.
            .Columns = "practice_name, location_name, patient_name, person_nbr, enc_timestamp, provider_description, icd9cm_code_desc, sim_departments, enc_status, prim_er_billing_status_txt, sec_er_billing_status_txt, primary_payer_name, contracted_payer_ind, secondary_payer_name, sec_payer_ind, payer_type, enc_id, uds_homeless_status_desc,uds_migrant_worker_status_desc, uds_language_barrier_desc, uds_primary_med_coverage_desc, uds_race_desc, uds_ethnicity_desc, uds_tribal_affiliation_desc, uds_blood_quantum_desc, uds_school_hlth_ctr_desc, uds_pub_hsng_pri_care_desc, uds_veteran_status_desc, uds_consent_to_treat_ind, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt "
            .Where = Nothing
            ' The four ORDER BY keys match SortOrder 1 to 4 on the Prac Name, Loc Name, Pat Name
            ' and Enc Dt columns; Rendering's SortOrder 5 has no key here.
            .OrderBy = "order by practice_name, location_name, patient_name, enc_timestamp"
            ' The enc_timestamp column holds the YYYYMMDD text produced by the conversions in
            ' steps 3 and 4.
            .FormatCol(RptEnum.Enc_Timestamp) = RptEnum.FormatColumn_DateYYYYMMDD
        End With

        ReDim gacColumns(35)

        'Loop through each array element and create a new instance
        'REQUIRED
        For iCounter = 1 To UBound(gacColumns)
            ' Every descriptor starts with FilterType None, and only the columns that set
            ' FilterType afterwards get another filter list.
            gacColumns(iCounter) = New Columns.MITAREXReportColumns()
            gacColumns(iCounter).FilterType = RptEnum.FilterList_None
        Next iCounter

        '
        '----- Columns, start with Column #1
        '
        iCounter = 1

        ' Practice and location are the only columns with ColumnGroupBy and PageBreak set. Width 0
        ' is used everywhere except SourceID and, when the multiple-facilities preference is off,
        ' the UDS description columns, which use -1.
        gacColumns(iCounter).ColumnName = "Prac Name"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).ColumnGroupBy = True
        gacColumns(iCounter).FilterColumn = "practice_name"
        gacColumns(iCounter).SortOrder = 1
        gacColumns(iCounter).ColumnType = RptEnum.Description
        gacColumns(iCounter).PageBreak = True
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.PracticeName
        gacColumns(iCounter).FilterType = RptEnum.FilterList_Text
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = "Loc Name"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).ColumnGroupBy = True
        gacColumns(iCounter).FilterColumn = "location_name"
        gacColumns(iCounter).SortOrder = 2
        gacColumns(iCounter).ColumnType = RptEnum.LOCATION_NAME
        gacColumns(iCounter).PageBreak = True
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.LocationName
        gacColumns(iCounter).FilterType = RptEnum.FilterList_Text
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = "Pat Name"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "patient_name"
        gacColumns(iCounter).SortOrder = 3
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.PATIENT_NAME
        iCounter = iCounter + 1


        gacColumns(iCounter).ColumnName = "Per Nbr"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "person_nbr"
        gacColumns(iCounter).FormatCol = RptEnum.FormatColumn_Text
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.PersonNbr
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = "Enc Dt"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "enc_timestamp"
        gacColumns(iCounter).FormatCol = RptEnum.FormatColumn_DateWithTime
        gacColumns(iCounter).SortOrder = 4
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.ENC_TIMESTAMP
        gacColumns(iCounter).FilterType = RptEnum.FilterList_Date
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = "Rendering"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "provider_description"
        gacColumns(iCounter).SortOrder = 5
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.Provider
        gacColumns(iCounter).FilterType = RptEnum.FilterList_Text
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = "Diag"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "icd9cm_code_desc"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.Diagnosis
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = "Department"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "sim_departments"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.Department
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = "Status"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "enc_status"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.EncStatus
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = "Prim Enc Rate Bill Status"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "prim_er_billing_status_txt"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.PrimErBillingStatus
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = "Sec Enc Rate Bill Status"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "sec_er_billing_status_txt"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.SecErBillingStatus
        iCounter = iCounter + 1

        ' Prim Payer Name is null on secondary rows and Sec Payer Name is null on primary rows, so
        ' each report row fills only one of the two.
        gacColumns(iCounter).ColumnName = "Prim Payer Name"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "primary_payer_name"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.PrimaryPayerName
        iCounter = iCounter + 1

        ' Contracted Ind is filled only on primary rows and Sec Contracted Ind only on secondary
        ' rows. Both come from payer_mstr.contracted_payer_ind, so each row shows one and leaves
        ' the other null.
        gacColumns(iCounter).ColumnName = "Contracted Ind"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "contracted_payer_ind"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.ContractedPayerInd
        gacColumns(iCounter).ColumnAlign = 1
        gacColumns(iCounter).FormatCol = RptEnum.FormatColumn_TextCenter
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = "Sec Payer Name"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "secondary_payer_name"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.SecondaryPayerName
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = "Sec Contracted Ind"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "sec_payer_ind"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.SecPayerInd
        gacColumns(iCounter).ColumnAlign = 1
        gacColumns(iCounter).FormatCol = RptEnum.FormatColumn_TextCenter
        iCounter = iCounter + 1

        ' Payer Type shows the literal 'Primary' or 'Secondary' written by steps 3 and 4.
        gacColumns(iCounter).ColumnName = "Payer Type"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "payer_type"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.PayerType
        iCounter = iCounter + 1

        ' enc_id is carried as a HiddenNonKey column with width -1, and it is the only column
        ' marked DrillColumn.
        gacColumns(iCounter).ColumnName = "SourceID (Hidden)"
        gacColumns(iCounter).ColumnWidth = -1
        gacColumns(iCounter).ColumnType = RptEnum.HiddenNonKey
        gacColumns(iCounter).FilterColumn = "enc_id"
        gacColumns(iCounter).DrillColumn = True
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.ENC_ID
        iCounter = iCounter + 1

        ' With CONFIG_MULTIPLE_FACILITIES on, each UDS description column gets a readable caption
        ' and width 0; with it off, the caption is the raw column name and the width is -1. IIf
        ' evaluates both branches, and the preference is read twice per column.
        gacColumns(iCounter).ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), "Homeless Status", "uds_homeless_status_desc")
        gacColumns(iCounter).ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), 0, -1)
        gacColumns(iCounter).FilterColumn = "uds_homeless_status_desc"
        gacColumns(iCounter).ColumnAlign = 0
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.uds_homeless_status_desc
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), "Migrant Worker Status", "uds_migrant_worker_status_desc")
        gacColumns(iCounter).ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), 0, -1)
        gacColumns(iCounter).FilterColumn = "uds_migrant_worker_status_desc"
        gacColumns(iCounter).ColumnAlign = 0
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.uds_migrant_worker_status_desc
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), "Language Barrier", "uds_language_barrier_desc")
        gacColumns(iCounter).ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), 0, -1)
        gacColumns(iCounter).FilterColumn = "uds_language_barrier_desc"
        gacColumns(iCounter).ColumnAlign = 0
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.uds_language_barrier_desc
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), "Primary Med Cov", "uds_primary_med_coverage_desc")
        gacColumns(iCounter).ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), 0, -1)
        gacColumns(iCounter).FilterColumn = "uds_primary_med_coverage_desc"
        gacColumns(iCounter).ColumnAlign = 0
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.uds_primary_med_coverage_desc
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), "Race", "uds_race_desc")
        gacColumns(iCounter).ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), 0, -1)
        gacColumns(iCounter).FilterColumn = "uds_race_desc"
        gacColumns(iCounter).ColumnAlign = 0
        ' SQLStatement equals the gacTransTS index of the UPDATE that fills this column (14 is the
        ' race step). The same holds for 15 to 20 below, so renumbering those steps changes what
        ' these values refer to.
        gacColumns(iCounter).SQLStatement = "14"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.uds_race_desc
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), "Ethnicity", "uds_ethnicity_desc")
        gacColumns(iCounter).ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), 0, -1)
        gacColumns(iCounter).FilterColumn = "uds_ethnicity_desc"
        gacColumns(iCounter).ColumnAlign = 0
        gacColumns(iCounter).SQLStatement = "15"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.uds_ethnicity_desc
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), "Tribal Affiliation", "uds_tribal_affiliation_desc")
        gacColumns(iCounter).ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), 0, -1)
        gacColumns(iCounter).FilterColumn = "uds_tribal_affiliation_desc"
        gacColumns(iCounter).ColumnAlign = 0
        gacColumns(iCounter).SQLStatement = "16"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.uds_tribal_affiliation_desc
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), "Blood Quantum", "uds_blood_quantum_desc")
        gacColumns(iCounter).ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), 0, -1)
        gacColumns(iCounter).FilterColumn = "uds_blood_quantum_desc"
        gacColumns(iCounter).ColumnAlign = 0
        gacColumns(iCounter).SQLStatement = "17"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.uds_blood_quantum_desc
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
        gacColumns(iCounter).ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), 0, -1)
        gacColumns(iCounter).FilterColumn = "uds_school_hlth_ctr_desc"
        gacColumns(iCounter).ColumnAlign = 0
        gacColumns(iCounter).SQLStatement = "18"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.uds_school_hlth_ctr_desc
        iCounter = iCounter + 1


        gacColumns(iCounter).ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
        gacColumns(iCounter).ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), 0, -1)
        gacColumns(iCounter).FilterColumn = "uds_pub_hsng_pri_care_desc"
        gacColumns(iCounter).ColumnAlign = 0
        gacColumns(iCounter).SQLStatement = "19"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.uds_pub_hsng_pri_care_desc
        iCounter = iCounter + 1


        gacColumns(iCounter).ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), "Veteran Status", "uds_veteran_status_desc")
        gacColumns(iCounter).ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CONFIG_MULTIPLE_FACILITIES, False), 0, -1)
        gacColumns(iCounter).FilterColumn = "uds_veteran_status_desc"
        gacColumns(iCounter).ColumnAlign = 0
        gacColumns(iCounter).SQLStatement = "20"
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.uds_veteran_status_desc
        iCounter = iCounter + 1


        ' Consent To Treat is copied straight from person by the INSERTs; no lookup step touches
        ' it.
        gacColumns(iCounter).ColumnName = "Consent To Treat"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "uds_consent_to_treat_ind"
        gacColumns(iCounter).FormatCol = RptEnum.FormatColumn_TextCenter
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.consent_to_treat
        iCounter = iCounter + 1

        ' The rate SIM and amount columns come unchanged from patient_encounter through steps 3
        ' and 4, for both primary and secondary rows.
        gacColumns(iCounter).ColumnName = "Prim Enc Rate SIM"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).ColumnAlign = 0
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.prim_enc_rate_sim
        gacColumns(iCounter).FilterColumn = "prim_enc_rate_sim"
        iCounter = iCounter + 1

        ' Each rate amount is summed both as a subtotal and as a report total, filtered as
        ' currency and formatted as Currency2.
        gacColumns(iCounter).ColumnName = "Prim Enc Rate Amt"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).SubTotal = True
        gacColumns(iCounter).SubTotalType = RptEnum.SUM
        gacColumns(iCounter).ReportTotal = True
        gacColumns(iCounter).ReportTotalType = RptEnum.SUM
        gacColumns(iCounter).FilterType = RptEnum.FilterList_Currency
        gacColumns(iCounter).FilterColumn = "prim_enc_rate_amt"
        gacColumns(iCounter).FormatCol = RptEnum.FormatColumn_Currency2
        gacColumns(iCounter).ColumnAlign = RptEnum.HORIZ_CENTER
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.prim_enc_rate_amt
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = "Sec Enc Rate SIM"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "sec_enc_rate_sim"
        gacColumns(iCounter).ColumnAlign = 0
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.sec_enc_rate_sim
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = "Sec Enc Rate Amt"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).SubTotal = True
        gacColumns(iCounter).SubTotalType = RptEnum.SUM
        gacColumns(iCounter).ReportTotal = True
        gacColumns(iCounter).ReportTotalType = RptEnum.SUM
        gacColumns(iCounter).FilterType = RptEnum.FilterList_Currency
        gacColumns(iCounter).FilterColumn = "sec_enc_rate_amt"
        gacColumns(iCounter).FormatCol = RptEnum.FormatColumn_Currency2
        gacColumns(iCounter).ColumnAlign = RptEnum.HORIZ_CENTER
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.sec_enc_rate_amt
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = "Ter Enc Rate SIM"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).FilterColumn = "ter_enc_rate_sim"
        gacColumns(iCounter).ColumnAlign = 0
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.ter_enc_rate_sim
        iCounter = iCounter + 1

        gacColumns(iCounter).ColumnName = "Ter Enc Rate Amt"
        gacColumns(iCounter).ColumnWidth = 0
        gacColumns(iCounter).SubTotal = True
        gacColumns(iCounter).SubTotalType = RptEnum.SUM
        gacColumns(iCounter).ReportTotal = True
        gacColumns(iCounter).ReportTotalType = RptEnum.SUM
        gacColumns(iCounter).FilterType = RptEnum.FilterList_Currency
        gacColumns(iCounter).FilterColumn = "ter_enc_rate_amt"
        gacColumns(iCounter).FormatCol = RptEnum.FormatColumn_Currency2
        gacColumns(iCounter).ColumnAlign = RptEnum.HORIZ_CENTER
        gacColumns(iCounter).ColumnAlias = CellAliasEnum.ter_enc_rate_amt
        iCounter = iCounter + 1

' Reached both by falling through after the last column and from ERROR_HANDLER, so
' gcMisc.ReRaiseError runs on both paths before the Sub exits.
EXIT_HANDLER:
        gcRptFunctions = Nothing
        gcMisc.ReRaiseError()
        Exit Sub

ERROR_HANDLER:
        ' Reports Err with the labels 'modEncounter' and the method name, then jumps to
        ' EXIT_HANDLER for the shared cleanup.
        gcMisc.MMErrorMsg(Err, "modEncounter", "NGSetupEncounterRates")
        GoTo EXIT_HANDLER
    End Sub
End Module
