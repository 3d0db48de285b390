' Defines a follow-up collections list report over patient encounters whose followup_ind is 'Y'.
' It registers the filter temp tables, stores 53 SQL statements as text, and sets up the selection
' criteria, the final SELECT and 83 output columns, all in report-wide arrays and objects that are
' replaced on every call. Statement 1 creates a working table. Statements 2 and 3 insert
' encounters with and without a primary payer, and statements 4 to 53 enrich those rows in place.
' Many updates read ids written by earlier ones, so statement order matters, and several columns
' name the statements that fill them.
Option Strict Off
Option Explicit On

Imports System.Data
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.App

Module modColFup
    ''' <summary>
    ''' Takes no arguments and returns nothing. Its whole result is the state it leaves in
    ''' gacTempTbls, gacTransTS, gayFilterSQLType, gacFilterFields, gcTrans and gacColumns. While
    ''' building text it reads the database date, enterprise and practice preferences and
    ''' gcMisc.PracticeID, so gcODBC must be ready before the call. None of the statements it builds
    ''' is executed here; each is only stored for later use.
    ''' </summary>
    Public Sub NGSetupCollectionList()
        ' Created only to read mmReportMaxAge, which becomes the upper bound of the default range
        ' in both Enc Age filters.
        Dim mmReportFunctions As GalraNo.Epm.Components.Reports.Functions.MITAREXReportFunctions = New GalraNo.Epm.Components.Reports.Functions.MITAREXReportFunctions
        ' y holds the filter array size. b is the loop counter for every array and later the
        ' running column index. iFilter starts at 0, the default for Short, and is incremented
        ' before each filter is filled, so the first filter lands in slot 1.
        Dim y As Short
        Dim b As Short
        Dim iFilter As Short
        Dim fdefFromDate As String
        Dim fdefThruDate As String
        Dim psuSQL As String
        ' The numeric suffixes of these names are not gacTempTbls slot numbers. strTempTblName4
        ' ("PT") goes in slot 2, strTempTblName1 ("FC") in 3, strTempTblName6 ("PY") in 4,
        ' strTempTblName5 ("LO") in 5, strTempTblName8 ("RE") in 6 and strTempTblName7 ("PR") in
        ' 7, so always match them by variable, not by number.
        Dim strTempTblName As String
        Dim strTempTblName1 As String
        Dim strTempTblName4 As String
        Dim strTempTblName5 As String
        Dim strTempTblName6 As String
        Dim strTempTblName7 As String
        Dim strTempTblName8 As String
        Dim strLevel1ProviderTempTableName As String
        Dim strLevel2ProviderTempTableName As String
        Dim strPayer1TempTableName As String
        Dim strPayer2TempTableName As String
        Dim strAgingBucket1TempTableName As String = String.Empty
        Dim strAgingBucket2TempTableName As String = String.Empty
        ' Scratch holder for each label preference read while building the ud_demo and billing
        ' collections columns; it is overwritten before every use.
        Dim strRA As String

        ' First day of the current month as returned by DBGetDateTime. The first six characters of
        ' the YYYYMMDD text keep year and month, and "01" replaces the day, so yyyymm17 becomes
        ' yyyymm01. With fdefThruDate it forms the month-to-date default for the FollowUp Date
        ' filters.
        fdefFromDate = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
        ' Today in the same eight-character form. Both defaults are compared with followup_date,
        ' which the working table stores as char(8) text.
        fdefThruDate = gcODBC.DBGetDateTime("YYYYMMDD")

        ' Setting the array to Nothing and re-dimensioning to 13 discards any filter tables left
        ' by an earlier report. Slot 0 is never filled, because the loop and every With block
        ' start at 1.
        gacTempTbls = Nothing
        ReDim gacTempTbls(13)
        ' Each slot needs its own new BelraVo instance before the With blocks below set its
        ' properties.
        For b = 1 To UBound(gacTempTbls)
            gacTempTbls(b) = New BelraVo
        Next    'b

        'Fill all ids which will be used to create temp tables.

        strTempTblName = gcReportMisc.GetRptTempTableName("FI")
        ' These names are spliced verbatim into the SQL and filters below. The "FI" name held in
        ' strTempTblName is the working table itself, which every statement from 1 to 53 targets.
        strTempTblName1 = gcReportMisc.GetRptTempTableName("FC")
        strTempTblName4 = gcReportMisc.GetRptTempTableName("PT")
        strTempTblName7 = gcReportMisc.GetRptTempTableName("PR")
        strTempTblName5 = gcReportMisc.GetRptTempTableName("LO")
        strTempTblName6 = gcReportMisc.GetRptTempTableName("PY")
        strTempTblName8 = gcReportMisc.GetRptTempTableName("RE")
        strLevel1ProviderTempTableName = gcReportMisc.GetRptTempTableName("L1")
        strLevel2ProviderTempTableName = gcReportMisc.GetRptTempTableName("L2")
        strPayer1TempTableName = gcReportMisc.GetRptTempTableName("P1")
        strPayer2TempTableName = gcReportMisc.GetRptTempTableName("P2")
        strAgingBucket1TempTableName = gcReportMisc.GetRptTempTableName("A1")
        strAgingBucket2TempTableName = gcReportMisc.GetRptTempTableName("A2")


        'Setup ID.
        With gacTempTbls(1)
            ' Slot 1 is the working table, typed FinancialSQL, that statement 1 creates and
            ' statements 2 to 53 fill.
            .TempTblName = strTempTblName
            .TempTblType = TempTableTypes.FinancialSQL
            .TempTblAll = True
        End With
        With gacTempTbls(2)
            ' Slots 2 to 6 register the patient type, financial class, payer, location and
            ' provider tables. The page-break filters join pe to these tables through their
            ' TempTableSQL text.
            .TempTblName = strTempTblName4
            .TempTblType = TempTableTypes.PatientType
            .TempTblAll = True
        End With
        With gacTempTbls(3)
            .TempTblName = strTempTblName1
            .TempTblType = TempTableTypes.FinancialClass
            .TempTblAll = True
        End With
        With gacTempTbls(4)
            .TempTblName = strTempTblName6
            .TempTblType = TempTableTypes.Payer
            .TempTblAll = True
        End With
        With gacTempTbls(5)
            .TempTblName = strTempTblName5
            .TempTblType = TempTableTypes.Location
            .TempTblAll = True
        End With
        With gacTempTbls(6)
            .TempTblName = strTempTblName8
            .TempTblType = TempTableTypes.Provider
            .TempTblAll = True
        End With
        With gacTempTbls(7)
            .TempTblName = strTempTblName7
            .TempTblType = TempTableTypes.Practice
            ' Practice is the only slot registered with TempTblAll = False. The practice
            ' page-break filters join pe.practice_id to this table's practice_id.
            .TempTblAll = False
        End With

        ' Slots 8 to 13 take the level 1 and 2 provider, payer 1 and 2 and two aging-bucket table
        ' types, each with TempTblAll = True.
        With gacTempTbls(8)
            .TempTblName = strLevel1ProviderTempTableName
            .TempTblType = TempTableTypes.FinancialLevel1Provider
            .TempTblAll = True
        End With

        With gacTempTbls(9)
            .TempTblName = strLevel2ProviderTempTableName
            .TempTblType = TempTableTypes.FinancialLevel2Provider
            .TempTblAll = True
        End With

        With gacTempTbls(10)
            .TempTblName = strPayer1TempTableName
            .TempTblType = TempTableTypes.FinancialPayer1
            .TempTblAll = True
        End With

        With gacTempTbls(11)
            .TempTblName = strPayer2TempTableName
            .TempTblType = TempTableTypes.FinancialPayer2
            .TempTblAll = True
        End With

        With gacTempTbls(12)
            .TempTblName = strAgingBucket1TempTableName
            .TempTblType = TempTableTypes.OSCAAgingBuckets
            .TempTblAll = True
        End With


        With gacTempTbls(13)
            .TempTblName = strAgingBucket2TempTableName
            .TempTblType = TempTableTypes.OSCAAgingBuckets2
            .TempTblAll = True
        End With


        'setup SQL statements to create the summary table.
        ReDim gacTransTS(53)
        ' Slots 1 to 53 of gacTransTS each hold one statement. gayFilterSQLType is sized in step,
        ' so every statement has a filter mode at the same index; slot 0 of both stays empty.
        ReDim gayFilterSQLType(53)

        ' Every statement starts as AND_TYPE, and only the two INSERT slots are changed below.
        For b = 1 To UBound(gacTransTS)
            gacTransTS(b) = New MITAREXTransTSType
            gayFilterSQLType(b) = FilterSQLType.AND_TYPE
        Next    'b

        ' Index 2 is the INSERT that joins person_payer and payer_mstr, and index 3 is the INSERT
        ' limited to encounters without a cob1_payer_id. If either INSERT moves to another index,
        ' its JOIN_TYPE or NOT_EXISTS setting must move with it.
        gayFilterSQLType(2) = FilterSQLType.JOIN_TYPE
        gayFilterSQLType(3) = FilterSQLType.NOT_EXISTS

        'for ODBC based
        psuSQL = gcODBC.CreateTempTableConversion(strTempTblName, vbNullString) & _
               " (" & _
               "practice_id char(4) null, " & _
               "practice_name varchar(40) null, " & _
               "location_id uniqueidentifier null, " & _
               "financial_class uniqueidentifier null, " & _
               "financial_class_desc varchar(100) null, " & _
               "billable_timestamp datetime null, " & _
               "enc_id uniqueidentifier not null, " & _
               "enc_nbr numeric null, " & _
               "enc_status char(1) null, " & _
               "enc_status_desc varchar(100) null, " & _
               "person_id uniqueidentifier null, " & _
               "first_name varchar(60), " & _
               "middle_name varchar(88) null, " & _
               "last_name varchar(60) null, " & _
               "address_line_1 varchar(55) null, " & _
               "address_line_2 varchar(55) null, " & _
               "city varchar(35) null, " & _
               "state varchar(3) null, " & _
               "zip varchar(9) null, " & _
               "country_id uniqueidentifier null, " & _
               "county_id uniqueidentifier null, " & _
               "county_desc varchar(100) null," & _
               "patient_type_id uniqueidentifier, " & _
               "followup_date char(8) null, " & _
               "enc_balance money null, " & _
               "payer_name varchar(40) null, " & _
               "sec_payer_name varchar(40) null, " & _
               "work_phone char(10) null, " & _
               "work_extension char(5) null, " & _
               "last_tran_date datetime null, " & _
               "last_payment_amt money null, " & _
               "last_payment_trans varchar(40) null, " & _
               "charge_id uniqueidentifier null, " & _
               "charge_amt money null, " & _
               "cob1_insured_person_id uniqueidentifier null, " & _
               "type char(1) null, " & _
               "tran_date datetime null, " & _
               "rendering_prov_id uniqueidentifier null, " & _
               "day_phone char(10) null, " & _
               "day_phone_ext varchar(10) null, " & _
               "home_phone char(10) null, " & _
               "prov_first_name varchar(25) null, " & _
               "prov_middle_name varchar(25) null, " & _
               "prov_last_name varchar(25) null, " & _
               "source_type char(1) null, " & _
               "task_count integer null, " & _
               "provider_subgrp1_id uniqueidentifier null, " & _
               "provider_subgrp1_desc varchar(100) null, " & _
               "provider_subgrp2_id uniqueidentifier null, " & _
               "provider_subgrp2_desc varchar(100) null, " & _
               "ud_demo1_id uniqueidentifier null, " & _
               "ud_demo1 char(100) null, " & _
               "ud_demo2_id uniqueidentifier null, " & _
               "ud_demo2 char(100) null, " & _
               "ud_demo3_id uniqueidentifier null, " & _
               "ud_demo3 char(100) null, " & _
               "ud_demo4_id uniqueidentifier null, " & _
               "ud_demo4 char(100) null, " & _
               "ud_demo5_id uniqueidentifier null, " & _
               "ud_demo5 char(100) null, " & _
               "ud_demo6_id uniqueidentifier null, " & _
               "ud_demo6 char(100) null, " & _
               "ud_demo7_id uniqueidentifier null, " & _
               "ud_demo7 char(100) null, " & _
               "ud_demo8_id uniqueidentifier null, " & _
               "ud_demo8 char(100) null, " & _
               "person_payer_id uniqueidentifier null, " & _
               "ud_demo9_id uniqueidentifier null, " & _
               "ud_demo9 char(100) null, " & _
               "ud_demo10_id uniqueidentifier null, " & _
               "ud_demo10 char(100) null, " & _
               "ud_demo11_id uniqueidentifier null, " & _
               "ud_demo11 char(100) null, " & _
               "ud_demo12_id uniqueidentifier null, " & _
               "ud_demo12 char(100) null, " & _
               "ud_demo13_id uniqueidentifier null, " & _
               "ud_demo13 char(100) null, " & _
               "ud_demo14_id uniqueidentifier null, " & _
               "ud_demo14 char(100) null, " & _
               "ud_billing_collections1 char(40) null, " & _
               "ud_billing_collections2 char(40) null, " & _
               "ud_billing_collections3 char(40) null, " & _
               "ud_billing_collections4 char(40) null, " & _
               "location_name varchar(40) null, " & _
               "location_subgrouping1_id uniqueidentifier null, " & _
               "location_subgrouping2_id uniqueidentifier null, " & _
               "location_subgrouping1_desc varchar(100) null, " & _
               "location_subgrouping2_desc varchar(100) null, " & _
               "payer_subgrouping1_id uniqueidentifier null, " & _
               "payer_subgrouping2_id uniqueidentifier null, " & _
               "payer_subgrouping1_desc varchar(100) null, " & _
               "payer_subgrouping2_desc varchar(100) null," & _
               "facility_location_id uniqueidentifier null, " & _
               "facility_name varchar(40) null, " & _
               "uds_homeless_status_id uniqueidentifier, " & _
               "uds_homeless_status_desc varchar(100), " & _
               "uds_migrant_worker_status_id uniqueidentifier, " & _
               "uds_migrant_worker_status_desc varchar(100), " & _
               "uds_language_barrier_id uniqueidentifier, " & _
               "uds_language_barrier_desc varchar(100), " & _
               "uds_primary_med_coverage_id uniqueidentifier, " & _
               "uds_primary_med_coverage_desc varchar(100), " & _
               "person_nbr char(12) null, " & _
               "med_rec_nbr char(12) null, " & _
               " race_desc varchar(255), " & _
               "ethnicity_id uniqueidentifier null, " & _
               "ethnicity_desc varchar(100), " & _
               "uds_tribal_affiliation_id uniqueidentifier null, " & _
               "uds_tribal_affiliation_desc varchar(100), " & _
               "uds_blood_quantum_id uniqueidentifier null, " & _
               "uds_blood_quantum_desc varchar(100), " & _
               "uds_school_hlth_ctr_id uniqueidentifier null, " & _
               "uds_school_hlth_ctr_desc varchar(100), " & _
               "uds_pub_hsng_pri_care_id uniqueidentifier null, " & _
               "uds_pub_hsng_pri_care_desc varchar(100) null, " & _
               "uds_veteran_status char(1) null, " & _
               "uds_veteran_status_desc varchar(100), " & _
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
               "primary_dental_prov_name varchar(75) null, " & _
               "prim_enc_rate_sim varchar(13) null, " & _
               "prim_enc_rate_amt numeric(19,2) null, " & _
               "sec_enc_rate_sim varchar(13) null, " & _
               "sec_enc_rate_amt numeric(19,2) null, " & _
               "ter_enc_rate_sim varchar(13) null, " & _
               "ter_enc_rate_amt numeric(19,2) null, " & _
               "contracted_payer_ind char(1) null, " & _
               "section_name varchar(40) null" & _
               ")" & gcODBC.CreateTempTableOnCommitPreserveRows()


        ' Statement 1 is the CREATE built above, wrapped by CreateTempTableConversion and
        ' CreateTempTableOnCommitPreserveRows for the connected database. enc_id is the only
        ' column declared not null, and both INSERTs supply pe.enc_id. A column added to this
        ' schema appears in the report only if an INSERT or UPDATE fills it and gcTrans.Columns
        ' selects it.
        gacTransTS(1).Sql = psuSQL

        ' Statement 2 inserts follow-up encounters that have a primary payer. Its 32 target
        ' columns and the 32 SELECT expressions below match by position, so an addition must go
        ' into both lists at the same place.
        psuSQL = "INSERT into " & strTempTblName & " (practice_id, location_id, " & _
                 "financial_class, " & _
                 "billable_timestamp, " & _
                 "enc_id, " & _
                 "enc_status, " & _
                 "person_id, " & _
                 "patient_type_id, " & _
                 "followup_date, " & _
                 "enc_balance, " & _
                 "payer_name, " & _
                 "cob1_insured_person_id, " & _
                 "rendering_prov_id, " & _
                 "source_type, " & _
                 "person_payer_id, " & _
                 "ud_billing_collections1, " & _
                 "ud_billing_collections2, " & _
                 "ud_billing_collections3, " & _
                 "ud_billing_collections4, " & _
                 "enc_nbr, " &
                 "payer_subgrouping1_id, " & _
                 "payer_subgrouping2_id, " & _
                 "facility_location_id, " & _
                 "enc_homeless_status_id, " & _
                 "prim_enc_rate_sim, " & _
                 "prim_enc_rate_amt, " & _
                 "sec_enc_rate_sim, " & _
                 "sec_enc_rate_amt, " & _
                 "ter_enc_rate_sim, " & _
                 "ter_enc_rate_amt, " & _
                 "contracted_payer_ind," &
                   "section_name" &
          ") "
        ' enc_balance is seeded with 0 and later replaced by statement 5. source_type is the
        ' literal 'V', the same code statement 5 uses to pick encounter charges. The encounter's
        ' uds_homeless_status_id goes into enc_homeless_status_id, separate from the person-level
        ' value statement 9 fills. The inner joins through cob1_person_payer_id and payer_id drop
        ' an encounter whose payer rows cannot be found.
        psuSQL = psuSQL & "SELECT pe.practice_id, pe.location_id, " &
        "p.financial_class, " &
        "pe.billable_timestamp, " &
        "pe.enc_id, " &
        "pe.enc_status, " &
        "pe.person_id, " &
        "pe.patient_type_id, " &
        "pe.followup_date, " &
        "0, " &
        "pp.payer_name, " & _
        "cob1_insured_person_id, " & _
        "pe.rendering_provider_id, " & _
        "'V', " & _
        "pe.cob1_person_payer_id, " & _
        "pe.ud_billing_collections1, " & _
        "pe.ud_billing_collections2, " & _
        "pe.ud_billing_collections3, " & _
        "pe.ud_billing_collections4, " & _
        "pe.enc_nbr, " & _
        "payer_subgrouping1_id, " & _
        "payer_subgrouping2_id," & _
        "pe.facility_location_id, " & _
        "pe.uds_homeless_status_id, " & _
        "pe.prim_enc_rate_sim, " & _
        "pe.prim_enc_rate_amt, " & _
        "pe.sec_enc_rate_sim, " & _
        "pe.sec_enc_rate_amt, " & _
        "pe.ter_enc_rate_sim, " & _
        "pe.ter_enc_rate_amt, " & _
        "p.contracted_payer_ind " & _
 " , " & "CASE WHEN pe.enc_status in ('B','U','H','R') THEN 'Accounts Receivable' WHEN pe.enc_status = 'A' THEN 'Bad Debt' WHEN pe.enc_status = 'I' THEN 'In Progress'  ELSE 'Accounts Receivable' END " &
        "FROM patient_encounter pe, person_payer pp, payer_mstr p " & _
        "WHERE cob1_payer_id is not null " & _
        "and pe.cob1_person_payer_id = pp.person_payer_id " & _
        "and pp.payer_id = p.payer_id " & _
        "and pe.followup_ind = 'Y' "
        gacTransTS(2).Sql = psuSQL

        ' Statement 3 takes follow-up encounters whose cob1_payer_id is null, the opposite
        ' condition to statement 2, so no encounter meets both WHERE clauses. Its 24 target
        ' columns leave out every payer field, financial_class and enc_balance, which stay null
        ' unless later updates set them.
        psuSQL = "INSERT into " & strTempTblName & " (practice_id, location_id, " & _
                 "billable_timestamp, " & _
                 "enc_id, " & _
                 "enc_status, " & _
                 "person_id, " & _
                 "patient_type_id, " & _
                 "followup_date, " & _
                 "rendering_prov_id, " & _
                 "source_type, " & _
                 "ud_billing_collections1, " & _
                 "ud_billing_collections2, " & _
                 "ud_billing_collections3, " & _
                 "ud_billing_collections4, " & _
                 "enc_nbr," &
                 "facility_location_id, " & _
                 "enc_homeless_status_id, " & _
                 "prim_enc_rate_sim, " & _
                 "prim_enc_rate_amt, " & _
                 "sec_enc_rate_sim, " & _
                 "sec_enc_rate_amt, " & _
                 "ter_enc_rate_sim, " & _
                 "ter_enc_rate_amt," &
                   "section_name" &
          ") "
        psuSQL = psuSQL & "SELECT pe.practice_id, pe.location_id, " & _
               "pe.billable_timestamp, " & _
               "pe.enc_id, " & _
               "pe.enc_status, " & _
               "pe.person_id, " & _
               "pe.patient_type_id, " & _
               "pe.followup_date, " & _
               "pe.rendering_provider_id, " & _
               "'V', " & _
               "pe.ud_billing_collections1, " & _
               "pe.ud_billing_collections2, " & _
               "pe.ud_billing_collections3, " & _
               "pe.ud_billing_collections4, " & _
               "pe.enc_nbr," &
               "pe.facility_location_id, " & _
               "pe.uds_homeless_status_id, " & _
               "pe.prim_enc_rate_sim, " & _
               "pe.prim_enc_rate_amt, " & _
               "pe.sec_enc_rate_sim, " & _
               "pe.sec_enc_rate_amt, " & _
               "pe.ter_enc_rate_sim, " & _
               "pe.ter_enc_rate_amt " & _
 " , " & "CASE WHEN pe.enc_status in ('B','U','H','R') THEN 'Accounts Receivable' WHEN pe.enc_status = 'A' THEN 'Bad Debt' WHEN pe.enc_status = 'I' THEN 'In Progress'  ELSE 'Accounts Receivable' END " &
               "FROM patient_encounter pe " & _
               "WHERE cob1_payer_id is null " & _
               "and pe.followup_ind = 'Y' "
        ' Because financial_class stays null on these rows, statement 30 later gives them the
        ' enterprise default financial class description.
        gacTransTS(3).Sql = psuSQL

        ' Statement 4 copies the payer name of the encounter's cob 2 encounter_payer entry into
        ' sec_payer_name. Rows with no cob 2 entry keep null.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET sec_payer_name = pp.payer_name " & _
               "FROM encounter_payer ep, person_payer pp " & _
               "WHERE " & strTempTblName & ".practice_id = ep.practice_id " & _
               "and " & strTempTblName & ".enc_id = ep.enc_id " & _
               "and ep.cob = 2 " & _
               "and ep.person_payer_id = pp.person_payer_id"

        ' The second argument to OracleUpdateStatementConversion matches how the SET list is
        ' separated in the text. '~' goes with a single assignment, or with the '~'-separated list
        ' in statement 9. ',' goes with comma-separated lists, as in statements 6, 10, 14, 25 and
        ' 29. Keep that pairing when editing any UPDATE below.
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")

        gacTransTS(4).Sql = psuSQL

        ' Statement 5 is written in two forms, and neither is passed to
        ' OracleUpdateStatementConversion. Both forms update only working rows that have at least
        ' one charge with source_type 'V' for the same practice and encounter.
        If gcODBC.DBMS = DBMSList.Oracle Then
            ' The Oracle form sets (enc_balance) from a correlated subquery. Its WHERE EXISTS
            ' keeps rows without charges out of the update, so they retain their inserted value.
            psuSQL = "UPDATE " & strTempTblName & " " & _
                    " SET " & _
                    " (enc_balance) = (select SUM(isnull(cob1_amt,0)) + SUM(isnull(cob2_amt,0)) + SUM(isnull(cob3_amt,0)) + SUM(isnull(pat_amt,0)) " & _
                    " FROM charges c WHERE " & strTempTblName & ".practice_id = c.practice_id AND " & _
                    strTempTblName & ".enc_id = c.source_id AND " & _
                    "c.source_type = 'V' " & _
                    " Group by c.practice_id, c.source_id) " & _
                    "where exists (SELECT *  FROM charges c WHERE " & strTempTblName & ".practice_id = c.practice_id AND " & _
                    strTempTblName & ".enc_id = c.source_id AND " & _
                    "c.source_type = 'V')"

        Else
            ' This form groups the subquery by practice and source id and joins charges again in
            ' the outer FROM. That join likewise limits the update to rows with matching charges.
            psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET enc_balance = (select SUM(isnull(cob1_amt,0)) + SUM(isnull(cob2_amt,0)) + SUM(isnull(cob3_amt,0)) + SUM(isnull(pat_amt,0)) FROM charges c WHERE " & strTempTblName & ".practice_id = c.practice_id AND " & _
               "" & strTempTblName & ".enc_id = c.source_id AND " & _
               "c.source_type = 'V' " & _
               "Group by c.practice_id, c.source_id) FROM charges c Where " & strTempTblName & ".practice_id = c.practice_id AND " & _
               "" & strTempTblName & ".enc_id = c.source_id AND " & _
               "c.source_type = 'V'"
        End If
        ' Worked example: one charge has cob1_amt 100 and pat_amt 20, another has cob2_amt 30, and
        ' all other amounts are null. The balance is 100 + 30 + 0 + 20 = 150, because isnull turns
        ' each missing amount into 0 before summing. An encounter with no charges keeps 0 from
        ' statement 2, or null from statement 3.
        gacTransTS(5).Sql = psuSQL

        ' Statement 6 takes phone and extension from the person's employer row with primary_ind
        ' 'Y'. The LEFT JOIN leaves both null when there is no such row.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET work_phone = pe.phone, work_extension = pe.extension " & _
               "FROM " & strTempTblName & " fi LEFT JOIN person_employers pe ON (fi.person_id = pe.person_id and pe.primary_ind = 'Y')"
        ' ',' is passed because this SET holds two comma-separated assignments.
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, ",")
        gacTransTS(6).Sql = psuSQL

        ' Statement 7 fills practice_name, the first sort and page-break column of the report.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET practice_name = pr.practice_name " & _
               "FROM practice pr " & _
               "WHERE " & strTempTblName & ".practice_id = pr.practice_id"
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(7).Sql = psuSQL

        ' Statement 8 looks up the financial class description in mstr_lists type 'fin_class'.
        ' Rows whose financial_class is null are left for statement 30.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET financial_class_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml WHERE " & strTempTblName & ".financial_class = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'fin_class' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(8).Sql = psuSQL

        ' Statement 9 copies demographics from person, and med_rec_nbr from patient, in one
        ' UPDATE. Its assignments are separated by '~', because the middle_name CASE has commas
        ' inside isnull(...) and the GetDBConcat expressions; the same '~' goes to the conversion.
        ' With a non-blank nickname, middle 'Ann' and nickname 'Nan' give 'Ann (Nan)'. A blank
        ' nickname gives 'Ann', and a null middle name counts as ''.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET first_name = per.first_name~ " & _
                "middle_name = CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN " & _
                               "isnull(per.middle_name,'') " & gcODBC.GetDBConcat &
                               " ' (' " & gcODBC.GetDBConcat & " isnull(per.nickname,'') " & gcODBC.GetDBConcat &
                               " ')' " &
                          "else isnull(per.middle_name,'')" &
                       " end~ " & _
               "last_name = per.last_name~ " & _
               "home_phone = per.home_phone~ " & _
               "day_phone = per.day_phone~ " & _
               "day_phone_ext = per.day_phone_ext~ " & _
               "address_line_1 = per.address_line_1~ " & _
               "address_line_2 = per.address_line_2~ " & _
               "city = per.city~ " & _
               "state = per.state~ " & _
               "zip = per.zip~ " & _
               "country_id = per.country_id~ " & _
               "county_id = per.county_id~ " & _
               "uds_homeless_status_id = per.uds_homeless_status_id~ " & _
               "uds_migrant_worker_status_id = per.uds_migrant_worker_status_id~  " & _
               "uds_language_barrier_id = per.uds_language_barrier_id~ " & _
               "uds_primary_med_coverage_id = per.uds_primary_med_coverage_id~ " & _
               "person_nbr = per.person_nbr~ " & _
               "med_rec_nbr = pat.med_rec_nbr~ " & _
               "ethnicity_id = per.ethnicity_id~ " & _
               "uds_tribal_affiliation_id = per.uds_tribal_affiliation_id~ " & _
               "uds_blood_quantum_id = per.uds_blood_quantum_id~ " & _
               "uds_school_hlth_ctr_id = per.uds_school_hlth_ctr_id~ " & _
               "uds_pub_hsng_pri_care_id = per.uds_pub_hsng_pri_care_id~ " & _
               "uds_veteran_status = per.uds_veteran_status~ " & _
               "uds_consent_to_treat_ind = per.uds_consent_to_treat_ind~ " & _
               "uds_descendancy_id = per.uds_decendancy_id~ " & _
               "uds_ihs_elig_status_id = per.uds_ihs_elig_status_id~ " & _
               "uds_tribal_class_id = per.uds_tribal_class_id~ " & _
               "uds_consent_to_treat_date = per.uds_consent_to_treat_date~ " & _
               "community_code_id = per.community_code_id~ " & _
               "primary_dental_prov_id = per.primary_dental_prov_id  "
        ' Both joins are inner, so a row without a person record, or without a patient record in
        ' the same practice, keeps these fields null. Joining patient on practice_id as well as
        ' person_id takes the med_rec_nbr of the encounter's own practice.
        psuSQL = psuSQL & "FROM " & strTempTblName & " fi INNER JOIN person per ON (fi.person_id = per.person_id)" & _
               " INNER JOIN patient pat ON fi.practice_id = pat.practice_id and per.person_id = pat.person_id"
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(9).Sql = psuSQL

        ' Statement 10 fills the rendering provider's name parts and both subgrouping ids from
        ' provider_mstr. Statements 12 and 13 read those ids, so they must stay after it.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET prov_first_name = p.first_name, " & _
               "prov_middle_name = p.middle_name, " & _
               "prov_last_name = p.last_name, " & _
               "provider_subgrp1_id = p.provider_subgrouping1_id, " & _
               "provider_subgrp2_id = p.provider_subgrouping2_id " & _
               "FROM provider_mstr p " & _
               "WHERE " & strTempTblName & ".rendering_prov_id = p.provider_id "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, ",")
        gacTransTS(10).Sql = psuSQL

        ' Statement 11 counts tasks linked to the encounter through task_encounter_xref. A task
        ' counts when task_status is 1 or 3, expiration_date is after today's YYYYMMDD text or
        ' blank, and delete_ind is blank or 'N'. The count is a correlated count(*) and the outer
        ' UPDATE has no filter, so every row is set, with 0 when no task matches.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET " & strTempTblName & ".task_count = " & _
               "(select count(*) " & _
               "FROM task_mstr t, task_encounter_xref tex " & _
               "WHERE " & strTempTblName & ".practice_id = tex.practice_id " & _
               "AND " & strTempTblName & ".person_id = tex.person_id " & _
               "AND " & strTempTblName & ".enc_id = tex.encounter_id " & _
               "AND tex.practice_id = t.practice_id " & _
               "AND tex.task_id = t.task_id " & _
               "AND t.task_status in (1,3) " & _
               "AND (expiration_date > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ") " & _
               "AND (" & gcODBC.GetDBIsBlankOrNull("delete_ind") & " or delete_ind = 'N')) "

        ' Stored without the Oracle conversion; its SET uses a scalar subquery rather than an
        ' UPDATE ... FROM join.
        gacTransTS(11).Sql = psuSQL

        ' Statements 12 and 13 turn the two provider subgrouping ids from statement 10 into
        ' descriptions, both from mstr_lists type 'provider_subgrouping'.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET provider_subgrp1_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml WHERE " & strTempTblName & ".provider_subgrp1_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'provider_subgrouping' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(12).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET provider_subgrp2_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml WHERE " & strTempTblName & ".provider_subgrp2_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'provider_subgrouping' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(13).Sql = psuSQL

        ' Statement 14 copies the fourteen person-level ud_demo ids from person_ud. Statements 15
        ' to 24 and 50 to 53 read those ids, so it must run first. A person with no person_ud row
        ' keeps all fourteen ids null.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET " & strTempTblName & ".ud_demo1_id = pu.ud_demo1_id, " & _
               strTempTblName & ".ud_demo2_id = pu.ud_demo2_id, " & _
               strTempTblName & ".ud_demo3_id = pu.ud_demo3_id, " & _
               strTempTblName & ".ud_demo4_id = pu.ud_demo4_id, " & _
               strTempTblName & ".ud_demo5_id = pu.ud_demo5_id, " & _
               strTempTblName & ".ud_demo6_id = pu.ud_demo6_id, " & _
               strTempTblName & ".ud_demo7_id = pu.ud_demo7_id, " & _
               strTempTblName & ".ud_demo8_id = pu.ud_demo8_id, " & _
               strTempTblName & ".ud_demo9_id = pu.ud_demo9_id, " & _
               strTempTblName & ".ud_demo10_id = pu.ud_demo10_id, " & _
               strTempTblName & ".ud_demo11_id = pu.ud_demo11_id, " & _
               strTempTblName & ".ud_demo12_id = pu.ud_demo12_id, " & _
               strTempTblName & ".ud_demo13_id = pu.ud_demo13_id, " & _
               strTempTblName & ".ud_demo14_id = pu.ud_demo14_id " & _
               "FROM person_ud pu " & _
               "WHERE " & strTempTblName & ".person_id = pu.person_id"

        ' ',' is passed here because the fourteen assignments are comma-separated.
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, ",")
        gacTransTS(14).Sql = psuSQL

        ' Statements 15 to 24 resolve ud_demo1 to ud_demo10 one at a time. Each matches the id to
        ' mstr_lists of the same-named list type, but only within the enterprise of the row's
        ' practice, found through practice.enterprise_id. Items from another enterprise's list are
        ' therefore never matched.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET " & strTempTblName & ".ud_demo1 = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml, practice p " & _
               "WHERE " & strTempTblName & ".ud_demo1_id = ml.mstr_list_item_id " & _
               "and mstr_list_type = 'ud_demo1' " & _
               "and " & strTempTblName & ".practice_id = p.practice_id " & _
               "and p.enterprise_id = ml.enterprise_id"
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(15).Sql = psuSQL

        ' Same pattern for ud_demo2. The matching column below names it by index as "16".
        psuSQL = "UPDATE " & strTempTblName & " " & _
                "SET " & strTempTblName & ".ud_demo2 = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml, practice p " & _
                "WHERE " & strTempTblName & ".ud_demo2_id = ml.mstr_list_item_id " & _
                "and mstr_list_type = 'ud_demo2' " & _
                "and " & strTempTblName & ".practice_id = p.practice_id " & _
                "and p.enterprise_id = ml.enterprise_id"
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(16).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
                "SET " & strTempTblName & ".ud_demo3 = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml, practice p " & _
                "WHERE " & strTempTblName & ".ud_demo3_id = ml.mstr_list_item_id " & _
                "and mstr_list_type = 'ud_demo3' " & _
                "and " & strTempTblName & ".practice_id = p.practice_id " & _
                "and p.enterprise_id = ml.enterprise_id"
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(17).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
                "SET " & strTempTblName & ".ud_demo4 = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml, practice p " & _
                "WHERE " & strTempTblName & ".ud_demo4_id = ml.mstr_list_item_id " & _
                "and mstr_list_type = 'ud_demo4' " & _
                "and " & strTempTblName & ".practice_id = p.practice_id " & _
                "and p.enterprise_id = ml.enterprise_id"
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(18).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
                "SET " & strTempTblName & ".ud_demo5 = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml, practice p " & _
                "WHERE " & strTempTblName & ".ud_demo5_id = ml.mstr_list_item_id " & _
                "and mstr_list_type = 'ud_demo5' " & _
                "and " & strTempTblName & ".practice_id = p.practice_id " & _
                "and p.enterprise_id = ml.enterprise_id"
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(19).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
                "SET " & strTempTblName & ".ud_demo6 = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml, practice p " & _
                "WHERE " & strTempTblName & ".ud_demo6_id = ml.mstr_list_item_id " & _
                "and mstr_list_type = 'ud_demo6' " & _
                "and " & strTempTblName & ".practice_id = p.practice_id " & _
                "and p.enterprise_id = ml.enterprise_id"
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(20).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
                "SET " & strTempTblName & ".ud_demo7 = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml, practice p " & _
                "WHERE " & strTempTblName & ".ud_demo7_id = ml.mstr_list_item_id " & _
                "and mstr_list_type = 'ud_demo7' " & _
                "and " & strTempTblName & ".practice_id = p.practice_id " & _
                "and p.enterprise_id = ml.enterprise_id"
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(21).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
                "SET " & strTempTblName & ".ud_demo8 = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml, practice p " & _
                "WHERE " & strTempTblName & ".ud_demo8_id = ml.mstr_list_item_id " & _
                "and mstr_list_type = 'ud_demo8' " & _
                "and " & strTempTblName & ".practice_id = p.practice_id " & _
                "and p.enterprise_id = ml.enterprise_id"
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(22).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
                "SET " & strTempTblName & ".ud_demo9 = ml.mstr_list_item_desc " & _
                 "FROM mstr_lists ml, practice p " & _
                 "WHERE " & strTempTblName & ".ud_demo9_id = ml.mstr_list_item_id " & _
                 "and mstr_list_type = 'ud_demo9' " & _
                 "and " & strTempTblName & ".practice_id = p.practice_id " & _
                "and p.enterprise_id = ml.enterprise_id"
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(23).Sql = psuSQL

        ' ud_demo10 is statement 24, the last of this run. ud_demo11 to ud_demo14 are added later
        ' as statements 50 to 53, so the statements in between keep their numbers.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET " & strTempTblName & ".ud_demo10 = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml, practice p " & _
               "WHERE " & strTempTblName & ".ud_demo10_id = ml.mstr_list_item_id " & _
               "and mstr_list_type = 'ud_demo10' " & _
               "and " & strTempTblName & ".practice_id = p.practice_id " & _
               "and p.enterprise_id = ml.enterprise_id"
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(24).Sql = psuSQL

        ' Statement 25 fills location_name and both location subgrouping ids. Statements 27 and 31
        ' turn those ids into descriptions and must follow it.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET " & strTempTblName & ".location_name = l.location_name, " & _
               "" & strTempTblName & ".location_subgrouping1_id = l.location_subgrouping1_id, " & _
               "" & strTempTblName & ".location_subgrouping2_id = l.location_subgrouping2_id " & _
               "FROM location_mstr l " & _
               "WHERE " & strTempTblName & ".location_id = l.location_id "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, ",")
        gacTransTS(25).Sql = psuSQL

        ' Statement 26 is built by GetUpdateForFacility from the working table name and then
        ' passed through the conversion with '~'.
        psuSQL = GetUpdateForFacility(strTempTblName)
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(26).Sql = psuSQL

        ' Statement 27 resolves location subgrouping 1. Its index is the "27" stored on the
        ' matching column below.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET location_subgrouping1_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml " & _
               "WHERE " & strTempTblName & ".location_subgrouping1_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'location_subgrouping' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(27).Sql = psuSQL

        ' Statement 28 maps the one-letter enc_status to its description in code_tables type
        ' 'sys_vstat'.
        psuSQL = "UPDATE " & strTempTblName & " " & _
              "SET enc_status_desc = ct.description " & _
               "FROM code_tables ct WHERE " & strTempTblName & ".enc_status = ct.code " & _
                  "and ct.code_type = 'sys_vstat' "

        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(28).Sql = psuSQL

        ' Statement 29 resolves both payer subgrouping ids in one UPDATE with two LEFT OUTER
        ' JOINs. A row with only one id still gets that description and null for the other. Rows
        ' from statement 3 have neither id and end with both null.
        psuSQL = "UPDATE " & strTempTblName & " SET payer_subgrouping1_desc = ml.mstr_list_item_desc, payer_subgrouping2_desc = ml2.mstr_list_item_desc " &
                 "FROM " & strTempTblName & " LEFT OUTER JOIN mstr_lists ml ON " & strTempTblName & ".payer_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'payer_subgrouping' " &
                 " LEFT OUTER JOIN mstr_lists ml2 ON " & strTempTblName & ".payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping' "

        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, ",")
        gacTransTS(29).Sql = psuSQL

        ' Statement 30 gives every row with a null financial_class the enterprise default
        ' financial class text, escaped with DBCheckSingleQuotes before quoting; that includes
        ' every row from statement 3. It must run after statement 8, and the Fin Class column
        ' lists both as "8,30".
        psuSQL = "UPDATE " & strTempTblName & " " & _
              "SET financial_class_desc = '" & gcODBC.DBCheckSingleQuotes(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.Financial_Class_Default, False)) & "' " &
              "WHERE " & strTempTblName & ".financial_class is null "
        gacTransTS(30).Sql = psuSQL

        ' Statement 31 resolves location subgrouping 2 from the id set by statement 25, and the
        ' matching column refers to it as "31".
        psuSQL = "UPDATE " & strTempTblName & " SET location_subgrouping2_desc = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml " & _
                "WHERE " & strTempTblName & ".location_subgrouping2_id = ml.mstr_list_item_id " & _
                "and ml.mstr_list_type = 'location_subgrouping'"
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(31).Sql = psuSQL

        ' Statement 32 resolves the county_id copied by statement 9, using mstr_lists type
        ' 'county'.
        psuSQL = "UPDATE " & strTempTblName & " SET county_desc = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml " & _
                "WHERE " & strTempTblName & ".county_id = ml.mstr_list_item_id " & _
                "and ml.mstr_list_type = 'county' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(32).Sql = psuSQL

        ' Statements 33 to 35 resolve person-level UDS ids copied by statement 9 through their
        ' matching mstr_lists types.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET uds_homeless_status_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml WHERE " & strTempTblName & ".uds_homeless_status_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'uds_homeless_status' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(33).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml WHERE " & strTempTblName & ".uds_migrant_worker_status_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'uds_migrant_worker_status' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(34).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET uds_language_barrier_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml WHERE " & strTempTblName & ".uds_language_barrier_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'uds_language_barrier' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(35).Sql = psuSQL

        ' Statement 36 takes the primary medical coverage description from payer_mstr.payer_name
        ' rather than mstr_lists. It skips payers whose delete_ind is 'Y'.
        psuSQL = "UPDATE " & strTempTblName & " " & _
                  "SET uds_primary_med_coverage_desc = pm.payer_name "
        ' When MasterFilesByPractice is on, the payer must also appear in practice_mstr_files as
        ' type 'PY' for gcMisc.PracticeID, quoted after DBCheckSingleQuotes. That is one practice
        ' for all rows, not each row's practice_id. When the preference is off, any payer that is
        ' not deleted qualifies.
        If gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.MasterFilesByPractice, False) Then
            psuSQL = psuSQL & "FROM payer_mstr pm, practice_mstr_files pmf " &
                                "where pmf.practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and pmf.mstr_file_type = 'PY' and pmf.mstr_file_id = pm.payer_id and (delete_ind IS NULL or delete_ind <> 'Y') " &
                                "and " & strTempTblName & ".uds_primary_med_coverage_id = pm.payer_id "
        Else
            psuSQL = psuSQL & "FROM payer_mstr pm " &
                                "where (delete_ind IS NULL or delete_ind <> 'Y') " &
                                "and " & strTempTblName & ".uds_primary_med_coverage_id = pm.payer_id "
        End If

        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(36).Sql = psuSQL

        ' Statement 37 calls dbo.fn_get_person_race with each row's person_id. There is no FROM or
        ' WHERE, so every row is set to whatever the function returns.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET race_desc = dbo.fn_get_person_race(" & strTempTblName & ".person_id)"
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(37).Sql = psuSQL

        ' Statements 38 to 42 follow the same id-to-description pattern for ethnicity and further
        ' UDS fields copied by statement 9.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET ethnicity_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml WHERE " & strTempTblName & ".ethnicity_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'ethnicity' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(38).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml WHERE " & strTempTblName & ".uds_tribal_affiliation_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'uds_tribal_affiliation' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(39).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET uds_blood_quantum_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml WHERE " & strTempTblName & ".uds_blood_quantum_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'uds_blood_quantum' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(40).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml WHERE " & strTempTblName & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'uds_school_hlth_ctr' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(41).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml WHERE " & strTempTblName & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(42).Sql = psuSQL

        ' Veteran status is held as a code rather than a list id, so statement 43 reads
        ' code_tables type 'uds_veteran_status' instead of mstr_lists.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET uds_veteran_status_desc = ct.description " & _
               "FROM code_tables ct WHERE " & strTempTblName & ".uds_veteran_status = ct.code " & _
               "and ct.code_type = 'uds_veteran_status' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(43).Sql = psuSQL

        ' Statement 44 matches uds_descendancy_id against list type 'uds_decendancy'. That
        ' spelling also appears in the person column statement 9 reads.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET uds_descendancy_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml WHERE " & strTempTblName & ".uds_descendancy_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'uds_decendancy' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(44).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET uds_ihs_elig_status_desc = ml.mstr_list_item_desc " & _
               " FROM mstr_lists ml WHERE " & strTempTblName & ".uds_ihs_elig_status_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'uds_ihs_elig_status' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(45).Sql = psuSQL

        ' Statement 46 uses list type 'uds_tribal_classification' to fill uds_tribal_class_desc.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET uds_tribal_class_desc = ml.mstr_list_item_desc " & _
            " FROM mstr_lists ml WHERE " & strTempTblName & ".uds_tribal_class_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'uds_tribal_classification' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(46).Sql = psuSQL

        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET community_code_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml WHERE " & strTempTblName & ".community_code_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'uds_community_code' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(47).Sql = psuSQL

        ' Statement 48 describes the encounter-level homeless status inserted by statements 2 and
        ' 3. It uses the same 'uds_homeless_status' list as the person-level value in statement
        ' 33.
        psuSQL = "UPDATE " & strTempTblName & " " & _
               "SET enc_homeless_status_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml WHERE " & strTempTblName & ".enc_homeless_status_id = ml.mstr_list_item_id " & _
               "and ml.mstr_list_type = 'uds_homeless_status' "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(48).Sql = psuSQL

        ' Statement 49 names the person's primary dental provider from provider_mstr.description.
        ' Rows with a null id are skipped and stay null.
        psuSQL = "UPDATE " & strTempTblName & " " & _
                   "SET primary_dental_prov_name = pm.description " & _
                   "FROM provider_mstr pm WHERE " & strTempTblName & ".primary_dental_prov_id = pm.provider_id " &
                   "and " & strTempTblName & ".primary_dental_prov_id is not null "
        psuSQL = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")
        gacTransTS(49).Sql = psuSQL

        ' Statements 50 to 53 handle ud_demo11 to ud_demo14 the same way as 15 to 24, but store
        ' the converted text straight into gacTransTS.
        psuSQL = "UPDATE " & strTempTblName & " " & _
                "SET " & strTempTblName & ".ud_demo11 = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml, practice p " & _
                "WHERE " & strTempTblName & ".ud_demo11_id = ml.mstr_list_item_id " & _
                "and mstr_list_type = 'ud_demo11' " & _
                "and " & strTempTblName & ".practice_id = p.practice_id " & _
                "and p.enterprise_id = ml.enterprise_id "
        gacTransTS(50).Sql = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")

        psuSQL = "UPDATE " & strTempTblName & " " & _
                "SET " & strTempTblName & ".ud_demo12 = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml, practice p " & _
                "WHERE " & strTempTblName & ".ud_demo12_id = ml.mstr_list_item_id " & _
                "and mstr_list_type = 'ud_demo12' " & _
                "and " & strTempTblName & ".practice_id = p.practice_id " & _
                "and p.enterprise_id = ml.enterprise_id "
        gacTransTS(51).Sql = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")

        psuSQL = "UPDATE " & strTempTblName & " " & _
                "SET " & strTempTblName & ".ud_demo13 = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml, practice p " & _
                "WHERE " & strTempTblName & ".ud_demo13_id = ml.mstr_list_item_id " & _
                "and mstr_list_type = 'ud_demo13' " & _
                "and " & strTempTblName & ".practice_id = p.practice_id " & _
                "and p.enterprise_id = ml.enterprise_id "
        gacTransTS(52).Sql = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")

        psuSQL = "UPDATE " & strTempTblName & " " & _
                "SET " & strTempTblName & ".ud_demo14 = ml.mstr_list_item_desc " & _
                 "FROM mstr_lists ml, practice p " & _
                 "WHERE " & strTempTblName & ".ud_demo14_id = ml.mstr_list_item_id " & _
                 "and mstr_list_type = 'ud_demo14' " & _
                 "and " & strTempTblName & ".practice_id = p.practice_id " & _
                "and p.enterprise_id = ml.enterprise_id "
        gacTransTS(53).Sql = gcODBC.OracleUpdateStatementConversion(psuSQL, "~")


        'setup selection criteria fields
        gacFilterFields = Nothing

        ' Filter count: two FollowUp Date, two Enc Status, two Enc Age, six Main_SQL page breaks
        ' and four Charge_Join_SQL page breaks give 16. The two In Progress checkboxes raise it to
        ' 18. The ReDim size must equal the number of iFilter increments below, or a slot is left
        ' empty or the index runs past the array.
        y = 16

        ' The same practice preference is read again before the checkbox filters. Both reads must
        ' agree for the two extra slots to be exactly the ones filled.
        If gcODBC.GetPracticePref(App.PreferenceKeyID.AutoFuncPracInsIDAllFin, False) Then
            y = y + 2
        End If
        ' Each slot gets a fresh MITAREXRptFilterFields before any property is set.
        ReDim gacFilterFields(y)
        For b = 1 To UBound(gacFilterFields)
            gacFilterFields(b) = New MITAREXRptFilterFields
        Next
        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            ' Most criteria come in pairs that differ only in SQLStatement, one Main_SQL and one
            ' Charge_Join_SQL, with the same SQLInfo and default; keep both members of a pair in
            ' step. This pair limits pe.followup_date to the month-to-date range, written as two
            ' quoted YYYYMMDD values joined by "and".
            .SQLInfo = " pe.followup_date "
            .DataType = TypeCodes.dtDATETYPE
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & fdefFromDate & "' and '" & fdefThruDate & "'"
            .CaptionInfo = "FollowUp Date"
            .SQLStatement = ReportSQLStatement.Main_SQL
            .DateType = DateRangeType.EnteredDateType
        End With

        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            .SQLInfo = " pe.followup_date "
            .DataType = TypeCodes.dtDATETYPE
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & fdefFromDate & "' and '" & fdefThruDate & "'"
            .CaptionInfo = "FollowUp Date"
            .SQLStatement = ReportSQLStatement.Charge_Join_SQL
            .DateType = DateRangeType.EnteredDateType
        End With

        ' The default statuses are A, B, R, H and U. Status I, which the section CASE labels 'In
        ' Progress', is outside this default list.
        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            .SQLInfo = " and pe.enc_status in"
            .DataType = TypeCodes.dtTEXT
            .FormatString = vbNullString
            .DefaultData = "('A','B','R','H','U')"
            .CaptionInfo = "Enc Status"
            .SQLStatement = ReportSQLStatement.Main_SQL
        End With
        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            .SQLInfo = " and pe.enc_status in"
            .DataType = TypeCodes.dtTEXT
            .FormatString = vbNullString
            .DefaultData = "('A','B','R','H','U')"
            .CaptionInfo = "Enc Status"
            .SQLStatement = ReportSQLStatement.Charge_Join_SQL
        End With
        ' Encounter age is the day difference from pe.create_timestamp to getdate(), tested with
        ' between against 0 and mmReportMaxAge. Both Enc Age entries set IncludeFilter to False,
        ' unlike the page-break filters.
        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            .SQLInfo = " and " & gcODBC.GetDBDateDiff("dd", "pe.create_timestamp", "getdate()", "") &
                        " between "
            .DataType = TypeCodes.dtNUMERIC
            .FormatString = vbNullString
            .DefaultData = " 0 and " & mmReportFunctions.mmReportMaxAge & " "
            .CaptionInfo = "Enc Age"
            .SQLStatement = ReportSQLStatement.Main_SQL
            .IncludeFilter = False
        End With
        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            .SQLInfo = " and " & gcODBC.GetDBDateDiff("dd", "pe.create_timestamp", "getdate()", "") &
                        " between "
            .DataType = TypeCodes.dtNUMERIC
            .FormatString = vbNullString
            .DefaultData = " 0 and " & mmReportFunctions.mmReportMaxAge & " "
            .CaptionInfo = "Enc Age"
            .SQLStatement = ReportSQLStatement.Charge_Join_SQL
            .IncludeFilter = False
        End With
        ' Page-break filters link pe to a registered filter table through TempTableSQL. The text
        ' names that table and its id column, here practice_id of the "PR" table.
        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Practice
            .SQLStatement = ReportSQLStatement.Main_SQL
            .TempTableSQL = "AND pe.practice_id = " & strTempTblName7 & ".practice_id"
            .IncludeFilter = True
        End With
        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Location
            .SQLStatement = ReportSQLStatement.Main_SQL
            .TempTableSQL = "AND pe.location_id = " & strTempTblName5 & ".location_id"
            .IncludeFilter = True
        End With
        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Provider
            .SQLStatement = ReportSQLStatement.Main_SQL
            .TempTableSQL = "AND pe.rendering_provider_id = " & strTempTblName8 & ".provider_id"
            .IncludeFilter = True
        End With
        ' This filter, like the payer one below, has no Charge_Join_SQL twin. p.financial_class
        ' needs the payer_mstr alias p, which of the two INSERTs only statement 2 defines.
        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.FinancialClass
            .SQLStatement = ReportSQLStatement.Main_SQL
            .TempTableSQL = "AND p.financial_class = " & strTempTblName1 & ".fin_class_id"
            .IncludeFilter = True
        End With
        ' cob1_payer_id is null on every encounter that statement 3 selects, so an equality join
        ' to the payer table could never match there. This filter therefore has only a Main_SQL
        ' entry.
        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Payer
            .SQLStatement = ReportSQLStatement.Main_SQL
            .TempTableSQL = "AND cob1_payer_id = " & strTempTblName6 & ".payer_id"
            .IncludeFilter = True
        End With
        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.PatientType
            .SQLStatement = ReportSQLStatement.Main_SQL
            .TempTableSQL = "AND pe.patient_type_id = " & strTempTblName4 & ".pat_type_id"
            .IncludeFilter = True
        End With
        ' The Charge_Join_SQL page breaks repeat practice, location, provider and patient type,
        ' with the same TempTableSQL as their Main_SQL twins.
        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Practice
            .SQLStatement = ReportSQLStatement.Charge_Join_SQL
            .TempTableSQL = "AND pe.practice_id = " & strTempTblName7 & ".practice_id"
            .IncludeFilter = True
        End With
        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Location
            .SQLStatement = ReportSQLStatement.Charge_Join_SQL
            .TempTableSQL = "AND pe.location_id = " & strTempTblName5 & ".location_id"
            .IncludeFilter = True
        End With
        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Provider
            .SQLStatement = ReportSQLStatement.Charge_Join_SQL
            .TempTableSQL = "AND pe.rendering_provider_id = " & strTempTblName8 & ".provider_id"
            .IncludeFilter = True
        End With
        iFilter = iFilter + 1
        With gacFilterFields(iFilter)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.PatientType
            .SQLStatement = ReportSQLStatement.Charge_Join_SQL
            .TempTableSQL = "AND pe.patient_type_id = " & strTempTblName4 & ".pat_type_id"
            .IncludeFilter = True
        End With

        ' Under the AutoFuncPracInsIDAllFin preference, two In Progress checkboxes are added, one
        ' per statement kind, each defaulting to statuses B, U, R, A and H. They fill slots 17 and
        ' 18, which exist only because y was raised by 2 under the same preference.
        If gcODBC.GetPracticePref(App.PreferenceKeyID.AutoFuncPracInsIDAllFin, False) Then
            iFilter = iFilter + 1
            With gacFilterFields(iFilter)
                .DataType = TypeCodes.dtCHECKBOX
                .SQLInfo = " and pe.enc_status in "
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                .SQLStatement = ReportSQLStatement.Main_SQL
            End With
            iFilter = iFilter + 1
            With gacFilterFields(iFilter)
                .DataType = TypeCodes.dtCHECKBOX
                .SQLInfo = " and pe.enc_status in "
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                .SQLStatement = ReportSQLStatement.Charge_Join_SQL
            End With
        End If

        ' gcTrans is the final SELECT over the working table. The new instance is initialised
        ' before its fields are set.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' The working table is aliased f and LEFT JOINed to mstr_lists on patient_type_id.
            ' Rows without a patient type are kept, and ml.mstr_list_item_desc supplies the Pat
            ' Type column.
            .Table = strTempTblName & " f LEFT JOIN mstr_lists ml ON(f.patient_type_id = ml.mstr_list_item_id) "
            ' The list carries each field that the column definitions below name in FilterColumn,
            ' including the separate parts of the name and phone columns. It also carries the
            ' hidden ids f.practice_id, person_id, enc_id, source_type and location_id.
            .Columns = "practice_name, " & _
                        "location_name, " & _
                        "location_subgrouping1_desc, " & _
                        "location_subgrouping2_desc, " & _
                        "first_name, " & _
                        "middle_name, " & _
                        "last_name, " & _
                        "person_nbr, " & _
                        "address_line_1, " & _
                        "address_line_2, " & _
                        "city, " & _
                        "state, " & _
                        "zip, " & _
                        "country_id, " & _
                        "county_desc, " & _
                        "med_rec_nbr, " & _
                        "home_phone, " & _
                        "work_phone, " & _
                        "work_extension, " & _
                        "day_phone, " & _
                        "day_phone_ext, " & _
                        "billable_timestamp, " & _
                        "enc_nbr, " & _
                        "enc_status, " & _
                        "enc_status_desc, " & _
                        "followup_date, " & _
                        "ml.mstr_list_item_desc, " & _
                        "prov_first_name, " & _
                        "prov_middle_name, " & _
                        "prov_last_name, " & _
                        "provider_subgrp1_desc, " & _
                        "provider_subgrp2_desc, " & _
                        "financial_class_desc, " & _
                        "payer_name, " & _
                        "payer_subgrouping1_desc, " & _
                        "payer_subgrouping2_desc, " & _
                        "contracted_payer_ind, " &
                        "sec_payer_name, " & _
                        "facility_name, " & _
                        "enc_balance, " & _
                        "task_count, " & _
                        "ud_demo1, " & _
                        "ud_demo2, " & _
                        "ud_demo3, " & _
                        "ud_demo4, " & _
                        "ud_demo5, " & _
                        "ud_demo6, " & _
                        "ud_demo7, " & _
                        "ud_demo8, " & _
                        "ud_demo9, " & _
                        "ud_demo10, " & _
                        "ud_demo11, " & _
                        "ud_demo12, " & _
                        "ud_demo13, " & _
                        "ud_demo14, " & _
                        "ud_billing_collections1, " & _
                        "ud_billing_collections2, " & _
                        "ud_billing_collections3, " & _
                        "ud_billing_collections4, " & _
                        "f.practice_id, " & _
                        "person_id, " & _
                        "enc_id, " & _
                        "source_type, " & _
                        "uds_homeless_status_desc," & _
                        "uds_migrant_worker_status_desc, " & _
                        "uds_language_barrier_desc, " & _
                        "uds_primary_med_coverage_desc, " & _
                        "race_desc, " & _
                        "ethnicity_desc, " & _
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
                        "enc_homeless_status_desc, " & _
                        "prim_enc_rate_sim, " & _
                        "prim_enc_rate_amt, " & _
                        "sec_enc_rate_sim, " & _
                        "sec_enc_rate_amt, " & _
                        "ter_enc_rate_sim, " & _
                        "ter_enc_rate_amt," &
                        "section_name, " & _
                        "location_id "
            ' The ordering follows the columns' SortOrder values: practice name 1, location name
            ' 2, person name 3, Enc Dt 4 and Encounter 5. The person name is ordered last, middle,
            ' first.
            .OrderBy = "order by practice_name, " & _
                        "location_name, " & _
                        "last_name, " & _
                        "middle_name, " & _
                        "first_name, " & _
                        "billable_timestamp, " & _
                        "enc_nbr"

        End With

        gacColumns = Nothing

        ' 83 is the exact number of column blocks below. They are 35 fixed columns through Task
        ' Cnt, 14 ud_demo, 4 billing collections, 4 hidden ids, 25 demographic and rate columns,
        ' and the hidden LocationID. b is advanced by hand, so adding or removing a block means
        ' changing this size.
        ReDim gacColumns(83)

        ' Every column starts with LEFT_LIKE_LINK filtering; blocks below override it where an
        ' exact, date or range match is needed.
        For b = 1 To UBound(gacColumns)
            gacColumns(b) = New MITAREXReportColumns
            gacColumns(b).FilterType = CriteriaFilterType.LEFT_LIKE_LINK
        Next    'b

        ' b is now the column cursor. Each block fills gacColumns(b), and b = b + 1 moves to the
        ' next, so inserting a block shifts every later position.
        b = 1

        ' Practice name is the outer group: grouped, sorted first, page-broken, and filtered with
        ' exact LEFT_LINK matching instead of the default like match.
        With gacColumns(b)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = ColumnTypes.ctGROUP
            .PageBreak = True
            .ColumnAlias = 1
            .FilterType = CriteriaFilterType.LEFT_LINK
        End With
        b = b + 1

        ' Sect Name shows the section_name set by the CASE in statements 2 and 3.
        With gacColumns(b)
            .ColumnName = "Sect Name"
            .ColumnWidth = 0
            .FilterColumn = "section_name"
            .ColumnAlias = 1743
        End With

        b = b + 1

        ' Location name is the subgroup level, sorted second and page-broken.
        With gacColumns(b)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = ColumnTypes.ctSUBGROUP
            .PageBreak = True
            .ColumnAlias = 73
            .FilterType = CriteriaFilterType.LEFT_LINK
        End With
        b = b + 1

        ' The title comes from mmGetLocationSubGrp1Name. SQLStatement holds, as text, the
        ' gacTransTS index that fills this field: "27" for location_subgrouping1_desc, and "31"
        ' for subgrouping 2 below. Renumbering statements means updating these strings.
        With gacColumns(b)
            .ColumnName = mmGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .SQLStatement = "27"
            .ColumnAlias = 75
            .FilterType = CriteriaFilterType.LEFT_LINK
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = mmGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = "31"
            .ColumnAlias = 76
            .FilterType = CriteriaFilterType.LEFT_LINK
        End With
        b = b + 1

        ' The person name filters and sorts by last, first, middle name, but SQLColumn fetches it
        ' as first, middle, last. It is sorted third.
        With gacColumns(b)
            .ColumnName = "Name"
            .ColumnWidth = 106
            .ColumnGroupBy = True
            .FilterColumn = "last_name, first_name, middle_name"
            .SQLColumn = "first_name, middle_name, last_name"
            .FormatCol = FormattingTypes.RIGHT_FORMAT
            .SortOrder = 3
            .ColumnAlias = 94
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = FormattingTypes.LEFT_FORMAT_NO_COMMA
            .ColumnAlias = 574
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "address_line_1"
            .ColumnAlias = 9
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "address_line_2"
            .ColumnAlias = 10
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "city"
            .FilterType = CriteriaFilterType.LEFT_LIKE_LINK
            .ColumnAlias = 95
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "state"
            .FilterType = CriteriaFilterType.LEFT_LIKE_LINK
            .ColumnAlias = 255
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            .FilterColumn = "zip, country_id"
            .FilterType = CriteriaFilterType.LEFT_LIKE_LINK
            .FormatCol = FormattingTypes.ZIP_FORMAT
            .ColumnAlias = 96
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "county_desc"
            .FilterType = CriteriaFilterType.LEFT_LIKE_LINK
            .SQLStatement = "32"
            .ColumnAlias = 15
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "Md Rc"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            .FormatCol = FormattingTypes.MAIL_STOP_FORMAT
            .ColumnAlias = 214
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "Hm Phone"
            .ColumnWidth = 80
            .FilterColumn = "home_phone"
            .FormatCol = FormattingTypes.PHONE_FORMAT
            .ColumnAlias = 12
        End With
        b = b + 1

        ' Work phone and extension are written only by statement 6, recorded here as "6".
        With gacColumns(b)
            .ColumnName = "Wk Phone"
            .ColumnWidth = 150
            .FilterColumn = "work_phone, work_extension"
            .FormatCol = FormattingTypes.PHONE_FORMAT_EXTENSION
            .SQLStatement = "6"
            .ColumnAlias = 454
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "Day Phone"
            .ColumnWidth = 150
            .FilterColumn = "day_phone, day_phone_ext"
            .FormatCol = FormattingTypes.PHONE_FORMAT_EXTENSION
            .ColumnAlias = 13
        End With
        b = b + 1

        ' Encounter date is sorted fourth and filtered as a date-time range on billable_timestamp.
        With gacColumns(b)
            .ColumnName = "Enc Dt"
            .ColumnWidth = 58
            .FilterColumn = "billable_timestamp"
            .FormatCol = FormattingTypes.DATE_FORMAT
            .SortOrder = 4
            .ColumnAlias = 269
            .FilterType = CriteriaFilterType.LEFT_DATETIME_LINK
        End With
        b = b + 1

        ' The encounter number is right-aligned, sorted fifth, range-filtered and printed through
        ' the twelve-digit mask "############".
        With gacColumns(b)
            .ColumnName = "Encounter"
            .ColumnWidth = 36
            .ColumnAlign = AlignmentTypes.RightAlignment
            .FilterColumn = "enc_nbr"
            .SortOrder = 5
            .ColumnAlias = 91
            .FilterType = CriteriaFilterType.LEFT_RANGE_LINK
            .ColumnFormat = "############"
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "Sts"
            .ColumnWidth = 27
            .FilterColumn = "enc_status"
            .ColumnAlias = 168
            .FilterType = CriteriaFilterType.LEFT_LINK
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "Status"
            .ColumnWidth = 0
            .FilterColumn = "enc_status_desc"
            .SQLStatement = "28"
            .ColumnAlias = 169
            .FilterType = CriteriaFilterType.LEFT_LINK
        End With
        b = b + 1

        ' followup_date is char(8) text. This column uses DAY_FORMAT with LEFT_DATE_LINK, unlike
        ' the datetime Enc Dt column.
        With gacColumns(b)
            .ColumnName = "Fup Dt"
            .ColumnWidth = 58
            .FilterColumn = "followup_date"
            .FormatCol = FormattingTypes.DAY_FORMAT
            .ColumnAlias = 495
            .FilterType = CriteriaFilterType.LEFT_DATE_LINK
        End With
        b = b + 1

        ' Pat Type reads ml.mstr_list_item_desc from the LEFT JOIN in gcTrans.Table rather than a
        ' working-table column.
        With gacColumns(b)
            .ColumnName = "Pat Type"
            .ColumnWidth = 80
            .FilterColumn = "ml.mstr_list_item_desc"
            .ColumnAlias = 99
            .FilterType = CriteriaFilterType.LEFT_LINK
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "Rendering"
            .ColumnWidth = 0
            .FilterColumn = "prov_last_name, prov_first_name, prov_middle_name"
            .SQLColumn = "prov_first_name, prov_middle_name, prov_last_name"
            .FormatCol = FormattingTypes.RIGHT_FORMAT
            .ColumnAlias = 157
            .FilterType = CriteriaFilterType.LEFT_LINK
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = mmGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .SQLStatement = "12"
            .ColumnAlias = 77
            .FilterType = CriteriaFilterType.LEFT_LINK
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = mmGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .SQLStatement = "13"
            .ColumnAlias = 78
            .FilterType = CriteriaFilterType.LEFT_LINK
        End With
        b = b + 1

        ' financial_class_desc is written by statement 8 and, for null classes, by statement 30,
        ' so both indices are listed, comma-separated.
        With gacColumns(b)
            .ColumnName = "Fin Class"
            .ColumnWidth = 80
            .FilterColumn = "financial_class_desc"
            .SQLStatement = "8,30"
            .ColumnAlias = 153
            .FilterType = CriteriaFilterType.LEFT_LINK
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "Prim Payer"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .ColumnAlias = 263
            .FilterType = CriteriaFilterType.LEFT_LINK
        End With
        b = b + 1

        ' Titles come from GetPayerSubGrp1Name and GetPayerSubGrp2Name; statement 29 fills both
        ' descriptions.
        With gacColumns(b)
            .ColumnName = GetPayerSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping1_desc"
            .ColumnAlias = 79
            .FilterType = CriteriaFilterType.LEFT_LINK
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = GetPayerSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping2_desc"
            .ColumnAlias = 80
            .FilterType = CriteriaFilterType.LEFT_LINK
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlign = AlignmentTypes.CenterAlignment
            .FormatCol = FormattingTypes.YN_FORMAT
            .ColumnAlias = 2637
        End With
        b = b + 1

        ' Secondary payer name is filled only by statement 4.
        With gacColumns(b)
            .ColumnName = "Sec Payer"
            .ColumnWidth = 93
            .FilterColumn = "sec_payer_name"
            .SQLStatement = "4"
            .ColumnAlias = 232
        End With
        b = b + 1

        With gacColumns(b)
            .ColumnName = "Facility"
            .ColumnWidth = 0
            .FilterColumn = "facility_name"
            .ColumnAlias = 208
        End With
        b = b + 1

        ' The balance is the only column with SubTotal set. It is summed per group and over the
        ' whole report, and filtered by a range on enc_balance.
        With gacColumns(b)
            .ColumnName = "Bal Amt"
            .ColumnWidth = 66
            .ColumnAlign = AlignmentTypes.RightAlignment
            .SubTotal = True
            .SubTotalType = SubTotalTypes.TotalSubTotal
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypes.SumReportTotal
            .FilterType = CriteriaFilterType.RIGHT_RANGE_LINK
            .FilterColumn = "enc_balance"
            .FormatCol = FormattingTypes.RIGHT_FORMAT_NO_PARENS
            .SQLStatement = "5"
            .ColumnAlias = 496
        End With
        b = b + 1

        ' task_count from statement 11 is range-filtered, so, for example, counts 0 to 2 can be
        ' selected.
        With gacColumns(b)
            .ColumnName = "Task Cnt"
            .ColumnWidth = 0
            .FilterColumn = "task_count"
            .FilterType = CriteriaFilterType.LEFT_RANGE_LINK
            .SQLStatement = "11"
            .ColumnAlias = 45
        End With

        ' ud_demo labels are enterprise preferences. VB string comparison treats Nothing and an
        ' empty label alike. Either way the column keeps the raw field name and width -1, the
        ' width used by the hidden columns; any other label becomes the title with width 0.
        strRA = gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.ud_demo1, False)

        b = b + 1

        ' Statement "15" fills ud_demo1; "16" to "24" follow for ud_demo2 to ud_demo10.
        With gacColumns(b)
            .ColumnName = IIf(strRA = vbNullString, "ud_demo1", strRA)
            .ColumnWidth = IIf(strRA <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo1"
            .SQLStatement = "15"
            .ColumnAlias = 181
        End With

        strRA = gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.ud_demo2, False)

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(strRA = vbNullString, "ud_demo2", strRA)
            .ColumnWidth = IIf(strRA <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "16"
            .ColumnAlias = 182
        End With

        strRA = gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.ud_demo3, False)

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(strRA = vbNullString, "ud_demo3", strRA)
            .ColumnWidth = IIf(strRA <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "17"
            .ColumnAlias = 183
        End With

        strRA = gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.ud_demo4, False)

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(strRA = vbNullString, "ud_demo4", strRA)
            .ColumnWidth = IIf(strRA <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "18"
            .ColumnAlias = 184
        End With

        strRA = gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.ud_demo5, False)

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(strRA = vbNullString, "ud_demo5", strRA)
            .ColumnWidth = IIf(strRA <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "19"
            .ColumnAlias = 185
        End With

        strRA = gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.ud_demo6, False)

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(strRA = vbNullString, "ud_demo6", strRA)
            .ColumnWidth = IIf(strRA <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "20"
            .ColumnAlias = 186
        End With

        strRA = gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.ud_demo7, False)

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(strRA = vbNullString, "ud_demo7", strRA)
            .ColumnWidth = IIf(strRA <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "21"
            .ColumnAlias = 187
        End With

        strRA = gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.ud_demo8, False)

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(strRA = vbNullString, "ud_demo8", strRA)
            .ColumnWidth = IIf(strRA <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "22"
            .ColumnAlias = 188
        End With

        strRA = gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.ud_demo9, False)

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(strRA = vbNullString, "ud_demo9", strRA)
            .ColumnWidth = IIf(strRA <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "23"
            .ColumnAlias = 189
        End With

        strRA = gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.ud_demo10, False)

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(strRA = vbNullString, "ud_demo10", strRA)
            .ColumnWidth = IIf(strRA <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "24"
            .ColumnAlias = 190
        End With

        strRA = gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.ud_demo11, False)

        b = b + 1

        With gacColumns(b)
            ' ud_demo11 to ud_demo14 test Trim(strRA), so a label of only spaces counts as empty
            ' here. With "  ", ud_demo11 keeps its raw name at width -1. ud_demo1 to ud_demo10
            ' would instead take "  " as the title at width 0.
            .ColumnName = IIf(Trim(strRA) <> vbNullString, strRA, "ud_demo11")
            .ColumnWidth = IIf(Trim(strRA) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo11"
            .SQLStatement = "50"
            .ColumnAlias = 2570
        End With

        strRA = gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.ud_demo12, False)
        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(Trim(strRA) <> vbNullString, strRA, "ud_demo12")
            .ColumnWidth = IIf(Trim(strRA) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo12"
            .SQLStatement = "51"
            .ColumnAlias = 2571
        End With

        strRA = gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.ud_demo13, False)
        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(Trim(strRA) <> vbNullString, strRA, "ud_demo13")
            .ColumnWidth = IIf(Trim(strRA) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo13"
            .SQLStatement = "52"
            .ColumnAlias = 2572
        End With


        strRA = gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.ud_demo14, False)
        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(Trim(strRA) <> vbNullString, strRA, "ud_demo14")
            .ColumnWidth = IIf(Trim(strRA) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo14"
            .SQLStatement = "53"
            .ColumnAlias = 2573
        End With

        ' Billing collections labels are practice preferences rather than enterprise ones. These
        ' columns carry no SQLStatement, because statements 2 and 3 insert the values directly
        ' from patient_encounter.
        strRA = gcODBC.GetPracticePref(App.PreferenceKeyID.Billing_Collections1, False)

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(strRA = vbNullString, "ud_billing_collections1", strRA)
            .ColumnWidth = IIf(strRA <> vbNullString, 0, -1)
            .FilterColumn = "ud_billing_collections1"
            .ColumnAlias = 340
        End With

        strRA = gcODBC.GetPracticePref(App.PreferenceKeyID.Billing_Collections2, False)

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(strRA = vbNullString, "ud_billing_collections2", strRA)
            .ColumnWidth = IIf(strRA <> vbNullString, 0, -1)
            .FilterColumn = "ud_billing_collections2"
            .ColumnAlias = 341
        End With

        strRA = gcODBC.GetPracticePref(App.PreferenceKeyID.Billing_Collections3, False)

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(strRA = vbNullString, "ud_billing_collections3", strRA)
            .ColumnWidth = IIf(strRA <> vbNullString, 0, -1)
            .FilterColumn = "ud_billing_collections3"
            .ColumnAlias = 342
        End With

        strRA = gcODBC.GetPracticePref(App.PreferenceKeyID.Billing_Collections4, False)

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(strRA = vbNullString, "ud_billing_collections4", strRA)
            .ColumnWidth = IIf(strRA <> vbNullString, 0, -1)
            .FilterColumn = "ud_billing_collections4"
            .ColumnAlias = 343
        End With

        b = b + 1

        'create a hidden column that tells us that we have a page break on first report column
        With gacColumns(b)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "f.practice_id"
            .ColumnAlias = 68
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            .ColumnType = 7
            .FilterColumn = "person_id"
            .ColumnAlias = 205
        End With

        b = b + 1

        ' enc_id is the hidden drill column, alongside the hidden person_id and source_type
        ' columns.
        With gacColumns(b)
            .ColumnName = "SourceID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 6
            .FilterColumn = "enc_id"
            .DrillColumn = True
            .ColumnAlias = 207
        End With

        b = b + 1

        With gacColumns(b)
            ' source_type holds the literal 'V' inserted by statements 2 and 3.
            .ColumnName = "Source Type"
            .ColumnWidth = -1
            .FilterColumn = "source_type"
            .ColumnType = 2
            .ColumnAlias = 419
        End With

        b = b + 1

        With gacColumns(b)
            ' Each UDS column reads useNewPreferencSet twice, once for the title and once for the
            ' width. When on, the column gets a readable title and width 0; when off, the raw
            ' field name and width -1.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Homeless Status", "uds_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .SQLStatement = "33"
            .ColumnAlias = 404
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Migrant Worker Status", "uds_migrant_worker_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .SQLStatement = "34"
            .ColumnAlias = 405
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Language Barrier", "uds_language_barrier_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .SQLStatement = "35"
            .ColumnAlias = 406
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Primary Med Cov", "uds_primary_med_coverage_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .SQLStatement = "36"
            .ColumnAlias = 407
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Race", "race_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "race_desc"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .SQLStatement = "37"
            .ColumnAlias = 2283
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Ethnicity", "ethnicity_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "ethnicity_desc"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .SQLStatement = "38"
            .ColumnAlias = 2284
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .SQLStatement = "39"
            .ColumnAlias = 2285
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Blood Quantum", "uds_blood_quantum_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .SQLStatement = "40"
            .ColumnAlias = 2286
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .SQLStatement = "41"
            .ColumnAlias = 2203
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .SQLStatement = "42"
            .ColumnAlias = 2202
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .SQLStatement = "43"
            .ColumnAlias = 2287
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Descendancy", "uds_descendancy_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            ' From descendancy onward, SQLStatement takes ReportSQLStatement members instead of
            ' numeric index strings.
            .SQLStatement = ReportSQLStatement.Descendancy_SQL
            .ColumnAlias = 2464
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .SQLStatement = ReportSQLStatement.IHS_Elig_Status_SQL
            .ColumnAlias = 2462
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Classfication/Beneficiary", "uds_tribal_class_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .SQLStatement = ReportSQLStatement.Tribal_Class_Benefit_SQL
            .ColumnAlias = 2463
        End With

        b = b + 1

        ' Community Code is the one column in this group shown regardless of useNewPreferencSet,
        ' with a fixed title and width 0.
        With gacColumns(b)
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .FilterColumn = "community_code_desc"
            .SQLStatement = ReportSQLStatement.CommunityCode_SQL
            .ColumnAlias = 2289
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_ind"
            .FormatCol = FormattingTypes.YN_FORMAT
            .ColumnAlias = 2288
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Consent To Treat Date", "uds_consent_to_treat_date")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_date"
            .FormatCol = FormattingTypes.DAY_FORMAT
            .FilterType = CriteriaFilterType.LEFT_DATE_LINK
            .ColumnAlias = 2469
        End With

        b = b + 1

        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Enc Homeless Status", "enc_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .SQLStatement = ReportSQLStatement.Enc_Homeless_Status_SQL
            .ColumnAlias = 2503
        End With

        b = b + 1
        'begin Miscelleneous_2 changes
        With gacColumns(b)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), "Prim Dental Prov Name", "primary_dental_prov_name")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.useNewPreferencSet, False), 0, -1)
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .SQLStatement = ReportSQLStatement.PrimDentProv_SQL
            .ColumnAlias = 2504
        End With

        ' The six rate columns show values inserted by statements 2 and 3 and carry no
        ' SQLStatement. The three amount columns use SumReportTotal with right-range filtering.
        b = b + 1
        With gacColumns(b)
            .ColumnName = "Prim Enc Rate SIM"
            .ColumnWidth = 0
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .ColumnAlias = 2591
            .FilterColumn = "prim_enc_rate_sim"
        End With

        b = b + 1
        With gacColumns(b)
            .ColumnName = "Prim Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = ReportTotalTypes.SumReportTotal
            .FilterType = CriteriaFilterType.RIGHT_RANGE_LINK
            .FilterColumn = "prim_enc_rate_amt"
            .FormatCol = FormattingTypes.RIGHT_FORMAT_NO_PARENS
            .ColumnAlign = AlignmentTypes.RightAlignment
            .ColumnAlias = 2592
        End With

        b = b + 1
        With gacColumns(b)
            .ColumnName = "Sec Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "sec_enc_rate_sim"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .ColumnAlias = 2593
        End With

        b = b + 1
        With gacColumns(b)
            .ColumnName = "Sec Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = ReportTotalTypes.SumReportTotal
            .FilterType = CriteriaFilterType.RIGHT_RANGE_LINK
            .FilterColumn = "sec_enc_rate_amt"
            .FormatCol = FormattingTypes.RIGHT_FORMAT_NO_PARENS
            .ColumnAlign = AlignmentTypes.RightAlignment
            .ColumnAlias = 2594
        End With

        b = b + 1
        With gacColumns(b)
            .ColumnName = "Ter Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "ter_enc_rate_sim"
            .ColumnAlign = AlignmentTypes.LeftAlignment
            .ColumnAlias = 2595
        End With

        b = b + 1
        With gacColumns(b)
            .ColumnName = "Ter Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = ReportTotalTypes.SumReportTotal
            .FilterType = CriteriaFilterType.RIGHT_RANGE_LINK
            .FilterColumn = "ter_enc_rate_amt"
            .FormatCol = FormattingTypes.RIGHT_FORMAT_NO_PARENS
            .ColumnAlign = AlignmentTypes.RightAlignment
            .ColumnAlias = 2596
        End With

        'end Miscelleneous_2 changes

        b = b + 1

        ' The last slot, 83, is the hidden location_id column of type ctREFEREX, filtered with
        ' exact LEFT_LINK matching.
        With gacColumns(b)
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = ColumnTypes.ctREFEREX
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
            .FilterType = CriteriaFilterType.LEFT_LINK
        End With

    End Sub

End Module
