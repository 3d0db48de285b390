' Defines an unduplicated patient report entirely through shared globals: temp table names go into
' gacTempTbls, an ordered list of SQL statements into gacTransTS, user filters into
' gacFilterFields, the final select into gcTrans and 121 display columns into gacColumns. The
' statements create one working table and fill it from two encounter queries. They then delete all
' but each person's latest encounter and run a long chain of UPDATEs that look up names and
' descriptions. Many UPDATEs read columns written by earlier slots, so slot order matters. Filters
' and some columns carry SQLStatement values equal to the slot numbers they pair with.
Imports GalraNo.Epm.Components.Reports.Functions
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables

Module modUnDupedPatients
    ''' <summary>
    ''' Takes no arguments and returns nothing; every result is left in module-level globals for the
    ''' caller to read afterwards. It needs gcODBC, gcReportMisc and gcMisc to be ready, since it
    ''' calls them from its first statements onward. Each global array is re-dimensioned, erased or
    ''' replaced with New before it is filled, so a second call discards the previous setup instead
    ''' of appending to it. Preferences and the current date are read while the strings are built,
    ''' so they are frozen into the SQL text at setup time, not at execution time.
    ''' </summary>
    Public Sub NGSetupUnDupedPatients()

        Dim MITAREXReportFunc As New MITAREXReportFunctions
        Dim inti, intj, intFilter As Short

        Dim zenreroEPMCReportObject As New MITAREXFinancialRpts
        ' Any runtime error from here on jumps to ErrorHandling, which reports it and then falls
        ' into CleanUp. Array slots filled before the failure are left as they are, and nothing
        ' after the failing statement is built.
        On Error GoTo ErrorHandling
        Dim strAP, strENC, strRF, strCH, strFC, strPR, strLO, strLIT, strPSCR As String
        Dim strL1, strL2, strP1, strP2, strA1, strA2, strPY, strMP As String
        Dim strBeginDate, strEndDate As String
        ' strBD is one scratch buffer for every statement: each SQL string is built in it and
        ' copied into its gacTransTS slot before the next statement starts with a fresh
        ' assignment. A statement that began with "strBD = strBD &" instead would silently inherit
        ' the previous SQL.
        Dim strBD As String
        ' Both calls ask gcODBC.DBGetDateTime for the same YYYYMMDD format, so begin and end
        ' normally hold the same day. The default encounter-date filter range built from them
        ' therefore covers just that one day.
        strBeginDate = gcODBC.DBGetDateTime("YYYYMMDD")
        strEndDate = gcODBC.DBGetDateTime("YYYYMMDD")

        ' ReDim to 15 gives indexes 0 through 15; the loop and every With block below use 1
        ' through 15, so slot 0 stays Nothing. Adding a temp table means raising this bound and
        ' adding its With block.
        ReDim gacTempTbls(15)

        For inti = 1 To UBound(gacTempTbls)
            gacTempTbls(inti) = New BelraVo
        Next

        ' Each two-letter code is turned into a temp table name by
        ' gcReportMisc.GetRptTempTableName. These strings are concatenated into the SQL and filter
        ' text below, so they must be read before any of that text is built. strLIT is filled from
        ' code CR.
        strAP = gcReportMisc.GetRptTempTableName("AP")
        strRF = gcReportMisc.GetRptTempTableName("RF")
        strCH = gcReportMisc.GetRptTempTableName("CH")
        strPR = gcReportMisc.GetRptTempTableName("PR")
        strLO = gcReportMisc.GetRptTempTableName("LO")
        strFC = gcReportMisc.GetRptTempTableName("FC")
        strLIT = gcReportMisc.GetRptTempTableName("CR")
        strL1 = gcReportMisc.GetRptTempTableName("L1")
        strL2 = gcReportMisc.GetRptTempTableName("L2")
        strP1 = gcReportMisc.GetRptTempTableName("P1")
        strP2 = gcReportMisc.GetRptTempTableName("P2")
        strPSCR = gcReportMisc.GetRptTempTableName("PS")
        strA1 = gcReportMisc.GetRptTempTableName("A1")
        strA2 = gcReportMisc.GetRptTempTableName("A2")
        strPY = gcReportMisc.GetRptTempTableName("PY")

        strMP = gcReportMisc.GetRptTempTableName("MP")

        ' Each entry pairs a temp table name with a TempTblType number. The filter fields further
        ' down reuse these numbers as TabType: 6 with strPR, 12 with strLO, 2 with strAP, 7 with
        ' strFC, 26 with strLIT, 13 with strPY, 48 with strPSCR and 67 with strMP. Changing a type
        ' here therefore requires changing the matching TabType. strPR's entry is the only one
        ' with TempTblAll set to False.
        With gacTempTbls(1)
            .TempTblName = strCH
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = strAP
            .TempTblType = 2
            .TempTblAll = True
        End With

        With gacTempTbls(3)
            .TempTblName = strFC
            .TempTblType = 7
            .TempTblAll = True
        End With

        With gacTempTbls(4)
            .TempTblName = strLO
            .TempTblType = 12
            .TempTblAll = True
        End With

        With gacTempTbls(5)
            .TempTblName = strPR
            .TempTblType = 6
            .TempTblAll = False
        End With

        With gacTempTbls(6)
            .TempTblName = strLIT
            .TempTblType = 26
            .TempTblAll = True
        End With

        With gacTempTbls(7)
            .TempTblName = strL1
            .TempTblType = 41
            .TempTblAll = True
        End With
        With gacTempTbls(8)
            .TempTblName = strL2
            .TempTblType = 42
            .TempTblAll = True
        End With

        With gacTempTbls(9)
            .TempTblName = strP1
            .TempTblType = 43
            .TempTblAll = True
        End With

        With gacTempTbls(10)
            .TempTblName = strP2
            .TempTblType = 44
            .TempTblAll = True
        End With

        With gacTempTbls(11)
            .TempTblName = strPSCR
            .TempTblType = 48
            .TempTblAll = True
        End With

        With gacTempTbls(12)
            .TempTblName = strA1
            .TempTblType = 62
            .TempTblAll = True
        End With

        With gacTempTbls(13)
            .TempTblName = strA2
            .TempTblType = 63
            .TempTblAll = True
        End With

        With gacTempTbls(14)
            .TempTblName = strPY
            .TempTblType = 13
            .TempTblAll = True
        End With

        With gacTempTbls(15)
            .TempTblName = strMP
            .TempTblType = 67
            .TempTblAll = True
        End With

        ' The statement list and the per-statement gayFilterSQLType array are sized together to 83
        ' and indexed in parallel from 1. The last slot filled below is 83, so there is no spare
        ' slot, and a new statement needs both bounds raised.
        ReDim gacTransTS(83)
        ReDim gayFilterSQLType(83)

        For inti = 1 To UBound(gacTransTS)
            gacTransTS(inti) = New MITAREXTransTSType
            gayFilterSQLType(inti) = 1
        Next
        ' Every slot defaults to 1. Only slots 2 and 3, the two INSERT statements that load the
        ' working table, get other values, and they are crossed: slot 2 gets 3 and slot 3 gets 2.
        gayFilterSQLType(2) = 3
        gayFilterSQLType(3) = 2

        'The following trans creates the temp table.
        strBD = gcODBC.CreateTempTableConversion(strCH, Nothing) &
        " (practice_id char(4) not null, practice_name varchar(40) null, location_id uniqueidentifier null, " &
        "source_id uniqueidentifier not null, enc_nbr numeric null, begin_date_of_service char(8) null,  person_id uniqueidentifier null, name varchar(150) null, "
        ' The column list continues across several concatenations. Only practice_id, source_id,
        ' created_by and modified_by are declared not null, and both INSERTs supply all four from
        ' patient_encounter; an INSERT that left one out would fail. Most description columns are
        ' never inserted and stay NULL until a later UPDATE slot fills them, for example
        ' payer_name by slot 7 and sex_desc by slot 16.
        strBD = strBD & "insured_person_id uniqueidentifier null, " &
        "admit_provider_id uniqueidentifier null, admit_provider_name varchar(78) null, " &
        "consult1_provider_id uniqueidentifier null, consult1_provider_name varchar(78) null, " &
        "consult2_provider_id uniqueidentifier null, consult2_provider_name varchar(78) null, " &
        "supervisor_provider_id uniqueidentifier null, supervisor_provider_name varchar(78) null, " &
        "attend_phys_name varchar(78) null, refer_provider_id uniqueidentifier null," &
        "payer_id uniqueidentifier null, person_payer_id uniqueidentifier null, payer_name varchar(40) null, " &
        "financial_class uniqueidentifier null, financial_class_desc varchar(100) null, " &
        "refer_provider_name varchar(78) null, " &
        "patient_type_id uniqueidentifier null, patient_type_desc varchar(100) null, " &
        "pcp_last_name varchar(25) NULL, " &
        "pcp_first_name varchar(25) NULL, " &
        "pcp_middle_name varchar(25) NULL, " &
        "address_line_1 varchar(55) null, " &
        "address_line_2 varchar(55) null, date_of_birth char(8) null, patient_age char(8) null, " &
        "city varchar(35) null,  state char(3) null, zip char(9) null, country_id uniqueidentifier null, county_id uniqueidentifier, county_desc varchar(100) null, " &
        "sex char(1) null, sex_desc varchar(30) null, ssn varchar(9) null, "

        ' The ud_demo description columns are char(100), so stored descriptions are space-padded
        ' to 100 characters, unlike the varchar columns around them.
        strBD = strBD & "provider_subgrp1_id uniqueidentifier null, provider_subgrp1_desc varchar(100) null, provider_subgrp2_id uniqueidentifier null, " &
        "provider_subgrp2_desc varchar(100) null, patient_status_id uniqueidentifier null, patient_status_desc varchar(40), patient_status_rsn_chng_id uniqueidentifier null, patient_status_reason_desc varchar(100) null, " &
        "ud_demo1_id uniqueidentifier null, ud_demo1 char(100) null, ud_demo2_id uniqueidentifier null, " &
        "ud_demo2 char(100) null, ud_demo3_id uniqueidentifier null, ud_demo3 char(100) null, ud_demo4_id uniqueidentifier null, " &
        "ud_demo4 char(100) null, ud_demo5_id uniqueidentifier null, ud_demo5 char(100) null, ud_demo6_id uniqueidentifier null, " &
        "ud_demo6 char(100) null, ud_demo7_id uniqueidentifier null, ud_demo7 char(100) null, ud_demo8_id uniqueidentifier null, " &
        "ud_demo8 char(100) null, ud_demo9_id uniqueidentifier null, ud_demo9 char(100) null, ud_demo10_id uniqueidentifier null, " &
        "ud_demo10 char(100) null, ud_demo11_id uniqueidentifier null, ud_demo11 char(100) null, ud_demo12_id uniqueidentifier null, " &
        "ud_demo12 char(100) null, ud_demo13_id uniqueidentifier null, ud_demo13 char(100) null, ud_demo14_id uniqueidentifier null, " &
        "ud_demo14 char(100) null, " &
        "source char(1) null, " &
        "chg_referring_id uniqueidentifier null, chg_referring_name varchar(78) null, location_name varchar(40) null, facility_name varchar(40) null, " &
        "location_subgrouping1_id uniqueidentifier null, location_subgrouping2_id uniqueidentifier null, " &
        "location_subgrouping1_desc varchar(100) null, location_subgrouping2_desc varchar(100) null,facility_location_id uniqueidentifier null, " &
        "payer_subgrouping1_id uniqueidentifier null, payer_subgrouping2_id uniqueidentifier null, payer_subgrouping1_desc varchar(100) null, " &
        "payer_subgrouping2_desc varchar(100) null, onset_date char(8) null, onset_time varchar(4) null, " &
        "accident_code char(1) null, auto_accd_loc char(2) null, fqhc_enc_ind char(1) null, " &
        "precert_nbr varchar(50) null, " &
        "person_nbr char(12) null, guar_name varchar(150) null, guar_address_line_1 varchar(55) null, guar_address_line_2 varchar(55) null, " &
        "guar_city varchar(35) null, guar_state char(3) null, guar_zip char(9) null, guar_country_id uniqueidentifier, guar_home_phone char(10) null, guar_day_phone char(10) null, " &
        "guar_day_phone_ext varchar(10) null, patient_guar_relation varchar(200) null, guar_id uniqueidentifier, " &
        "guar_type char(1) null, guar_person_nbr char(12) null, acct_nbr varchar(9) null, "

        ' pat_prov_name_1 to pat_prov_name_12 are filled by slots 44 to 55, enc_days by slot 64,
        ' race_desc by slot 69, and poverty_pct and poverty_cat by slot 76. The DDL closes the
        ' column list and then appends gcODBC.CreateTempTableOnCommitPreserveRows, so a new column
        ' must go before that final closing parenthesis.
        strBD = strBD &
                "pat_prov_name_1 varchar(75), pat_prov_name_2 varchar(75), " &
                "pat_prov_name_3 varchar(75), pat_prov_name_4 varchar(75), pat_prov_name_5 varchar(75), " &
                "pat_prov_name_6 varchar(75), pat_prov_name_7 varchar(75), pat_prov_name_8 varchar(75), " &
                "pat_prov_name_9 varchar(75), pat_prov_name_10 varchar(75), pat_prov_name_11 varchar(75), " &
                "pat_prov_name_12 varchar(75), " &
                "refer_address_line_1 varchar(55) null, refer_address_line_2 varchar(55) null, " &
                "refer_city varchar(35) null, refer_state char(3) null, refer_zip char(9) null, refer_country_id uniqueidentifier null, " &
                "refer_county_id uniqueidentifier, " & "refer_county_desc varchar(100) null, " &
                "mrkt_plan_id uniqueidentifier null, " &
                "mrkt_source_id uniqueidentifier null, mrkt_source_type integer null, mrkt_comments varchar(255) null, " &
                "mrkt_details varchar(255), mrkt_plan uniqueidentifier null, marketing_desc varchar(40) null, " &
                "marketing_plan_desc varchar(100) null, med_rec_nbr char(12) null, " &
                "casemgt_case_id uniqueidentifier, case_num numeric(12,0) null, case_desc varchar(255) null, " &
                "case_sts varchar(40) null, case_emp_id uniqueidentifier, case_emp_name varchar(40) null, enc_days integer, " &
                "uds_homeless_status_id uniqueidentifier null, uds_homeless_status_desc varchar(100) null, " &
                "uds_migrant_worker_status_id uniqueidentifier null, uds_migrant_worker_status_desc varchar(100) null, " &
                "uds_language_barrier_id uniqueidentifier null, uds_language_barrier_desc varchar(100) null, " &
                "uds_primary_med_coverage_id uniqueidentifier null, uds_primary_med_coverage_desc varchar(100) null, " &
                "race_desc varchar(255), " &
                "ethnicity_id uniqueidentifier null, ethnicity_desc varchar(100) null, " &
                "uds_tribal_affiliation_id uniqueidentifier null, uds_tribal_affiliation_desc varchar(100) null, " &
                "uds_blood_quantum_id uniqueidentifier null, uds_blood_quantum_desc varchar(100) null, " &
                "uds_school_hlth_ctr_id uniqueidentifier null, uds_school_hlth_ctr_desc varchar(100), " &
                "uds_pub_hsng_pri_care_id uniqueidentifier null, uds_pub_hsng_pri_care_desc varchar(100) null, " &
                "uds_veteran_status char(1) null, uds_veteran_status_desc varchar(100) null, " &
                "uds_consent_to_treat_ind char(1) null, " &
                "poverty_pct numeric null, poverty_cat varchar(20) null, " &
                "patient_age_unformatted integer null, patient_age_dos_unformatted integer null, user_defined1 varchar(40) null, " &
                "user_defined2 varchar(40) null, user_defined3 varchar(40) null, user_defined4 varchar(40) null, " &
                "billable_timestamp datetime null, billable_date char(8) null, billable_time char(8) null, " &
                "eff_date char(8) null, exp_date char(8) null, family_annual_income numeric(19, 2), family_size_nbr int, " &
                "primary_phys_name varchar(75) null, cob integer null, language_desc varchar(100) null, " &
                "race_desc varchar(255) null, religion_desc varchar(100) null, church_desc varchar(100) null, primary_care_provider_id uniqueidentifier, " &
                "create_timestamp datetime null, created_by int not null, modified_by int not null, created_by_desc varchar(40) null, " &
                "modify_timestamp datetime null, modified_by_desc varchar(40) null) " & gcODBC.CreateTempTableOnCommitPreserveRows


        ' Slot 1 must run before every other slot, because each later statement inserts into,
        ' updates or deletes from the table this DDL creates.
        gacTransTS(1).Sql = strBD

        ' Slot 2 loads encounters that have encounter_payer rows. The inner joins drop encounters
        ' with no payer row, no matching rendering provider in provider_mstr, or no patient row
        ' for the same practice. The left joins keep an encounter even when person, person_ud,
        ' payer_mstr, charges or current family info is missing. SELECT DISTINCT removes only rows
        ' identical in every selected column, so an encounter with two payers, or with charges on
        ' different service dates, still yields several rows.
        strBD = "INSERT into " &
                strCH &
                "(practice_id, attend_phys_name, provider_subgrp1_id, provider_subgrp2_id, location_id, source_id, enc_nbr, billable_date, person_id, " &
                "payer_id, insured_person_id, person_payer_id, admit_provider_id, admit_provider_name, refer_provider_id, refer_provider_name, consult1_provider_id, " &
                "consult1_provider_name, consult2_provider_id, consult2_provider_name, patient_type_id, billable_time, "

        ' The INSERT column list and the SELECT list are matched purely by position, so a column
        ' added to one list must be added to the other at the same place. attend_phys_name
        ' receives the rendering provider's name and source_id receives pe.enc_id. From the same
        ' billable_timestamp, billable_date gets convert style 112 (YYYYMMDD) and billable_time
        ' gets style 8 (hh:mi:ss), so the dedupe slots can compare both as plain strings.
        strBD = strBD &
                "fqhc_enc_ind, begin_date_of_service, " &
                "supervisor_provider_id, cob, patient_age_unformatted, patient_age_dos_unformatted, payer_subgrouping1_id, payer_subgrouping2_id, onset_date, " &
                "onset_time, accident_code, auto_accd_loc, precert_nbr, guar_id, guar_type, mrkt_plan_id, mrkt_source_id, mrkt_source_type, " &
                "mrkt_comments, mrkt_details, casemgt_case_id, user_defined1, user_defined2, user_defined3, user_defined4, language_desc,  religion_desc, church_desc, primary_care_provider_id, " &
                "eff_date, exp_date, family_annual_income, family_size_nbr, " &
                "ud_demo1_id, ud_demo2_id, ud_demo3_id, ud_demo4_id, ud_demo5_id, ud_demo6_id, ud_demo7_id, " &
                "ud_demo8_id, ud_demo9_id, ud_demo10_id, ud_demo11_id, ud_demo12_id, ud_demo13_id, ud_demo14_id, " &
                "name, date_of_birth, address_line_1, address_line_2, city, state, zip, country_id, sex, " &
                "county_id, person_nbr, ssn, med_rec_nbr, " &
                "uds_homeless_status_id, uds_migrant_worker_status_id, " &
                "uds_language_barrier_id, uds_primary_med_coverage_id, " &
                "ethnicity_id, uds_tribal_affiliation_id, " &
                "uds_blood_quantum_id, uds_school_hlth_ctr_id, " &
                "uds_pub_hsng_pri_care_id, uds_veteran_status, " &
                "uds_consent_to_treat_ind, billable_timestamp, financial_class, " &
                "facility_location_id, created_by, create_timestamp, modified_by, modify_timestamp) " &
                "select distinct pe.practice_id, isnull(pm.last_name,'') " &
                gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " &
                gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,''), pm.provider_subgrouping1_id, pm.provider_subgrouping2_id, " &
                "pe.location_id, pe.enc_id, pe.enc_nbr, convert(varchar(8), pe.billable_timestamp, 112), pe.person_id, " &
                "ep.payer_id, ep.insured_person_id, ep.person_payer_id, " &
                "admit_provider_id, admit_provider_name, refer_provider_id, refer_provider_name, " &
                "consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, " &
                "pe.patient_type_id, CONVERT(CHAR(8),pe.billable_timestamp,8), pe.fqhc_enc_ind, " &
                "c.begin_date_of_service, " &
                "supervisor_provider_id, " &
                "ep.cob, " &
                IIf(gcODBC.DBMS = DBMSList.os400, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") &
                ", patient_age_dos_unformatted = " &
                IIf(gcODBC.DBMS = DBMSList.os400, "TO_CHAR(FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, begin_date_of_service) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(begin_date_of_service)*100 + DAY(begin_date_of_service)) ) THEN 1 ELSE 0 END") &
                ", " &
                "py.payer_subgrouping1_id, py.payer_subgrouping2_id, pe.onset_date, pe.onset_time, pe.accident_code, pe.auto_accd_loc, " &
                "ep.precert_nbr, pe.guar_id, pe.guar_type, pe.mrkt_plan_id, pe.mrkt_source_id, pe.mrkt_source_type, pe.mrkt_comments, " &
                "pe.mrkt_details, pe.casemgt_case_id, pe.user_defined1, pe.user_defined2, pe.user_defined3, pe.user_defined4, " &
                "per.language, religion, church, per.primarycare_prov_id, ppfi.eff_date, ppfi.exp_date, ppfi.family_annual_income, ppfi.family_size_nbr, " &
                "pu.ud_demo1_id, pu.ud_demo2_id, pu.ud_demo3_id, pu.ud_demo4_id, pu.ud_demo5_id, pu.ud_demo6_id, pu.ud_demo7_id, " &
                "pu.ud_demo8_id, pu.ud_demo9_id, pu.ud_demo10_id, pu.ud_demo11_id, pu.ud_demo12_id, pu.ud_demo13_id, pu.ud_demo14_id, " &
                "isnull(per.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(per.first_name,'') " &
                gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(per.middle_name,''), per.date_of_birth, per.address_line_1, " &
                "per.address_line_2, per.city, per.state, per.zip, per.country_id, per.sex, per.county_id, " &
                "per.person_nbr, per.ssn, pat.med_rec_nbr, " &
                "per.uds_homeless_status_id,  per.uds_migrant_worker_status_id, " &
                "per.uds_language_barrier_id, per.uds_primary_med_coverage_id, " &
                "per.ethnicity_id, per.uds_tribal_affiliation_id, " &
                "per.uds_blood_quantum_id, per.uds_school_hlth_ctr_id, " &
                "per.uds_pub_hsng_pri_care_id, per.uds_veteran_status, " &
                "per.uds_consent_to_treat_ind, pe.billable_timestamp, py.financial_class, pe.facility_location_id, " &
                "pe.created_by, pe.create_timestamp, pe.modified_by, pe.modify_timestamp " &
                "from patient_encounter pe (nolock) " &
                "inner join encounter_payer ep (nolock) " &
                " on pe.practice_id = ep.practice_id " &
                "and pe.enc_id = ep.enc_id " &
                "inner join provider_mstr pm (nolock) on pe.rendering_provider_id = pm.provider_id " &
                "inner join patient pat (nolock) on pe.person_id = pat.person_id and pe.practice_id = pat.practice_id " &
                "left outer join person per (nolock) on pe.person_id = per.person_id " &
                "left outer join person_ud pu (nolock) on pe.person_id = pu.person_id " &
                "left outer join payer_mstr py (nolock) on ep.payer_id = py.payer_id " &
                "left outer join charges c (nolock) on pe.practice_id = c.practice_id and pe.enc_id = c.source_id " &
                "left outer join practice_person_family_info ppfi (nolock) on pat.practice_id = ppfi.practice_id " &
                "and pat.head_of_household_id = ppfi.person_id and ppfi.eff_date <= " & gcODBC.DBGetDateTime("YYYYMMDD") &
                " and ppfi.exp_date >= " & gcODBC.DBGetDateTime("YYYYMMDD") & " "

        ' Filter fields with SQLStatement 2 carry AND fragments on the aliases pe, c, ep and py,
        ' which this statement defines. The payer and financial class filters exist only for this
        ' slot, because slot 3 joins neither encounter_payer nor payer_mstr.
        gacTransTS(2).Sql = strBD

        ' Slot 3 loads encounters whose cob1_payer_id is null, with the same select as slot 2
        ' minus the encounter_payer and payer_mstr joins. Payer_id, insured_person_id,
        ' person_payer_id, cob, precert_nbr, the payer subgroup ids and financial_class are left
        ' out of both lists. These rows therefore keep a NULL payer_id, which is what slot 9 keys
        ' on.
        strBD = "INSERT into " &
                strCH &
                "(practice_id, attend_phys_name, provider_subgrp1_id, provider_subgrp2_id, location_id, source_id, enc_nbr, billable_date, person_id, " &
                "admit_provider_id, admit_provider_name, refer_provider_id, refer_provider_name, consult1_provider_id, " &
                "consult1_provider_name, consult2_provider_id, consult2_provider_name, patient_type_id, billable_time, "

        ' Patient and provider names are built as last, comma, space, first, space, middle, with
        ' isnull turning each missing part into an empty string so that one NULL part does not
        ' make the whole name NULL. With no person row at all the result is a comma followed by
        ' two spaces. gcODBC.GetDBConcat supplies the concatenation operator for the active DBMS.
        strBD = strBD &
                "fqhc_enc_ind, begin_date_of_service, " &
                "supervisor_provider_id, patient_age_unformatted, patient_age_dos_unformatted, onset_date, " &
                "onset_time, accident_code, auto_accd_loc, guar_id, guar_type, mrkt_plan_id, mrkt_source_id, mrkt_source_type, " &
                "mrkt_comments, mrkt_details, casemgt_case_id, user_defined1, user_defined2, user_defined3, user_defined4, language_desc, religion_desc, church_desc, primary_care_provider_id, " &
                "eff_date, exp_date, family_annual_income, family_size_nbr, " &
                "ud_demo1_id, ud_demo2_id, ud_demo3_id, ud_demo4_id, ud_demo5_id, ud_demo6_id, ud_demo7_id, " &
                "ud_demo8_id, ud_demo9_id, ud_demo10_id, ud_demo11_id, ud_demo12_id, ud_demo13_id, ud_demo14_id, " &
                "name, date_of_birth, address_line_1, address_line_2, city, state, zip, country_id, sex, " &
                "county_id, person_nbr, ssn, med_rec_nbr, " &
                "uds_homeless_status_id, uds_migrant_worker_status_id, " &
                "uds_language_barrier_id, uds_primary_med_coverage_id, " &
                "ethnicity_id, uds_tribal_affiliation_id, " &
                "uds_blood_quantum_id, uds_school_hlth_ctr_id, " &
                "uds_pub_hsng_pri_care_id, uds_veteran_status, " &
                "uds_consent_to_treat_ind, billable_timestamp, facility_location_id, " &
                "created_by, create_timestamp, modified_by, modify_timestamp) " &
                "select distinct pe.practice_id, isnull(pm.last_name,'') " &
                gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " &
                gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,''), pm.provider_subgrouping1_id, pm.provider_subgrouping2_id, " &
                "pe.location_id, pe.enc_id, pe.enc_nbr, convert(varchar(8), pe.billable_timestamp, 112), pe.person_id, "

        ' Age is computed twice, as of now and as of begin_date_of_service. On the non-os400 path,
        ' DATEDIFF(YY) counts year boundaries and 1 is subtracted while the birthday's
        ' month*100+day is still ahead. For example, birth month 6 day 15 gives 615 and a
        ' reference date of month 3 day 10 gives 310, so 615 > 310 turns a DATEDIFF of 44 into 43.
        ' The os400 path takes FLOOR of MONTHS_BETWEEN divided by 12. A NULL birth or service date
        ' gives a NULL age.
        strBD = strBD &
                "admit_provider_id, admit_provider_name, refer_provider_id, refer_provider_name, " &
                "consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, " &
                "pe.patient_type_id, CONVERT(CHAR(8),pe.billable_timestamp,8), pe.fqhc_enc_ind, " &
                "c.begin_date_of_service, " &
                "supervisor_provider_id, " &
                "" &
                IIf(gcODBC.DBMS = DBMSList.os400, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") &
                ", patient_age_dos_unformatted = " &
                IIf(gcODBC.DBMS = DBMSList.os400, "TO_CHAR(FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, begin_date_of_service) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(begin_date_of_service)*100 + DAY(begin_date_of_service)) ) THEN 1 ELSE 0 END") &
                ", " &
                "pe.onset_date, pe.onset_time, pe.accident_code, pe.auto_accd_loc, " &
                "pe.guar_id, pe.guar_type, pe.mrkt_plan_id, pe.mrkt_source_id, pe.mrkt_source_type, pe.mrkt_comments, " &
                "pe.mrkt_details, pe.casemgt_case_id, pe.user_defined1, pe.user_defined2, pe.user_defined3, pe.user_defined4, " &
                "per.language, per.religion, per.church, per.primarycare_prov_id, ppfi.eff_date, ppfi.exp_date, ppfi.family_annual_income, ppfi.family_size_nbr, " &
                "pu.ud_demo1_id, pu.ud_demo2_id, pu.ud_demo3_id, pu.ud_demo4_id, pu.ud_demo5_id, pu.ud_demo6_id, pu.ud_demo7_id, " &
                "pu.ud_demo8_id, pu.ud_demo9_id, pu.ud_demo10_id, pu.ud_demo11_id, pu.ud_demo12_id, pu.ud_demo13_id, pu.ud_demo14_id, " &
                "isnull(per.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(per.first_name,'') " &
                gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(per.middle_name,''), per.date_of_birth, per.address_line_1, " &
                "per.address_line_2, per.city, per.state, per.zip, per.country_id, per.sex, per.county_id, " &
                "per.person_nbr, per.ssn, pat.med_rec_nbr, " &
                "per.uds_homeless_status_id,  per.uds_migrant_worker_status_id, " &
                "per.uds_language_barrier_id, per.uds_primary_med_coverage_id, " &
                "per.ethnicity_id, per.uds_tribal_affiliation_id, " &
                "per.uds_blood_quantum_id, per.uds_school_hlth_ctr_id, " &
                "per.uds_pub_hsng_pri_care_id, per.uds_veteran_status, " &
                "per.uds_consent_to_treat_ind, pe.billable_timestamp, pe.facility_location_id, " &
                "pe.created_by, pe.create_timestamp, pe.modified_by, pe.modify_timestamp " &
                "from patient_encounter pe (nolock) " &
                "inner join provider_mstr pm (nolock) on pe.rendering_provider_id = pm.provider_id " &
                "inner join patient pat (nolock) on pe.person_id = pat.person_id and pe.practice_id = pat.practice_id " &
                "left outer join person per (nolock) on pe.person_id = per.person_id " &
                "left outer join person_ud pu (nolock) on pe.person_id = pu.person_id " &
                "left outer join charges c (nolock) on pe.practice_id = c.practice_id and pe.enc_id = c.source_id " &
                "left outer join practice_person_family_info ppfi (nolock) on pat.practice_id = ppfi.practice_id " &
                "and pat.head_of_household_id = ppfi.person_id and ppfi.eff_date <= " & gcODBC.DBGetDateTime("YYYYMMDD") &
                " and ppfi.exp_date >= " & gcODBC.DBGetDateTime("YYYYMMDD") & " " &
                "where cob1_payer_id is null "

        ' Filter fields with SQLStatement 3 repeat the encounter date, practice, location,
        ' rendering provider, created-by and referring filters. They have no payer or financial
        ' class entries, matching the aliases this statement defines.
        gacTransTS(3).Sql = strBD

        ' Slots 4 to 6 cut each person down to one row in three passes, and each pass touches only
        ' persons who still have more than one row. This first pass deletes every row whose
        ' billable_date is earlier than that person's latest billable_date, so only rows from the
        ' latest date remain. Because billable_date is YYYYMMDD text, string order and date order
        ' agree.
        strBD = "delete from a from " & strCH & " a join (select person_id, max(billable_date) max_billable_date from " & strCH & " group by person_id having count(*) > 1) as b " &
            "on a.person_id = b.person_id and a.billable_date < b.max_billable_date "
        gacTransTS(4).Sql = strBD

        ' In the second pass, rows from the latest date with an earlier billable_time are deleted.
        ' billable_time is zero-padded hh:mi:ss text, so '08:00:00' < '14:00:00' compares
        ' correctly. For example, a person left with rows at 08:00:00 (enc 11) and 14:00:00 (enc
        ' 12) keeps only enc 12. A person already down to one row is skipped by the having
        ' count(*) > 1 test.
        strBD = "delete from b from " & strCH & " b join (select person_id, max(billable_time) max_billable_time from " & strCH & " group by person_id having count(*) > 1) as c " &
            "on b.person_id = c.person_id and b.billable_time < c.max_billable_time "
        gacTransTS(5).Sql = strBD

        ' The final pass reduces rows still tied on date and time to the highest enc_nbr. Rows
        ' that also share the same enc_nbr, such as one encounter inserted once per payer or per
        ' charge service date, are removed by none of the three passes. The passes must run in
        ' this order: running the enc_nbr pass first would keep the highest encounter number even
        ' when it is not the latest.
        strBD = "delete from c from " & strCH & " c join (select person_id, max(enc_nbr) max_enc_nbr from " & strCH & " group by person_id having count(*) > 1) as d " & _
            "   on c.person_id = d.person_id and c.enc_nbr < d.max_enc_nbr"
        gacTransTS(6).Sql = strBD

        ' Slot 7 uses a correlated subquery with no outer WHERE, so every row is updated. Rows
        ' with a matching person_payer get that payer_name, and all others, including every row
        ' from slot 3, get NULL.
        strBD = "UPDATE " & strCH & " "
        strBD = strBD & "SET payer_name = (select pp.payer_name " &
                "FROM person_payer pp WHERE " & strCH & ".person_payer_id = pp.person_payer_id)"
        gacTransTS(7).Sql = strBD

        strBD = "UPDATE " & strCH & " "
        ' Slot 8 follows the same correlated pattern for financial_class against the fin_class
        ' master list, so a row with no matching list item ends with a NULL financial_class_desc.
        strBD = strBD & "SET financial_class_desc = (select ml.mstr_list_item_desc " &
            "FROM mstr_lists ml WHERE " &
                strCH & ".financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class') "
        gacTransTS(8).Sql = strBD

        ' Slot 9 must run after slots 7 and 8, which would otherwise overwrite its values with
        ' NULL. Rows with a NULL payer_id, which includes every row loaded by slot 3, get the
        ' enterprise ACCOUNT_NO_RESPONSIBILITY_CAPTION text in both payer_name and
        ' financial_class_desc. The caption passes through gcODBC.DBCheckSingleQuotes before being
        ' wrapped in single quotes.
        strBD = "UPDATE " & strCH & " " &
                "SET payer_name = '" & gcODBC.DBCheckSingleQuotes(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ACCOUNT_NO_RESPONSIBILITY_CAPTION, False)) & "', " &
                "financial_class_desc = '" & gcODBC.DBCheckSingleQuotes(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ACCOUNT_NO_RESPONSIBILITY_CAPTION, False)) & "' " &
                "WHERE " & strCH & ".payer_id is null"
        gacTransTS(9).Sql = strBD

        ' Slot 10 copies the referring provider's formatted name and address from provider_mstr.
        ' The name expression contains the ', ' literal, so the SET assignments are separated by ~
        ' and ~ is passed to OracleUpdateStatementConversion as the separator. This UPDATE ...
        ' FROM join form changes only rows that find a provider; other rows keep the
        ' refer_provider_name selected by the INSERTs.
        strBD = "UPDATE " & strCH & " "
        strBD = strBD &
                "SET refer_provider_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " &
                gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " &
                gcODBC.GetDBConcat & " isnull(pm.middle_name,'')~ " &
                "refer_address_line_1 = pm.address_line_1~ " &
                "refer_address_line_2 = pm.address_line_2~ " &
                "refer_city = pm.city~ " &
                "refer_state = pm.state~ " &
                "refer_zip = pm.zip~ " &
                "refer_county_id = pm.county_id~ " &
                "refer_country_id = pm.country_id "

        strBD = strBD &
                "From provider_mstr pm " &
                "WHERE " & strCH & ".refer_provider_id = pm.provider_id and refer_provider_id is not null"
        gacTransTS(10).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        ' Slots 11 to 14 rebuild the admitting, first consult, second consult and supervisor names
        ' from provider_mstr in the same last, first middle format. Unlike slot 7's subquery form,
        ' the join form leaves rows without a matching provider untouched, so those rows keep the
        ' admit and consult names selected by the INSERTs.
        strBD = "UPDATE " & strCH & " " &
                "SET admit_provider_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " &
                gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " &
                gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " &
                "FROM provider_mstr pm " &
                "WHERE " & strCH & ".admit_provider_id = pm.provider_id "
        gacTransTS(11).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")


        strBD = "UPDATE " & strCH & " " &
                "SET consult1_provider_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " &
                gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " &
                gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " &
                "FROM provider_mstr pm " &
                "WHERE " & strCH & ".consult1_provider_id = pm.provider_id "
        gacTransTS(12).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")


        strBD = "UPDATE " & strCH & " " &
                "SET consult2_provider_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " &
                gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " &
                gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " &
                "FROM provider_mstr pm " &
                "WHERE " & strCH & ".consult2_provider_id = pm.provider_id "
        gacTransTS(13).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        ' supervisor_provider_name appears in neither INSERT list, so this slot is its only
        ' writer. Rows whose supervisor_provider_id finds no provider keep NULL.
        strBD = "UPDATE " & strCH & " " &
                "SET supervisor_provider_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " &
                gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " &
                gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " &
                "FROM provider_mstr pm " &
                "WHERE " & strCH & ".supervisor_provider_id = pm.provider_id "
        gacTransTS(14).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        ' Slots 15 to 18 translate ids into descriptions. Patient type and both provider subgroups
        ' come from mstr_lists by list type, and sex comes from code_tables where code_type is
        ' 'sex'. Rows whose id is NULL or unmatched keep a NULL description, because the join form
        ' updates only matched rows.
        strBD = "UPDATE " & strCH & " "
        strBD = strBD &
                "SET patient_type_desc = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE patient_type_id = ml.mstr_list_item_id and ml.mstr_list_type = 'pat_type'"
        gacTransTS(15).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET sex_desc = ct.description " &
                "FROM code_tables ct " &
                "WHERE " & strCH & ".sex = ct.code and ct.code_type = 'sex' "
        gacTransTS(16).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET provider_subgrp1_desc = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".provider_subgrp1_id = ml.mstr_list_item_id and " &
                "ml.mstr_list_type = 'provider_subgrouping' "
        gacTransTS(17).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET provider_subgrp2_desc = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".provider_subgrp2_id = ml.mstr_list_item_id and " &
                "ml.mstr_list_type = 'provider_subgrouping' "
        gacTransTS(18).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        ' Slot 19 copies the patient's status id and reason id from patient_status by practice and
        ' person. Slots 20 and 21 turn those ids into descriptions, so they must stay after this
        ' slot; moved earlier, they would see only NULL ids and fill nothing.
        strBD = "UPDATE " & strCH & " "
        strBD = strBD &
                "SET patient_status_id = ps.patient_status_id~ " &
                "patient_status_rsn_chng_id = ps.patient_status_rsn_chng_id " &
                "FROM patient_status ps " &
                "WHERE " & strCH & ".practice_id = ps.practice_id AND " & strCH & ".person_id = ps.person_id"
        gacTransTS(19).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " "
        strBD = strBD &
                "SET patient_status_desc = psm.description " &
                "FROM patient_status_mstr psm " &
                "WHERE " & strCH & ".practice_id = psm.practice_id AND " & strCH & ".patient_status_id = psm.patient_status_id"
        gacTransTS(20).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " "
        strBD = strBD &
                "SET patient_status_reason_desc = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".patient_status_rsn_chng_id = ml.mstr_list_item_id " &
                "AND mstr_list_type = 'pat_status_chng_reason'"
        gacTransTS(21).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")


        ' Slot 22 copies all fourteen ud_demo ids from person_ud by person_id. Both INSERTs
        ' already selected the same ids from the same table, so for matched persons this repeats
        ' them. Its SET list has commas only between assignments, so ',' is passed as the
        ' separator.
        strBD = "UPDATE " & strCH & " " &
                "SET " & strCH & ".ud_demo1_id = pu.ud_demo1_id, " &
                strCH & ".ud_demo2_id = pu.ud_demo2_id, " &
                strCH & ".ud_demo3_id = pu.ud_demo3_id, " &
                strCH & ".ud_demo4_id = pu.ud_demo4_id, " &
                strCH & ".ud_demo5_id = pu.ud_demo5_id, " &
                strCH & ".ud_demo6_id = pu.ud_demo6_id, " &
                strCH & ".ud_demo7_id = pu.ud_demo7_id, " &
                strCH & ".ud_demo8_id = pu.ud_demo8_id, " &
                strCH & ".ud_demo9_id = pu.ud_demo9_id, " &
                strCH & ".ud_demo10_id = pu.ud_demo10_id, " &
                strCH & ".ud_demo11_id = pu.ud_demo11_id, " &
                strCH & ".ud_demo12_id = pu.ud_demo12_id, " &
                strCH & ".ud_demo13_id = pu.ud_demo13_id, " &
                strCH & ".ud_demo14_id = pu.ud_demo14_id " &
                "FROM person_ud pu " &
                "WHERE " & strCH & ".person_id = pu.person_id "
        gacTransTS(22).Sql = gcODBC.OracleUpdateStatementConversion(strBD, ",")

        ' Slots 23 to 32 here, and slots 80 to 83 further down, turn the ud_demo1 to ud_demo14 ids
        ' into descriptions. The join through practice limits the list item to the enterprise that
        ' owns the row's practice, and mstr_list_type must equal the matching 'ud_demoN' name. An
        ' id that belongs to another enterprise or another list is therefore left without a
        ' description.
        strBD = "UPDATE " & strCH & " " &
                "SET " & strCH & ".ud_demo1 = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml, practice p " &
                "WHERE " & strCH & ".ud_demo1_id = ml.mstr_list_item_id and " &
                "mstr_list_type = 'ud_demo1' and " &
                strCH & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        gacTransTS(23).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET " & strCH & ".ud_demo2 = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml, practice p " &
                "WHERE " & strCH & ".ud_demo2_id = ml.mstr_list_item_id and " &
                "mstr_list_type = 'ud_demo2' and " &
                strCH & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(24).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET " & strCH & ".ud_demo3 = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml, practice p " &
                "WHERE " & strCH & ".ud_demo3_id = ml.mstr_list_item_id and " &
                "mstr_list_type = 'ud_demo3' and " &
                strCH & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        gacTransTS(25).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET " & strCH & ".ud_demo4 = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml, practice p " &
                "WHERE " & strCH & ".ud_demo4_id = ml.mstr_list_item_id and " &
                "mstr_list_type = 'ud_demo4' and " &
                strCH & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        gacTransTS(26).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET " & strCH & ".ud_demo5 = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml, practice p " &
                "WHERE " & strCH & ".ud_demo5_id = ml.mstr_list_item_id and " &
                "mstr_list_type = 'ud_demo5' and " &
                strCH & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        gacTransTS(27).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET " & strCH & ".ud_demo6 = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml, practice p " &
                "WHERE " & strCH & ".ud_demo6_id = ml.mstr_list_item_id and " &
                "mstr_list_type = 'ud_demo6' and " &
                strCH & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        gacTransTS(28).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET " & strCH & ".ud_demo7 = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml, practice p " &
                "WHERE " & strCH & ".ud_demo7_id = ml.mstr_list_item_id and " &
                "mstr_list_type = 'ud_demo7' and " &
                strCH & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        gacTransTS(29).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET " & strCH & ".ud_demo8 = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml, practice p " &
                "WHERE " & strCH & ".ud_demo8_id = ml.mstr_list_item_id and " &
                "mstr_list_type = 'ud_demo8' and " &
                strCH & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        gacTransTS(30).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET " & strCH & ".ud_demo9 = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml, practice p " &
                "WHERE " & strCH & ".ud_demo9_id = ml.mstr_list_item_id and " &
                "mstr_list_type = 'ud_demo9' and " &
                strCH & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        gacTransTS(31).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET " & strCH & ".ud_demo10 = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml, practice p " &
                "WHERE " & strCH & ".ud_demo10_id = ml.mstr_list_item_id and " &
                "mstr_list_type = 'ud_demo10' and " &
                strCH & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        gacTransTS(32).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        ' Slot 33 copies the location's name and both subgroup ids. Slots 35 and 36 read those
        ' ids, so they must come after it.
        strBD = "UPDATE " & strCH & " " &
                "SET " & strCH & ".location_name = l.location_name, " &
                strCH & ".location_subgrouping1_id = l.location_subgrouping1_id, " &
                strCH & ".location_subgrouping2_id = l.location_subgrouping2_id " &
                "FROM location_mstr l " &
                "WHERE " & strCH & ".location_id = l.location_id "
        gacTransTS(33).Sql = gcODBC.OracleUpdateStatementConversion(strBD, ",")

        ' Slot 34's SQL comes from GetUpdateForFacility for the working table. It is then passed
        ' through the same conversion with ',' as the separator, and the result is stored back
        ' into the same slot.
        gacTransTS(34).Sql = GetUpdateForFacility(strCH)
        gacTransTS(34).Sql = gcODBC.OracleUpdateStatementConversion(gacTransTS(34).Sql, ",")

        ' Slots 35 and 36 use correlated subqueries with no outer WHERE, so every row is touched.
        ' A row whose subgroup id has no 'location_subgrouping' list item gets NULL.
        strBD = "UPDATE " & strCH & " " &
                "SET location_subgrouping1_desc = (select ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".location_subgrouping1_id = ml.mstr_list_item_id and " &
                "ml.mstr_list_type = 'location_subgrouping') "
        gacTransTS(35).Sql = strBD

        strBD = "UPDATE " & strCH & " " &
                "SET location_subgrouping2_desc = (select ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".location_subgrouping2_id = ml.mstr_list_item_id and " &
                "ml.mstr_list_type = 'location_subgrouping')"
        gacTransTS(36).Sql = strBD

        ' Slot 37 sets both payer subgroup descriptions in one statement. The os400 branch uses
        ' two correlated subqueries. The other branch joins the working table to mstr_lists twice
        ' with LEFT OUTER JOINs, so every row is still updated and an unmatched id yields NULL.
        ' Both branches give the same result, and rows from slot 3, whose subgroup ids were never
        ' inserted, always end with NULL.
        If gcODBC.DBMS = DBMSList.os400 Then
            strBD = "UPDATE " & strCH & " " &
                    "SET payer_subgrouping1_desc = (SELECT ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & strCH & ".payer_subgrouping1_id = ml.mstr_list_item_id and " &
                    "ml.mstr_list_type = 'payer_subgrouping'), payer_subgrouping2_desc = (SELECT ml2.mstr_list_item_desc FROM mstr_lists ml2 WHERE " & strCH & ".payer_subgrouping2_id = ml2.mstr_list_item_id and " &
                    "ml2.mstr_list_type = 'payer_subgrouping') "
        Else
            strBD = "UPDATE " & strCH & " " &
                    "SET payer_subgrouping1_desc = ml.mstr_list_item_desc, payer_subgrouping2_desc = ml2.mstr_list_item_desc " &
                    "FROM " & strCH & " LEFT OUTER JOIN mstr_lists ml ON " &
                    strCH & ".payer_subgrouping1_id = ml.mstr_list_item_id and " &
                    "ml.mstr_list_type = 'payer_subgrouping'  LEFT OUTER JOIN mstr_lists ml2 ON " &
                    strCH & ".payer_subgrouping2_id = ml2.mstr_list_item_id and " &
                    "ml2.mstr_list_type = 'payer_subgrouping' "
        End If
        gacTransTS(37).Sql = strBD

        ' county_desc comes from the 'county' master list; slot 56 uses the same lookup for
        ' refer_county_id.
        strBD = "UPDATE " & strCH & " " &
                "SET county_desc = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county' "
        gacTransTS(38).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        ' Slot 39 fills the guarantor's name, address, person number and phones from person. It
        ' also recomputes both age columns from the working table's date_of_birth, using the same
        ' DBMS-specific formulas as the INSERTs. The age expressions contain commas inside
        ' DATEDIFF and MONTH calls and the name contains ', ', so ~ separates the assignments.
        ' Only rows whose guar_id matches a person are touched; the others keep the ages computed
        ' at insert.
        strBD = "UPDATE " & strCH & " "
        strBD = strBD & "SET guar_name = isnull(per.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(per.first_name,'') " &
                gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(per.middle_name,'')~ " &
                "guar_address_line_1 = per.address_line_1~ guar_address_line_2 = per.address_line_2~ " &
                "guar_city = per.city~ guar_state= per.state~ guar_zip = per.zip~ guar_country_id = per.country_id~ " &
                "guar_person_nbr = per.person_nbr~ " &
                "guar_home_phone = per.home_phone~ " &
                "guar_day_phone = per.day_phone~ " &
                "guar_day_phone_ext = per.day_phone_ext~ " &
                "patient_age_unformatted = " &
                IIf(gcODBC.DBMS = DBMSList.os400, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(" & strCH & ".date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, " & strCH & ".date_of_birth, getdate()) - CASE WHEN( (MONTH(" & strCH & ".date_of_birth)*100 + DAY(" & strCH & ".date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") &
                "~ patient_age_dos_unformatted = " &
                IIf(gcODBC.DBMS = DBMSList.os400, "TO_CHAR(FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(" & strCH & ".date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, " & strCH & ".date_of_birth, begin_date_of_service) - CASE WHEN( (MONTH(" & strCH & ".date_of_birth)*100 + DAY(" & strCH & ".date_of_birth)) > (MONTH(begin_date_of_service)*100 + DAY(begin_date_of_service)) ) THEN 1 ELSE 0 END") &
                " "

        strBD = strBD & "FROM person per " &
                "WHERE " & strCH & ".guar_id = per.person_id"
        gacTransTS(39).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        ' Slot 40 reads the relationship stored with the guarantor as person_id and the patient as
        ' related_person_id, skipping rows whose delete_ind is not 'N'. It turns relation_code
        ' into text from code_tables of type 'relation'.
        strBD = "UPDATE " & strCH & " " &
                "SET patient_guar_relation = c.description " &
                "FROM code_tables c, person_relationship pr " &
                "WHERE " & strCH & ".guar_id = pr.person_id and " &
                strCH & ".person_id = pr.related_person_id and " &
                "pr.relation_code = c.code and pr.delete_ind = 'N' and c.code_type ='relation' "
        gacTransTS(40).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        ' Slot 41 must follow slot 40. Rows where the patient is their own guarantor and no
        ' relationship text was found get 'Self'. gcODBC.GetDBIsBlankOrNull builds the
        ' DBMS-specific blank-or-NULL test, so a relationship already found is kept.
        strBD = "UPDATE " & strCH & " " &
                "SET patient_guar_relation= 'Self' " &
                "WHERE " & strCH & ".guar_id = person_id and (" & gcODBC.GetDBIsBlankOrNull("patient_guar_relation") & ") "
        gacTransTS(41).Sql = strBD

        ' Slot 42 fills the guarantor fields from employer_mstr where guar_id is an employer id.
        ' It runs after slot 39, which matches only person ids, so for employer guarantors these
        ' are the first values written. The match uses guar_id alone, not guar_type, and the
        ' plain-comma SET list is converted with ',' as the separator.
        strBD = "UPDATE " & strCH & " "
        strBD = strBD &
                "SET guar_name = em.name, " &
                "guar_address_line_1 = em.address_line_1, " &
                "guar_address_line_2 = em.address_line_2, " &
                "guar_city = em.city, " &
                "guar_state = em.state, " &
                "guar_zip = em.zip, " &
                "guar_country_id = em.country_id, " &
                "guar_day_phone = em.phone, " &
                "guar_day_phone_ext = em.phone_ext " &
                "FROM employer_mstr em " &
                "WHERE " & strCH & ".guar_id = em.employer_id"
        gacTransTS(42).Sql = gcODBC.OracleUpdateStatementConversion(strBD, ",")

        ' Slot 43 takes acct_nbr from accounts, matched on practice, guarantor id and guarantor
        ' type together. It is the only statement that writes acct_nbr.
        strBD = "UPDATE " & strCH & " " &
                "SET acct_nbr = ac.acct_nbr " &
                "FROM accounts ac " &
                "WHERE " & strCH & ".practice_id = ac.practice_id and " &
                strCH & ".guar_id = ac.guar_id and " &
                strCH & ".guar_type = ac.guar_type "
        gacTransTS(43).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        ' Slots 44 to 55 fill pat_prov_name_1 to pat_prov_name_12, each from patient_provider rows
        ' whose ud_pat_prov_nbr equals the slot's provider number. A patient_provider row counts
        ' in three cases: the service date lies inside eff_date..exp_date inclusive, both dates
        ' are blank or NULL, or eff_date has passed and exp_date is blank or NULL. The dates are
        ' YYYYMMDD text, so BETWEEN compares them correctly as strings.
        strBD = "UPDATE " & strCH & " " &
                "SET pat_prov_name_1 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm " &
                "WHERE " & strCH & ".person_id = pp.person_id and " &
                strCH & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 1 and ((" &
                strCH & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" &
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" &
                strCH & ".begin_date_of_service >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"

        ' The correlated subquery is scalar, so no match leaves NULL. It relies on at most one
        ' distinct provider description qualifying for a given provider number, person and service
        ' date, since more than one distinct value makes the UPDATE fail. Like the other
        ' subquery-form slots, it is stored without OracleUpdateStatementConversion.
        gacTransTS(44).Sql = strBD

        strBD = "UPDATE " & strCH & " " &
                "SET pat_prov_name_2 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm " &
                "WHERE " & strCH & ".person_id = pp.person_id and " &
                strCH & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 2 and ((" &
                strCH & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" &
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" &
                strCH & ".begin_date_of_service >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(45).Sql = strBD

        strBD = "UPDATE " & strCH & " " &
                "SET pat_prov_name_3 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm " &
                "WHERE " & strCH & ".person_id = pp.person_id and " &
                strCH & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 3 and ((" &
                strCH & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" &
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" &
                strCH & ".begin_date_of_service >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(46).Sql = strBD

        strBD = "UPDATE " & strCH & " " &
                "SET pat_prov_name_4 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm " &
                "WHERE " & strCH & ".person_id = pp.person_id and " &
                strCH & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 4 and ((" &
                strCH & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" &
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" &
                strCH & ".begin_date_of_service >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(47).Sql = strBD

        strBD = "UPDATE " & strCH & " " &
                "SET pat_prov_name_5 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm " &
                "WHERE " & strCH & ".person_id = pp.person_id and " &
                strCH & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 5 and ((" &
                strCH & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" &
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" &
                strCH & ".begin_date_of_service >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(48).Sql = strBD

        strBD = "UPDATE " & strCH & " " &
                "SET pat_prov_name_6 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm " &
                "WHERE " & strCH & ".person_id = pp.person_id and " &
                strCH & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 6 and ((" &
                strCH & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" &
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" &
                strCH & ".begin_date_of_service >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(49).Sql = strBD

        strBD = "UPDATE " & strCH & " " &
                "SET pat_prov_name_7 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm " &
                "WHERE " & strCH & ".person_id = pp.person_id and " &
                strCH & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 7 and ((" &
                strCH & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" &
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" &
                strCH & ".begin_date_of_service >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(50).Sql = strBD

        strBD = "UPDATE " & strCH & " " &
                "SET pat_prov_name_8 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm " &
                "WHERE " & strCH & ".person_id = pp.person_id and " &
                strCH & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 8 and ((" &
                strCH & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" &
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" &
                strCH & ".begin_date_of_service >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(51).Sql = strBD

        strBD = "UPDATE " & strCH & " " &
                "SET pat_prov_name_9 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm " &
                "WHERE " & strCH & ".person_id = pp.person_id and " &
                strCH & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 9 and ((" &
                strCH & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" &
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" &
                strCH & ".begin_date_of_service >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(52).Sql = strBD

        strBD = "UPDATE " & strCH & " " &
                "SET pat_prov_name_10 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm " &
                "WHERE " & strCH & ".person_id = pp.person_id and " &
                strCH & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 10 and ((" &
                strCH & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" &
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" &
                strCH & ".begin_date_of_service >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(53).Sql = strBD

        strBD = "UPDATE " & strCH & " " &
                "SET pat_prov_name_11 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm " &
                "WHERE " & strCH & ".person_id = pp.person_id and " &
                strCH & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 11 and ((" &
                strCH & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" &
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" &
                strCH & ".begin_date_of_service >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(54).Sql = strBD

        strBD = "UPDATE " & strCH & " " &
                "SET pat_prov_name_12 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm " &
                "WHERE " & strCH & ".person_id = pp.person_id and " &
                strCH & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 12 and ((" &
                strCH & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" &
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" &
                strCH & ".begin_date_of_service >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        ' Slot 55 is the last provider slot. A thirteenth provider would need a new DDL column, a
        ' new statement slot, larger gacTransTS and gayFilterSQLType bounds, and another report
        ' column.
        gacTransTS(55).Sql = strBD

        ' Slot 56 reads refer_county_id, which only slot 10 writes, so it must stay after slot 10.
        strBD = "UPDATE " & strCH & " " &
                "SET refer_county_desc = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".refer_county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county' "
        gacTransTS(56).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " "
        ' Slot 57 copies the marketing plan's description and its mrkt_plan value from
        ' marketing_mstr for the row's practice. Slot 58 turns that mrkt_plan into
        ' marketing_plan_desc, and the final-select marketing plan filter compares f.mrkt_plan, so
        ' both depend on this slot.
        strBD = strBD &
                "SET marketing_desc = mm.description~ mrkt_plan = mm.mrkt_plan " &
                "FROM marketing_mstr mm " &
                "WHERE " & strCH & ".practice_id = mm.practice_id and " &
                strCH & ".mrkt_plan_id = mm.plan_id"
        gacTransTS(57).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " "
        strBD = strBD &
                "SET marketing_plan_desc = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".mrkt_plan = ml.mstr_list_item_id and ml.mstr_list_type = 'mrkt_plan'"
        gacTransTS(58).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        ' Slots 59 to 61 replace the mrkt_comments copied from the encounter with the marketing
        ' source's name. Source type 0 takes the provider_mstr name, 1 the person name and 3 the
        ' location name. Rows with any other source type, or whose source id finds no match, keep
        ' the encounter's comment. For example, type 1 with a person whose middle name is NULL
        ' becomes "last, first " with a trailing space.
        strBD = "UPDATE " & strCH & " "
        strBD = strBD &
                "SET mrkt_comments = isnull(pm.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat &
                "isnull(pm.first_name,'')" & gcODBC.GetDBConcat & "' '" & gcODBC.GetDBConcat &
                "isnull(pm.middle_name,'') " &
                "FROM provider_mstr pm " &
                "WHERE " & strCH & ".mrkt_source_id = pm.provider_id and " &
                strCH & ".mrkt_source_type = 0"
        gacTransTS(59).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " "
        strBD = strBD &
                "SET mrkt_comments = isnull(per.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat &
                "isnull(per.first_name,'')" & gcODBC.GetDBConcat & "' '" & gcODBC.GetDBConcat &
                "isnull(per.middle_name,'') " &
                "FROM person per " &
                "WHERE " & strCH & ".mrkt_source_id = per.person_id and " &
                strCH & ".mrkt_source_type = 1"
        gacTransTS(60).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " "
        strBD = strBD &
                "SET mrkt_comments = lm.location_name " &
                "FROM location_mstr lm " &
                "WHERE " & strCH & ".mrkt_source_id = lm.location_id and " &
                strCH & ".mrkt_source_type = 3"
        gacTransTS(61).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        ' Slots 62 and 63 depend on the USE_FUTURE_CASEMGT_FUNC practice preference, which is read
        ' again at each later check. The case filters, the filter array size and two column
        ' settings use the same test, so they stay consistent only if the preference reads the
        ' same each time.
        If gcODBC.GetPracticePref(PreferenceKeyID.USE_FUTURE_CASEMGT_FUNC, False) Then
            strBD = "UPDATE " & strCH & " " &
                    "SET case_num = pc.case_num~ case_desc = pc.case_desc~ case_sts = pc.case_status~ " &
                    "case_emp_id = pc.employer_id " &
                    "FROM patient_case pc " &
                    "WHERE " & strCH & ".practice_id = pc.practice_id and " &
                    strCH & ".casemgt_case_id = pc.casemgt_case_id  "

            gacTransTS(62).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        Else
            ' With the preference off, the slot's Sql is set to Nothing, and case_num, case_desc,
            ' case_sts and case_emp_name stay NULL.
            gacTransTS(62).Sql = Nothing
        End If

        ' Slot 63 reads case_emp_id, which only slot 62 writes, so with the preference on it must
        ' run after slot 62.
        If gcODBC.GetPracticePref(PreferenceKeyID.USE_FUTURE_CASEMGT_FUNC, False) Then
            strBD = "UPDATE " & strCH & " " &
                    "SET case_emp_name = emp.name " &
                    "FROM employer_mstr emp " &
                    "WHERE " & strCH & ".case_emp_id = emp.employer_id "
            gacTransTS(63).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")
        Else
            gacTransTS(63).Sql = Nothing
        End If

        ' Slot 64 stores in enc_days the days since the person's latest billable encounter, minus
        ' one. The SQL Server form orders billable encounters newest first and takes the first.
        ' For a latest encounter 30 days ago the day difference is 30 or -30, abs gives 30, and
        ' the column gets 29. The lookup uses person_id only, so encounters from any practice
        ' count, and a person with no billable encounter gets NULL.
        If gcODBC.DBMS = DBMSList.sqlserver Then
            strBD = "UPDATE " & strCH & " " &
                "SET enc_days = (SELECT top 1 (abs(" & gcODBC.GetDBDateDiff("d", "getdate()", "billable_timestamp", "") & ") - 1) " &
                "FROM patient_encounter pe " &
                "WHERE " & strCH & ".person_id = pe.person_id and pe.billable_ind = 'Y' ORDER BY billable_timestamp desc) "
        Else
            ' The other DBMS form takes the smallest absolute day gap over all billable encounters
            ' rather than the newest one; the two agree when every billable_timestamp is in the
            ' past. ISNULL inside MIN does not cover an empty set, so a person with no billable
            ' encounter still gets NULL, which can never satisfy the No Encounter for filter's >=
            ' test.
            strBD = "UPDATE " & strCH & " " &
                    "SET enc_days =  " &
                    "( " &
                    "SELECT (MIN(ISNULL(ABS(" & gcODBC.GetDBDateDiff("d", "GETDATE()", "pe.billable_timestamp", "") & "),0)) - 1) " &
                    "FROM patient_encounter pe " &
                    "WHERE pe.person_id = " & strCH & ".person_id " &
                    "AND pe.billable_ind = 'Y' " &
                    ") "
        End If
        gacTransTS(64).Sql = strBD

        ' Slots 65 to 67 and 70 to 75 share one pattern: a UDS id copied from person is turned
        ' into text from mstr_lists of the matching list type. Veteran status is the exception and
        ' uses code_tables. Unmatched rows keep NULL.
        strBD = "UPDATE " & strCH & " " &
                "SET uds_homeless_status_desc = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".uds_homeless_status_id = ml.mstr_list_item_id and " &
                "ml.mstr_list_type = 'uds_homeless_status' "
        gacTransTS(65).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".uds_migrant_worker_status_id = ml.mstr_list_item_id and " &
                "ml.mstr_list_type = 'uds_migrant_worker_status' "
        gacTransTS(66).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET uds_language_barrier_desc = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".uds_language_barrier_id = ml.mstr_list_item_id and " &
                "ml.mstr_list_type = 'uds_language_barrier' "
        gacTransTS(67).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET uds_primary_med_coverage_desc = pm.payer_name "
        ' Slot 68 describes uds_primary_med_coverage_id with a payer name, ignoring payers whose
        ' delete_ind is 'Y'. When the BASE_PAYER_MASTER_FILE_ON_ENTERPRISE_FILE enterprise
        ' preference is on, the payer must also be listed in practice_mstr_files as type 'PY' for
        ' the current gcMisc.PracticeID. That ID is embedded as a quoted literal after
        ' DBCheckSingleQuotes.
        If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.BASE_PAYER_MASTER_FILE_ON_ENTERPRISE_FILE, False) Then
            strBD = strBD &
                     "FROM payer_mstr pm, practice_mstr_files pmf " &
                     "where pmf.practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and " &
                     "pmf.mstr_file_type = 'PY' and pmf.mstr_file_id = pm.payer_id and " &
                     "(delete_ind IS NULL or delete_ind <> 'Y') and " &
                     strCH & ".uds_primary_med_coverage_id = pm.payer_id "
        Else
            strBD = strBD &
                     "FROM payer_mstr pm " &
                     "where (delete_ind IS NULL or delete_ind <> 'Y') and " &
                     strCH & ".uds_primary_med_coverage_id = pm.payer_id "
        End If
        gacTransTS(68).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        ' Slot 69 calls dbo.fn_get_person_race once per row with that row's person_id. There is no
        ' WHERE, so every row gets a value or NULL. The Race column's SQLStatement "69" equals
        ' this slot number.
        strBD = "UPDATE " & strCH & " " &
                "SET race_desc = dbo.fn_get_person_race(" & strCH & ".person_id)"
        gacTransTS(69).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET ethnicity_desc = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".ethnicity_id = ml.mstr_list_item_id and " &
                "ml.mstr_list_type = 'ethnicity' "
        gacTransTS(70).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".uds_tribal_affiliation_id = ml.mstr_list_item_id and " &
                "ml.mstr_list_type = 'uds_tribal_affiliation' "
        gacTransTS(71).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET uds_blood_quantum_desc = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".uds_blood_quantum_id = ml.mstr_list_item_id and " &
                "ml.mstr_list_type = 'uds_blood_quantum' "
        gacTransTS(72).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id and " &
                "ml.mstr_list_type = 'uds_school_hlth_ctr' "
        gacTransTS(73).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml " &
                "WHERE " & strCH & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id and " &
                "ml.mstr_list_type = 'uds_pub_hsng_pri_care' "
        gacTransTS(74).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET uds_veteran_status_desc = ct.description " &
                "FROM code_tables ct " &
                "WHERE " & strCH & ".uds_veteran_status = ct.code and " &
                "ct.code_type = 'uds_veteran_status' "
        gacTransTS(75).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        ' Slot 76 places the family's income in a poverty table. The family info row must belong
        ' to the patient's head of household and be effective on the setup date. Rows of
        ' patient_poverty_detail numbered by family size hold income thresholds by column. The
        ' EXISTS picks the column whose threshold bracket contains family_annual_income. Row '1'
        ' of that column then supplies poverty_pct, and ppdc supplies poverty_cat.
        strBD = "UPDATE " & strCH & " " &
                "SET poverty_pct = ppd.patient_pov_data, poverty_cat = ppdc.patient_pov_cat " &
                "FROM patient pat, practice_person_family_info afi,  " &
                "patient_poverty_detail ppd,  " &
                "patient_poverty_det_cat ppdc " &
                "WHERE pat.practice_id = " & strCH & ".practice_id " &
                "AND pat.person_id = " & strCH & ".person_id  " &
                "AND afi.practice_id = pat.practice_id " &
                "AND afi.person_id = pat.head_of_household_id  " &
                "AND ppd.patient_pov_row = '1' " &
                "AND '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' " &
                "BETWEEN afi.eff_date AND afi.exp_date " &
                "AND ppd.patient_pov_col = ppdc.patient_pov_col " &
                "AND EXISTS (SELECT 1 " &
                "FROM patient_poverty_detail ppd1 , patient_poverty_detail ppd2 " &
                "WHERE ppd1.patient_pov_row = afi.family_size_nbr " &
                "AND ppd1.patient_pov_row = ppd2.patient_pov_row " &
                "AND ppd.patient_pov_col = ppd1.patient_pov_col " &
                "AND (((afi.family_annual_income < ppd1.patient_pov_data) " &
                "AND (ppd1.patient_pov_col = 1) " &
                "AND (ppd1.patient_pov_col = ppd2.patient_pov_col)) " &
                "OR ((ppd1.patient_pov_data <= afi.family_annual_income) " &
                "AND (exists (SELECT 1 " &
                "FROM patient_poverty_detail " &
                "GROUP BY patient_pov_id " &
                "HAVING  MAX(patient_pov_col) = ppd1.patient_pov_col)) " &
                "AND (ppd1.patient_pov_col = ppd2.patient_pov_col)) " &
                "OR ((ppd1.patient_pov_data <= afi.family_annual_income) " &
                "AND (afi.family_annual_income < ppd2.patient_pov_data) " &
                "AND (ppd1.patient_pov_col = (ppd2.patient_pov_col - 1)) " &
                "AND (exists (SELECT 1 " &
                "FROM patient_poverty_detail " &
                "GROUP BY patient_pov_id " &
                "HAVING MAX(patient_pov_col) >= ppd1.patient_pov_col)))))"

        ' Take family size 3 with row 3 thresholds of 20000, 30000 and 40000 in columns 1 to 3.
        ' Income 15000 meets the first branch (below column 1). Income 25000 meets the third
        ' branch, with ppd1 in column 1 and ppd2 in column 2, so both 15000 and 25000 land in
        ' column 1. Income 35000 gives column 2 the same way. Income 45000 meets the second
        ' branch, because column 3 is the highest. A family with no family info or no row for its
        ' size matches nothing and keeps NULL.
        gacTransTS(76).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")


        ' Slot 77 names the primary care provider from provider_mstr.description;
        ' primary_care_provider_id came from person.primarycare_prov_id in the INSERTs.
        strBD = "UPDATE " & strCH & " " & _
                "SET primary_phys_name = pm.description " & _
                "FROM provider_mstr pm " & _
                "WHERE " & strCH & ".primary_care_provider_id = pm.provider_id and " & strCH & ".primary_care_provider_id is not null "
        gacTransTS(77).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")


        ' Slots 78 and 79 turn the encounter's created_by and modified_by user ids into "last,
        ' first mi" from user_mstr, with isnull keeping one missing part from blanking the name.
        strBD = "UPDATE " & strCH & " " &
                "SET created_by_desc = isnull(um.last_name,'') " & gcODBC.GetDBConcat & "  ', ' " & gcODBC.GetDBConcat & " isnull(um.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') " &
                "FROM user_mstr um " &
                "WHERE " & strCH & ".created_by = um.user_id"
        gacTransTS(78).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                "SET modified_by_desc = isnull(um.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') " &
                "FROM user_mstr um " &
                "WHERE " & strCH & ".modified_by = um.user_id"
        gacTransTS(79).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        ' Slots 80 to 83 finish the ud_demo11 to ud_demo14 lookups with the same enterprise-scoped
        ' pattern as slots 23 to 32. The report columns for those fields carry SQLStatement "80"
        ' to "83", matching these slot numbers.
        strBD = "UPDATE " & strCH & " " &
                    "SET " & strCH & ".ud_demo11 = ml.mstr_list_item_desc " &
                    "FROM mstr_lists ml, practice p " &
                    "WHERE " & strCH & ".ud_demo11_id = ml.mstr_list_item_id and " &
                    "mstr_list_type = 'ud_demo11' and " &
                    strCH & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(80).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                    "SET " & strCH & ".ud_demo12 = ml.mstr_list_item_desc " &
                    "FROM mstr_lists ml, practice p " &
                    "WHERE " & strCH & ".ud_demo12_id = ml.mstr_list_item_id and " &
                    "mstr_list_type = 'ud_demo12' and " &
                    strCH & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(81).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                    "SET " & strCH & ".ud_demo13 = ml.mstr_list_item_desc " &
                    "FROM mstr_lists ml, practice p " &
                    "WHERE " & strCH & ".ud_demo13_id = ml.mstr_list_item_id and " &
                    "mstr_list_type = 'ud_demo13' and " &
                    strCH & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(82).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        strBD = "UPDATE " & strCH & " " &
                    "SET " & strCH & ".ud_demo14 = ml.mstr_list_item_desc " &
                    "FROM mstr_lists ml, practice p " &
                    "WHERE " & strCH & ".ud_demo14_id = ml.mstr_list_item_id and " &
                    "mstr_list_type = 'ud_demo14' and " &
                    strCH & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(83).Sql = gcODBC.OracleUpdateStatementConversion(strBD, "~")

        ' The filter array is erased and sized to the exact count built below. Without case
        ' management there are 8 filters for slot 2 including its date filter, 6 for slot 3 and 3
        ' marked -1, which makes 17. Case management adds 2, giving 19.
        Erase gacFilterFields

        If gcODBC.GetPracticePref(PreferenceKeyID.USE_FUTURE_CASEMGT_FUNC, False) Then
            ReDim gacFilterFields(19)
        Else
            ReDim gacFilterFields(17)
        End If

        ' Every slot gets a new MITAREXRptFilterFields object. The With blocks set only the
        ' properties each filter needs and leave the rest at the object's defaults.
        For inti = 1 To UBound(gacFilterFields)
            gacFilterFields(inti) = New MITAREXRptFilterFields
        Next

        intFilter = 1
        ' intFilter is the running slot index, and each later block increments it before use, so
        ' block order is slot order. This first filter applies to slot 2 on pe.billable_timestamp.
        ' Its DefaultData is shaped as "'begin' and 'end'", here holding the same setup day twice.
        With gacFilterFields(intFilter)
            '1/08/00.  Map this filter so that filters properly on temp table and keeps filtered
            'properties with the different enc and charge dates.
            .SQLInfo = " pe.billable_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & strBeginDate & "' and '" & strEndDate & "'"
            .CaptionInfo = "Enc Date"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = True
        End With
        ' With case management on, two Case filters follow on casemgt_case_id, one for slot 2 and
        ' one for slot 3; both INSERTs select that column from pe.
        If gcODBC.GetPracticePref(PreferenceKeyID.USE_FUTURE_CASEMGT_FUNC, False) Then
            intFilter = intFilter + 1
            With gacFilterFields(intFilter)
                .SQLInfo = " and (casemgt_case_id"
                .DataType = 16
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Case"
                .SQLStatement = 2
            End With

            intFilter = intFilter + 1
            With gacFilterFields(intFilter)
                .SQLInfo = " and (casemgt_case_id"
                .DataType = 16
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Case"
                .SQLStatement = 3
            End With
        End If
        intFilter = intFilter + 1
        ' Each remaining slot-2 filter joins a selection temp table. TabType repeats the
        ' TempTblType of that table's gacTempTbls entry, and TempTableSQL is an AND fragment
        ' comparing a statement alias with the temp table's key. The table name is concatenated in
        ' now, which is why strPR can later be reused for preference text without changing this
        ' fragment.
        With gacFilterFields(intFilter)
            .DataType = 21

            .TabType = CStr(6)
            .SQLStatement = 2
            .TempTableSQL = "AND c.practice_id = " & strPR & ".practice_id"
            .IncludeFilter = True
        End With

        intFilter = intFilter + 1
        With gacFilterFields(intFilter)
            .DataType = 21

            .TabType = CStr(12)
            .SQLStatement = 2
            .TempTableSQL = "AND c.location_id = " & strLO & ".location_id"
            .IncludeFilter = True
        End With


        intFilter = intFilter + 1
        With gacFilterFields(intFilter)
            .DataType = 21

            .TabType = CStr(2)
            .SQLStatement = 2
            .TempTableSQL = "AND pe.rendering_provider_id = " & strAP & ".provider_id"
            .IncludeFilter = True
        End With


        ' The financial class filter compares py.financial_class, and py is joined only in slot 2,
        ' so this filter has no slot-3 twin.
        intFilter = intFilter + 1
        With gacFilterFields(intFilter)
            .DataType = 21

            .TabType = CStr(7)
            .SQLStatement = 2
            .TempTableSQL = "AND py.financial_class = " & strFC & ".fin_class_id"
            .IncludeFilter = True
        End With


        intFilter = intFilter + 1
        With gacFilterFields(intFilter)
            .DataType = 21

            .TabType = CStr(26)
            .SQLStatement = 2
            .TempTableSQL = "AND pe.created_by = " & strLIT & ".user_id"
            .IncludeFilter = True
        End With


        ' The payer filter likewise uses ep.payer_id, which only slot 2 provides.
        intFilter = intFilter + 1
        With gacFilterFields(intFilter)
            .DataType = 21

            .TabType = CStr(13)
            .SQLStatement = 2
            .TempTableSQL = "AND ep.payer_id = " & strPY & ".payer_id"
            .IncludeFilter = True
        End With


        ' The referring provider filter matches pe.refer_provider_id against strRF's provider_id,
        ' with TabType 18.
        intFilter = intFilter + 1
        With gacFilterFields(intFilter)
            .DataType = 21

            .TabType = CStr(18)
            .SQLStatement = 2
            .TempTableSQL = "AND pe.refer_provider_id = " & strRF & ".provider_id"
            .IncludeFilter = True
        End With

        intFilter = intFilter + 1
        ' The slot-3 filter set starts with its own encounter date filter. It is identical to the
        ' first except for SQLStatement 3, so a date range restricts both INSERTs.
        With gacFilterFields(intFilter)
            '1/08/00.  Map this filter so that filters properly on temp table and keeps filtered
            'properties with the different enc and charge dates.
            .SQLInfo = " pe.billable_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & strBeginDate & "' and '" & strEndDate & "'"
            .CaptionInfo = "Enc Date"
            .SQLStatement = 3
            .DateType = 1
            .IncludeFilter = True
        End With

        ' The slot-3 practice, location, rendering provider, created-by and referring filters
        ' repeat the slot-2 fragments; their aliases, pe and c, exist in slot 3 too.
        intFilter = intFilter + 1
        With gacFilterFields(intFilter)
            .DataType = 21

            .TabType = CStr(6)
            .SQLStatement = 3
            .TempTableSQL = "AND c.practice_id = " & strPR & ".practice_id"
            .IncludeFilter = True
        End With

        intFilter = intFilter + 1
        With gacFilterFields(intFilter)
            .DataType = 21

            .TabType = CStr(12)
            .SQLStatement = 3
            .TempTableSQL = "AND c.location_id = " & strLO & ".location_id"
            .IncludeFilter = True
        End With


        intFilter = intFilter + 1
        With gacFilterFields(intFilter)
            .DataType = 21

            .TabType = CStr(2)
            .SQLStatement = 3
            .TempTableSQL = "AND pe.rendering_provider_id = " & strAP & ".provider_id"
            .IncludeFilter = True
        End With

        intFilter = intFilter + 1
        With gacFilterFields(intFilter)
            .DataType = 21

            .TabType = CStr(26)
            .SQLStatement = 3
            .TempTableSQL = "AND pe.created_by = " & strLIT & ".user_id"
            .IncludeFilter = True
        End With

        intFilter = intFilter + 1
        With gacFilterFields(intFilter)
            .DataType = 21
            .TabType = CStr(18)
            .SQLStatement = 3
            .TempTableSQL = "AND pe.refer_provider_id = " & strRF & ".provider_id"
            .IncludeFilter = True
        End With

        ' Filters with SQLStatement -1 compare columns of alias f, the alias gcTrans gives the
        ' working table, so they belong to the final select rather than to an INSERT. The patient
        ' status filter reads f.patient_status_id, written by slot 19.
        intFilter = intFilter + 1
        With gacFilterFields(intFilter)
            .DataType = 21
            .TabType = CStr(48)
            .SQLStatement = -1
            .TempTableSQL = " AND f.patient_status_id = " & strPSCR & ".patient_status_id"
            .IncludeFilter = True
        End With

        ' The marketing plan filter reads f.mrkt_plan, written by slot 57.
        intFilter = intFilter + 1
        With gacFilterFields(intFilter)
            .DataType = 21
            .TabType = CStr(67)
            .SQLStatement = -1
            .TempTableSQL = "AND f.mrkt_plan = " & strMP & ".mrkt_plan"
            .IncludeFilter = True
        End With

        ' The No Encounter for filter appends " and enc_days >= " with a user-entered value, and
        ' enc_days comes from slot 64. Unlike the other filters, it starts with IncludeFilter set
        ' to False.
        intFilter = intFilter + 1
        With gacFilterFields(intFilter)
            .SQLInfo = " and enc_days >= "
            .DataType = 36
            .FormatString = Nothing
            .DefaultData = "none" ' (userdefined)
            .CaptionInfo = "No Encounter for"
            .SQLStatement = -1
            .IncludeFilter = False
        End With

        ' ReDim Preserve trims the array to the number of filters actually built. The earlier
        ' ReDim used the exact count, 17 or 19, so this normally leaves the size unchanged, but it
        ' keeps the bound right if a block is removed.
        ReDim Preserve gacFilterFields(intFilter)

        ''''''''''''''''''''''''''''''''''''''
        ' Setup trans records
        ''''''''''''''''''''''''''''''''''''''
        gcTrans = New MITAREXTransType

        ' gcTrans is replaced with a new object, and Init is called before any property is set.
        ' Table gives the working table the alias f, which the -1 filter fragments and the
        ' f.-qualified columns rely on. Where is left as Nothing.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = strCH & " f"
            .Columns = "practice_name, location_name, location_subgrouping1_desc, location_subgrouping2_desc, enc_nbr, begin_date_of_service, " &
                        "f.name, f.person_nbr, f.address_line_1, f.address_line_2, f.city, f.state, f.zip, f.country_id, f.county_desc, " &
                        "sex_desc, date_of_birth, patient_age_unformatted, patient_age_dos_unformatted, med_rec_nbr, ssn, " &
                        "patient_type_desc, guar_name, guar_person_nbr, guar_address_line_1, guar_address_line_2, guar_city, " &
                        "guar_state, guar_zip, guar_country_id, guar_home_phone, guar_day_phone, patient_guar_relation, case_num, case_desc, case_sts, " &
                        "case_emp_name, "
            .Columns = .Columns & "payer_name, precert_nbr, payer_subgrouping1_desc, payer_subgrouping2_desc, financial_class_desc, primary_phys_name, attend_phys_name, provider_subgrp1_desc, provider_subgrp2_desc, " &
                        "admit_provider_name, consult1_provider_name, consult2_provider_name, refer_provider_name, " &
                        "refer_address_line_1, refer_address_line_2, refer_city, refer_state, refer_zip, refer_country_id, refer_county_desc, " &
                        "supervisor_provider_name, facility_name, " &
                        "onset_date, onset_time, accident_code, auto_accd_loc, patient_status_desc, patient_status_reason_desc, " &
                        "fqhc_enc_ind, ud_demo1, ud_demo2, ud_demo3, ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, " &
                        "ud_demo10, ud_demo11, ud_demo12, ud_demo13, ud_demo14, family_size_nbr, family_annual_income, "

            .Columns = .Columns & "pat_prov_name_1, pat_prov_name_2, " &
                        "pat_prov_name_3, pat_prov_name_4, pat_prov_name_5, pat_prov_name_6, pat_prov_name_7, " &
                        "pat_prov_name_8, pat_prov_name_9, pat_prov_name_10, pat_prov_name_11, pat_prov_name_12, " &
                        "user_defined1, user_defined2, user_defined3, user_defined4, marketing_desc, marketing_plan_desc, " &
                        "mrkt_comments, mrkt_details, "
            .Columns = .Columns & "uds_homeless_status_desc, uds_migrant_worker_status_desc, " &
                        "uds_language_barrier_desc, uds_primary_med_coverage_desc, race_desc, ethnicity_desc, " &
                        "uds_tribal_affiliation_desc, uds_blood_quantum_desc, uds_school_hlth_ctr_desc, " &
                        "uds_pub_hsng_pri_care_desc, uds_veteran_status_desc, uds_consent_to_treat_ind, " &
                        "poverty_pct, poverty_cat, "
            .Columns = .Columns & "f.create_timestamp, f.created_by_desc, " &
                        "f.modify_timestamp, f.modified_by_desc, f.practice_id, person_id, source_id "
            .Where = Nothing
            ' The order practice_name, location_name, enc_nbr matches the first two report
            ' columns, which group and page-break on practice and location with SortOrder 1 and 2.
            .OrderBy = "order by practice_name, location_name, enc_nbr"
        End With

        ''''''''''''''''''''''''''''
        'Section to populate the report columns.
        ''''''''''''''''''''''''''''

        ReDim gacColumns(121)
        ' 121 is the exact number of columns defined below; the four user-defined fields count
        ' once each, because both branches add exactly one column. Every column starts with
        ' FilterType 6 unless its block sets another value. Adding a column requires raising this
        ' bound, because nothing re-dimensions the array afterwards.
        For inti = 1 To UBound(gacColumns)
            gacColumns(inti) = New MITAREXReportColumns
            gacColumns(inti).FilterType = 6
        Next

        ' intj is the running column index. Each block increments it before use, so block order is
        ' display order.
        intj = 1

        ' Set up the sections for the report
        With gacColumns(intj)
            ' Practice name is the outermost sort and group level, with a page break for each
            ' practice.
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = 4
            .PageBreak = True
            .ColumnGroupBy = True
            .ColumnAlias = 1
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = 5
            .PageBreak = True
            .ColumnGroupBy = True
            .ColumnAlias = 73
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            ' The location subgroup captions come from MMGetLocationSubGrp1Name and
            ' MMGetLocationSubGrp2Name rather than fixed text. The payer and provider subgroup
            ' columns further down do the same with their own functions.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .ColumnAlias = 75
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .ColumnAlias = 76
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "E/I"
            .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "enc_nbr"
            .ColumnAlias = 91
            .ColumnFormat = "############"
            .FilterType = 3
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Dt of Svc"
            .ColumnWidth = 58
            .FilterColumn = "begin_date_of_service"
            .FormatCol = 13
            .ColumnAlias = 114
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Name"
            .ColumnWidth = 106
            .FilterColumn = "f.name"
            .ColumnAlias = 94
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 69
            .FilterColumn = "f.person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
            ' Person number gets SortOrder 3, after practice and location.
            .SortOrder = 3
        End With
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "f.address_line_1"
            .ColumnAlias = 9
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "f.address_line_2"
            .ColumnAlias = 10
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "f.city"
            .ColumnAlias = 95
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "f.state"
            .ColumnAlias = 255
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            ' Zip's FilterColumn names two columns, zip and country_id; the guarantor and
            ' referring zip columns use the same pairing.
            .FilterColumn = "f.zip, f.country_id"
            .FormatCol = 75
            .ColumnAlias = 96
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "f.county_desc"
            .ColumnAlias = 15
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 80
            .FilterColumn = "sex_desc"
            .FilterType = 6
            .ColumnAlias = 8
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "f.date_of_birth"
            .FormatCol = 13
            .ColumnAlias = 97
            .FilterType = 2
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 69
            ' Both age columns show the values computed at insert; for rows with a person
            ' guarantor, slot 39 has recomputed them.
            .FilterColumn = "patient_age_unformatted"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2438
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 69
            .FilterColumn = "patient_age_dos_unformatted"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2471
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Md Rc"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            .FormatCol = 87
            .ColumnAlias = 214
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "SSN"
            .ColumnWidth = 0
            .FilterColumn = "ssn"
            .FormatCol = 7
            .ColumnAlias = 7
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Pat Type"
            .ColumnWidth = 0
            .FilterColumn = "patient_type_desc"
            .ColumnAlias = 99
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Guar Name"
            .ColumnWidth = 0
            .FilterColumn = "f.guar_name"
            .ColumnAlias = 3
        End With

        ' The Acct Nbr column shows acct_nbr, which only slot 43 writes.
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Acct Nbr"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterType = 3
            .FilterColumn = "acct_nbr"
            .ColumnAlias = 4
            .ColumnFormat = "############"
        End With
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Guar Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "f.guar_person_nbr"
            .ColumnAlign = 2
            .FormatCol = 9
            .ColumnAlias = 1688
        End With
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Guar Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "f.guar_address_line_1"
            .ColumnAlias = 53
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Guar Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "f.guar_address_line_2"
            .ColumnAlias = 215
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Guar City"
            .ColumnWidth = 0
            .FilterColumn = "f.guar_city"
            .ColumnAlias = 217
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Guar State"
            .ColumnWidth = 0
            .FilterColumn = "f.guar_state"
            .ColumnAlias = 216
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Guar Zip"
            .ColumnWidth = 0
            .FilterColumn = "f.guar_zip, f.guar_country_id"
            .FormatCol = 75
            .ColumnAlias = 218
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Guar Hm Phone"
            .ColumnWidth = 0
            .FilterColumn = "guar_home_phone"
            .FormatCol = 5
            .ColumnAlias = 219
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Guar Day Phone"
            .ColumnWidth = 0
            .FilterColumn = "guar_day_phone"
            .FormatCol = 5
            .ColumnAlias = 520
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Guar Relationship"
            .ColumnWidth = 0
            .FilterColumn = "patient_guar_relation"
            .ColumnAlias = 221
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Case Nbr"
            .ColumnWidth = 0
            .FilterColumn = "case_num"
            ' Case Nbr gets FilterType 3 only with case management on; otherwise it keeps the
            ' default 6 from the setup loop. Case Sts below switches between 6 and 1 instead.
            If gcODBC.GetPracticePref(PreferenceKeyID.USE_FUTURE_CASEMGT_FUNC, False) Then
                .FilterType = 3
            End If
            .ColumnAlign = 2
            .ColumnAlias = 2188
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Case Desc"
            .ColumnWidth = 0
            .FilterColumn = "case_desc"
            .ColumnAlias = 2189
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Case Sts"
            .ColumnWidth = 0
            .FilterColumn = "case_sts"
            If gcODBC.GetPracticePref(PreferenceKeyID.USE_FUTURE_CASEMGT_FUNC, False) Then
                .FilterType = 6
            Else
                .FilterType = 1
            End If
            .ColumnAlias = 2190
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Case Emp"
            .ColumnWidth = 0
            .FilterColumn = "case_emp_name"
            .ColumnAlias = 2191
        End With

        intj = intj + 1
        With gacColumns(intj)
            ' Payer Name shows slot 7's payer name or, for rows with no payer_id, slot 9's
            ' caption.
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .ColumnAlias = 263
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Auth Cd"
            .ColumnWidth = 0
            .FilterColumn = "precert_nbr"
            .ColumnAlias = 253
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = GetPayerSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping1_desc"
            .ColumnAlias = 79
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = GetPayerSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping2_desc"
            .ColumnAlias = 80
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Fin Class"
            .ColumnWidth = 80
            ' Fin Class likewise shows slot 8's description or slot 9's caption.
            .FilterColumn = "financial_class_desc"
            .ColumnAlias = 153
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Prim Care Phys"
            .ColumnWidth = 80
            .FilterColumn = "primary_phys_name"
            .ColumnAlias = 592
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Enc Rendering"
            .ColumnWidth = 0
            .FilterColumn = "attend_phys_name"
            .EmptyText = "<No Rendering>"
            .ColumnAlias = 157
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .ColumnAlias = 77
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .ColumnAlias = 78
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            ' The admitting and two consult columns show names from slots 11 to 13 where a
            ' provider matched, otherwise the names selected by the INSERTs.
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "admit_provider_name"
            .ColumnAlias = 159
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult1_provider_name"
            .ColumnAlias = 160
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult2_provider_name"
            .ColumnAlias = 161
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Enc Referring"
            .ColumnWidth = 0
            .FilterColumn = "refer_provider_name"
            .ColumnAlias = 162
        End With

        intj = intj + 1
        With gacColumns(intj)
            ' The referring address, city, state, zip and country columns are written only by slot
            ' 10, so they are NULL for rows without a matching referring provider.
            .ColumnName = "Enc Referring Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "f.refer_address_line_1"
            .ColumnAlias = 1788
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Enc Referring Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "f.refer_address_line_2"
            .ColumnAlias = 1789
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Enc Referring City"
            .ColumnWidth = 0
            .FilterColumn = "f.refer_city"
            .FilterType = 6
            .ColumnAlias = 1790
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Enc Referring State"
            .ColumnWidth = 0
            .FilterColumn = "f.refer_state"
            .ColumnAlias = 1791
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Enc Referring Zip"
            .ColumnWidth = 0
            .FilterColumn = "f.refer_zip, f.refer_country_id"
            .FilterType = 6
            .FormatCol = 75
            .ColumnAlias = 1792
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Ref County"
            .ColumnWidth = 0
            .FilterColumn = "f.refer_county_desc"
            .ColumnAlias = 1793
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "supervisor_provider_name"
            .ColumnAlias = 165
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Facility"
            .ColumnWidth = 0
            .FilterColumn = "facility_name"
            .ColumnAlias = 208
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Onset Dt"
            .ColumnWidth = 0
            .FilterColumn = "onset_date"
            .FormatCol = 13
            .ColumnAlias = 166
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Onset Tm"
            .ColumnWidth = 0
            .FilterColumn = "onset_time"
            .ColumnAlias = 167
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Acc Occur Cd"
            .ColumnWidth = 0
            .FilterColumn = "accident_code"
            .ColumnAlias = 264
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Acc Occur St"
            .ColumnWidth = 0
            .FilterColumn = "auto_accd_loc"
            .ColumnAlias = 265
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Pat Sts"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_desc"
            .ColumnAlias = 175
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Pat Sts Rsn"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_reason_desc"
            .ColumnAlias = 176
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Qual Enc"
            .ColumnWidth = 0
            .FilterColumn = "fqhc_enc_ind"
            .FilterType = 6
            .FormatCol = 45
            .ColumnAlias = 177
        End With

        ' The fourteen ud_demo columns take their captions from the PATIENT_UD1 to PATIENT_UD14
        ' enterprise preferences. In VB a string compared with Nothing is treated as empty, so a
        ' blank or all-space preference gives the generic name and width -1, the width the hidden
        ' id columns at the end also use. A preference with text gives that text and width 0.
        strENC = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_UD1, False)

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strENC) <> Nothing, strENC, "ud_demo1")
            .ColumnWidth = IIf(Trim(strENC) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo1"
            .ColumnAlias = 181
        End With

        strENC = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_UD2, False)

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strENC) <> Nothing, strENC, "ud_demo2")
            .ColumnWidth = IIf(Trim(strENC) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo2"
            .ColumnAlias = 182
        End With

        strENC = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_UD3, False)

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strENC) <> Nothing, strENC, "ud_demo3")
            .ColumnWidth = IIf(Trim(strENC) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo3"
            .ColumnAlias = 183
        End With

        strENC = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_UD4, False)

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strENC) <> Nothing, strENC, "ud_demo4")
            .ColumnWidth = IIf(Trim(strENC) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo4"
            .ColumnAlias = 184
        End With

        strENC = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_UD5, False)

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strENC) <> Nothing, strENC, "ud_demo5")
            .ColumnWidth = IIf(Trim(strENC) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo5"
            .ColumnAlias = 185
        End With

        strENC = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_UD6, False)

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strENC) <> Nothing, strENC, "ud_demo6")
            .ColumnWidth = IIf(Trim(strENC) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo6"
            .ColumnAlias = 186
        End With

        strENC = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_UD7, False)

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strENC) <> Nothing, strENC, "ud_demo7")
            .ColumnWidth = IIf(Trim(strENC) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo7"
            .ColumnAlias = 187
        End With

        strENC = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_UD8, False)

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strENC) <> Nothing, strENC, "ud_demo8")
            .ColumnWidth = IIf(Trim(strENC) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo8"
            .ColumnAlias = 188
        End With

        strENC = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_UD9, False)

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strENC) <> Nothing, strENC, "ud_demo9")
            .ColumnWidth = IIf(Trim(strENC) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo9"
            .ColumnAlias = 189
        End With

        strENC = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_UD10, False)

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strENC) <> Nothing, strENC, "ud_demo10")
            .ColumnWidth = IIf(Trim(strENC) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo10"
            .ColumnAlias = 190
        End With

        strENC = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_UD11, False)

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strENC) <> Nothing, strENC, "ud_demo11")
            .ColumnWidth = IIf(Trim(strENC) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo11"
            ' The ud_demo11 to ud_demo14 columns set SQLStatement to the number, as a string, of
            ' the slot (80 to 83) whose UPDATE fills their description.
            .SQLStatement = "80"
            .ColumnAlias = 2570
        End With

        strENC = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_UD12, False)

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strENC) <> Nothing, strENC, "ud_demo12")
            .ColumnWidth = IIf(Trim(strENC) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo12"
            .SQLStatement = "81"
            .ColumnAlias = 2571
        End With

        strENC = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_UD13, False)

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strENC) <> Nothing, strENC, "ud_demo13")
            .ColumnWidth = IIf(Trim(strENC) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo13"
            .SQLStatement = "82"
            .ColumnAlias = 2572
        End With

        strENC = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_UD14, False)

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strENC) <> Nothing, strENC, "ud_demo14")
            .ColumnWidth = IIf(Trim(strENC) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo14"
            .SQLStatement = "83"
            .ColumnAlias = 2573
        End With

        ' Family size and income come from the family info row effective on the setup date, which
        ' the INSERTs join through the patient's head of household.
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Fm Sz"
            .ColumnWidth = 60
            .FilterColumn = "family_size_nbr"
            .ColumnAlias = 47
            .ColumnAlign = 2
            .FilterType = 3
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Fm Inc"
            .ColumnWidth = 60
            .FilterColumn = "family_annual_income"
            .ColumnAlias = 48
            .ColumnAlign = 2
            .FormatCol = 11
            .FilterType = 5
        End With



        ' Poverty
        intj = intj + 1
        ' Pct Poverty and Poverty Cat show what slot 76 wrote; rows whose family fell in no
        ' bracket show NULL.
        With gacColumns(intj)
            .ColumnName = "Pct Poverty"
            .ColumnWidth = 0
            .FilterColumn = "poverty_pct"
            .FilterType = 3
            .ColumnAlias = 2436
            .ColumnAlign = 2
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Poverty Cat"
            .ColumnWidth = 0
            .FilterColumn = "poverty_cat"
            .FilterType = 6
            .ColumnAlias = 2437
        End With



        ' End Poverty

        strPR = gcODBC.GetPracticePref(PreferenceKeyID.PPAT1, False)
        ' strPR held the PR temp table name and is reused from here for the PPAT1 to PPAT12
        ' captions. The filter fragments already contain the table name, so they are not affected.
        ' Each patient provider column uses the same blank test as the ud_demo columns.
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strPR) <> Nothing, strPR, "Pat Prov1")
            .ColumnWidth = IIf(Trim(strPR) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_1"
            .ColumnAlias = 1689
        End With

        strPR = gcODBC.GetPracticePref(PreferenceKeyID.PPAT2, False)
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strPR) <> Nothing, strPR, "Pat Prov2")
            .ColumnWidth = IIf(Trim(strPR) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_2"
            .ColumnAlias = 1690
        End With

        strPR = gcODBC.GetPracticePref(PreferenceKeyID.PPAT3, False)
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strPR) <> Nothing, strPR, "Pat Prov3")
            .ColumnWidth = IIf(Trim(strPR) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_3"
            .ColumnAlias = 1691
        End With

        strPR = gcODBC.GetPracticePref(PreferenceKeyID.PPAT4, False)
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strPR) <> Nothing, strPR, "Pat Prov4")
            .ColumnWidth = IIf(Trim(strPR) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_4"
            .ColumnAlias = 1692
        End With

        strPR = gcODBC.GetPracticePref(PreferenceKeyID.PPAT5, False)
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strPR) <> Nothing, strPR, "Pat Prov5")
            .ColumnWidth = IIf(Trim(strPR) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_5"
            .ColumnAlias = 1693
        End With

        strPR = gcODBC.GetPracticePref(PreferenceKeyID.PPAT6, False)
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strPR) <> Nothing, strPR, "Pat Prov6")
            .ColumnWidth = IIf(Trim(strPR) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_6"
            .ColumnAlias = 1694
        End With

        strPR = gcODBC.GetPracticePref(PreferenceKeyID.PPAT7, False)
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strPR) <> Nothing, strPR, "Pat Prov7")
            .ColumnWidth = IIf(Trim(strPR) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_7"
            .ColumnAlias = 1695
        End With

        strPR = gcODBC.GetPracticePref(PreferenceKeyID.PPAT8, False)
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strPR) <> Nothing, strPR, "Pat Prov8")
            .ColumnWidth = IIf(Trim(strPR) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_8"
            .ColumnAlias = 1696
        End With

        strPR = gcODBC.GetPracticePref(PreferenceKeyID.PPAT9, False)
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strPR) <> Nothing, strPR, "Pat Prov9")
            .ColumnWidth = IIf(Trim(strPR) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_9"
            .ColumnAlias = 1697
        End With

        strPR = gcODBC.GetPracticePref(PreferenceKeyID.PPAT10, False)
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strPR) <> Nothing, strPR, "Pat Prov10")
            .ColumnWidth = IIf(Trim(strPR) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_10"
            .ColumnAlias = 1698
        End With

        strPR = gcODBC.GetPracticePref(PreferenceKeyID.PPAT11, False)
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strPR) <> Nothing, strPR, "Pat Prov11")
            .ColumnWidth = IIf(Trim(strPR) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_11"
            .ColumnAlias = 1699
        End With

        strPR = gcODBC.GetPracticePref(PreferenceKeyID.PPAT12, False)
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(Trim(strPR) <> Nothing, strPR, "Pat Prov12")
            .ColumnWidth = IIf(Trim(strPR) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_12"
            .ColumnAlias = 1700
        End With

        strENC = gcODBC.GetPracticePref(PreferenceKeyID.PUSERFIELD1, False)
        ' The four user-defined columns use a different test: strENC = Nothing is true for Nothing
        ' or an empty string but not for spaces, so an all-space preference becomes the caption.
        ' With no caption the column is named after its field and gets width -1. Otherwise it gets
        ' the caption, width 0 and FilterType 6. Both branches add one column with the same alias.
        If strENC = Nothing Then
            intj = intj + 1
            With gacColumns(intj)
                .ColumnName = "user_defined1"
                .ColumnWidth = -1
                .FilterColumn = "user_defined1"
                .ColumnAlias = 286
            End With
        Else
            intj = intj + 1
            With gacColumns(intj)
                .ColumnName = strENC
                .ColumnWidth = 0
                .FilterColumn = "user_defined1"
                .FilterType = 6
                .ColumnAlias = 286
            End With
        End If
        strENC = gcODBC.GetPracticePref(PreferenceKeyID.PUSERFIELD2, False)
        If strENC = Nothing Then
            intj = intj + 1
            With gacColumns(intj)
                .ColumnName = "user_defined2"
                .ColumnWidth = -1
                .FilterColumn = "user_defined2"
                .ColumnAlias = 287
            End With
        Else
            intj = intj + 1
            With gacColumns(intj)
                .ColumnName = strENC
                .ColumnWidth = 0
                .FilterColumn = "user_defined2"
                .FilterType = 6
                .ColumnAlias = 287
            End With
        End If
        strENC = gcODBC.GetPracticePref(PreferenceKeyID.PUSERFIELD3, False)
        If strENC = Nothing Then
            intj = intj + 1
            With gacColumns(intj)
                .ColumnName = "user_defined3"
                .ColumnWidth = -1
                .FilterColumn = "user_defined3"
                .ColumnAlias = 288
            End With
        Else
            intj = intj + 1
            With gacColumns(intj)
                .ColumnName = strENC
                .ColumnWidth = 0
                .FilterColumn = "user_defined3"
                .FilterType = 6
                .ColumnAlias = 288
            End With
        End If
        strENC = gcODBC.GetPracticePref(PreferenceKeyID.PUSERFIELD4, False)
        If strENC = Nothing Then
            intj = intj + 1
            With gacColumns(intj)
                .ColumnName = "user_defined4"
                .ColumnWidth = -1
                .FilterColumn = "user_defined4"
                .ColumnAlias = 289
            End With
        Else
            intj = intj + 1
            With gacColumns(intj)
                .ColumnName = strENC
                .ColumnWidth = 0
                .FilterColumn = "user_defined4"
                .FilterType = 6
                .ColumnAlias = 289
            End With
        End If

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Mrkt Plan Name"
            .ColumnWidth = 0
            .FilterColumn = "marketing_desc"
            .ColumnAlias = 1036
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Mrkt Plan Type"
            .ColumnWidth = 0
            .FilterColumn = "marketing_plan_desc"
            .ColumnAlias = 1037
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Mrkt Desc"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_comments"
            .ColumnAlias = 1038
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Mrkt Comments"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_details"
            .ColumnAlias = 1794
        End With

        ' Each UDS column reads the UDS enterprise preference twice, once for the caption and once
        ' for the width. When the preference is off, the caption falls back to the field name and
        ' the width to -1.
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), "Homeless Status", "uds_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), 0, -1)
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = 0
            .ColumnAlias = 404
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), "Migrant Worker", "uds_migrant_worker_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), 0, -1)
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = 0
            .ColumnAlias = 405
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), "Language Barrier", "uds_language_barrier_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), 0, -1)
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = 0
            .ColumnAlias = 406
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), "Primary Medical", "uds_primary_med_coverage_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), 0, -1)
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = 0
            .ColumnAlias = 407
        End With

        ' Race also carries SQLStatement "69", the slot that fills race_desc through
        ' dbo.fn_get_person_race.
        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), "Race", "race_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), 0, -1)
            .FilterColumn = "race_desc"
            .ColumnAlign = 0
            .SQLStatement = "69"
            .ColumnAlias = 2283
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), "Ethnicity", "ethnicity_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), 0, -1)
            .FilterColumn = "ethnicity_desc"
            .ColumnAlign = 0
            .ColumnAlias = 2284
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), 0, -1)
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = 0
            .ColumnAlias = 2285
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), "Blood Quantum", "uds_blood_quantum_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), 0, -1)
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = 0
            .ColumnAlias = 2286
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), 0, -1)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = 0
            .ColumnAlias = 2203
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), 0, -1)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = 0
            .ColumnAlias = 2202
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), 0, -1)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = 0
            .ColumnAlias = 2287
        End With

        intj = intj + 1
        With gacColumns(intj)
            ' The consent column shows the raw uds_consent_to_treat_ind value; no statement looks
            ' up a description for it.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_ind"
            .FormatCol = 45
            .ColumnAlias = 2288
        End With

        intj = intj + 1
        With gacColumns(intj)
            ' The four audit columns show the encounter's create and modify timestamps and the
            ' user names written by slots 78 and 79.
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "f.create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 201
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "f.created_by_desc"
            .ColumnAlias = 202
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "f.modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 203
            .FilterType = 9
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "f.modified_by_desc"
            .ColumnAlias = 204
        End With

        intj = intj + 1
        With gacColumns(intj)
            ' The last three columns are hidden with width -1 and carry the practice, person and
            ' source ids of each row.
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "f.practice_id"
            .ColumnAlias = 68
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            .ColumnType = 7
            .FilterColumn = "person_id"
            .ColumnAlias = 205
            .FilterType = 1
        End With

        intj = intj + 1
        With gacColumns(intj)
            ' source_id holds pe.enc_id from the INSERTs, and this is the only column marked as a
            ' DrillColumn.
            .ColumnName = "SourceID (Hidden)"
            .ColumnWidth = -1
            .DrillColumn = True
            .ColumnType = 6
            .FilterColumn = "source_id"
            .ColumnAlias = 207
            .FilterType = 1
        End With

' CleanUp runs both on the normal path and after ErrorHandling, so gcMisc.ReRaiseError is called
' whether or not an error occurred, before the helper object is released and the sub exits.
CleanUp:
        gcMisc.ReRaiseError()
        MITAREXReportFunc = Nothing
        Exit Sub
' ErrorHandling passes Err to gcMisc.MMErrorMsg along with the two name strings shown, then jumps
' to CleanUp instead of resuming, so setup stops at the failing statement.
ErrorHandling:
        gcMisc.MMErrorMsg(Err, "modUndupedPatients", "NGUndupedPatients")
        GoTo CleanUp
    End Sub
End Module
