' Builds, but does not run, everything the insurance aging report needs: a list of selection temp
' tables, an ordered array of 141 SQL statements, the filter rows that add user criteria to
' particular statements, and the final select. Charges, invoices and unapplied transactions are
' copied into one work table. Later statements fill in its balances, ages, aging buckets, names
' and descriptions, and the final select reads that table under alias f. All results are handed
' over through shared module-level arrays and objects, so statement slots must run in index order:
' later slots read columns that earlier ones fill.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings

Partial Module modInsAging

#Region " Module Globals "

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Module Globals
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Name: NGSetupInsAgingAnalysis
    ' Abstract: Sets up the definitions, filters, tables, etc.
    '           needed to run the Report.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub NGSetupInsAgingAnalysis()
        ' lyI is the Short counter reused by every fill loop. Every array here is filled from
        ' index 1 upward, so element 0 is never given an object, and any new loop over these
        ' arrays should also start at 1.
        Dim lyI As Short
        Dim lsFinClass As String
        Dim lsFC As String
        Dim lsPayer As String
        Dim lsPhysic As String
        Dim lsFinAR As String
        Dim lsLocation As String
        Dim lsTrans As String 'c9
        Dim lsDiagnosis As String 'c9
        Dim lsAR_L1 As String 'c9
        Dim lsAR_L2 As String 'c9
        Dim lsAR_P1 As String 'c9
        Dim lsAR_P2 As String 'c9
        Dim lsAR_A1 As String 'c9
        Dim lsAR_A2 As String
        Dim lsSI As String 'c9
        Dim lsMP As String 'c9
        Dim lsPS As String 'c9
        Dim lsSF As String 'c9
        Dim lsSV As String

        Dim lsS1 As String 'c9
        Dim lsS2 As String 'c9
        Dim lsDC As String 'c9

        Dim lsProc As String

        ' lc is used only to read mmReportMaxAge as the default upper bound of the Aging Days
        ' filter, and it is released at the end of the procedure.
        Dim lc As New MITAREXReportFunctions

        ' The process date comes from the database server rather than the client clock, formatted
        ' YYYYMMDD to match the char(8) date columns such as closing_date. Quoted, it becomes the
        ' default bound of every "Process Date" filter row. Because YYYYMMDD text sorts in
        ' calendar order, a plain <= on the char column compares dates correctly.
        Dim lsProcessDate As String = gcODBC.DBGetDateTime("YYYYMMDD")
        ' gacTempTbls is cleared here and reallocated just below. The statement and filter arrays
        ' are cleared in the same way immediately before they are filled.
        gacTempTbls = Nothing
        Dim lsSQL As String

        ' The PayerType practice preference sets how many temp tables are registered: 23 slots
        ' when it is on, 22 when it is off. The extra slot is the last one and is filled only
        ' under the same test further down. Both tests must stay the same, or slot 23 would either
        ' stay an empty object or be written past the end of the array.
        If CBool(gcODBC.GetPracticePref(PreferenceKeyID.PayerType, False)) Then
            ReDim gacTempTbls(23)
        Else
            ReDim gacTempTbls(22)
        End If
        ' Every slot from 1 up gets a new BelraVo so the With blocks below can set its properties
        ' without a null reference.
        For lyI = 1 To UBound(gacTempTbls)
            gacTempTbls(lyI) = New BelraVo
        Next lyI

        ' GetRptTempTableName turns each two-letter code into a table name. Each name is used both
        ' to register the table in gacTempTbls and inside the SQL text and filter join conditions
        ' below. Keeping one variable per code keeps all references to a table identical.
        lsFinClass = gcReportMisc.GetRptTempTableName("FA")
        lsFC = gcReportMisc.GetRptTempTableName("FC")
        lsProc = gcReportMisc.GetRptTempTableName("PR")
        lsPhysic = gcReportMisc.GetRptTempTableName("AP")
        lsFinAR = gcReportMisc.GetRptTempTableName("RF")
        lsLocation = gcReportMisc.GetRptTempTableName("LO")
        lsPayer = gcReportMisc.GetRptTempTableName("PY")
        lsTrans = gcReportMisc.GetRptTempTableName("TR")
        lsAR_L1 = gcReportMisc.GetRptTempTableName("L1")
        lsAR_L2 = gcReportMisc.GetRptTempTableName("L2")
        lsAR_P1 = gcReportMisc.GetRptTempTableName("P1")
        lsAR_P2 = gcReportMisc.GetRptTempTableName("P2")
        lsDiagnosis = gcReportMisc.GetRptTempTableName("DG")
        lsAR_A1 = gcReportMisc.GetRptTempTableName("A1")
        lsAR_A2 = gcReportMisc.GetRptTempTableName("A2")
        lsSI = gcReportMisc.GetRptTempTableName("SI")
        lsMP = gcReportMisc.GetRptTempTableName("MP")
        lsPS = gcReportMisc.GetRptTempTableName("PS")
        lsSF = gcReportMisc.GetRptTempTableName("SF")
        lsSV = gcReportMisc.GetRptTempTableName("SV")
        lsS1 = gcReportMisc.GetRptTempTableName("S1")
        lsS2 = gcReportMisc.GetRptTempTableName("S2")
        lsDC = gcReportMisc.GetRptTempTableName("DC")

        ' Slot 1 is the main work table. Every insert and update targets it, and the final select
        ' reads it as f. It shares mmTransientType with the transaction-total table in slot 4. The
        ' remaining slots carry a RptTempTableType that the filter rows below repeat in TabType
        ' when they join that table.
        With gacTempTbls(1)
            .TempTblName = lsFinClass
            .TempTblType = RptTempTableType.mmTransientType
            .TempTblAll = True
        End With
        With gacTempTbls(2)
            .TempTblName = lsFC
            .TempTblType = RptTempTableType.mmFinancialClassType
            .TempTblAll = True
        End With
        ' The practice selection table is the only one registered with TempTblAll set to False.
        ' Every other slot sets it to True.
        With gacTempTbls(3)
            .TempTblName = lsProc
            .TempTblType = RptTempTableType.mmPracticeType
            .TempTblAll = False
        End With
        With gacTempTbls(4)
            .TempTblName = lsTrans
            .TempTblType = RptTempTableType.mmTransientType
            .TempTblAll = True
        End With
        With gacTempTbls(5)
            .TempTblName = lsPhysic
            .TempTblType = RptTempTableType.mmProviderType
            .TempTblAll = True
        End With
        ' This payer table is joined by the filter rows on ep.payer_id for the charge inserts in
        ' slots 2 to 4, and on pe.cob1_payer_id for the unapplied-visit insert in slot 14.
        With gacTempTbls(6)
            .TempTblName = lsPayer
            .TempTblType = RptTempTableType.mmPayerTypeFromPayments
            .TempTblAll = True
        End With
        With gacTempTbls(7)
            .TempTblName = lsLocation
            .TempTblType = RptTempTableType.mmLocationType
            .TempTblAll = True
        End With
        ' Slots 8 to 22 register the payer, service and provider subgroup tables, diagnosis,
        ' service item, marketing plan, patient status, sliding fee, supervising provider,
        ' diagnosis subgroup and diagnosis category selections. Each is named from its own code
        ' above.
        With gacTempTbls(8)
            .TempTblName = lsAR_L1
            .TempTblType = RptTempTableType.mmPayerSubgroup1
            .TempTblAll = True
        End With
        With gacTempTbls(9)
            .TempTblName = lsAR_L2
            .TempTblType = RptTempTableType.mmPayerSubgroup2
            .TempTblAll = True
        End With
        With gacTempTbls(10)
            .TempTblName = lsAR_P1
            .TempTblType = RptTempTableType.mmServiceSubgroup1
            .TempTblAll = True
        End With
        With gacTempTbls(11)
            .TempTblName = lsAR_P2
            .TempTblType = RptTempTableType.mmServiceSubgroup2
            .TempTblAll = True
        End With
        With gacTempTbls(12)
            .TempTblName = lsDiagnosis
            .TempTblType = RptTempTableType.mmDiagnosisType
            .TempTblAll = True
        End With
        With gacTempTbls(13)
            .TempTblName = lsAR_A1
            .TempTblType = RptTempTableType.mmProviderSubgroup1
            .TempTblAll = True
        End With
        With gacTempTbls(14)
            .TempTblName = lsAR_A2
            .TempTblType = RptTempTableType.mmProviderSubgroup2
            .TempTblAll = True
        End With
        With gacTempTbls(15)
            .TempTblName = lsSI
            .TempTblType = RptTempTableType.mmSrvcItemType
            .TempTblAll = True
        End With
        With gacTempTbls(16)
            .TempTblName = lsMP
            .TempTblType = RptTempTableType.mmMarketingPlanType
            .TempTblAll = True
        End With
        With gacTempTbls(17)
            .TempTblName = lsPS
            .TempTblType = RptTempTableType.mmPatientStatusType
            .TempTblAll = True
        End With
        With gacTempTbls(18)
            .TempTblName = lsSF
            .TempTblType = RptTempTableType.mmSlidingFeeType
            .TempTblAll = True
        End With
        With gacTempTbls(19)
            .TempTblName = lsSV
            .TempTblType = RptTempTableType.mmSupervisingProvider
            .TempTblAll = True
        End With
        With gacTempTbls(20)
            .TempTblName = lsS1
            .TempTblType = RptTempTableType.mmDiagnosisSubgroup1
            .TempTblAll = True
        End With
        With gacTempTbls(21)
            .TempTblName = lsS2
            .TempTblType = RptTempTableType.mmDiagnosisSubgroup2
            .TempTblAll = True
        End With
        With gacTempTbls(22)
            .TempTblName = lsDC
            .TempTblType = RptTempTableType.mmDiagnosisCategory
            .TempTblAll = True
        End With
        ' Slot 23 holds the table named from the "RF" code with type mmReferralProvType. The
        ' filter rows that join on c.referring_id use this same name for the charge and invoice
        ' inserts.
        If CBool(gcODBC.GetPracticePref(PreferenceKeyID.PayerType, False)) Then
            With gacTempTbls(23)
                .TempTblName = lsFinAR
                .TempTblType = RptTempTableType.mmReferralProvType
                .TempTblAll = True
            End With
        End If

        ' gacTransTS holds the statements to run, one per slot from 1 to 141. gayFilterSQLType
        ' holds one byte per slot with the same index. Both are sized together, so adding a
        ' statement means raising both bounds and filling the new slot in each.
        gacTransTS = Nothing
        ReDim gacTransTS(141)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(141)
        ' Every slot gets an empty statement object and filter type 1. Several slots are later
        ' given Nothing as their Sql, but their objects remain, so slot numbers never shift.
        For lyI = 1 To UBound(gacTransTS)
            gacTransTS(lyI) = New MITAREXTransTSType
            gayFilterSQLType(lyI) = CType(1, Byte)
        Next lyI

        ' Only slots 2–6, 13–15, 23 and 24 get a filter type other than 1. Slots 2–6 and 13–15 are
        ' the inserts that the user filter rows narrow. Slots 23 and 24 are the age updates that
        ' contain the ^1 and ^2 tokens. A statement moved to another slot must take its filter
        ' type with it.
        gayFilterSQLType(2) = CType(3, Byte)
        gayFilterSQLType(3) = CType(3, Byte)
        gayFilterSQLType(4) = CType(3, Byte)
        gayFilterSQLType(5) = CType(2, Byte)

        gayFilterSQLType(6) = CType(4, Byte)

        gayFilterSQLType(13) = CType(6, Byte)

        gayFilterSQLType(14) = CType(20, Byte)

        gayFilterSQLType(15) = CType(19, Byte)

        gayFilterSQLType(23) = CType(18, Byte)
        gayFilterSQLType(24) = CType(29, Byte)

        ' Statement 1 creates the work table with every column any later step writes. It holds ids
        ' from the inserts, description columns that later updates fill from master lists and code
        ' tables, the aging buckets, per-charge totals and the report section. Almost all columns
        ' are nullable because each insert fills only what its source has. A new column must be
        ' filled by some insert or update, and added to gcTrans.Columns if it should reach the
        ' report.
        lsSQL = gcODBC.CreateTempTableConversion(lsFinClass, Nothing)
        lsSQL = lsSQL & " (practice_id char(4) NOT NULL,"
        lsSQL = lsSQL & "practice_name varchar(40) null, location_id uniqueidentifier null, enc_id uniqueidentifier NOT NULL, enc_nbr numeric null, "
        lsSQL = lsSQL & "charge_id uniqueidentifier  NULL,"
        lsSQL = lsSQL & "rendering_provider_id uniqueidentifier NULL, "
        lsSQL = lsSQL & "phys_last_name varchar(25) NULL, phys_first_name varchar(25) NULL, phys_middle_name varchar(25) NULL,"
        lsSQL = lsSQL & "name varchar(215) NULL, address_line_1 varchar(55) null, "
        lsSQL = lsSQL & "address_line_2 varchar(55), city varchar(35) null, state varchar(3) null, zip varchar(9) null, "
        lsSQL = lsSQL & "country_id uniqueidentifier null,county_id uniqueidentifier null, county_desc varchar(100) null, "
        lsSQL = lsSQL & "financial_class uniqueidentifier null, financial_class_desc varchar(100) null, "
        lsSQL = lsSQL & "person_id uniqueidentifier NULL,charge_status char(1) null, charge_status_desc varchar(200) null, "
        ' Dates are kept as char(8) text, in line with the YYYYMMDD process date. This is why
        ' date_of_birth can be copied straight into patient_age, and why the RVU and family-info
        ' updates compare begin_date_of_service with effective dates as text.
        lsSQL = lsSQL & "begin_date_of_service char(8) NULL, last_self_pay_date char(8) null, "
        lsSQL = lsSQL & "end_date_of_service char(8) NULL, "
        lsSQL = lsSQL & "billable_timestamp datetime null, pat_resp_date char(8) null, final_bill_date char(8) null, "
        lsSQL = lsSQL & "last_bill_date char(8) null, credit_date char(8) null, service_item_lib_id uniqueidentifier NULL, "
        lsSQL = lsSQL & "service_item_id char(12) NULL, service_item_desc varchar(80) NULL,"
        lsSQL = lsSQL & "charge_amt numeric(19,2) NULL, "
        lsSQL = lsSQL & "user_defined1_amt numeric(19,2) null, "
        lsSQL = lsSQL & "user_defined2_amt numeric(19,2) null, "
        lsSQL = lsSQL & "line_item_amt numeric(19,2) null,"
        ' line_item_age is inserted as 0 by every insert. Statements 23 and 24 replace it with a
        ' day count, and statements 25–32 use it to choose the aging bucket.
        lsSQL = lsSQL & "line_item_age integer null, "
        lsSQL = lsSQL & "source_type char(1) null, source_type_desc varchar(200) null,"
        lsSQL = lsSQL & "department uniqueidentifier null, department_desc varchar(100) null, "
        lsSQL = lsSQL & "component char(1) null, component_desc varchar(200) null, modality uniqueidentifier null, modality_desc varchar(100) null, "
        lsSQL = lsSQL & "place_of_service char(2) null,place_of_service_desc varchar(200) null, revenue_code char(4) null, aftercare_days integer null,"
        lsSQL = lsSQL & "payer_id uniqueidentifier null, "
        lsSQL = lsSQL & "insured_person_id uniqueidentifier null, payer_name varchar(40) null, exception_amt numeric(19,2) null, "
        ' The seven chg_amt_* buckets and exception_amt receive line_item_amt in statements 25–32.
        ' The ranges are contiguous whole numbers and every row has an age of at least the
        ' inserted 0, so each row lands in exactly one of these eight columns.
        lsSQL = lsSQL & "chg_amt_0_30 numeric(19,2) null, "
        lsSQL = lsSQL & "chg_amt_31_60 numeric(19,2) null, "
        lsSQL = lsSQL & "chg_amt_61_90 numeric(19,2) null,"
        lsSQL = lsSQL & "chg_amt_91_120 numeric(19,2) null, "
        lsSQL = lsSQL & "chg_amt_121_150 numeric(19,2) null, "
        lsSQL = lsSQL & "chg_amt_151_180 numeric(19,2) null, "
        lsSQL = lsSQL & "chg_amt_181_up numeric(19,2) null, "
        ' unapplied_trans_y_n, exception_amt and similar columns are declared but are not written
        ' by any insert in the same statement that declares them. Each is filled only by the
        ' specific later statements that name it.
        lsSQL = lsSQL & "closing_date char(8) null, unapplied_trans_y_n char(1) null, guar_id uniqueidentifier null, "
        lsSQL = lsSQL & "admit_provider_id uniqueidentifier null, "
        lsSQL = lsSQL & "admit_provider_name varchar(80) null,"
        lsSQL = lsSQL & "consult1_provider_id uniqueidentifier null, consult1_provider_name varchar(80) null, "
        lsSQL = lsSQL & "consult2_provider_id uniqueidentifier null, consult2_provider_name varchar(80) null,"
        lsSQL = lsSQL & "refer_provider_id uniqueidentifier null, refer_provider_name varchar(80) null, "
        lsSQL = lsSQL & "supervisor_provider_id uniqueidentifier null, supervisor_provider_name varchar(80) null, "
        lsSQL = lsSQL & "create_timestamp datetime null,"
        lsSQL = lsSQL & "quantity dec(19,2) null,"
        lsSQL = lsSQL & "rvu1 float null, rvu1_total float null, rvu2 float null, rvu2_total float null,"
        lsSQL = lsSQL & "rvu3 float null, rvu3_total float null, rvu4 float null, rvu4_total float null,"
        lsSQL = lsSQL & "rvu5 float null, rvu5_total float null, rvu6 float null, rvu6_total float null,"
        lsSQL = lsSQL & "rvu7 float null, rvu7_total float null, rvu8 float null, rvu8_total float null,"
        lsSQL = lsSQL & "midlevel_id uniqueidentifier null, Notes varchar(255) null, "
        lsSQL = lsSQL & "Unit_Price numeric(19,2) null, override_ind char(1) null,"
        lsSQL = lsSQL & "mid_last_name varchar(25) NULL, mid_first_name varchar(25) NULL, mid_middle_name varchar(25) NULL, "
        lsSQL = lsSQL & "guar_phone char(10) null, claim_phone char(10) null, claim_phone_ext char(5) null,"
        lsSQL = lsSQL & "policy_nbr varchar(80) null, group_nbr varchar(50) null,"
        lsSQL = lsSQL & "modifier_1 char(2) null, modifier_2 char(2) null, "
        lsSQL = lsSQL & "modifier_3 char(2) null, modifier_4 char(2) null,"
        lsSQL = lsSQL & "icd9cm_code_id varchar(10) null, icd9cm_code_id_2 varchar(10) null, icd9cm_code_id_3 varchar(10) null,"
        lsSQL = lsSQL & "icd9cm_code_id_4 varchar(10) null, total_paid numeric(19,2) null, total_adj numeric(19,2) null, cob char(1) null,"
        lsSQL = lsSQL & "day_phone char(10) null, day_phone_ext varchar(10) null, "
        lsSQL = lsSQL & "email_address char(80) null,"
        lsSQL = lsSQL & "guar_name varchar(215) null, "
        lsSQL = lsSQL & "cob1_amt numeric(19,2) null, "
        lsSQL = lsSQL & "cob2_amt numeric(19,2) null, "
        lsSQL = lsSQL & "cob3_amt numeric(19,2) null, "
        lsSQL = lsSQL & "pat_amt numeric(19,2) null, "
        lsSQL = lsSQL & "unapplied_ind char(1) null, "
        lsSQL = lsSQL & "unapplied_amt numeric(19,2) null, "
        lsSQL = lsSQL & "icd9cm_code_desc varchar(255) null,"
        lsSQL = lsSQL & "icd9cm_code_desc_2 varchar(255) null, "
        lsSQL = lsSQL & "icd9cm_code_desc_3 varchar(255) null, "
        lsSQL = lsSQL & "icd9cm_code_desc_4 varchar(255) null, "
        lsSQL = lsSQL & "date_of_birth char(8) null, "
        lsSQL = lsSQL & "patient_age char(8) null,"
        lsSQL = lsSQL & "provider_subgrp1_id uniqueidentifier null, provider_subgrp1_desc varchar(100) null, "
        lsSQL = lsSQL & "provider_subgrp2_id uniqueidentifier null, provider_subgrp2_desc varchar(100) null,"
        lsSQL = lsSQL & "ud_demo1_id uniqueidentifier null, ud_demo1 char(100) null, "
        lsSQL = lsSQL & "ud_demo2_id uniqueidentifier null, ud_demo2 char(100) null,"
        lsSQL = lsSQL & "ud_demo3_id uniqueidentifier null, ud_demo3 char(100) null, "
        lsSQL = lsSQL & "ud_demo4_id uniqueidentifier null, ud_demo4 char(100) null,"
        lsSQL = lsSQL & "ud_demo5_id uniqueidentifier null, ud_demo5 char(100) null, "
        lsSQL = lsSQL & "ud_demo6_id uniqueidentifier null, ud_demo6 char(100) null,"
        lsSQL = lsSQL & "ud_demo7_id uniqueidentifier null, ud_demo7 char(100) null, "
        lsSQL = lsSQL & "ud_demo8_id uniqueidentifier null, ud_demo8 char(100) null,"
        lsSQL = lsSQL & "ud_demo9_id uniqueidentifier null, ud_demo9 char(100) null, "
        lsSQL = lsSQL & "ud_demo10_id uniqueidentifier null, ud_demo10 char(100) null, "
        lsSQL = lsSQL & "ud_demo11_id uniqueidentifier null, ud_demo11 char(100) null, "
        lsSQL = lsSQL & "ud_demo12_id uniqueidentifier null, ud_demo12 char(100) null, "
        lsSQL = lsSQL & "ud_demo13_id uniqueidentifier null, ud_demo13 char(100) null, "
        lsSQL = lsSQL & "ud_demo14_id uniqueidentifier null, ud_demo14 char(100) null, "
        lsSQL = lsSQL & "person_payer_id uniqueidentifier null,"
        lsSQL = lsSQL & "enc_rendering_id uniqueidentifier null, enc_rendering_name varchar(80) null, baddebt_amt numeric(19,2) null, "
        lsSQL = lsSQL & "self_less_baddebt_amt numeric(19,2) null,"
        lsSQL = lsSQL & "aneth_base_unit int null, aneth_start_time char(4) null, aneth_stop_time char(4) null, aneth_total_time char(4) null, aneth_alt_code char(9) null,"
        lsSQL = lsSQL & "chg_referring_id uniqueidentifier null, chg_referring_name varchar(80) null, "
        lsSQL = lsSQL & "location_name varchar(40) null, "
        lsSQL = lsSQL & "location_subgrouping1_id uniqueidentifier null, "
        lsSQL = lsSQL & "location_subgrouping2_id uniqueidentifier null,"
        lsSQL = lsSQL & "location_subgrouping1_desc varchar(100) null, "
        lsSQL = lsSQL & "location_subgrouping2_desc varchar(100) null, "
        lsSQL = lsSQL & "payer_subgrouping1_id uniqueidentifier null,"
        lsSQL = lsSQL & "payer_subgrouping2_id uniqueidentifier null, "
        lsSQL = lsSQL & "payer_subgrouping1_desc varchar(100) null, payer_subgrouping2_desc varchar(100) null,"
        lsSQL = lsSQL & "facility_location_id uniqueidentifier null, facility_name varchar(40) null,"
        lsSQL = lsSQL & "outsource_ind char(1) null, "
        lsSQL = lsSQL & "outsource_date char(8) null, "
        lsSQL = lsSQL & "outsource_agency_id uniqueidentifier, outsource_agency_desc varchar(40) null,"
        lsSQL = lsSQL & "final_bill_date_inv char(8) null, last_bill_date_inv char(8) null, fqhc_enc_ind char(1) null, "
        lsSQL = lsSQL & "uds_homeless_status_id uniqueidentifier, "
        lsSQL = lsSQL & "uds_homeless_status_desc varchar(100), "
        lsSQL = lsSQL & "uds_migrant_worker_status_id uniqueidentifier, "
        lsSQL = lsSQL & "uds_migrant_worker_status_desc varchar(100), "
        lsSQL = lsSQL & "uds_language_barrier_id uniqueidentifier, "
        lsSQL = lsSQL & "uds_language_barrier_desc varchar(100), "
        lsSQL = lsSQL & "uds_primary_med_coverage_id uniqueidentifier, "
        lsSQL = lsSQL & "uds_primary_med_coverage_desc varchar(100), "
        lsSQL = lsSQL & "person_nbr char(12) null, "
        lsSQL = lsSQL & "mrkt_plan_id uniqueidentifier null, "
        lsSQL = lsSQL & "mrkt_source_id uniqueidentifier null, "
        lsSQL = lsSQL & "mrkt_source_type integer null, "
        lsSQL = lsSQL & "mrkt_comments varchar(255) null,"
        lsSQL = lsSQL & "mrkt_details varchar(255), "
        lsSQL = lsSQL & "mrkt_plan uniqueidentifier null, "
        lsSQL = lsSQL & "marketing_desc varchar(40) null, "
        lsSQL = lsSQL & "marketing_plan_desc varchar(100) null, "
        lsSQL = lsSQL & "patient_type_id uniqueidentifier, "
        lsSQL = lsSQL & "patient_type_desc varchar(100) null, "
        lsSQL = lsSQL & "patient_status_id uniqueidentifier, "
        lsSQL = lsSQL & "patient_status_desc varchar(40) null, "
        lsSQL = lsSQL & "patient_status_rsn_chng_id uniqueidentifier, "
        lsSQL = lsSQL & "patient_status_rsn_chng_desc varchar(100) null, "
        lsSQL = lsSQL & "med_rec_nbr char(12) null,"
        lsSQL = lsSQL & "diag1_riskadj_ind char(1) null, "
        lsSQL = lsSQL & "diag2_riskadj_ind char(1) null, "
        lsSQL = lsSQL & "diag3_riskadj_ind char(1) null,"
        lsSQL = lsSQL & "diag4_riskadj_ind char(1) null, "
        lsSQL = lsSQL & "sliding_fee_id uniqueidentifier, "
        lsSQL = lsSQL & "sliding_fee_detail_id uniqueidentifier, "
        lsSQL = lsSQL & "sliding_fee_sched_dtl_desc varchar(80) null, "
        lsSQL = lsSQL & "hist_family_size_nbr integer, "
        lsSQL = lsSQL & "hist_family_income numeric(19,2) null, "
        lsSQL = lsSQL & "family_size_nbr integer, "
        lsSQL = lsSQL & "family_income numeric(19,2) null, "
        lsSQL = lsSQL & "percentage_discount integer null, "
        lsSQL = lsSQL & "sliding_fee_adj_amt numeric(19,2) null,"
        lsSQL = lsSQL & "casemgt_case_id uniqueidentifier, "
        lsSQL = lsSQL & "case_num numeric(12,0) null, case_desc varchar(255) null, "
        lsSQL = lsSQL & "case_sts varchar(40) null, "
        lsSQL = lsSQL & "case_emp_id uniqueidentifier, "
        lsSQL = lsSQL & "case_emp_name varchar(40) null, "
        lsSQL = lsSQL & "pre_list_ind char(1) null, "
        lsSQL = lsSQL & "pre_list_eff_date char(8) null, "
        lsSQL = lsSQL & "agency_id uniqueidentifier null, "
        lsSQL = lsSQL & "agency_desc varchar(40) null, "
        lsSQL = lsSQL & " race_desc varchar(255), "
        lsSQL = lsSQL & "ethnicity_id uniqueidentifier null, ethnicity_desc varchar(100), "
        lsSQL = lsSQL & "uds_tribal_affiliation_id uniqueidentifier null, uds_tribal_affiliation_desc varchar(100), "
        lsSQL = lsSQL & "uds_blood_quantum_id uniqueidentifier null, uds_blood_quantum_desc varchar(100), "
        lsSQL = lsSQL & "uds_school_hlth_ctr_id uniqueidentifier null, uds_school_hlth_ctr_desc varchar(100), "
        lsSQL = lsSQL & "uds_pub_hsng_pri_care_id uniqueidentifier null, uds_pub_hsng_pri_care_desc varchar(100) null, "
        lsSQL = lsSQL & "uds_veteran_status char(1) null, uds_veteran_status_desc varchar(100), uds_consent_to_treat_ind char(1) null, "
        lsSQL = lsSQL & "poverty_pct numeric null, poverty_cat varchar(20) null, "
        lsSQL = lsSQL & "patient_age_unformatted integer null, patient_age_dos_unformatted integer null, "
        lsSQL = lsSQL & "uds_descendancy_id uniqueidentifier null, uds_descendancy_desc varchar(100) null, "
        lsSQL = lsSQL & "uds_ihs_elig_status_id uniqueidentifier null, uds_ihs_elig_status_desc varchar(100) null, "
        lsSQL = lsSQL & "uds_tribal_class_id uniqueidentifier null, uds_tribal_class_desc varchar(100) null, "
        lsSQL = lsSQL & "uds_consent_to_treat_date char(8) null, "
        lsSQL = lsSQL & "community_code_id uniqueidentifier null, community_code_desc varchar(100), "
        lsSQL = lsSQL & "enc_homeless_status_id uniqueidentifier, "
        lsSQL = lsSQL & "enc_homeless_status_desc varchar(100) null, "
        lsSQL = lsSQL & "primary_dental_prov_id uniqueidentifier null, "
        lsSQL = lsSQL & "primary_dental_prov_name varchar(75) null, "
        lsSQL = lsSQL & "enc_bal numeric(19,2) null, "
        lsSQL = lsSQL & "statement_counter integer null, "
        lsSQL = lsSQL & "prim_enc_rate_sim varchar(13) null, prim_enc_rate_amt numeric(19,2) null, "
        lsSQL = lsSQL & "sec_enc_rate_sim varchar(13) null, sec_enc_rate_amt numeric(19,2) null, "
        lsSQL = lsSQL & "ter_enc_rate_sim varchar(13) null, ter_enc_rate_amt numeric(19,2) null, "
        lsSQL = lsSQL & "refused_to_report_ind char(1) null, "
        lsSQL = lsSQL & "acct_statement_counter integer null,"
        lsSQL = lsSQL & "patient_age_in_months integer null, patient_age_in_months_on_dos integer null, "
        lsSQL = lsSQL & "icd_type varchar(2) null,icd_type_2 varchar(2) null, icd_type_3 varchar(2) null, icd_type_4 varchar(2) null, "
        lsSQL = lsSQL & "diagnosis_subgroup1_id varchar(255) null, diagnosis_subgroup1 varchar(255) null, diagnosis_subgroup1_id_2 varchar(255) null, "
        lsSQL = lsSQL & "diagnosis_subgroup1_2 varchar(255) null, diagnosis_subgroup1_id_3 varchar(255) null, diagnosis_subgroup1_3 varchar(255) null, "
        lsSQL = lsSQL & "diagnosis_subgroup1_id_4 varchar(255) null, diagnosis_subgroup1_4 varchar(255) null, "
        lsSQL = lsSQL & "diagnosis_subgroup2_id varchar(255) null, diagnosis_subgroup2 varchar(255) null, diagnosis_subgroup2_id_2 varchar(255) null, "
        lsSQL = lsSQL & "diagnosis_subgroup2_2 varchar(255) null, diagnosis_subgroup2_id_3 varchar(255) null, diagnosis_subgroup2_3 varchar(255) null, "
        lsSQL = lsSQL & "diagnosis_subgroup2_id_4 varchar(255) null, diagnosis_subgroup2_4 varchar(255) null, "
        lsSQL = lsSQL & "diag_cat_id varchar(255) null, diag_cat varchar(1000) null,diag_cat_id_2 varchar(255) null, "
        lsSQL = lsSQL & "diag_cat_2 varchar(1000) null,diag_cat_id_3 varchar(255) null, diag_cat_3 varchar(1000) null, "
        lsSQL = lsSQL & "diag_cat_id_4 varchar(255) null, diag_cat_4 varchar(1000) null,  "
        lsSQL = lsSQL & "contracted_payer_ind char(1) null, "
        lsSQL = lsSQL & "rx_on_file_ind char(1) null, "
        lsSQL = lsSQL & "section_name varchar(40) null"
        lsSQL = lsSQL & ")"
        ' The column list is appended to whatever CreateTempTableConversion returns. The tail from
        ' CreateTempTableOnCommitPreserveRows is added after the closing parenthesis, which keeps
        ' the DBMS-specific clauses outside the column definitions.
        lsSQL += gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Slot 1 must run first, because every other slot reads from or writes to this table.
        gacTransTS(1).Sql = lsSQL

        ' Statement 2 copies charges whose primary insurance balance (cob1_amt) is nonzero into
        ' the work table, one row per charge. Each charge is joined to its encounter, the cob 1
        ' encounter_payer row and that payer. charge_amt and line_item_amt both start as the
        ' charge amount, line_item_age starts at 0, and cob is the literal '1'. Statements 3–5
        ' reuse this column list with other payer joins and conditions, so they must stay aligned
        ' column for column with their SELECT lists.
        lsSQL = "INSERT INTO " & lsFinClass
        lsSQL = lsSQL & "(practice_id, location_id, enc_id, charge_id, rendering_provider_id, person_id, charge_amt, "
        lsSQL = lsSQL & "user_defined1_amt, user_defined2_amt, quantity, line_item_amt, "
        lsSQL = lsSQL & "insured_person_id, payer_id, financial_class_desc, charge_status, begin_date_of_service, credit_date, "
        lsSQL = lsSQL & "service_item_lib_id, service_item_id, source_type, closing_date, guar_id, billable_timestamp, "
        lsSQL = lsSQL & "pat_resp_date, final_bill_date, last_bill_date, line_item_age, admit_provider_id, admit_provider_name, "
        lsSQL = lsSQL & "consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, refer_provider_id, "
        lsSQL = lsSQL & "refer_provider_name, create_timestamp, midlevel_id, notes, "
        lsSQL = lsSQL & "unit_price, override_ind, modifier_1, "
        lsSQL = lsSQL & "modifier_2, modifier_3, modifier_4, icd9cm_code_id, icd9cm_code_id_2, "
        lsSQL = lsSQL & "icd9cm_code_id_3, icd9cm_code_id_4, end_date_of_service, cob, "
        lsSQL = lsSQL & "cob1_amt, cob2_amt, cob3_amt, pat_amt, practice_name, name, address_line_1, "
        lsSQL = lsSQL & "address_line_2, city, state, zip, country_id, county_id, phys_last_name, phys_first_name, phys_middle_name, "
        lsSQL = lsSQL & "supervisor_provider_id, icd9cm_code_desc, icd9cm_code_desc_2, "
        lsSQL = lsSQL & "icd9cm_code_desc_3, icd9cm_code_desc_4, date_of_birth, patient_age, provider_subgrp1_id, "
        lsSQL = lsSQL & "provider_subgrp2_id, person_payer_id, enc_rendering_id, enc_nbr, chg_referring_id, chg_referring_name, "
        lsSQL = lsSQL & "payer_subgrouping1_id, payer_subgrouping2_id, facility_location_id, outsource_ind, outsource_date, outsource_agency_id, fqhc_enc_ind, uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, person_nbr, mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, patient_type_id, patient_status_id, patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, pre_list_eff_date, agency_id, "
        lsSQL = lsSQL & " ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, place_of_service, uds_descendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, enc_homeless_status_id, statement_counter, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, contracted_payer_ind, rx_on_file_ind ) "
        ' SELECT values map by position to the INSERT list above. c.source_id fills enc_id because
        ' a charge of source type 'V' points to its encounter through source_id. date_of_birth is
        ' selected twice, filling both date_of_birth and patient_age.
        lsSQL = lsSQL & "SELECT pe.practice_id, c.location_id, c.source_id, c.charge_id, c.rendering_id, c.person_id, isnull(c.amt,0), "
        lsSQL = lsSQL & "isnull(c.user_defined1_amt,0), isnull(c.user_defined2_amt,0), c.quantity, "
        lsSQL = lsSQL & "isnull(c.amt,0), ep.insured_person_id, ep.payer_id, ml.mstr_list_item_desc, c.status, "
        lsSQL = lsSQL & "c.begin_date_of_service, c.credit_date, c.service_item_lib_id, c.service_item_id, c.source_type, "
        lsSQL = lsSQL & "c.closing_date, pe.guar_id, pe.billable_timestamp, pe.pat_resp_date, final_bill_date, last_bill_date, 0, "
        lsSQL = lsSQL & "admit_provider_id, admit_provider_name, consult1_provider_id, "
        lsSQL = lsSQL & "consult1_provider_name, consult2_provider_id, consult2_provider_name, pe.refer_provider_id, "
        lsSQL = lsSQL & "pe.refer_provider_name, c.create_timestamp, midlevel_id, c.note, unit_price, "
        lsSQL = lsSQL & "override_ind, modifier_1, modifier_2, modifier_3, modifier_4, c.icd9cm_code_id, c.icd9cm_code_id_2, "
        lsSQL = lsSQL & "c.icd9cm_code_id_3, c.icd9cm_code_id_4, end_date_of_service, '1', cob1_amt, cob2_amt, cob3_amt, "
        ' Names are built as "Last, First Middle", with the nickname added in parentheses after
        ' the middle name when it is not blank. For last L, first F, middle M and nickname N the
        ' result is "L, F M (N)"; with no nickname it is "L, F M". Each null part becomes an empty
        ' string, so one missing piece does not null the whole name. GetDBConcat supplies the
        ' concatenation operator for the current DBMS. The same expression recurs in every insert
        ' and guarantor update below.
        lsSQL = lsSQL & "c.pat_amt, pm.practice_name, isnull(per.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' (' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.nickname,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ')' else isnull(per.middle_name,'') end, per.address_line_1, "
        lsSQL = lsSQL & "per.address_line_2, per.city, per.state, per.zip, per.country_id, per.county_id, "
        ' The rendering provider comes through a LEFT JOIN. A charge without a matching
        ' provider_mstr row is still inserted, with null physician name parts and null provider
        ' subgroup ids.
        lsSQL = lsSQL & "re.last_name, re.first_name, re.middle_name, "
        lsSQL = lsSQL & "pe.supervisor_provider_id, c.icd9cm_code_desc, c.icd9cm_code_desc_2, "
        lsSQL = lsSQL & "c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, date_of_birth, date_of_birth, "
        lsSQL = lsSQL & "re.provider_subgrouping1_id, re.provider_subgrouping2_id, ep.person_payer_id, "
        ' pe.rendering_provider_id goes to enc_rendering_id, while the charge's own c.rendering_id
        ' went to rendering_provider_id. The report can therefore show the encounter's and the
        ' charge's rendering providers separately.
        lsSQL = lsSQL & "pe.rendering_provider_id, pe.enc_nbr, c.referring_id, c.referring_name, payer_subgrouping1_id, "
        lsSQL = lsSQL & "payer_subgrouping2_id, pe.facility_location_id, outsource_ind, outsource_date, outsource_agency_id, pe.fqhc_enc_ind, "
        lsSQL = lsSQL & "per.uds_homeless_status_id, "
        lsSQL = lsSQL & "uds_migrant_worker_status_id, "
        lsSQL = lsSQL & "uds_language_barrier_id, "
        lsSQL = lsSQL & "uds_primary_med_coverage_id, per.person_nbr, pe.mrkt_plan_id, pe.mrkt_source_id, pe.mrkt_source_type, "
        lsSQL = lsSQL & "pe.mrkt_comments, pe.mrkt_details, pe.patient_type_id, "
        lsSQL = lsSQL & "ps.patient_status_id, ps.patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, "
        lsSQL = lsSQL & "pre_list_eff_date, agency_id, "
        lsSQL = lsSQL & "ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, "
        lsSQL = lsSQL & "uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, c.place_of_service, "
        lsSQL = lsSQL & "uds_decendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, "
        lsSQL = lsSQL & "pe.uds_homeless_status_id, pe.statement_counter, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, "
        lsSQL = lsSQL & "pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, p.contracted_payer_ind, c.rx_on_file_ind "
        ' SQL Server gets (nolock) hints on most tables, and other databases get the same joins
        ' without hints. Both branches must list the same joins and conditions, or the report
        ' would return different rows on each DBMS.
        If gcODBC.DBMS = DBMSList.MSSqlServer Then
            lsSQL = lsSQL & " FROM charges c (nolock) INNER JOIN patient_encounter pe (nolock) ON c.source_type = 'V' AND pe.practice_id = c.practice_id AND pe.enc_id = c.source_id "
            lsSQL = lsSQL & "    left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
            ' ep.cob = 1 limits the join to the primary payer row. A charge with a cob1 balance
            ' but no cob 1 encounter_payer row finds no match and is left out by this inner join.
            lsSQL = lsSQL & "    INNER JOIN encounter_payer ep (nolock) ON c.practice_id = ep.practice_id AND c.source_id = ep.enc_id AND ep.cob = 1"
            lsSQL = lsSQL & "    INNER JOIN payer_mstr p (nolock) ON ep.payer_id = p.payer_id"
            ' The financial class description comes through a LEFT JOIN. A payer with no
            ' 'fin_class' master-list entry still contributes its charge, with a null
            ' financial_class_desc.
            lsSQL = lsSQL & "    LEFT JOIN mstr_lists ml (nolock) on p.financial_class = ml.mstr_list_item_id AND ml.mstr_list_type = 'fin_class'"
            lsSQL = lsSQL & "    INNER JOIN practice pm (nolock) ON pe.practice_id = pm.practice_id"
            lsSQL = lsSQL & "    INNER JOIN person per (nolock) ON c.person_id = per.person_id "
            lsSQL = lsSQL & "    LEFT JOIN provider_mstr re (nolock) ON c.rendering_id = re.provider_id "

        Else
            lsSQL = lsSQL & " FROM charges c INNER JOIN patient_encounter pe ON c.source_type = 'V' AND pe.practice_id = c.practice_id AND pe.enc_id = c.source_id "
            lsSQL = lsSQL & "    left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
            lsSQL = lsSQL & "    INNER JOIN encounter_payer ep ON c.practice_id = ep.practice_id AND c.source_id = ep.enc_id AND ep.cob = 1"
            lsSQL = lsSQL & "    INNER JOIN payer_mstr p ON ep.payer_id = p.payer_id"
            lsSQL = lsSQL & "    LEFT JOIN mstr_lists ml on p.financial_class = ml.mstr_list_item_id AND ml.mstr_list_type = 'fin_class'"
            lsSQL = lsSQL & "    INNER JOIN practice pm ON pe.practice_id = pm.practice_id"
            lsSQL = lsSQL & "    INNER JOIN person per ON c.person_id = per.person_id"
            lsSQL = lsSQL & "    LEFT JOIN provider_mstr re ON c.rendering_id = re.provider_id "
        End If
        ' The test is nonzero, not positive, so credit balances on the primary payer are reported
        ' too. Filter rows aimed at slot 2 hold text starting with " and", shaped to follow this
        ' WHERE.
        lsSQL = lsSQL & " WHERE IsNull(c.cob1_amt, 0) <> 0"
        gacTransTS(2).Sql = lsSQL

        ' Statement 3 takes charges with no primary balance but a nonzero secondary (cob2_amt)
        ' balance. It joins through the cob 2 encounter_payer row and marks cob '2'. With
        ' statements 2, 4 and 5, each visit charge lands in exactly one insert, chosen by its
        ' first nonzero balance. cob1 0 and cob2 40 lands only here, while cob1 10 and cob2 40
        ' lands only in statement 2.
        lsSQL = "INSERT INTO " & lsFinClass & " (practice_id, location_id, enc_id, charge_id, rendering_provider_id, person_id, "
        lsSQL = lsSQL & "charge_amt, user_defined1_amt, user_defined2_amt, quantity, line_item_amt, "
        lsSQL = lsSQL & "insured_person_id, payer_id, financial_class_desc, charge_status, begin_date_of_service, credit_date, "
        lsSQL = lsSQL & "service_item_lib_id, service_item_id, source_type, closing_date, guar_id, billable_timestamp, "
        lsSQL = lsSQL & "pat_resp_date, final_bill_date, last_bill_date, line_item_age, admit_provider_id, admit_provider_name, "
        lsSQL = lsSQL & "consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, refer_provider_id, "
        lsSQL = lsSQL & "refer_provider_name, create_timestamp, "
        lsSQL = lsSQL & "midlevel_id, notes, unit_price, "
        lsSQL = lsSQL & "override_ind, modifier_1, "
        lsSQL = lsSQL & "modifier_2, modifier_3, modifier_4, icd9cm_code_id, icd9cm_code_id_2, "
        lsSQL = lsSQL & "icd9cm_code_id_3, icd9cm_code_id_4, end_date_of_service, cob, "
        lsSQL = lsSQL & "cob1_amt, cob2_amt, cob3_amt, pat_amt, practice_name, name, address_line_1, "
        lsSQL = lsSQL & "address_line_2, city, state, zip, country_id, county_id, phys_last_name, phys_first_name, phys_middle_name, "
        lsSQL = lsSQL & "supervisor_provider_id, icd9cm_code_desc, icd9cm_code_desc_2, "
        lsSQL = lsSQL & "icd9cm_code_desc_3, icd9cm_code_desc_4, date_of_birth, patient_age, provider_subgrp1_id, "
        lsSQL = lsSQL & "provider_subgrp2_id, person_payer_id, enc_rendering_id, enc_nbr, chg_referring_id, chg_referring_name, "
        lsSQL = lsSQL & "payer_subgrouping1_id, payer_subgrouping2_id, facility_location_id, outsource_ind, outsource_date, outsource_agency_id, fqhc_enc_ind, uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, person_nbr, mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, patient_type_id, patient_status_id, patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, pre_list_eff_date, agency_id, "
        lsSQL = lsSQL & "ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, place_of_service, "
        lsSQL = lsSQL & "uds_descendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, enc_homeless_status_id, statement_counter, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, contracted_payer_ind, rx_on_file_ind ) "
        lsSQL = lsSQL & "SELECT pe.practice_id, c.location_id, c.source_id, c.charge_id, c.rendering_id, c.person_id, isnull(c.amt,0), "
        lsSQL = lsSQL & "isnull(c.user_defined1_amt,0), isnull(c.user_defined2_amt,0), c.quantity, "
        lsSQL = lsSQL & "isnull(c.amt,0), ep.insured_person_id, ep.payer_id, ml.mstr_list_item_desc, c.status, "
        lsSQL = lsSQL & "c.begin_date_of_service, c.credit_date, c.service_item_lib_id, c.service_item_id, c.source_type, "
        lsSQL = lsSQL & "c.closing_date, pe.guar_id, pe.billable_timestamp, pe.pat_resp_date, final_bill_date, last_bill_date, 0, "
        lsSQL = lsSQL & "admit_provider_id, admit_provider_name, consult1_provider_id, "
        lsSQL = lsSQL & "consult1_provider_name, consult2_provider_id, consult2_provider_name, pe.refer_provider_id, "
        lsSQL = lsSQL & "pe.refer_provider_name, c.create_timestamp, midlevel_id, c.note, unit_price, "
        lsSQL = lsSQL & "override_ind, modifier_1, modifier_2, modifier_3, modifier_4, c.icd9cm_code_id, c.icd9cm_code_id_2, "
        lsSQL = lsSQL & "c.icd9cm_code_id_3, c.icd9cm_code_id_4, end_date_of_service, '2', cob1_amt, cob2_amt, cob3_amt, "
        lsSQL = lsSQL & "c.pat_amt, pm.practice_name, isnull(per.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' (' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.nickname,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ')' else isnull(per.middle_name,'') end, per.address_line_1, "
        lsSQL = lsSQL & "per.address_line_2, per.city, per.state, per.zip, per.country_id, per.county_id, "
        lsSQL = lsSQL & "re.last_name, re.first_name, re.middle_name, "
        lsSQL = lsSQL & "pe.supervisor_provider_id, c.icd9cm_code_desc, c.icd9cm_code_desc_2, "
        lsSQL = lsSQL & "c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, date_of_birth, date_of_birth, "
        lsSQL = lsSQL & "re.provider_subgrouping1_id, re.provider_subgrouping2_id, ep.person_payer_id, "
        lsSQL = lsSQL & "pe.rendering_provider_id, pe.enc_nbr, c.referring_id, c.referring_name, payer_subgrouping1_id, "
        lsSQL = lsSQL & "payer_subgrouping2_id, pe.facility_location_id, outsource_ind, outsource_date, outsource_agency_id, pe.fqhc_enc_ind, per.uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, per.person_nbr, pe.mrkt_plan_id, pe.mrkt_source_id, pe.mrkt_source_type, pe.mrkt_comments, pe.mrkt_details, pe.patient_type_id, "
        lsSQL = lsSQL & "ps.patient_status_id, ps.patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, "
        lsSQL = lsSQL & "pre_list_eff_date, agency_id, "
        lsSQL = lsSQL & "ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, "
        lsSQL = lsSQL & "uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, c.place_of_service, "
        lsSQL = lsSQL & "uds_decendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, "
        lsSQL = lsSQL & "pe.uds_homeless_status_id, pe.statement_counter, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, "
        lsSQL = lsSQL & "pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, p.contracted_payer_ind, c.rx_on_file_ind "
        If gcODBC.DBMS = DBMSList.MSSqlServer Then
            ' This FROM joins the payer first and the encounter after. The conditions are the same
            ' as in statement 2 apart from cob = 2, so join order does not change which rows
            ' match.
            lsSQL = lsSQL & "FROM charges c (nolock) INNER JOIN encounter_payer ep (nolock) ON c.practice_id = ep.practice_id AND c.source_id = ep.enc_id AND ep.cob = 2"
            lsSQL = lsSQL & " INNER JOIN payer_mstr p (nolock) ON ep.payer_id = p.payer_id"
            lsSQL = lsSQL & " INNER JOIN  patient_encounter pe (nolock) ON (pe.practice_id = c.practice_id AND pe.enc_id = c.source_id AND c.source_type = 'V')"
            lsSQL = lsSQL & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
            lsSQL = lsSQL & " INNER JOIN practice pm (nolock) ON pe.practice_id = pm.practice_id"
            lsSQL = lsSQL & " INNER JOIN person per (nolock) ON c.person_id = per.person_id"
            lsSQL = lsSQL & " LEFT JOIN mstr_lists ml (nolock) ON  p.financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class'"
            lsSQL = lsSQL & " LEFT JOIN provider_mstr re (nolock) ON  c.rendering_id = re.provider_id"
        Else
            lsSQL = lsSQL & "FROM charges c INNER JOIN encounter_payer ep ON c.practice_id = ep.practice_id AND c.source_id = ep.enc_id AND ep.cob = 2"
            lsSQL = lsSQL & " INNER JOIN payer_mstr p ON ep.payer_id = p.payer_id"
            lsSQL = lsSQL & " INNER JOIN  patient_encounter pe ON (pe.practice_id = c.practice_id AND pe.enc_id = c.source_id AND c.source_type = 'V')"
            lsSQL = lsSQL & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
            lsSQL = lsSQL & " INNER JOIN practice pm ON pe.practice_id = pm.practice_id"
            lsSQL = lsSQL & " INNER JOIN person per ON c.person_id = per.person_id"
            lsSQL = lsSQL & " LEFT JOIN mstr_lists ml ON  p.financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class'"
            lsSQL = lsSQL & " LEFT JOIN provider_mstr re ON  c.rendering_id = re.provider_id"
        End If
        ' Requiring cob1 to be zero or null keeps out charges already taken by statement 2, so no
        ' charge is counted twice.
        lsSQL = lsSQL & " Where IsNull(c.cob1_amt, 0) = 0 And IsNull(c.cob2_amt, 0) <> 0"
        gacTransTS(3).Sql = lsSQL

        ' Statement 4 covers the tertiary level: charges whose cob1 and cob2 balances are zero or
        ' null and whose cob3_amt is nonzero. It joins the cob 3 encounter_payer row and marks cob
        ' '3'.
        lsSQL = "INSERT INTO " & lsFinClass & " (practice_id, location_id, enc_id, charge_id, rendering_provider_id, person_id, "
        lsSQL = lsSQL & "charge_amt, user_defined1_amt, user_defined2_amt, quantity, line_item_amt, "
        lsSQL = lsSQL & "insured_person_id, payer_id, financial_class_desc, charge_status, begin_date_of_service, credit_date, "
        lsSQL = lsSQL & "service_item_lib_id, service_item_id, source_type, closing_date, guar_id, billable_timestamp, "
        lsSQL = lsSQL & "pat_resp_date, final_bill_date, last_bill_date, line_item_age, admit_provider_id, admit_provider_name, "
        lsSQL = lsSQL & "consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, refer_provider_id, "
        lsSQL = lsSQL & "refer_provider_name, create_timestamp, "
        lsSQL = lsSQL & "midlevel_id, notes, unit_price, "
        lsSQL = lsSQL & "override_ind, modifier_1, "
        lsSQL = lsSQL & "modifier_2, modifier_3, modifier_4, icd9cm_code_id, icd9cm_code_id_2, "
        lsSQL = lsSQL & "icd9cm_code_id_3, icd9cm_code_id_4, end_date_of_service, cob, "
        lsSQL = lsSQL & "cob1_amt, cob2_amt, cob3_amt, pat_amt, practice_name, name, address_line_1, "
        lsSQL = lsSQL & "address_line_2, city, state, zip, country_id, county_id, "
        lsSQL = lsSQL & "phys_last_name, phys_first_name, phys_middle_name, "
        lsSQL = lsSQL & "supervisor_provider_id, icd9cm_code_desc, icd9cm_code_desc_2, "
        lsSQL = lsSQL & "icd9cm_code_desc_3, icd9cm_code_desc_4, date_of_birth, patient_age, provider_subgrp1_id, "
        lsSQL = lsSQL & "provider_subgrp2_id, person_payer_id, enc_rendering_id, enc_nbr, chg_referring_id, chg_referring_name, "
        lsSQL = lsSQL & "payer_subgrouping1_id, payer_subgrouping2_id, facility_location_id, outsource_ind, outsource_date, outsource_agency_id, fqhc_enc_ind, uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, person_nbr, mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, patient_type_id, patient_status_id, patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, pre_list_eff_date, agency_id, "
        lsSQL = lsSQL & "ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, place_of_service, "
        lsSQL = lsSQL & "uds_descendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, enc_homeless_status_id, statement_counter, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, contracted_payer_ind, rx_on_file_ind ) "
        lsSQL = lsSQL & "SELECT pe.practice_id, c.location_id, c.source_id, c.charge_id, c.rendering_id, c.person_id, isnull(c.amt,0), "
        lsSQL = lsSQL & "isnull(c.user_defined1_amt,0), isnull(c.user_defined2_amt,0), c.quantity, "
        lsSQL = lsSQL & "isnull(c.amt,0), ep.insured_person_id, ep.payer_id, ml.mstr_list_item_desc, c.status, "
        lsSQL = lsSQL & "c.begin_date_of_service, c.credit_date, c.service_item_lib_id, c.service_item_id, c.source_type, "
        lsSQL = lsSQL & "c.closing_date, pe.guar_id, pe.billable_timestamp, pe.pat_resp_date, final_bill_date, last_bill_date, 0, "
        lsSQL = lsSQL & "admit_provider_id, admit_provider_name, consult1_provider_id, "
        lsSQL = lsSQL & "consult1_provider_name, consult2_provider_id, consult2_provider_name, pe.refer_provider_id, "
        lsSQL = lsSQL & "pe.refer_provider_name, c.create_timestamp, midlevel_id, c.note, unit_price, "
        lsSQL = lsSQL & "override_ind, modifier_1, modifier_2, modifier_3, modifier_4, c.icd9cm_code_id, c.icd9cm_code_id_2, "
        lsSQL = lsSQL & "c.icd9cm_code_id_3, c.icd9cm_code_id_4, end_date_of_service, '3', cob1_amt, cob2_amt, cob3_amt, "
        lsSQL = lsSQL & "c.pat_amt, pm.practice_name, isnull(per.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' (' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.nickname,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ')' else isnull(per.middle_name,'') end, per.address_line_1, "
        lsSQL = lsSQL & "per.address_line_2, per.city, per.state, per.zip, per.country_id, per.county_id,"
        lsSQL = lsSQL & "re.last_name, re.first_name, re.middle_name, "
        lsSQL = lsSQL & "pe.supervisor_provider_id, c.icd9cm_code_desc, c.icd9cm_code_desc_2, "
        lsSQL = lsSQL & "c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, date_of_birth, date_of_birth, "
        lsSQL = lsSQL & "re.provider_subgrouping1_id, re.provider_subgrouping2_id, ep.person_payer_id, "
        lsSQL = lsSQL & "pe.rendering_provider_id, pe.enc_nbr, c.referring_id, c.referring_name, payer_subgrouping1_id, "
        lsSQL = lsSQL & "payer_subgrouping2_id, pe.facility_location_id, outsource_ind, outsource_date, outsource_agency_id, pe.fqhc_enc_ind, per.uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, per.person_nbr, pe.mrkt_plan_id, pe.mrkt_source_id, pe.mrkt_source_type, pe.mrkt_comments, pe.mrkt_details, pe.patient_type_id, "
        lsSQL = lsSQL & "ps.patient_status_id, ps.patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, "
        lsSQL = lsSQL & "pre_list_eff_date, agency_id, "
        lsSQL = lsSQL & "ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, "
        lsSQL = lsSQL & "uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, c.place_of_service, "
        lsSQL = lsSQL & "uds_decendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, "
        lsSQL = lsSQL & "pe.uds_homeless_status_id, pe.statement_counter, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, "
        lsSQL = lsSQL & "pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, p.contracted_payer_ind, c.rx_on_file_ind "
        If gcODBC.DBMS = DBMSList.MSSqlServer Then
            lsSQL = lsSQL & " FROM  charges c (nolock) INNER JOIN encounter_payer ep (nolock) ON c.practice_id = ep.practice_id AND c.source_id = ep.enc_id AND ep.cob = 3"
            lsSQL = lsSQL & " INNER JOIN payer_mstr p (nolock) on ep.payer_id = p.payer_id"
            lsSQL = lsSQL & " INNER JOIN patient_encounter pe (nolock) ON (pe.practice_id = c.practice_id AND pe.enc_id = c.source_id AND c.source_type = 'V')"
            lsSQL = lsSQL & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
            lsSQL = lsSQL & " INNER JOIN practice pm (nolock) ON  pe.practice_id = pm.practice_id"
            lsSQL = lsSQL & " INNER JOIN person per (nolock) ON  c.person_id = per.person_id"
            lsSQL = lsSQL & " LEFT JOIN mstr_lists ml (nolock) ON p.financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class'"
            lsSQL = lsSQL & " LEFT JOIN  provider_mstr re (nolock) ON c.rendering_id = re.provider_id "
        Else
            lsSQL = lsSQL & " FROM  charges c INNER JOIN encounter_payer ep ON c.practice_id = ep.practice_id AND c.source_id = ep.enc_id AND ep.cob = 3"
            lsSQL = lsSQL & " INNER JOIN payer_mstr p on ep.payer_id = p.payer_id"
            lsSQL = lsSQL & " INNER JOIN patient_encounter pe ON (pe.practice_id = c.practice_id AND pe.enc_id = c.source_id AND c.source_type = 'V')"
            lsSQL = lsSQL & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
            lsSQL = lsSQL & " INNER JOIN practice pm ON  pe.practice_id = pm.practice_id"
            lsSQL = lsSQL & " INNER JOIN person per ON  c.person_id = per.person_id"
            lsSQL = lsSQL & " LEFT JOIN mstr_lists ml ON p.financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class'"
            lsSQL = lsSQL & " LEFT JOIN  provider_mstr re ON c.rendering_id = re.provider_id "
        End If
        ' A charge with cob1 0, cob2 0 and cob3 25.00 is inserted only here. Like the other
        ' levels, it is dropped if the encounter has no cob 3 payer row.
        lsSQL = lsSQL & " Where IsNull(c.cob1_amt, 0) = 0 And IsNull(c.cob2_amt, 0) = 0 And IsNull(c.cob3_amt, 0) <> 0"
        gacTransTS(4).Sql = lsSQL

        ' Statement 5 takes visit charges with no insurance balance at all. There is no
        ' encounter_payer or payer join, so payer_id, insured_person_id, person_payer_id and
        ' contracted_payer_ind stay null. financial_class_desc and payer_name both get the
        ' NoPayerBucket enterprise preference text, and cob is 'P'.
        lsSQL = "INSERT INTO " & lsFinClass & " (practice_id, location_id, enc_id, charge_id, rendering_provider_id, person_id, "
        lsSQL = lsSQL & "charge_amt, user_defined1_amt, user_defined2_amt, quantity, line_item_amt, "
        lsSQL = lsSQL & "financial_class_desc, payer_name, charge_status, begin_date_of_service, credit_date, "
        lsSQL = lsSQL & "service_item_lib_id, service_item_id, source_type, closing_date, guar_id, billable_timestamp, "
        lsSQL = lsSQL & "pat_resp_date, final_bill_date, last_bill_date, line_item_age, admit_provider_id, admit_provider_name, "
        lsSQL = lsSQL & "consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, "
        lsSQL = lsSQL & "refer_provider_id, refer_provider_name, create_timestamp, "
        lsSQL = lsSQL & "midlevel_id, notes, unit_price, "
        lsSQL = lsSQL & "override_ind, modifier_1, modifier_2, modifier_3, modifier_4, "
        lsSQL = lsSQL & "icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, end_date_of_service, cob, "
        lsSQL = lsSQL & "cob1_amt, cob2_amt, cob3_amt, pat_amt, practice_name, name, address_line_1, "
        lsSQL = lsSQL & "address_line_2, city, state, zip, country_id, county_id,"
        lsSQL = lsSQL & "phys_last_name, phys_first_name, phys_middle_name, "
        lsSQL = lsSQL & "supervisor_provider_id, icd9cm_code_desc, icd9cm_code_desc_2, "
        lsSQL = lsSQL & "icd9cm_code_desc_3, icd9cm_code_desc_4, date_of_birth, patient_age, provider_subgrp1_id, "
        lsSQL = lsSQL & "provider_subgrp2_id, enc_rendering_id, enc_nbr, chg_referring_id, chg_referring_name, "
        lsSQL = lsSQL & "facility_location_id, outsource_ind, outsource_date, outsource_agency_id, fqhc_enc_ind, uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, person_nbr, mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, patient_type_id, patient_status_id, patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, pre_list_eff_date, agency_id, "
        lsSQL = lsSQL & "ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, place_of_service, "
        lsSQL = lsSQL & "uds_descendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, enc_homeless_status_id, statement_counter, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt) "
        lsSQL = lsSQL & "SELECT pe.practice_id, c.location_id, c.source_id, c.charge_id, c.rendering_id, c.person_id, isnull(c.amt,0), "
        lsSQL = lsSQL & "isnull(c.user_defined1_amt,0), isnull(c.user_defined2_amt,0), c.quantity, "
        ' The NoPayerBucket preference is read once for each column and embedded as a quoted
        ' literal. DBCheckSingleQuotes escapes it, so an apostrophe in the text cannot end the
        ' literal early.
        lsSQL = lsSQL & "isnull(c.amt,0),  '" & gcODBC.DBCheckSingleQuotes(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.NoPayerBucket, False)) & "', '" & gcODBC.DBCheckSingleQuotes(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.NoPayerBucket, False)) & "', c.status, "
        lsSQL = lsSQL & "c.begin_date_of_service, c.credit_date, c.service_item_lib_id, c.service_item_id, c.source_type, "
        lsSQL = lsSQL & "c.closing_date, pe.guar_id, pe.billable_timestamp, pe.pat_resp_date, pe.final_bill_date, last_bill_date, 0, "
        lsSQL = lsSQL & "admit_provider_id, admit_provider_name, consult1_provider_id, "
        lsSQL = lsSQL & "consult1_provider_name, consult2_provider_id, consult2_provider_name, pe.refer_provider_id, "
        lsSQL = lsSQL & "pe.refer_provider_name, c.create_timestamp, midlevel_id, c.note, unit_price, "
        lsSQL = lsSQL & "override_ind, modifier_1, modifier_2, modifier_3, modifier_4, c.icd9cm_code_id, c.icd9cm_code_id_2, "
        lsSQL = lsSQL & "c.icd9cm_code_id_3, c.icd9cm_code_id_4, end_date_of_service, 'P', cob1_amt, cob2_amt, cob3_amt, "
        lsSQL = lsSQL & "c.pat_amt, practice_name, isnull(per.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' (' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.nickname,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ')' else isnull(per.middle_name,'') end, per.address_line_1, "
        lsSQL = lsSQL & "per.address_line_2, per.city, per.state, per.zip, per.country_id, per.county_id,"
        lsSQL = lsSQL & "re.last_name, re.first_name, re.middle_name, "
        lsSQL = lsSQL & "pe.supervisor_provider_id, c.icd9cm_code_desc, c.icd9cm_code_desc_2, "
        lsSQL = lsSQL & "c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, date_of_birth, date_of_birth, "
        lsSQL = lsSQL & "re.provider_subgrouping1_id, re.provider_subgrouping2_id, "
        lsSQL = lsSQL & "pe.rendering_provider_id, pe.enc_nbr, c.referring_id, c.referring_name,"
        lsSQL = lsSQL & "pe.facility_location_id, outsource_ind, outsource_date, outsource_agency_id, pe.fqhc_enc_ind, per.uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, per.person_nbr, pe.mrkt_plan_id, pe.mrkt_source_id, pe.mrkt_source_type, pe.mrkt_comments, pe.mrkt_details, pe.patient_type_id, "
        lsSQL = lsSQL & "ps.patient_status_id, ps.patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, "
        lsSQL = lsSQL & "pre_list_eff_date, agency_id, "
        lsSQL = lsSQL & "ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, "
        lsSQL = lsSQL & "uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, c.place_of_service, "
        lsSQL = lsSQL & "uds_decendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, "
        lsSQL = lsSQL & "pe.uds_homeless_status_id, pe.statement_counter, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, "
        lsSQL = lsSQL & "pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt "
        If gcODBC.DBMS = DBMSList.MSSqlServer Then
            lsSQL = lsSQL & " FROM charges c (nolock) INNER JOIN patient_encounter pe (nolock) ON pe.practice_id = c.practice_id"
            lsSQL = lsSQL & " AND pe.enc_id = c.source_id AND c.source_type = 'V'"
            lsSQL = lsSQL & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
            lsSQL = lsSQL & " INNER JOIN  practice pm (nolock) ON pe.practice_id = pm.practice_id"
            lsSQL = lsSQL & " INNER JOIN person per (nolock) ON   c.person_id = per.person_id"
            lsSQL = lsSQL & " LEFT JOIN provider_mstr re (nolock) ON  c.rendering_id = re.provider_id"
        Else
            lsSQL = lsSQL & " FROM charges c INNER JOIN patient_encounter pe ON pe.practice_id = c.practice_id"
            lsSQL = lsSQL & " AND pe.enc_id = c.source_id AND c.source_type = 'V'"
            lsSQL = lsSQL & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
            lsSQL = lsSQL & " INNER JOIN  practice pm ON pe.practice_id = pm.practice_id"
            lsSQL = lsSQL & " INNER JOIN person per ON   c.person_id = per.person_id"
            lsSQL = lsSQL & " LEFT JOIN provider_mstr re ON  c.rendering_id = re.provider_id"
        End If
        ' The test is written as "= 0 or is null" rather than IsNull, but it selects what
        ' statements 2–4 leave out: a charge whose three balances are each zero or null. For
        ' example, cob1 null, cob2 0 and cob3 null lands here.
        lsSQL = lsSQL & " WHERE (c.cob1_amt = 0 Or c.cob1_amt Is Null) And (c.cob2_amt = 0 Or c.cob2_amt Is Null)"
        lsSQL = lsSQL & " AND (c.cob3_amt = 0 or c.cob3_amt is null)"
        gacTransTS(5).Sql = lsSQL

        ' Statement 6 adds invoice charges (source_type 'I'), found through the invoice and its
        ' account rather than an encounter. financial_class_desc and payer_name are the literal
        ' 'Invoice', and cob is an empty string. guar_id and last_self_pay_date come from the
        ' account, and the invoice's bill dates go to the *_inv columns rather than
        ' final_bill_date and last_bill_date.
        lsSQL = "INSERT INTO " & lsFinClass
        lsSQL = lsSQL & " (practice_id, location_id, enc_id, guar_id, charge_id, rendering_provider_id, person_id, charge_amt, "
        lsSQL = lsSQL & "user_defined1_amt, user_defined2_amt, quantity, line_item_amt, charge_status, begin_date_of_service, "
        lsSQL = lsSQL & "credit_date, financial_class_desc, payer_name, service_item_lib_id, service_item_id, source_type, "
        lsSQL = lsSQL & "closing_date, last_self_pay_date, line_item_age, create_timestamp, "
        lsSQL = lsSQL & "midlevel_id, notes, unit_price, "
        lsSQL = lsSQL & "override_ind, modifier_1, modifier_2, modifier_3, modifier_4, "
        lsSQL = lsSQL & "icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, "
        lsSQL = lsSQL & "end_date_of_service, cob, cob1_amt, cob2_amt, cob3_amt, "
        lsSQL = lsSQL & "pat_amt, practice_name, name, address_line_1, address_line_2, city, "
        lsSQL = lsSQL & "state, zip, country_id, county_id,"
        lsSQL = lsSQL & "phys_last_name, phys_first_name, phys_middle_name, "
        lsSQL = lsSQL & "icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, date_of_birth, "
        lsSQL = lsSQL & "patient_age, provider_subgrp1_id, provider_subgrp2_id, enc_nbr, "
        lsSQL = lsSQL & "chg_referring_id, chg_referring_name, final_bill_date_inv, last_bill_date_inv, outsource_ind, uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, person_nbr, pre_list_ind, pre_list_eff_date, agency_id, "
        lsSQL = lsSQL & "ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, place_of_service, "
        lsSQL = lsSQL & "uds_descendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, enc_homeless_status_id,acct_statement_counter ) "
        lsSQL = lsSQL & "SELECT c.practice_id, c.location_id, c.source_id, ac.guar_id, c.charge_id, c.rendering_id, "
        lsSQL = lsSQL & "c.person_id, isnull(c.amt,0), "
        lsSQL = lsSQL & "isnull(c.user_defined1_amt,0), isnull(c.user_defined2_amt,0), c.quantity, "
        lsSQL = lsSQL & "isnull(c.amt,0), c.status, c.begin_date_of_service, c.credit_date, "
        lsSQL = lsSQL & "'Invoice', 'Invoice', c.service_item_lib_id, c.service_item_id, source_type, "
        lsSQL = lsSQL & "closing_date, ac.last_self_pay_date, 0, c.create_timestamp, "
        lsSQL = lsSQL & "midlevel_id, c.note, unit_price, "
        lsSQL = lsSQL & "override_ind, modifier_1, modifier_2, modifier_3, modifier_4, "
        lsSQL = lsSQL & "c.icd9cm_code_id, c.icd9cm_code_id_2, c.icd9cm_code_id_3, c.icd9cm_code_id_4, end_date_of_service, '', cob1_amt, cob2_amt, cob3_amt, "
        lsSQL = lsSQL & "pat_amt, pm.practice_name, isnull(per.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' (' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.nickname,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ')' else isnull(per.middle_name,'') end, per.address_line_1, "
        lsSQL = lsSQL & "per.address_line_2, per.city, per.state, per.zip, per.country_id, per.county_id,"
        lsSQL = lsSQL & "re.last_name, re.first_name, re.middle_name, "
        lsSQL = lsSQL & "c.icd9cm_code_desc, c.icd9cm_code_desc_2, "
        lsSQL = lsSQL & "c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, date_of_birth, date_of_birth, "
        ' enc_nbr receives inv.invoice_nbr, while enc_id holds c.source_id, which here is the
        ' invoice id. Later updates that match enc_id to invoices (guarantor details, employer
        ' names) depend on this.
        lsSQL = lsSQL & "re.provider_subgrouping1_id, re.provider_subgrouping2_id, inv.invoice_nbr, c.referring_id, c.referring_name, "
        lsSQL = lsSQL & "inv.final_bill_date, inv.last_bill_date, c.outsource_ind, per.uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, per.person_nbr, pre_list_ind, pre_list_eff_date, agency_id, "
        lsSQL = lsSQL & "ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, "
        lsSQL = lsSQL & "uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, c.place_of_service, "
        ' enc_homeless_status_id is inserted as null for invoices, and acct_statement_counter
        ' becomes 0 when the account has none.
        lsSQL = lsSQL & "uds_decendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, null,IsNULL(ac.statement_counter,0) "
        If gcODBC.DBMS = DBMSList.MSSqlServer Then
            lsSQL = lsSQL & " FROM charges c (nolock) INNER JOIN invoices inv (nolock) ON c.practice_id = inv.practice_id AND c.source_id = inv.invoice_id"
            lsSQL = lsSQL & "   INNER JOIN accounts ac (nolock) ON inv.practice_id = ac.practice_id AND inv.acct_id = ac.acct_id"
            lsSQL = lsSQL & "   INNER JOIN practice pm (nolock) ON c.practice_id = pm.practice_id"
            ' person is LEFT JOINed, so an invoice charge with no matching person still appears.
            ' Its name is then built only from the separators, which statement 75 later looks for.
            lsSQL = lsSQL & "   LEFT JOIN person per (nolock) ON c.person_id = per.person_id"
            lsSQL = lsSQL & "   LEFT JOIN provider_mstr re (nolock) ON c.rendering_id = re.provider_id"
        Else
            lsSQL = lsSQL & " FROM charges c INNER JOIN invoices inv ON c.practice_id = inv.practice_id AND c.source_id = inv.invoice_id"
            lsSQL = lsSQL & "   INNER JOIN accounts ac ON inv.practice_id = ac.practice_id AND inv.acct_id = ac.acct_id"
            lsSQL = lsSQL & "   INNER JOIN practice pm ON c.practice_id = pm.practice_id"
            lsSQL = lsSQL & "   LEFT JOIN person per ON c.person_id = per.person_id"
            lsSQL = lsSQL & "   LEFT JOIN provider_mstr re ON c.rendering_id = re.provider_id"

        End If
        lsSQL = lsSQL & "   WHERE c.source_type = 'I'"
        gacTransTS(6).Sql = lsSQL

        ' Statement 7 indexes the work table on charge_id, which statement 9, statement 11 and
        ' several later charge-keyed updates join on. On Oracle the slot's Sql is Nothing and no
        ' index is created there.
        If gcODBC.DBMS = DBMSList.Oracle Then
            lsSQL = Nothing
        Else
            lsSQL = "CREATE NONCLUSTERED INDEX XPK" & lsFinClass & " ON " & lsFinClass & " (charge_id)"
        End If
        gacTransTS(7).Sql = lsSQL

        ' Statement 8 creates a small table of per-charge transaction totals: adjustments,
        ' payments and their sum.
        lsSQL = gcODBC.CreateTempTableConversion(lsTrans, Nothing)
        lsSQL = lsSQL & " (practice_id char(4) null, charge_id uniqueidentifier null, trans_tot_amt numeric(19,2) null, adj_amt "
        lsSQL = lsSQL & "numeric(19,2) null, paid_amt numeric(19,2) null)"
        lsSQL += gcODBC.CreateTempTableOnCommitPreserveRows()

        gacTransTS(8).Sql = lsSQL

        ' Statement 9 sums posted (post_ind 'Y') transaction detail for each charge, but only for
        ' charges already in the work table, so it must run after statements 2–6. Null amounts
        ' count as 0, and trans_tot_amt is the adjustment sum plus the paid sum. The filter row
        ' aimed at slot 9 compares tr.closing_date with the process date.
        lsSQL = "INSERT into " & lsTrans & "(practice_id, charge_id, adj_amt, paid_amt, "
        lsSQL = lsSQL & "trans_tot_amt) "
        lsSQL = lsSQL & "SELECT td.practice_id, td.charge_id, SUM(isnull(td.adj_amt,0)), "
        lsSQL = lsSQL & "SUM(isnull(td.paid_amt,0)), SUM(isnull(td.adj_amt,0)) + SUM(isnull(td.paid_amt,0)) "
        If gcODBC.DBMS = DBMSList.MSSqlServer Then
            lsSQL = lsSQL & "FROM trans_detail td (nolock), transactions tr (nolock), " & lsFinClass & " sFin "
        Else
            lsSQL = lsSQL & "FROM trans_detail td, transactions tr, " & lsFinClass & " sFin "
        End If
        ' These are comma joins with their conditions in WHERE. GROUP BY gives one totals row per
        ' practice and charge, even when several work-table rows share a charge_id.
        lsSQL = lsSQL & "WHERE sFin.charge_id = td.charge_id AND td.post_ind = 'Y' AND td.trans_id = tr.trans_id "
        lsSQL = lsSQL & "and td.practice_id = tr.practice_id "
        lsSQL = lsSQL & "GROUP BY td.practice_id, td.charge_id "
        gacTransTS(9).Sql = lsSQL

        If gcODBC.DBMS = DBMSList.Oracle Then
            lsSQL = Nothing
        Else
            ' Statement 10 indexes the totals table on charge_id for the join in statement 11. As
            ' with statement 7, Oracle gets Nothing.
            lsSQL = "CREATE NONCLUSTERED INDEX XPK" & lsTrans & " ON " & lsTrans & " (charge_id)"
        End If
        gacTransTS(10).Sql = lsSQL

        ' Statement 11 turns line_item_amt into the charge's outstanding amount: charge_amt plus
        ' the summed transactions. A 200.00 charge with summed adj_amt −50.00 and paid_amt −120.00
        ' gets trans_tot_amt −170.00, so line_item_amt becomes 30.00. A charge with no posted
        ' detail has no totals row, keeps line_item_amt equal to charge_amt, and leaves total_adj
        ' and total_paid null.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET line_item_amt = isnull(charge_amt,0) + isnull(trans_tot_amt,0)~ "
        lsSQL = lsSQL & "total_adj = adj_amt~ total_paid = paid_amt "
        lsSQL = lsSQL & "FROM " & lsTrans & " tr "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".charge_id = tr.charge_id "
        ' SET assignments are separated by ~, the delimiter passed to
        ' OracleUpdateStatementConversion. Every SET list below built the same way must keep using
        ' ~ between assignments rather than commas.
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(11).Sql = lsSQL


        ' Statement 12 fills the midlevel provider's last, first and middle names from
        ' provider_mstr through midlevel_id. Rows with no midlevel keep null names.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET mid_last_name = pm.last_name~ mid_first_name = pm.first_name~ "
        lsSQL = lsSQL & "mid_middle_name = pm.middle_name "
        lsSQL = lsSQL & "FROM provider_mstr pm "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".midlevel_id = pm.provider_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(12).Sql = lsSQL

        ' Statement 13 adds unapplied money not tied to a visit: posted transactions from source
        ' types 'A', 'B' and 'I' whose detail carries one of seven system charge codes. Each
        ' detail line becomes its own row with charge_amt 0, and line_item_amt and unapplied_amt
        ' both set to adj + paid. phys_last_name, financial_class_desc and payer_name read
        ' '<Unapplied>', section_name is 'Accounts Receivable', and outsource_ind is 'N'. enc_id
        ' takes the transaction's source_id.
        lsSQL = "INSERT INTO " & lsFinClass
        lsSQL = lsSQL & " (practice_id, charge_id, enc_id, person_id, charge_amt, line_item_amt, line_item_age, source_type, "
        lsSQL = lsSQL & "closing_date, phys_last_name, financial_class_desc, payer_name, create_timestamp, practice_name, name, address_line_1, "
        lsSQL = lsSQL & "address_line_2, city, state, zip, country_id, county_id, total_paid, total_adj, unapplied_amt, "
        lsSQL = lsSQL & "date_of_birth, patient_age, outsource_ind, person_nbr, section_name) "
        lsSQL = lsSQL & "SELECT t.practice_id, td.charge_id, t.source_id, t.person_id, 0, isnull(td.adj_amt,0) + isnull(td.paid_amt,0), "
        lsSQL = lsSQL & "0, t.source_type, "
        lsSQL = lsSQL & "t.closing_date, '<Unapplied>', '<Unapplied>', '<Unapplied>', t.create_timestamp, pm.practice_name,"
        lsSQL = lsSQL & "isnull(per.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' (' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.nickname,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ')' else isnull(per.middle_name,'') END, per.address_line_1, "
        ' total_paid and total_adj take the raw detail amounts, which may be null. line_item_amt
        ' and unapplied_amt treat null as 0, so a line with paid 40.00 and null adjustment gives
        ' 40.00 in both.
        lsSQL = lsSQL & "per.address_line_2, per.city, per.state, per.zip, per.country_id, per.county_id, td.paid_amt, td.adj_amt, isnull(td.adj_amt,0) + isnull(td.paid_amt,0), date_of_birth, date_of_birth, 'N', per.person_nbr, 'Accounts Receivable' "
        If gcODBC.DBMS = DBMSList.MSSqlServer Then
            lsSQL = lsSQL & " FROM transactions t (nolock) INNER JOIN  trans_detail td (nolock) ON t.trans_id = td.trans_id AND t.practice_id = td.practice_id"
            lsSQL = lsSQL & " INNER JOIN practice pm (nolock) ON t.practice_id = pm.practice_id"
            lsSQL = lsSQL & " LEFT JOIN person per (nolock) ON t.person_id = per.person_id"
        Else
            lsSQL = lsSQL & " FROM transactions t INNER JOIN  trans_detail td ON t.trans_id = td.trans_id AND t.practice_id = td.practice_id"
            lsSQL = lsSQL & " INNER JOIN practice pm ON t.practice_id = pm.practice_id"
            lsSQL = lsSQL & " LEFT JOIN person per ON t.person_id = per.person_id"

        End If
        ' The seven codes are read from gcTransMisc and concatenated as quoted literals.
        ' Statements 14 and 15 repeat the same set, so a change to the codes belongs in all three.
        lsSQL = lsSQL & " WHERE t.post_ind = 'Y' AND t.source_type IN ('A','B','I') "
        lsSQL = lsSQL & " AND td.system_charge_code IN ('" & gcTransMisc.mmApplVisCredit & "', '" & gcTransMisc.mmApplAccCredit & "', '" & gcTransMisc.mmUnappPay & "', "
        lsSQL = lsSQL & "'" & gcTransMisc.mmUnappAdj & "', '" & gcTransMisc.mmCredit & "', '" & gcTransMisc.mmDebit & "', "
        lsSQL = lsSQL & "'" & gcTransMisc.mmETCredOffset & "' ) "
        gacTransTS(13).Sql = lsSQL

        ' Statement 14 adds unapplied amounts posted against visits whose encounter has a primary
        ' payer (pe.cob1_payer_id). insured_person_id, payer_id and person_payer_id come from the
        ' encounter's cob1 fields, and financial_class_desc from that payer's class. charge_status
        ' takes pe.enc_status, and td.charge_id is kept. Address columns and section_name are not
        ' filled here.
        lsSQL = "INSERT INTO " & lsFinClass
        lsSQL = lsSQL & " (practice_id, location_id, charge_id, enc_id, person_id, charge_amt, "
        lsSQL = lsSQL & "line_item_amt, line_item_age, source_type, "
        lsSQL = lsSQL & "closing_date, guar_id, billable_timestamp, pat_resp_date, final_bill_date, last_bill_date, "
        lsSQL = lsSQL & "phys_last_name, insured_person_id, payer_id, financial_class_desc, "
        lsSQL = lsSQL & "admit_provider_id, admit_provider_name, "
        lsSQL = lsSQL & "consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, "
        lsSQL = lsSQL & "create_timestamp, practice_name, name, "
        lsSQL = lsSQL & "supervisor_provider_id, total_paid, total_adj, unapplied_amt, "
        lsSQL = lsSQL & "date_of_birth, patient_age, person_payer_id, enc_rendering_id, enc_nbr, "
        lsSQL = lsSQL & "payer_subgrouping1_id, payer_subgrouping2_id,facility_location_id, fqhc_enc_ind, outsource_ind, person_nbr, mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, patient_type_id, patient_status_id, patient_status_rsn_chng_id, casemgt_case_id, charge_status, pre_list_ind, pre_list_eff_date, agency_id, enc_homeless_status_id, statement_counter, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, contracted_payer_ind) "
        lsSQL = lsSQL & "SELECT pe.practice_id, pe.location_id, td.charge_id, pe.enc_id, pe.person_id, "
        lsSQL = lsSQL & "0, isnull(td.adj_amt,0) + isnull(td.paid_amt,0), 0, t.source_type, "
        lsSQL = lsSQL & "t.closing_date, pe.guar_id, pe.billable_timestamp, pe.pat_resp_date, pe.final_bill_date, last_bill_date, "
        lsSQL = lsSQL & "'<Unapplied>', pe.cob1_insured_person_id, pe.cob1_payer_id, ml.mstr_list_item_desc, "
        lsSQL = lsSQL & "admit_provider_id, admit_provider_name, "
        lsSQL = lsSQL & "consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, "
        lsSQL = lsSQL & "t.create_timestamp, practice_name, isnull(per.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' (' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.nickname,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ')' else isnull(per.middle_name,'') end, pe.supervisor_provider_id, td.paid_amt, td.adj_amt, "
        lsSQL = lsSQL & "isnull(td.adj_amt,0) + isnull(td.paid_amt,0), date_of_birth, date_of_birth, pe.cob1_person_payer_id, "
        lsSQL = lsSQL & "pe.rendering_provider_id, pe.enc_nbr, payer_subgrouping1_id, payer_subgrouping2_id, "
        lsSQL = lsSQL & "pe.facility_location_id, pe.fqhc_enc_ind, 'N', per.person_nbr, pe.mrkt_plan_id, pe.mrkt_source_id, pe.mrkt_source_type, pe.mrkt_comments, pe.mrkt_details, pe.patient_type_id, ps.patient_status_id, ps.patient_status_rsn_chng_id, "
        lsSQL = lsSQL & "casemgt_case_id, pe.enc_status, pre_list_ind, pre_list_eff_date, agency_id, pe.uds_homeless_status_id, pe.statement_counter, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, p.contracted_payer_ind "
        If gcODBC.DBMS = DBMSList.MSSqlServer Then
            ' These are comma joins with conditions in WHERE. The patient_status LEFT JOIN
            ' attaches only to pe. Because p.financial_class must equal an mstr_lists id, an
            ' encounter whose payer has no matching list row is not inserted.
            lsSQL = lsSQL & "FROM transactions t (nolock), trans_detail td (nolock), patient_encounter pe (nolock) "
            lsSQL = lsSQL & "left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id), "
            lsSQL = lsSQL & "payer_mstr p (nolock), practice pm (nolock), person per (nolock), mstr_lists ml (nolock) "
        Else
            lsSQL = lsSQL & "FROM transactions t, trans_detail td, patient_encounter pe "
            lsSQL = lsSQL & "left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id), "
            lsSQL = lsSQL & "payer_mstr p, practice pm, person per, mstr_lists ml "
        End If

        lsSQL = lsSQL & "WHERE pe.cob1_payer_id = p.payer_id "
        lsSQL = lsSQL & "AND pe.practice_id = t.practice_id AND pe.enc_id = t.source_id "
        lsSQL = lsSQL & "AND t.source_type = 'V' AND t.post_ind = 'Y' "
        lsSQL = lsSQL & "AND t.trans_id = td.trans_id "
        lsSQL = lsSQL & "AND t.practice_id = td.practice_id "
        lsSQL = lsSQL & "AND pe.practice_id = pm.practice_id "
        lsSQL = lsSQL & "AND pe.person_id = per.person_id "
        lsSQL = lsSQL & "AND p.financial_class = ml.mstr_list_item_id "
        ' The filter rows aimed at slot 14 join on pe.location_id and pe.cob1_payer_id. Those
        ' names must stay valid in this FROM list.
        lsSQL = lsSQL & "AND td.system_charge_code IN ('" & gcTransMisc.mmApplVisCredit & "', '" & gcTransMisc.mmApplAccCredit & "', '" & gcTransMisc.mmUnappPay & "', "
        lsSQL = lsSQL & "'" & gcTransMisc.mmUnappAdj & "', '" & gcTransMisc.mmCredit & "', '" & gcTransMisc.mmDebit & "', "
        lsSQL = lsSQL & "'" & gcTransMisc.mmETCredOffset & "' ) "

        gacTransTS(14).Sql = lsSQL

        ' Statement 15 covers unapplied visit amounts whose encounter has no primary payer. As in
        ' statement 5, the NoPayerBucket text fills financial_class_desc and payer_name, and payer
        ' ids stay null. Together, statements 14 and 15 cover every posted visit transaction with
        ' one of the seven codes, except those dropped by statement 14's payer and list joins.
        lsSQL = "INSERT INTO " & lsFinClass
        lsSQL = lsSQL & " (practice_id, location_id, charge_id, enc_id, person_id, charge_amt, "
        lsSQL = lsSQL & "line_item_amt, line_item_age, source_type, "
        lsSQL = lsSQL & "closing_date, guar_id, billable_timestamp, pat_resp_date, final_bill_date, last_bill_date, "
        lsSQL = lsSQL & "phys_last_name, "
        lsSQL = lsSQL & "admit_provider_id, admit_provider_name, "
        lsSQL = lsSQL & "consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, "
        lsSQL = lsSQL & "create_timestamp, practice_name, name, address_line_1, "
        lsSQL = lsSQL & "address_line_2, city, state, zip, country_id, county_id, "
        lsSQL = lsSQL & "supervisor_provider_id, total_paid, total_adj, unapplied_amt, "
        lsSQL = lsSQL & "date_of_birth, patient_age, enc_rendering_id, enc_nbr,facility_location_id, fqhc_enc_ind, outsource_ind, financial_class_desc, payer_name, person_nbr, mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, patient_type_id, patient_status_id, patient_status_rsn_chng_id, casemgt_case_id, charge_status, pre_list_ind, pre_list_eff_date, agency_id, enc_homeless_status_id, statement_counter, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt) "
        lsSQL = lsSQL & "SELECT pe.practice_id, pe.location_id, td.charge_id, pe.enc_id, pe.person_id, "
        lsSQL = lsSQL & "0, isnull(td.adj_amt,0) + isnull(td.paid_amt,0), 0, t.source_type, "
        lsSQL = lsSQL & "t.closing_date, pe.guar_id, pe.billable_timestamp, pe.pat_resp_date, pe.final_bill_date, last_bill_date, "
        lsSQL = lsSQL & "'<Unapplied>', "
        lsSQL = lsSQL & "admit_provider_id, admit_provider_name, "
        lsSQL = lsSQL & "consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, "
        lsSQL = lsSQL & "t.create_timestamp, practice_name, isnull(per.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' (' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.nickname,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ')' else isnull(per.middle_name,'') end, per.address_line_1, "
        lsSQL = lsSQL & "per.address_line_2, per.city, per.state, per.zip, per.country_id, per.county_id, "
        lsSQL = lsSQL & "pe.supervisor_provider_id, td.paid_amt, td.adj_amt, "
        lsSQL = lsSQL & "isnull(td.adj_amt,0) + isnull(td.paid_amt,0), date_of_birth, date_of_birth, pe.rendering_provider_id, "
        lsSQL = lsSQL & "pe.enc_nbr ,pe.facility_location_id, pe.fqhc_enc_ind, 'N', '" & gcODBC.DBCheckSingleQuotes(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.NoPayerBucket, False)) & "', '" & gcODBC.DBCheckSingleQuotes(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.NoPayerBucket, False)) & "', per.person_nbr, pe.mrkt_plan_id, pe.mrkt_source_id, pe.mrkt_source_type, pe.mrkt_comments, pe.mrkt_details, pe.patient_type_id, ps.patient_status_id, ps.patient_status_rsn_chng_id, "
        lsSQL = lsSQL & "casemgt_case_id, pe.enc_status, pre_list_ind, pre_list_eff_date, agency_id, pe.uds_homeless_status_id, pe.statement_counter, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt  "
        If gcODBC.DBMS = DBMSList.MSSqlServer Then
            lsSQL = lsSQL & " FROM transactions t (nolock)"
            lsSQL = lsSQL & " INNER JOIN patient_encounter pe (nolock) ON pe.practice_id = t.practice_id AND pe.enc_id = t.source_id"
            lsSQL = lsSQL & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
            lsSQL = lsSQL & " INNER JOIN trans_detail td (nolock) ON t.practice_id = td.practice_id AND t.trans_id = td.trans_id"
            lsSQL = lsSQL & " INNER JOIN practice pm (nolock) ON pe.practice_id = pm.practice_id"
            lsSQL = lsSQL & " LEFT JOIN person per (nolock) ON pe.person_id = per.person_id"
        Else
            lsSQL = lsSQL & " FROM transactions t "
            lsSQL = lsSQL & " INNER JOIN patient_encounter pe ON pe.practice_id = t.practice_id AND pe.enc_id = t.source_id"
            lsSQL = lsSQL & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
            lsSQL = lsSQL & " INNER JOIN trans_detail td ON t.practice_id = td.practice_id AND t.trans_id = td.trans_id"
            lsSQL = lsSQL & " INNER JOIN practice pm ON pe.practice_id = pm.practice_id"
            lsSQL = lsSQL & " LEFT JOIN person per ON pe.person_id = per.person_id"
        End If

        ' When the ChargeStatusProgress preference is on, the filter rows for slots 14 and 15 add
        ' a test on pe.enc_status, which is the charge_status these rows carry.
        lsSQL = lsSQL & " WHERE pe.cob1_payer_id is null AND  t.source_type = 'V' AND t.post_ind = 'Y'"
        lsSQL = lsSQL & " AND td.system_charge_code IN ('" & gcTransMisc.mmApplVisCredit & "', '" & gcTransMisc.mmApplAccCredit & "', '" & gcTransMisc.mmUnappPay & "', "
        lsSQL = lsSQL & "'" & gcTransMisc.mmUnappAdj & "', '" & gcTransMisc.mmCredit & "', '" & gcTransMisc.mmDebit & "', "
        lsSQL = lsSQL & "'" & gcTransMisc.mmETCredOffset & "' ) "


        gacTransTS(15).Sql = lsSQL

        ' Statement 16 copies payer name, policy and group numbers, and claim phone with extension
        ' from the person_payer row recorded at insert time. Rows with null person_payer_id, from
        ' statements 5, 6, 13 and 15, keep the payer_name they were given.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET payer_name = pp.payer_name~ policy_nbr = pp.policy_nbr~ "
        lsSQL = lsSQL & "group_nbr = pp.group_nbr~ claim_phone = pp.contact_phone~ "
        lsSQL = lsSQL & "claim_phone_ext = pp.contact_phone_ext "
        lsSQL = lsSQL & "FROM person_payer pp "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".person_payer_id = pp.person_payer_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(16).Sql = lsSQL

        ' Statements 17–22 fill guarantor name, phone, day phone, e-mail, last self-pay date and
        ' account statement counter. They are split by row source and by guarantor type: 'P'
        ' guarantors read person and 'E' guarantors read employer_mstr. Statements 17 and 18
        ' handle unapplied account and batch rows ('A', 'B'), whose enc_id holds the account id.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET guar_id = ac.guar_id~ guar_name = isnull(per.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' (' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.nickname,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        ' A person guarantor's name uses the same "Last, First Middle (Nick)" expression as the
        ' patient name, and guar_phone takes home_phone.
        lsSQL = lsSQL & " ')' else isnull(per.middle_name,'') end~ guar_phone = per.home_phone~ "
        lsSQL = lsSQL & "day_phone = per.day_phone~ day_phone_ext = per.day_phone_ext~ email_address = per.email_address~ "
        lsSQL = lsSQL & "last_self_pay_date = ac.last_self_pay_date~  acct_statement_counter=isnull(ac.statement_counter, 0) "
        lsSQL = lsSQL & "FROM accounts ac, person per "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".source_type in ('A','B') and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = ac.practice_id and "
        lsSQL = lsSQL & lsFinClass & ".enc_id = ac.acct_id and ac.guar_type = 'P' and ac.guar_id = per.person_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(17).Sql = lsSQL

        ' Employer guarantors have no day-phone columns, so day_phone and day_phone_ext stay null
        ' for these rows.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET guar_id = ac.guar_id~ guar_name = emp.name~ "
        lsSQL = lsSQL & "guar_phone = emp.phone~ email_address = emp.email_address~ last_self_pay_date = ac.last_self_pay_date~  acct_statement_counter=isnull(ac.statement_counter, 0) "
        lsSQL = lsSQL & "FROM accounts ac, employer_mstr emp "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".source_type in ('A','B') and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = ac.practice_id and "
        lsSQL = lsSQL & lsFinClass & ".enc_id = ac.acct_id and ac.guar_type = 'E' and ac.guar_id = emp.employer_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(18).Sql = lsSQL

        ' Statements 19 and 20 handle invoice rows, going from invoice to account to guarantor.
        ' They also set person_id to the account id, so later updates that join on person_id see
        ' that value for invoice rows.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET guar_id = ac.guar_id~ guar_name = isnull(per.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' (' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.nickname,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ')' else isnull(per.middle_name,'') end~ guar_phone = per.home_phone~ "
        lsSQL = lsSQL & "day_phone = per.day_phone~ day_phone_ext = per.day_phone_ext~ email_address = per.email_address~ "
        lsSQL = lsSQL & "last_self_pay_date = ac.last_self_pay_date~ person_id = ac.acct_id~  acct_statement_counter=isnull(ac.statement_counter, 0) "
        lsSQL = lsSQL & "FROM invoices inv, accounts ac, person per  "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".source_type = 'I' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = inv.practice_id and "
        lsSQL = lsSQL & lsFinClass & ".enc_id = inv.invoice_id and inv.practice_id = ac.practice_id and inv.acct_id = ac.acct_id and ac.guar_type = 'P' and ac.guar_id = per.person_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(19).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET guar_id = ac.guar_id~ guar_name = emp.name~ "
        lsSQL = lsSQL & "guar_phone = emp.phone~ email_address = emp.email_address~ last_self_pay_date = ac.last_self_pay_date~ person_id = ac.acct_id~  acct_statement_counter=isnull(ac.statement_counter, 0) "
        lsSQL = lsSQL & "FROM invoices inv, accounts ac, employer_mstr emp "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".source_type = 'I' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = inv.practice_id and "
        lsSQL = lsSQL & lsFinClass & ".enc_id = inv.invoice_id and inv.practice_id = ac.practice_id and inv.acct_id = ac.acct_id and ac.guar_type = 'E' and ac.guar_id = emp.employer_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(20).Sql = lsSQL

        ' Statements 21 and 22 handle visit rows. The account is found by practice and the
        ' guarantor already on the row, not by encounter. If a practice has several accounts for
        ' one guarantor, the statement does not define which account supplies the values.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET guar_id = ac.guar_id~ guar_name = isnull(per.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' (' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.nickname,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ')' else isnull(per.middle_name,'') end~ guar_phone = per.home_phone~ "
        lsSQL = lsSQL & "day_phone = per.day_phone~ day_phone_ext = per.day_phone_ext~ email_address = per.email_address~ "
        lsSQL = lsSQL & "last_self_pay_date = ac.last_self_pay_date~  acct_statement_counter=isnull(ac.statement_counter, 0) "
        lsSQL = lsSQL & "FROM accounts ac, person per "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".source_type in ('V') and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = ac.practice_id and "
        lsSQL = lsSQL & lsFinClass & ".guar_id = ac.guar_id and ac.guar_type = 'P' and ac.guar_id = per.person_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(21).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET guar_id = ac.guar_id~ guar_name = emp.name~ "
        lsSQL = lsSQL & "guar_phone = emp.phone~ email_address = emp.email_address~ last_self_pay_date = ac.last_self_pay_date~  acct_statement_counter=isnull(ac.statement_counter, 0) "
        lsSQL = lsSQL & "FROM accounts ac, employer_mstr emp "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".source_type in ('V') and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = ac.practice_id and "
        lsSQL = lsSQL & lsFinClass & ".guar_id = ac.guar_id and ac.guar_type = 'E' and ac.guar_id = emp.employer_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(22).Sql = lsSQL

        ' Statement 23 sets line_item_age to the day difference that GetDBDateDiff builds between
        ' two dates. ^1 and ^2 are tokens rather than columns, so the text is not runnable until
        ' they are replaced. The "Aging Dates" and "Aging Inv Dates" filter rows default to
        ' begin_date_of_service. Rows where the first date is null keep the inserted 0 and fall
        ' into the 0–30 bucket.
        lsSQL = "UPDATE " & lsFinClass & " SET line_item_age = "
        lsSQL = lsSQL & gcODBC.GetDBDateDiff("dd", "^1", "^2", "")
        lsSQL = lsSQL & " "
        lsSQL = lsSQL & "WHERE ^1 is not null"
        gacTransTS(23).Sql = lsSQL

        ' Statement 24 repeats the calculation for invoice rows only. It runs after statement 23,
        ' so its result replaces statement 23's for those rows.
        lsSQL = "UPDATE " & lsFinClass & " SET line_item_age = "
        lsSQL = lsSQL & gcODBC.GetDBDateDiff("dd", "^1", "^2", "")
        lsSQL = lsSQL & " "
        lsSQL = lsSQL & "WHERE source_type = 'I' AND ^1 is not null"

        gacTransTS(24).Sql = lsSQL

        ' Statement 25 puts rows with a negative day difference into exception_amt instead of an
        ' aging bucket. They are also outside the 0-based default of the Aging Days filter.
        lsSQL = "UPDATE " & lsFinClass & " SET exception_amt = line_item_amt "
        lsSQL = lsSQL & "WHERE line_item_age < 0 "
        gacTransTS(25).Sql = lsSQL

        ' Statements 26–32 copy line_item_amt into one bucket each by age: 0–30, 31–60, 61–90,
        ' 91–120, 121–150, 151–180 and 181 up. An age of 45 sets only chg_amt_31_60, an age of 181
        ' sets only chg_amt_181_up, and the other buckets stay null. They must run after
        ' statements 23–24, and after statement 11 so the buckets hold the outstanding amount
        ' rather than the raw charge.
        lsSQL = "UPDATE " & lsFinClass & " SET chg_amt_0_30 = line_item_amt "
        lsSQL = lsSQL & "WHERE line_item_age >= 0 and line_item_age <= 30"
        gacTransTS(26).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET chg_amt_31_60 = line_item_amt "
        lsSQL = lsSQL & "WHERE line_item_age >= 31 and line_item_age <= 60"
        gacTransTS(27).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET chg_amt_61_90 = line_item_amt "
        lsSQL = lsSQL & "WHERE line_item_age >= 61 and line_item_age <= 90"
        gacTransTS(28).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET chg_amt_91_120 = line_item_amt "
        lsSQL = lsSQL & "WHERE line_item_age >= 91 and line_item_age <= 120"
        gacTransTS(29).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET chg_amt_121_150 = line_item_amt "
        lsSQL = lsSQL & "WHERE line_item_age >= 121 and line_item_age <= 150"
        gacTransTS(30).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET chg_amt_151_180 = line_item_amt "
        lsSQL = lsSQL & "WHERE line_item_age >= 151 and line_item_age <= 180"
        gacTransTS(31).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET chg_amt_181_up = line_item_amt "
        lsSQL = lsSQL & "WHERE line_item_age >= 181 "
        gacTransTS(32).Sql = lsSQL

        ' Statement 33 decodes source_type through code_tables type 'sys_source'. An unmatched
        ' code leaves source_type_desc null.
        lsSQL = "UPDATE " & lsFinClass & " SET source_type_desc = ct.description FROM code_tables ct WHERE "
        lsSQL = lsSQL & lsFinClass & ".source_type = ct.code and ct.code_type = 'sys_source' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(33).Sql = lsSQL

        ' Statements 34–39 rebuild the admit, consult 1, consult 2, referring, supervising and
        ' encounter rendering provider names as "Last, First Middle" from provider_mstr, with no
        ' nickname part. They overwrite any name the insert copied from the encounter. Rows whose
        ' id is null or unmatched keep their inserted value.
        lsSQL = "UPDATE " & lsFinClass & " SET admit_provider_name = isnull(pm.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(pm.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(pm.middle_name,'') FROM provider_mstr pm WHERE "
        lsSQL = lsSQL & lsFinClass & ".admit_provider_id = pm.provider_id and admit_provider_id is not null"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(34).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET consult1_provider_name = isnull(pm.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(pm.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(pm.middle_name,'') FROM provider_mstr pm WHERE "
        lsSQL = lsSQL & lsFinClass & ".consult1_provider_id = pm.provider_id and consult1_provider_id is not null"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(35).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET consult2_provider_name = isnull(pm.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(pm.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(pm.middle_name,'') FROM provider_mstr pm WHERE "
        lsSQL = lsSQL & lsFinClass & ".consult2_provider_id = pm.provider_id and consult2_provider_id is not null"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(36).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET refer_provider_name = isnull(pm.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(pm.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(pm.middle_name,'') FROM provider_mstr pm WHERE "
        lsSQL = lsSQL & lsFinClass & ".refer_provider_id = pm.provider_id and refer_provider_id is not null"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(37).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET supervisor_provider_name = isnull(pm.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(pm.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(pm.middle_name,'') FROM provider_mstr pm WHERE "
        lsSQL = lsSQL & lsFinClass & ".supervisor_provider_id = pm.provider_id and supervisor_provider_id is not null"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(38).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET enc_rendering_name = isnull(pm.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(pm.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(pm.middle_name,'') FROM provider_mstr pm WHERE "
        lsSQL = lsSQL & lsFinClass & ".enc_rendering_id = pm.provider_id and enc_rendering_id is not null"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(39).Sql = lsSQL

        ' Statement 40 pulls department, component, modality, revenue code, aftercare days and
        ' description from service_item_mstr, matched on both item id and library id. Statements
        ' 41–43 decode three of these columns, so statement 40 must run first.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET department = sim.department~ component = sim.component~ "
        lsSQL = lsSQL & "modality = sim.modality~ revenue_code = sim.revenue_code~ aftercare_days = sim.aftercare_days~ service_item_desc = sim.description "
        lsSQL = lsSQL & "From service_item_mstr sim "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".service_item_id = sim.service_item_id and "
        lsSQL = lsSQL & lsFinClass & ".service_item_lib_id = sim.service_item_lib_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(40).Sql = lsSQL

        ' The component code is decoded through code_tables type 'sys_component'.
        lsSQL = "UPDATE " & lsFinClass & " SET component_desc = ct.description FROM code_tables ct WHERE "
        lsSQL = lsSQL & lsFinClass & ".component = ct.code and ct.code_type = 'sys_component' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(41).Sql = lsSQL

        ' Department and modality ids are decoded through mstr_lists entries of list type
        ' 'department' and 'modality'.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET department_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lsFinClass & ".department = ml.mstr_list_item_id and ml.mstr_list_type = 'department'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(42).Sql = lsSQL


        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET modality_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lsFinClass & ".modality = ml.mstr_list_item_id and ml.mstr_list_type = 'modality'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(43).Sql = lsSQL

        ' Statements 44 and 45 both look up list type 'provider_subgrouping', so the two provider
        ' subgroup ids draw their text from one list.
        lsSQL = "UPDATE " & lsFinClass & " SET provider_subgrp1_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE "
        lsSQL = lsSQL & lsFinClass & ".provider_subgrp1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(44).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET provider_subgrp2_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE "
        lsSQL = lsSQL & lsFinClass & ".provider_subgrp2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(45).Sql = lsSQL

        ' Statement 46 copies the fourteen user-defined demographic ids from person_ud by
        ' person_id. Statements 47–56 and 114–117 decode each id, so statement 46 must run before
        ' them.
        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".ud_demo1_id = pu.ud_demo1_id~ "
        lsSQL = lsSQL & lsFinClass & ".ud_demo2_id = pu.ud_demo2_id~ "
        lsSQL = lsSQL & lsFinClass & ".ud_demo3_id = pu.ud_demo3_id~ "
        lsSQL = lsSQL & lsFinClass & ".ud_demo4_id = pu.ud_demo4_id~ "
        lsSQL = lsSQL & lsFinClass & ".ud_demo5_id = pu.ud_demo5_id~ "
        lsSQL = lsSQL & lsFinClass & ".ud_demo6_id = pu.ud_demo6_id~ "
        lsSQL = lsSQL & lsFinClass & ".ud_demo7_id = pu.ud_demo7_id~ "
        lsSQL = lsSQL & lsFinClass & ".ud_demo8_id = pu.ud_demo8_id~ "
        lsSQL = lsSQL & lsFinClass & ".ud_demo9_id = pu.ud_demo9_id~ "
        lsSQL = lsSQL & lsFinClass & ".ud_demo10_id = pu.ud_demo10_id~ "
        lsSQL = lsSQL & lsFinClass & ".ud_demo11_id = pu.ud_demo11_id~ "
        lsSQL = lsSQL & lsFinClass & ".ud_demo12_id = pu.ud_demo12_id~ "
        lsSQL = lsSQL & lsFinClass & ".ud_demo13_id = pu.ud_demo13_id~ "
        lsSQL = lsSQL & lsFinClass & ".ud_demo14_id = pu.ud_demo14_id "
        lsSQL = lsSQL & "FROM person_ud pu "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".person_id = pu.person_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(46).Sql = lsSQL

        ' Each decode matches the id, the list type named for that column, and the enterprise of
        ' the row's practice, so a list item from another enterprise never matches. Statements
        ' 48–56 repeat this pattern for ud_demo2 to ud_demo10.
        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".ud_demo1 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml, practice p "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".ud_demo1_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo1' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(47).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".ud_demo2 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml, practice p "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".ud_demo2_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo2' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(48).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".ud_demo3 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml, practice p "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".ud_demo3_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo3' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(49).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".ud_demo4 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml, practice p "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".ud_demo4_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo4' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(50).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".ud_demo5 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml, practice p "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".ud_demo5_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo5' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(51).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".ud_demo6 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml, practice p "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".ud_demo6_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo6' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(52).Sql = lsSQL


        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".ud_demo7 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml, practice p "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".ud_demo7_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo7' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(53).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".ud_demo8 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml, practice p "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".ud_demo8_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo8' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(54).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".ud_demo9 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml, practice p "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".ud_demo9_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo9' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(55).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".ud_demo10 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml, practice p "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".ud_demo10_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo10' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(56).Sql = lsSQL

        ' Statement 57 sets baddebt_amt to the charge's patient balance only where the charge
        ' status is 'A'. The match uses practice, charge, source id, status and source type. Rows
        ' of any other status keep baddebt_amt null.
        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".baddebt_amt = isnull(ch.pat_amt,0) "
        lsSQL = lsSQL & "FROM charges ch "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".practice_id = ch.practice_id AND "
        lsSQL = lsSQL & lsFinClass & ".charge_id = ch.charge_id AND "
        'SCR#44139-----------Start
        lsSQL = lsSQL & lsFinClass & ".enc_id = ch.source_id AND "
        'SCR#44139-----------End
        lsSQL = lsSQL & lsFinClass & ".charge_status = ch.status AND ch.status = 'A' AND "
        lsSQL = lsSQL & lsFinClass & ".source_type = ch.source_type "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(57).Sql = lsSQL


        ' Statement 58 runs after statement 57 and treats null on either side as 0. A row with
        ' pat_amt 100.00 and status 'A' gets 100.00 − 100.00 = 0.00, and the same amount with
        ' status 'B' gets 100.00 − 0 = 100.00. It has no WHERE, so every row gets a value,
        ' including unapplied rows, which get 0.
        lsSQL = "UPDATE " & lsFinClass & " SET self_less_baddebt_amt = ISNULL(pat_amt,0) - ISNULL(baddebt_amt,0) "
        gacTransTS(58).Sql = lsSQL

        ' Statement 59 copies the anesthesia base unit, start, stop and total time, and alternate
        ' code from the charge row matched on enc_id and charge_id.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET aneth_base_unit = c.base_unit~ aneth_start_time = c.start_time~ aneth_stop_time = c.stop_time~ aneth_total_time = c.total_time~ aneth_alt_code = c.alt_code "
        lsSQL = lsSQL & "FROM charges c "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".enc_id = c.source_id AND "
        lsSQL = lsSQL & lsFinClass & ".charge_id = c.charge_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(59).Sql = lsSQL

        ' Statement 60 sets the location name and both subgroup ids by location_id. Statements 62
        ' and 67 decode those ids, so statement 60 must come first. Unapplied rows from statement
        ' 13 have no location_id and stay blank.
        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".location_name = l.location_name~ "
        lsSQL = lsSQL & lsFinClass & ".location_subgrouping1_id = l.location_subgrouping1_id~ "
        lsSQL = lsSQL & lsFinClass & ".location_subgrouping2_id = l.location_subgrouping2_id "
        lsSQL = lsSQL & "FROM location_mstr l "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".location_id = l.location_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(60).Sql = lsSQL

        ' Statement 61 takes its text from GetUpdateForFacility for the work table. The result
        ' then goes through the same ~ conversion as the other updates.
        lsSQL = GetUpdateForFacility(lsFinClass)
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(61).Sql = lsSQL


        lsSQL = "UPDATE " & lsFinClass & " SET location_subgrouping1_desc = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".location_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(62).Sql = lsSQL

        ' Charge status is decoded via 'sys_vstat', the same code type statement 121 uses for the
        ' section name of status 'I'.
        lsSQL = "UPDATE " & lsFinClass & " SET charge_status_desc = ct.description FROM code_tables ct WHERE "
        lsSQL = lsSQL & lsFinClass & ".charge_status = ct.code and ct.code_type = 'sys_vstat' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(63).Sql = lsSQL

        ' Statement 64 decodes both payer subgroup ids in one update. Oracle uses correlated
        ' subqueries that return null when nothing matches. Other databases use UPDATE ... FROM
        ' with two LEFT OUTER JOINs, so every row is touched and unmatched ids give null
        ' descriptions. This text uses plain commas and is not passed through the ~ conversion.
        If gcODBC.DBMS = DBMSList.Oracle Then
            lsSQL = "UPDATE " & lsFinClass & " SET payer_subgrouping1_desc = (SELECT ml.mstr_list_item_desc FROM mstr_lists ml WHERE "
            lsSQL = lsSQL & lsFinClass & ".payer_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'payer_subgrouping'), payer_subgrouping2_desc = (SELECT ml2.mstr_list_item_desc FROM mstr_lists ml2 WHERE "
            lsSQL = lsSQL & lsFinClass & ".payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping') "
        Else
            lsSQL = "UPDATE " & lsFinClass & " SET payer_subgrouping1_desc = ml.mstr_list_item_desc, payer_subgrouping2_desc = ml2.mstr_list_item_desc "
            lsSQL = lsSQL & "FROM " & lsFinClass & " LEFT OUTER JOIN mstr_lists ml ON "
            lsSQL = lsSQL & lsFinClass & ".payer_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'payer_subgrouping' " & _
                        " LEFT OUTER JOIN mstr_lists ml2 ON " & lsFinClass & ".payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping' "

        End If
        gacTransTS(64).Sql = lsSQL

        ' Statement 65 rebuilds the charge-level referring provider name from c.referring_id, in
        ' the same "Last, First Middle" form as the other provider names.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET chg_referring_name = isnull(pm.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(pm.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(pm.middle_name,'') "
        lsSQL = lsSQL & "From provider_mstr pm "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".chg_referring_id = pm.provider_id and chg_referring_id is not null"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(65).Sql = lsSQL

        ' Statement 66 uses a correlated subquery without a WHERE, so every row is updated, and
        ' rows with no matching agency get a null description.
        lsSQL = "UPDATE " & lsFinClass & " SET outsource_agency_desc = (select a.description FROM agency_mstr a WHERE "
        lsSQL = lsSQL & lsFinClass & ".outsource_agency_id = a.agency_id)"
        gacTransTS(66).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET location_subgrouping2_desc = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".location_subgrouping2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(67).Sql = lsSQL

        ' Statement 68 decodes county_id through list type 'county'. Statements 69–71 decode the
        ' three UDS status ids through their own list types.
        lsSQL = "UPDATE " & lsFinClass & " SET county_desc = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(68).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET uds_homeless_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lsFinClass & ".uds_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(69).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lsFinClass & ".uds_migrant_worker_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_migrant_worker_status' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(70).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET uds_language_barrier_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lsFinClass & ".uds_language_barrier_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_language_barrier' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(71).Sql = lsSQL

        ' Statement 72 shows the primary medical coverage as a payer name, skipping payers marked
        ' deleted. With the EMROPTCUST enterprise preference on, the payer must also appear in the
        ' current practice's payer master files. The practice id is embedded as a literal after
        ' DBCheckSingleQuotes.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET uds_primary_med_coverage_desc = pm.payer_name "
        If CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EMROPTCUST, False)) Then
            lsSQL = lsSQL & "FROM payer_mstr pm, practice_mstr_files pmf "
            lsSQL = lsSQL & "where pmf.practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and pmf.mstr_file_type = 'PY' and pmf.mstr_file_id = pm.payer_id and (delete_ind IS NULL or delete_ind <> 'Y') and "
            lsSQL = lsSQL & lsFinClass & ".uds_primary_med_coverage_id = pm.payer_id "
        Else
            lsSQL = lsSQL & "FROM payer_mstr pm "
            lsSQL = lsSQL & "where (delete_ind IS NULL or delete_ind <> 'Y') and " & lsFinClass & ".uds_primary_med_coverage_id = pm.payer_id "
        End If
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(72).Sql = lsSQL

        ' Statement 73 copies eight RVU values from the service item version whose effective
        ' window contains the row's begin date of service, and multiplies each by quantity. rvu1
        ' 2.5 with quantity 3 gives rvu1_total 7.5. A null RVU counts as 0, but a null quantity
        ' makes the total null. Rows outside every window keep null RVUs.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET rvu1 = isnull(sim.rvu1,0)~ rvu1_total = isnull(sim.rvu1,0) * quantity~ "
        lsSQL = lsSQL & "rvu2 = isnull(sim.rvu2,0)~ rvu2_total = isnull(sim.rvu2,0) * quantity~ "
        lsSQL = lsSQL & "rvu3 = isnull(sim.rvu3,0)~ rvu3_total = isnull(sim.rvu3,0) * quantity~ "
        lsSQL = lsSQL & "rvu4 = isnull(sim.rvu4,0)~ rvu4_total = isnull(sim.rvu4,0) * quantity~ "
        lsSQL = lsSQL & "rvu5 = isnull(sim.rvu5,0)~ rvu5_total = isnull(sim.rvu5,0) * quantity~ "
        lsSQL = lsSQL & "rvu6 = isnull(sim.rvu6,0)~ rvu6_total = isnull(sim.rvu6,0) * quantity~ "
        lsSQL = lsSQL & "rvu7 = isnull(sim.rvu7,0)~ rvu7_total = isnull(sim.rvu7,0) * quantity~ "
        lsSQL = lsSQL & "rvu8 = isnull(sim.rvu8,0)~ rvu8_total = isnull(sim.rvu8,0) * quantity "
        lsSQL = lsSQL & "From service_item_mstr sim "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".service_item_id = sim.service_item_id and "
        lsSQL = lsSQL & lsFinClass & ".service_item_lib_id = sim.service_item_lib_id and "
        lsSQL = lsSQL & lsFinClass & ".begin_date_of_service >= sim.eff_date and " & lsFinClass & ".begin_date_of_service <= sim.exp_date "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(73).Sql = lsSQL

        ' Statement 74 replaces policy_nbr with the patient-specific number when that number is
        ' not blank and the row's patient is not the insured person. It must run after statement
        ' 16, which writes policy_nbr first.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET policy_nbr = npp.patient_policy_nbr "
        lsSQL = lsSQL & "FROM person_payers_pat_pol_nbrs npp "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".person_payer_id = npp.person_payer_id and "
        lsSQL = lsSQL & gcODBC.GetDBIsNotBlankOrNull("npp.patient_policy_nbr") & " and "
        lsSQL = lsSQL & lsFinClass & ".person_id <> npp.insured_person_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(74).Sql = lsSQL

        ' Statement 75 handles names made only of the comma separator, which the name expression
        ' yields when every person part is empty. It replaces them with the employer name of the
        ' invoice's account when the guarantor is an employer. The correlated subquery yields null
        ' when no such employer exists.
        lsSQL = "UPDATE " & lsFinClass & " SET name = (SELECT em.name FROM invoices i, employer_mstr em, accounts a "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".enc_id = i.invoice_id AND i.acct_id = a.acct_id AND a.guar_id = em.employer_id AND a.guar_type = 'E')"
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".name = ', '"
        gacTransTS(75).Sql = lsSQL

        ' Statements 76 and 77 name rows that still have no person_id, using the guarantor of the
        ' account whose id equals enc_id. Statement 76 also sets person_id to the employer
        ' guarantor's id. Running statement 76 first keeps statement 77, which requires a null
        ' person_id, from touching those rows afterward.
        lsSQL = "UPDATE " & lsFinClass & " SET name = em.name~ person_id = a.guar_id FROM employer_mstr em, accounts a "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".enc_id = a.acct_id AND a.guar_id = em.employer_id "
        lsSQL = lsSQL & "AND " & lsFinClass & ".person_id is null"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(76).Sql = lsSQL

        ' Statement 77 does the same for person guarantors, using the full "Last, First Middle
        ' (Nick)" name form.
        lsSQL = "UPDATE " & lsFinClass & " SET name = isnull(per.last_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ', ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.first_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' ' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ' (' "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " isnull(per.nickname,'') "
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & " ')' else isnull(per.middle_name,'') END "
        lsSQL = lsSQL & "FROM person per, accounts a "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".enc_id = a.acct_id AND a.guar_id = per.person_id "
        lsSQL = lsSQL & "AND " & lsFinClass & ".person_id is null"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(77).Sql = lsSQL

        ' Statement 78 sets the marketing description and plan id from marketing_mstr by practice
        ' and plan id. Statement 79 decodes that plan through list type 'mrkt_plan', so the order
        ' of these two matters.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET marketing_desc = mm.description~ mrkt_plan = mm.mrkt_plan FROM marketing_mstr mm WHERE "
        lsSQL = lsSQL & lsFinClass & ".practice_id = mm.practice_id and " & lsFinClass & ".mrkt_plan_id = mm.plan_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(78).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET marketing_plan_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lsFinClass & ".mrkt_plan = ml.mstr_list_item_id and ml.mstr_list_type = 'mrkt_plan'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(79).Sql = lsSQL

        ' Statements 80–82 replace mrkt_comments with the name of the marketing source, chosen by
        ' mrkt_source_type: 0 reads provider_mstr, 1 reads person, and 3 reads location_mstr. Any
        ' other type keeps the comments copied from the encounter.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET mrkt_comments = isnull(pm.last_name,'')"
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & "', '"
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & "isnull(pm.first_name,'')"
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & "' '"
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & "isnull(pm.middle_name,'') "
        lsSQL = lsSQL & "FROM provider_mstr pm WHERE "
        lsSQL = lsSQL & lsFinClass & ".mrkt_source_id = pm.provider_id and "
        lsSQL = lsSQL & lsFinClass & ".mrkt_source_type = 0"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(80).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET mrkt_comments = isnull(per.last_name,'')"
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & "', '"
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & "isnull(per.first_name,'')"
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & "' '"
        lsSQL = lsSQL & gcODBC.GetDBConcat()
        lsSQL = lsSQL & "isnull(per.middle_name,'') "
        lsSQL = lsSQL & "FROM person per WHERE "
        lsSQL = lsSQL & lsFinClass & ".mrkt_source_id = per.person_id and "
        lsSQL = lsSQL & lsFinClass & ".mrkt_source_type = 1"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(81).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET mrkt_comments = lm.location_name FROM location_mstr lm WHERE "
        lsSQL = lsSQL & lsFinClass & ".mrkt_source_id = lm.location_id and "
        lsSQL = lsSQL & lsFinClass & ".mrkt_source_type = 3"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(82).Sql = lsSQL

        ' Statement 83 decodes patient type through 'pat_type'. Statements 84 and 85 decode the
        ' patient status and its change reason, filled from patient_status at insert time.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET patient_type_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE "
        lsSQL = lsSQL & lsFinClass & ".patient_type_id = ml.mstr_list_item_id and ml.mstr_list_type = 'pat_type'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(83).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET patient_status_desc = pm.description "
        lsSQL = lsSQL & "FROM patient_status_mstr pm "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".patient_status_id = pm.patient_status_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(84).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET patient_status_rsn_chng_desc = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".patient_status_rsn_chng_id = ml.mstr_list_item_id and mstr_list_type = 'pat_status_chng_reason'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(85).Sql = lsSQL


        ' Statement 86 sets the medical record number, matching on both person and practice, since
        ' a person can be a patient in more than one practice.
        lsSQL = "UPDATE " & lsFinClass & " SET med_rec_nbr = pat.med_rec_nbr "
        lsSQL = lsSQL & "FROM patient pat "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".person_id = pat.person_id and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = pat.practice_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(86).Sql = lsSQL

        ' Statements 87–90 set the risk-adjustment flag and ICD type for each of the four
        ' diagnosis code positions. risk_adjust_code_ind is unqualified and resolves only because
        ' the work table has no column by that name.
        lsSQL = "UPDATE " & lsFinClass & " SET diag1_riskadj_ind = risk_adjust_code_ind~ "
        lsSQL = lsSQL & lsFinClass & ".icd_type = icd.icd_type FROM icd9cm_code_mstr icd WHERE "
        lsSQL = lsSQL & lsFinClass & ".icd9cm_code_id = icd.icd9cm_code_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(87).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diag2_riskadj_ind = risk_adjust_code_ind~ "
        lsSQL = lsSQL & lsFinClass & ".icd_type_2 = icd.icd_type  FROM icd9cm_code_mstr icd WHERE "
        lsSQL = lsSQL & lsFinClass & ".icd9cm_code_id_2 = icd.icd9cm_code_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(88).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diag3_riskadj_ind = risk_adjust_code_ind~ "
        lsSQL = lsSQL & lsFinClass & ".icd_type_3 = icd.icd_type  FROM icd9cm_code_mstr icd WHERE "
        lsSQL = lsSQL & lsFinClass & ".icd9cm_code_id_3 = icd.icd9cm_code_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(89).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diag4_riskadj_ind = risk_adjust_code_ind~ "
        lsSQL = lsSQL & lsFinClass & ".icd_type_4 = icd.icd_type  FROM icd9cm_code_mstr icd WHERE "
        lsSQL = lsSQL & lsFinClass & ".icd9cm_code_id_4 = icd.icd9cm_code_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(90).Sql = lsSQL

        ' Statement 91 copies sliding-fee details from adjustment log entries with action 'O',
        ' together with their schedule description. Family size and income go into the hist_*
        ' columns. Statement 106 later fills the current household figures.
        lsSQL = "UPDATE " & lsFinClass & " SET sliding_fee_id = sfa.sliding_fee_id~ "
        lsSQL = lsSQL & "sliding_fee_detail_id = sfa.sliding_fee_detail_id~  "
        lsSQL = lsSQL & "hist_family_size_nbr = sfa.family_size_nbr~  "
        lsSQL = lsSQL & "hist_family_income = sfa.family_income~ "
        lsSQL = lsSQL & "percentage_discount = sfa.percentage_discount~ "
        lsSQL = lsSQL & "sliding_fee_sched_dtl_desc = sfs.description "
        lsSQL = lsSQL & "FROM sliding_fee_adjustment_log sfa, sliding_fee_sch_dtl_descs sfs "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".charge_id = sfa.charge_id and sfa.sliding_fee_action = 'O' " & _
                     " and sfa.sliding_fee_id = sfs.sliding_fee_id and sfa.sliding_fee_detail_id = sfs.sliding_fee_detail_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(91).Sql = lsSQL

        ' Statement 92 sums every log adjustment amount for the charge, whatever its action. A
        ' charge with no log entries gets null, because SUM over no rows returns null.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET sliding_fee_adj_amt = (select sum(isnull(sfa.sliding_fee_adj_amt,0)) FROM sliding_fee_adjustment_log sfa WHERE "
        lsSQL = lsSQL & lsFinClass & ".charge_id = sfa.charge_id)"
        gacTransTS(92).Sql = lsSQL

        ' Statements 93 and 94 exist only with the CaseMGT practice preference; otherwise their
        ' Sql is Nothing. The preference is read again for each slot and once more for the Case
        ' filter rows.
        If CBool(gcODBC.GetPracticePref(PreferenceKeyID.CaseMGT, False)) = True Then
            lsSQL = "UPDATE " & lsFinClass & " SET case_num = pc.case_num~ case_desc = pc.case_desc~ "
            lsSQL = lsSQL & "case_sts = pc.case_status~ case_emp_id = pc.employer_id "
            lsSQL = lsSQL & "FROM patient_case pc WHERE "
            lsSQL = lsSQL & lsFinClass & ".practice_id = pc.practice_id and "
            lsSQL = lsSQL & lsFinClass & ".casemgt_case_id = pc.casemgt_case_id  "
            lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        Else
            lsSQL = Nothing
        End If
        gacTransTS(93).Sql = lsSQL

        If CBool(gcODBC.GetPracticePref(PreferenceKeyID.CaseMGT, False)) = True Then
            ' Statement 94 reads case_emp_id, which statement 93 fills, so statement 94 must
            ' follow it.
            lsSQL = "UPDATE " & lsFinClass & " SET case_emp_name = emp.name "
            lsSQL = lsSQL & "FROM employer_mstr emp WHERE "
            lsSQL = lsSQL & lsFinClass & ".case_emp_id = emp.employer_id "
            lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        Else
            lsSQL = Nothing
        End If
        gacTransTS(94).Sql = lsSQL

        ' Statement 95 decodes agency_id, copied from the encounter at insert time, through
        ' agency_mstr.
        lsSQL = "UPDATE " & lsFinClass & " SET agency_desc = a.description FROM agency_mstr a WHERE "
        lsSQL = lsSQL & lsFinClass & ".agency_id = a.agency_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(95).Sql = lsSQL


        ' Statement 96 has no WHERE, so dbo.fn_get_person_race is called for every row's
        ' person_id.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET race_desc = dbo.fn_get_person_race(" & lsFinClass & ".person_id)"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(96).Sql = lsSQL

        ' Statements 97–102 decode ethnicity, the UDS tribal, blood quantum, school health centre
        ' and public housing ids through their list types, and veteran status through code_tables.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET ethnicity_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE "
        lsSQL = lsSQL & lsFinClass & ".ethnicity_id = ml.mstr_list_item_id and ml.mstr_list_type = 'ethnicity' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(97).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE "
        lsSQL = lsSQL & lsFinClass & ".uds_tribal_affiliation_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_affiliation' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(98).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET uds_blood_quantum_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE "
        lsSQL = lsSQL & lsFinClass & ".uds_blood_quantum_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_blood_quantum' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(99).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE "
        lsSQL = lsSQL & lsFinClass & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_school_hlth_ctr' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(100).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE "
        lsSQL = lsSQL & lsFinClass & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(101).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET uds_veteran_status_desc = ct.description FROM code_tables ct WHERE " & lsFinClass & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(102).Sql = lsSQL

        ' Statement 103's text is built by BuildPovertyPctSQL for the work table and converted
        ' like the other updates.
        lsSQL = BuildPovertyPctSQL(lsFinClass)
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(103).Sql = lsSQL

        ' Statement 104 computes four ages from person.date_of_birth: in years and in months, as
        ' of today and as of the begin date of service. On SQL Server, DATEDIFF counts calendar
        ' boundaries, so one is subtracted when the birthday has not yet come. A 24-year
        ' difference becomes 23 when the birth month*100+day exceeds the target's. A 10-month
        ' difference becomes 9 when the birth day exceeds the target day. Oracle uses FLOOR of
        ' MONTHS_BETWEEN instead.
        lsSQL = "UPDATE " & lsFinClass & " "

        lsSQL = lsSQL & "SET patient_age_unformatted = " & IIf(gcODBC.DBMS = DBMSList.Oracle, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END")
        lsSQL = lsSQL & "~ patient_age_dos_unformatted = " & IIf(gcODBC.DBMS = DBMSList.Oracle, "TO_CHAR(FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, begin_date_of_service) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(begin_date_of_service)*100 + DAY(begin_date_of_service)) ) THEN 1 ELSE 0 END") & " "
        lsSQL = lsSQL & "~Patient_age_in_months  =" & IIf(gcODBC.DBMS = DBMSList.Oracle, "FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END") & " "
        lsSQL = lsSQL & "~ patient_age_in_months_on_dos=" & IIf(gcODBC.DBMS = DBMSList.Oracle, "FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, begin_date_of_service) - CASE WHEN (DAY(per.date_of_birth) > DAY(begin_date_of_service)) THEN 1 ElSE 0 END") & " " & " "
        lsSQL = lsSQL & "FROM person per "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".person_id = per.person_id "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(104).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET place_of_service_desc = ct.description FROM code_tables ct WHERE " & lsFinClass & ".place_of_service = ct.code and ct.code_type = 'place_serv' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(105).Sql = lsSQL

        ' Statement 106 takes family size, income and the refused-to-report flag from the family
        ' info of the patient's head of household, using the record whose effective range covers
        ' the date of service.
        lsSQL = "UPDATE " & lsFinClass & " SET family_size_nbr = afi.family_size_nbr,family_income = afi.family_income,refused_to_report_ind = afi.refused_to_report_ind "
        lsSQL = lsSQL & "FROM patient pat, practice_person_family_info afi "
        lsSQL = lsSQL & "WHERE pat.practice_id = " & lsFinClass & ".practice_id AND pat.person_id = " & lsFinClass & ".person_id " & _
                 " AND afi.practice_id = pat.practice_id AND afi.person_id = pat.head_of_household_id  " & _
                 " AND " & lsFinClass & ".begin_date_of_service between afi.eff_date and afi.exp_date   "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(106).Sql = lsSQL

        ' Statements 107–111 decode descendancy, IHS eligibility, tribal classification, community
        ' code and encounter homeless status through their list types.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET uds_descendancy_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lsFinClass & ".uds_descendancy_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_decendancy' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(107).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET uds_ihs_elig_status_desc = ml.mstr_list_item_desc " & _
                        " FROM mstr_lists ml WHERE " & lsFinClass & ".uds_ihs_elig_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ihs_elig_status' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(108).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET uds_tribal_class_desc = ml.mstr_list_item_desc " & _
                        " FROM mstr_lists ml WHERE " & lsFinClass & ".uds_tribal_class_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_classification' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(109).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET community_code_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lsFinClass & ".community_code_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_community_code' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(110).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET enc_homeless_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lsFinClass & ".enc_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(111).Sql = lsSQL

        ' Statement 112 takes the dental provider's name from provider_mstr.description rather
        ' than from its name parts.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET primary_dental_prov_name = pm.description " & _
                        "FROM provider_mstr pm WHERE " & _
                        lsFinClass & ".primary_dental_prov_id = pm.provider_id and " & _
                         lsFinClass & ".primary_dental_prov_id is not null "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(112).Sql = lsSQL

        ' Statement 113 gives every row the whole encounter balance: the sum of cob1, cob2, cob3
        ' and patient amounts over all charges sharing its practice and enc_id. A charge with
        ' 50.00 cob1 and 20.00 patient, plus another with 30.00 cob2, gives enc_bal 100.00 on both
        ' rows. A row whose enc_id matches no charge gets null.
        lsSQL = "UPDATE " & lsFinClass & " "
        lsSQL = lsSQL & "SET enc_bal = (select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0)) " & _
                         "FROM charges c WHERE " & lsFinClass & ".practice_id = c.practice_id and " & lsFinClass & ".enc_id = c.source_id) "
        gacTransTS(113).Sql = lsSQL

        ' Statements 114–117 decode ud_demo11 to ud_demo14 in the same way as statements 47–56.
        ' The converted text is stored directly in the slot.
        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".ud_demo11 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml, practice p "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".ud_demo11_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo11' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "

        gacTransTS(114).Sql = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".ud_demo12 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml, practice p "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".ud_demo12_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo12' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "

        gacTransTS(115).Sql = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".ud_demo13 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml, practice p "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".ud_demo13_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo13' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "

        gacTransTS(116).Sql = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".ud_demo14 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml, practice p "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".ud_demo14_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo14' and "
        lsSQL = lsSQL & lsFinClass & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "

        gacTransTS(117).Sql = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        ' Slot 118 carries no statement. Its object still exists, so slots 119 and later keep
        ' their numbers.
        lsSQL = Nothing
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(118).Sql = lsSQL

        ' Statements 119–121 set the report section from charge_status: 'B', 'R', 'U' and 'H' give
        ' 'Accounts Receivable', 'A' gives 'Bad Debt', and 'I' takes its 'sys_vstat' description.
        ' Rows with any other status keep what their insert set: 'Accounts Receivable' from
        ' statement 13, or null.
        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".section_name = 'Accounts Receivable' "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".charge_status in ('B','R','U','H') "
        gacTransTS(119).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".section_name = 'Bad Debt' "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".charge_status =  'A' "
        gacTransTS(120).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET "
        lsSQL = lsSQL & lsFinClass & ".section_name = ct.description "
        lsSQL = lsSQL & "FROM code_tables ct "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".charge_status =  'I' and ct.code = 'I' and ct.code_type = 'sys_vstat' "
        gacTransTS(121).Sql = lsSQL

        ' Statements 122–125 find subgroup ids for each diagnosis position through the practice's
        ' diagnosis code library in practice_misc. The same code can map to different subgroups in
        ' different practices.
        lsSQL = "UPDATE " & lsFinClass & " SET diagnosis_subgroup1_id = dcm.diagnosis_subgroup1_id~ "
        lsSQL = lsSQL & "diagnosis_subgroup2_id = dcm.diagnosis_subgroup2_id " & _
                        "FROM diagnosis_code_mstr dcm,practice_misc pm " & _
                        "WHERE " & lsFinClass & ".icd9cm_code_id = dcm.diagnosis_code_id and " & _
                        "pm.practice_id = " & lsFinClass & ".practice_id AND " & _
                        "pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(122).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diagnosis_subgroup1_id_2 = dcm.diagnosis_subgroup1_id~ "
        lsSQL = lsSQL & "diagnosis_subgroup2_id_2 = dcm.diagnosis_subgroup2_id " & _
            "FROM diagnosis_code_mstr dcm,practice_misc pm " & _
            "WHERE " & lsFinClass & ".icd9cm_code_id_2 = dcm.diagnosis_code_id and " & _
            "pm.practice_id = " & lsFinClass & ".practice_id AND " & _
            "pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(123).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diagnosis_subgroup1_id_3 = dcm.diagnosis_subgroup1_id~ "
        lsSQL = lsSQL & "diagnosis_subgroup2_id_3 = dcm.diagnosis_subgroup2_id " & _
            "FROM diagnosis_code_mstr dcm,practice_misc pm " & _
            "WHERE " & lsFinClass & ".icd9cm_code_id_3 = dcm.diagnosis_code_id and " & _
            "pm.practice_id = " & lsFinClass & ".practice_id AND " & _
            "pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(124).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diagnosis_subgroup1_id_4 = dcm.diagnosis_subgroup1_id~ "
        lsSQL = lsSQL & "diagnosis_subgroup2_id_4 = dcm.diagnosis_subgroup2_id " & _
            "FROM diagnosis_code_mstr dcm,practice_misc pm " & _
            "WHERE " & lsFinClass & ".icd9cm_code_id_4 = dcm.diagnosis_code_id and " & _
            "pm.practice_id = " & lsFinClass & ".practice_id AND " & _
            "pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(125).Sql = lsSQL

        ' Statements 126–133 decode all eight subgroup ids from the one list type
        ' 'diagnosis_subgrouping'. They must follow statements 122–125.
        lsSQL = "UPDATE " & lsFinClass & " SET diagnosis_subgroup1 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".diagnosis_subgroup1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(126).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diagnosis_subgroup1_2 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".diagnosis_subgroup1_id_2 = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(127).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diagnosis_subgroup1_3 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".diagnosis_subgroup1_id_3 = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(128).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diagnosis_subgroup1_4 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".diagnosis_subgroup1_id_4 = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(129).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diagnosis_subgroup2 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".diagnosis_subgroup2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(130).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diagnosis_subgroup2_2 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".diagnosis_subgroup2_id_2 = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(131).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diagnosis_subgroup2_3 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".diagnosis_subgroup2_id_3 = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(132).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diagnosis_subgroup2_4 = ml.mstr_list_item_desc "
        lsSQL = lsSQL & "FROM mstr_lists ml "
        lsSQL = lsSQL & "WHERE " & lsFinClass & ".diagnosis_subgroup2_id_4 = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(133).Sql = lsSQL

        ' Statements 134–137 take one ICD category id per position through diagnosis_code_mstr and
        ' icd_xref_mstr. When a code belongs to several categories, only one id is stored per
        ' position. These ids feed the diagnosis category filter on f.
        lsSQL = "UPDATE " & lsFinClass & " SET diag_cat_id = icd.icd_category_id " & _
                "from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i WHERE " & _
                lsFinClass & ".icd9cm_code_id = i.icd9cm_code_id and " & _
                "d.diagnosis_code_id = x.diagnosis_code_id and " & _
                "x.icd_category_id =icd.icd_category_id and " & _
                "i.icd9cm_code_id =d.icd9cm_code_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(134).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diag_cat_id_2 = icd.icd_category_id " & _
                "from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i WHERE " & _
                lsFinClass & ".icd9cm_code_id_2 = i.icd9cm_code_id and " & _
                "d.diagnosis_code_id = x.diagnosis_code_id and " & _
                "x.icd_category_id =icd.icd_category_id and " & _
                "i.icd9cm_code_id =d.icd9cm_code_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(135).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diag_cat_id_3 = icd.icd_category_id " & _
                "from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i WHERE " & _
                lsFinClass & ".icd9cm_code_id_3 = i.icd9cm_code_id and " & _
                "d.diagnosis_code_id = x.diagnosis_code_id and " & _
                "x.icd_category_id =icd.icd_category_id and " & _
                "i.icd9cm_code_id =d.icd9cm_code_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(136).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET diag_cat_id_4 = icd.icd_category_id " & _
                "from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i WHERE " & _
                lsFinClass & ".icd9cm_code_id_4 = i.icd9cm_code_id and " & _
                "d.diagnosis_code_id = x.diagnosis_code_id and " & _
                "x.icd_category_id =icd.icd_category_id and " & _
                "i.icd9cm_code_id =d.icd9cm_code_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(137).Sql = lsSQL

        ' Statements 138–141 store the category text from dbo.fn_get_diag_cat_list for each of the
        ' four code positions. They are independent of the ids set in statements 134–137.
        lsSQL = "UPDATE " & lsFinClass & " SET " & _
                lsFinClass & ".diag_cat = dbo.fn_get_diag_cat_list(" & lsFinClass & ".icd9cm_code_id) "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(138).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET " & _
                lsFinClass & ".diag_cat_2 = dbo.fn_get_diag_cat_list(" & lsFinClass & ".icd9cm_code_id_2) "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(139).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET " & _
                lsFinClass & ".diag_cat_3 = dbo.fn_get_diag_cat_list(" & lsFinClass & ".icd9cm_code_id_3) "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(140).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinClass & " SET " & _
                lsFinClass & ".diag_cat_4 = dbo.fn_get_diag_cat_list(" & lsFinClass & ".icd9cm_code_id_4) "
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(141).Sql = lsSQL

        ' lyLast counts filled filter rows. gacFilterFields is allocated with a bound of 90,
        ' exactly the count when every optional group is added: 78 fixed rows plus 7 'In
        ' Progress', 4 'Case' and 1 'Outsource' rows. A new row needs a larger bound, or filling
        ' it fails with an index error when every preference is on.
        Dim lyLast As Short
        gacFilterFields = Nothing
        ReDim gacFilterFields(90)
        For lyI = 1 To UBound(gacFilterFields)
            gacFilterFields(lyI) = New MITAREXRptFilterFields
        Next lyI

        ' The first nine rows give every insert (slots 2–6, 13–15) and the totals query (slot 9)
        ' the same closing-date cutoff, defaulting to the process date. SQLStatement names the
        ' slot whose text the condition belongs to, and AgingDate marks these rows.
        lyLast = 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and closing_date <= "
            .DataType = 9
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsProcessDate & "'"
            .CaptionInfo = "Process Date"
            .SQLStatement = 2
            .IncludeFilter = True
            .DateType = 1
            .AgingDate = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and closing_date <= "
            .DataType = 9
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsProcessDate & "'"
            .CaptionInfo = "Process Date"
            .SQLStatement = 3
            .IncludeFilter = True
            .DateType = 1
            .AgingDate = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and closing_date <= "
            .DataType = 9
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsProcessDate & "'"
            .CaptionInfo = "Process Date"
            .SQLStatement = 4
            .IncludeFilter = True
            .DateType = 1
            .AgingDate = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and closing_date <= "
            .DataType = 9
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsProcessDate & "'"
            .CaptionInfo = "Process Date"
            .SQLStatement = 5
            .IncludeFilter = True
            .DateType = 1
            .AgingDate = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and closing_date <= "
            .DataType = 9
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsProcessDate & "'"
            .CaptionInfo = "Process Date"
            .SQLStatement = 6
            .IncludeFilter = True
            .DateType = 1
            .AgingDate = True
        End With

        ' Slot 9 needs tr.closing_date because the work table, joined there as sFin, also has a
        ' closing_date column, and an unqualified name would be ambiguous.
        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and tr.closing_date <= "
            .DataType = 9
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsProcessDate & "'"
            .CaptionInfo = "Process Date"
            .SQLStatement = 9
            .IncludeFilter = True
            .DateType = 1
            .AgingDate = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and closing_date <= "
            .DataType = 9
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsProcessDate & "'"
            .CaptionInfo = "Process Date"
            .SQLStatement = 13
            .IncludeFilter = True
            .DateType = 1
            .AgingDate = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and closing_date <= "
            .DataType = 9
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsProcessDate & "'"
            .CaptionInfo = "Process Date"
            .SQLStatement = 14
            .IncludeFilter = True
            .DateType = 1
            .AgingDate = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and closing_date <= "
            .DataType = 9
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsProcessDate & "'"
            .CaptionInfo = "Process Date"
            .SQLStatement = 15
            .IncludeFilter = True
            .DateType = 1
            .AgingDate = True
        End With

        ' The two aging date rows carry no SQL. Each holds only a default column,
        ' begin_date_of_service, under its own DataType.
        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = Nothing
            .DataType = 11
            .FormatString = Nothing
            .DefaultData = "begin_date_of_service"
            .CaptionInfo = "Aging Dates"
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = Nothing
            .DataType = 28
            .FormatString = Nothing
            .DefaultData = "begin_date_of_service"
            .CaptionInfo = "Aging Inv Dates"
        End With

        ' The charge status rows default to ('B','R','U') for each charge insert. Rows with status
        ' 'H', 'A' or 'I', which statements 119–121 place in sections, are copied only if the
        ' user's selection includes those codes.
        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and c.status in"
            .DataType = 3
            .FormatString = Nothing
            .DefaultData = "('B','R','U')"
            .CaptionInfo = "Charge Status"
            .SQLStatement = 2
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and c.status in"
            .DataType = 3
            .FormatString = Nothing
            .DefaultData = "('B','R','U')"
            .CaptionInfo = "Charge Status"
            .SQLStatement = 3
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and c.status in"
            .DataType = 3
            .FormatString = Nothing
            .DefaultData = "('B','R','U')"
            .CaptionInfo = "Charge Status"
            .SQLStatement = 4
        End With


        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and c.status in"
            .DataType = 3
            .FormatString = Nothing
            .DefaultData = "('B','R','U')"
            .CaptionInfo = "Charge Status"
            .SQLStatement = 5
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and c.status in"
            .DataType = 3
            .FormatString = Nothing
            .DefaultData = "('B','R','U')"
            .CaptionInfo = "Charge Status"
            .SQLStatement = 6
        End With

        ' The Charge Type and Unapplied Transactions rows have no SQLInfo or SQLStatement. They
        ' hold only a caption and a code list as default.
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 2
            .DefaultData = "('V','I')"
            .CaptionInfo = "Charge Type"
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 6
            .DefaultData = "('Y')"
            .CaptionInfo = "Unapplied Transactions"
        End With
        ' The ChargeStatusProgress preference adds seven 'In Progress' rows. They test c.status
        ' for the charge inserts in slots 2–6 and pe.enc_status for slots 14–15, matching where
        ' each statement gets its status.
        If CBool(gcODBC.GetPracticePref(PreferenceKeyID.ChargeStatusProgress, False)) = True Then

            lyLast += 1
            With gacFilterFields(lyLast)
                .DataType = 45
                .SQLInfo = " and c.status "
                .DefaultData = Nothing
                .CaptionInfo = "In Progress"
                .SQLStatement = 2
            End With

            lyLast += 1
            With gacFilterFields(lyLast)
                .DataType = 45
                .SQLInfo = " and c.status "
                .DefaultData = Nothing
                .CaptionInfo = "In Progress"
                .SQLStatement = 3
            End With

            lyLast += 1
            With gacFilterFields(lyLast)
                .DataType = 45
                .SQLInfo = " and c.status "
                .DefaultData = Nothing
                .CaptionInfo = "In Progress"
                .SQLStatement = 4
            End With

            lyLast += 1
            With gacFilterFields(lyLast)
                .DataType = 45
                .SQLInfo = " and c.status "
                .DefaultData = Nothing
                .CaptionInfo = "In Progress"
                .SQLStatement = 5
            End With

            lyLast += 1
            With gacFilterFields(lyLast)
                .DataType = 45
                .SQLInfo = " and c.status "
                .DefaultData = Nothing
                .CaptionInfo = "In Progress"
                .SQLStatement = 6
            End With

            lyLast += 1
            With gacFilterFields(lyLast)
                .DataType = 45
                .SQLInfo = " and pe.enc_status "
                .DefaultData = Nothing
                .CaptionInfo = "In Progress"
                .SQLStatement = 14
            End With

            lyLast += 1
            With gacFilterFields(lyLast)
                .DataType = 45
                .SQLInfo = " and pe.enc_status "
                .DefaultData = Nothing
                .CaptionInfo = "In Progress"
                .SQLStatement = 15
            End With

        End If

        ' Aging Days tests line_item_age in the work table and has no SQLStatement. Its default
        ' range runs from 0 to lc.mmReportMaxAge, so a negative age held in exception_amt is
        ' outside the default.
        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and line_item_age between "
            .DataType = 4
            .FormatString = Nothing
            .DefaultData = " 0 and " & lc.mmReportMaxAge & " "
            .CaptionInfo = "Aging Days"
            .IncludeFilter = False
        End With

        ' Slide% and the later rows with SQLStatement -1 refer to alias f, which only
        ' gcTrans.Table defines. The default range is 0 to 0.
        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and f.percentage_discount between "
            .DataType = 38
            .FormatString = Nothing
            .DefaultData = " 0 and 0 "
            .CaptionInfo = "Slide%"
            .SQLStatement = -1
            .IncludeFilter = False
        End With
        ' The Case rows cover slots 2–5 only. The invoice insert in slot 6 has no casemgt_case_id
        ' column or join to test.
        If CBool(gcODBC.GetPracticePref(PreferenceKeyID.CaseMGT, False)) = True Then
            lyLast += 1
            With gacFilterFields(lyLast)
                .SQLInfo = " and (casemgt_case_id"
                .DataType = 16
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Case"
                .SQLStatement = 2
            End With

            lyLast += 1
            With gacFilterFields(lyLast)
                .SQLInfo = " and (casemgt_case_id"
                .DataType = 16
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Case"
                .SQLStatement = 3
            End With

            lyLast += 1
            With gacFilterFields(lyLast)
                .SQLInfo = " and (casemgt_case_id"
                .DataType = 16
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Case"
                .SQLStatement = 4
            End With

            lyLast += 1
            With gacFilterFields(lyLast)
                .SQLInfo = " and (casemgt_case_id"
                .DataType = 16
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Case"
                .SQLStatement = 5
            End With
        End If

        ' From here, each row with DataType 21 ties a selection temp table to one statement.
        ' TabType repeats the table's RptTempTableType, SQLStatement picks the slot, and
        ' TempTableSQL is the join condition written with that slot's aliases. The practice row
        ' for slots 2–4 ties pe, c and ep to the same selected practice.
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPracticeType)
            .SQLStatement = 2
            .TempTableSQL = "AND pe.practice_id = " & lsProc & ".practice_id AND c.practice_id = " & lsProc & ".practice_id AND ep.practice_id = " & lsProc & ".practice_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmLocationType)
            .SQLStatement = 2
            .TempTableSQL = "AND c.location_id = " & lsLocation & ".location_id "
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmProviderType)
            .SQLStatement = 2
            .TempTableSQL = "AND c.rendering_id = " & lsPhysic & ".provider_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmFinancialClassType)
            .SQLStatement = 2
            .TempTableSQL = "AND p.financial_class = " & lsFC & ".fin_class_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPayerTypeFromPayments)
            .SQLStatement = 2
            .TempTableSQL = "AND ep.payer_id = " & lsPayer & ".payer_id"
            .IncludeFilter = True
        End With


        ' The diagnosis row uses EXISTS with four ORs, so a charge is kept when any of its four
        ' codes is selected, for example when only its third code is in the list. EXISTS yields at
        ' most one match per charge, so a charge whose codes appear twice in the selection is not
        ' repeated, as it would be with a join.
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmDiagnosisType)
            .SQLStatement = 2
            .TempTableSQL = "AND Exists (Select * from " & lsDiagnosis & " where c.icd9cm_code_id = " & lsDiagnosis & ".icd9cm_code_id or c.icd9cm_code_id_2 = " & lsDiagnosis & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & lsDiagnosis & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & lsDiagnosis & ".icd9cm_code_id)"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPatientStatusType)
            .SQLStatement = 2
            .TempTableSQL = " AND ps.patient_status_id = " & lsPS & ".patient_status_id"
            .IncludeFilter = True
        End With

        ' The referral provider row joins on lsFinAR, the table registered in slot 23 under the
        ' PayerType preference.
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmReferralProvType)
            .SQLStatement = 2
            .TempTableSQL = "AND c.referring_id = " & lsFinAR & ".provider_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmSupervisingProvider)
            .SQLStatement = 2
            .TempTableSQL = "AND pe.supervisor_provider_id = " & lsSV & ".provider_id"
            .IncludeFilter = True
        End With

        ' The rows for slots 3 and 4 repeat the slot 2 set with the same aliases, since those
        ' inserts also join c, pe, ep and p.
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPracticeType)
            .SQLStatement = 3
            .TempTableSQL = "AND pe.practice_id = " & lsProc & ".practice_id AND c.practice_id = " & lsProc & ".practice_id AND ep.practice_id = " & lsProc & ".practice_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmLocationType)
            .SQLStatement = 3
            .TempTableSQL = "AND c.location_id = " & lsLocation & ".location_id "
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmProviderType)
            .SQLStatement = 3
            .TempTableSQL = "AND c.rendering_id = " & lsPhysic & ".provider_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmFinancialClassType)
            .SQLStatement = 3
            .TempTableSQL = "AND p.financial_class = " & lsFC & ".fin_class_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPayerTypeFromPayments)
            .SQLStatement = 3
            .TempTableSQL = "AND ep.payer_id = " & lsPayer & ".payer_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmDiagnosisType)
            .SQLStatement = 3
            .TempTableSQL = "AND Exists (Select * from " & lsDiagnosis & " where c.icd9cm_code_id = " & lsDiagnosis & ".icd9cm_code_id or c.icd9cm_code_id_2 = " & lsDiagnosis & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & lsDiagnosis & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & lsDiagnosis & ".icd9cm_code_id)"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPatientStatusType)
            .SQLStatement = 3
            .TempTableSQL = " AND ps.patient_status_id = " & lsPS & ".patient_status_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmReferralProvType)
            .SQLStatement = 3
            .TempTableSQL = "AND c.referring_id = " & lsFinAR & ".provider_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmSupervisingProvider)
            .SQLStatement = 3
            .TempTableSQL = "AND pe.supervisor_provider_id = " & lsSV & ".provider_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPracticeType)
            .SQLStatement = 4
            .TempTableSQL = "AND pe.practice_id = " & lsProc & ".practice_id AND c.practice_id = " & lsProc & ".practice_id AND ep.practice_id = " & lsProc & ".practice_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmLocationType)
            .SQLStatement = 4
            .TempTableSQL = "AND c.location_id = " & lsLocation & ".location_id "
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmProviderType)
            .SQLStatement = 4
            .TempTableSQL = "AND c.rendering_id = " & lsPhysic & ".provider_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmFinancialClassType)
            .SQLStatement = 4
            .TempTableSQL = "AND p.financial_class = " & lsFC & ".fin_class_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPayerTypeFromPayments)
            .SQLStatement = 4
            .TempTableSQL = "AND ep.payer_id = " & lsPayer & ".payer_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmDiagnosisType)
            .SQLStatement = 4
            .TempTableSQL = "AND Exists (Select * from " & lsDiagnosis & " where c.icd9cm_code_id = " & lsDiagnosis & ".icd9cm_code_id or c.icd9cm_code_id_2 = " & lsDiagnosis & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & lsDiagnosis & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & lsDiagnosis & ".icd9cm_code_id)"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPatientStatusType)
            .SQLStatement = 4
            .TempTableSQL = " AND ps.patient_status_id = " & lsPS & ".patient_status_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmReferralProvType)
            .SQLStatement = 4
            .TempTableSQL = "AND c.referring_id = " & lsFinAR & ".provider_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmSupervisingProvider)
            .SQLStatement = 4
            .TempTableSQL = "AND pe.supervisor_provider_id = " & lsSV & ".provider_id"
            .IncludeFilter = True
        End With

        ' Slot 5 has no encounter_payer or payer join, so its practice row leaves out ep and it
        ' has no financial class or payer rows.
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPracticeType)
            .SQLStatement = 5
            .TempTableSQL = "AND pe.practice_id = " & lsProc & ".practice_id AND c.practice_id = " & lsProc & ".practice_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmLocationType)
            .SQLStatement = 5
            .TempTableSQL = "AND c.location_id = " & lsLocation & ".location_id "
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmProviderType)
            .SQLStatement = 5
            .TempTableSQL = "AND c.rendering_id = " & lsPhysic & ".provider_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmDiagnosisType)
            .SQLStatement = 5
            .TempTableSQL = "AND Exists (Select * from " & lsDiagnosis & " where c.icd9cm_code_id = " & lsDiagnosis & ".icd9cm_code_id or c.icd9cm_code_id_2 = " & lsDiagnosis & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & lsDiagnosis & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & lsDiagnosis & ".icd9cm_code_id)"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPatientStatusType)
            .SQLStatement = 5
            .TempTableSQL = " AND ps.patient_status_id = " & lsPS & ".patient_status_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmReferralProvType)
            .SQLStatement = 5
            .TempTableSQL = "AND c.referring_id = " & lsFinAR & ".provider_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmSupervisingProvider)
            .SQLStatement = 5
            .TempTableSQL = "AND pe.supervisor_provider_id = " & lsSV & ".provider_id"
            .IncludeFilter = True
        End With

        ' Slot 6 reaches the practice through inv rather than pe. Only the practice, location,
        ' rendering provider and referral rows apply here, plus the service item row further down.
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPracticeType)
            .SQLStatement = 6
            .TempTableSQL = "AND c.practice_id = " & lsProc & ".practice_id AND inv.practice_id = " & lsProc & ".practice_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmLocationType)
            .SQLStatement = 6
            .TempTableSQL = "AND c.location_id = " & lsLocation & ".location_id "
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmProviderType)
            .SQLStatement = 6
            .TempTableSQL = "AND c.rendering_id = " & lsPhysic & ".provider_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmReferralProvType)
            .SQLStatement = 6
            .TempTableSQL = "AND c.referring_id = " & lsFinAR & ".provider_id"
            .IncludeFilter = True
        End With

        ' Slot 13 gets only a practice row on t, since its rows have no location, provider, payer
        ' or patient status columns to join.
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPracticeType)
            .SQLStatement = 13
            .TempTableSQL = "AND t.practice_id = " & lsProc & ".practice_id"
            .IncludeFilter = True
        End With

        ' Slot 14 joins location through pe.location_id and payer through pe.cob1_payer_id,
        ' because its rows come from transactions rather than charges.
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPracticeType)
            .SQLStatement = 14
            .TempTableSQL = "AND pe.practice_id = " & lsProc & ".practice_id AND t.practice_id = " & lsProc & ".practice_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmLocationType)
            .SQLStatement = 14
            .TempTableSQL = "AND pe.location_id = " & lsLocation & ".location_id "
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmFinancialClassType)
            .SQLStatement = 14
            .TempTableSQL = "AND p.financial_class = " & lsFC & ".fin_class_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPayerTypeFromPayments)
            .SQLStatement = 14
            .TempTableSQL = "AND pe.cob1_payer_id = " & lsPayer & ".payer_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPatientStatusType)
            .SQLStatement = 14
            .TempTableSQL = " AND ps.patient_status_id = " & lsPS & ".patient_status_id"
            .IncludeFilter = True
        End With

        ' Slot 15 has no payer or financial class rows because its encounters have no primary
        ' payer.
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPracticeType)
            .SQLStatement = 15
            .TempTableSQL = "AND pe.practice_id = " & lsProc & ".practice_id AND t.practice_id = " & lsProc & ".practice_id"
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmLocationType)
            .SQLStatement = 15
            .TempTableSQL = "AND pe.location_id = " & lsLocation & ".location_id "
            .IncludeFilter = True
        End With

        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmPatientStatusType)
            .SQLStatement = 15
            .TempTableSQL = " AND ps.patient_status_id = " & lsPS & ".patient_status_id"
            .IncludeFilter = True
        End With
        ' The sliding fee row targets the final select (-1) through f.sliding_fee_id, which
        ' statement 91 fills.
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmSlidingFeeType)
            .SQLStatement = -1
            .TempTableSQL = " AND f.sliding_fee_id = " & lsSF & ".sliding_fee_id "
            .IncludeFilter = True
        End With

        ' The default becomes "name >= 'A' and left(name,1) <= 'Z'", so the first letter must fall
        ' between A and Z inclusive. A plain name <= 'Z' would exclude any name that starts with Z
        ' followed by more characters, since it sorts after 'Z'; left() keeps such names.
        lyLast += 1
        With gacFilterFields(lyLast)
            .SQLInfo = " and name >=  "
            .DataType = 14 'SQLASCIIStringType
            .FormatString = Nothing
            .DefaultData = " 'A' and left(name,1) <= 'Z'"
            .CaptionInfo = "Name"
            .IncludeFilter = False
        End With
        ' The IsOutsourcingControlled preference adds an Outsource row on the final select,
        ' testing outsource_ind from the work table.
        If CBool(gcODBC.GetPracticePref(PreferenceKeyID.IsOutsourcingControlled, False)) = True Then
            lyLast += 1
            With gacFilterFields(lyLast)
                .SQLInfo = " and (outsource_ind"
                .DataType = 12
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Outsource"
                .SQLStatement = -1
            End With
        End If

        ' The service item rows repeat the same join on c.service_item_id for each charge and
        ' invoice insert, slots 2–6.
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmSrvcItemType)
            .SQLStatement = 2
            .TempTableSQL = "AND c.service_item_id = " & lsSI & ".service_item_id "
            .IncludeFilter = True
        End With
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmSrvcItemType)
            .SQLStatement = 3
            .TempTableSQL = "AND c.service_item_id = " & lsSI & ".service_item_id "
            .IncludeFilter = True
        End With
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmSrvcItemType)
            .SQLStatement = 4
            .TempTableSQL = "AND c.service_item_id = " & lsSI & ".service_item_id "
            .IncludeFilter = True
        End With
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmSrvcItemType)
            .SQLStatement = 5
            .TempTableSQL = "AND c.service_item_id = " & lsSI & ".service_item_id "
            .IncludeFilter = True
        End With
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmSrvcItemType)
            .SQLStatement = 6
            .TempTableSQL = "AND c.service_item_id = " & lsSI & ".service_item_id "
            .IncludeFilter = True
        End With

        ' The marketing plan row filters the final select on f.mrkt_plan, which statement 78
        ' fills.
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmMarketingPlanType)
            .SQLStatement = -1
            .TempTableSQL = "AND f.mrkt_plan = " & lsMP & ".mrkt_plan"
            .IncludeFilter = True
        End With
        ' The diagnosis subgroup rows use EXISTS across the four position columns filled by
        ' statements 122–125. A row passes when any position's subgroup is selected.
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmDiagnosisSubgroup1)
            .SQLStatement = -1
            .TempTableSQL = "AND Exists (Select * from " & lsS1 & " WHERE f.diagnosis_subgroup1_id = " & lsS1 & ".diagnosis_subgroup1_id or f.diagnosis_subgroup1_id_2 = " & lsS1 & ".diagnosis_subgroup1_id or f.diagnosis_subgroup1_id_3 = " & lsS1 & ".diagnosis_subgroup1_id or f.diagnosis_subgroup1_id_4 = " & lsS1 & ".diagnosis_subgroup1_id)"
            .IncludeFilter = True
        End With
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmDiagnosisSubgroup2)
            .SQLStatement = -1
            .TempTableSQL = "AND Exists (Select * from " & lsS2 & " WHERE f.diagnosis_subgroup2_id = " & lsS2 & ".diagnosis_subgroup2_id or f.diagnosis_subgroup2_id_2 = " & lsS2 & ".diagnosis_subgroup2_id or f.diagnosis_subgroup2_id_3 = " & lsS2 & ".diagnosis_subgroup2_id or f.diagnosis_subgroup2_id_4 = " & lsS2 & ".diagnosis_subgroup2_id)"
            .IncludeFilter = True
        End With
        ' The category row tests the four f.diag_cat_id columns from statements 134–137 against
        ' the selected icd_category_id values.
        lyLast += 1
        With gacFilterFields(lyLast)
            .DataType = 21
            .TabType = CStr(RptTempTableType.mmDiagnosisCategory)
            .SQLStatement = -1
            .TempTableSQL = "AND EXISTS (SELECT * FROM " & lsDC & " WHERE f.diag_cat_id = " & lsDC & ".icd_category_id OR f.diag_cat_id_2 = " & lsDC & ".icd_category_id OR f.diag_cat_id_3 = " & lsDC & ".icd_category_id OR f.diag_cat_id_4 = " & lsDC & ".icd_category_id)"
            .IncludeFilter = True
        End With

        ' Shrinks the array to the rows actually filled: 78 to 90 depending on the preferences.
        ' Repeating the ReDim changes nothing further.
        ReDim Preserve gacFilterFields(lyLast)
        ReDim Preserve gacFilterFields(lyLast)

        ' gcTrans describes the final select: the listed columns from the work table aliased f,
        ' with no fixed WHERE. The -1 filter rows depend on that alias, so the alias and
        ' TempTableSQL text must change together.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = lsFinClass & " f "
            .Columns = "practice_name, section_name, location_name, location_subgrouping1_desc, " & _
                        "location_subgrouping2_desc, payer_name, payer_subgrouping1_desc, " & _
                        "payer_subgrouping2_desc, contracted_payer_ind, phys_first_name, " & _
                        "phys_middle_name, phys_last_name, enc_rendering_name, provider_subgrp1_desc, provider_subgrp2_desc, " & _
                        "substring(month_name,7,100), mid_first_name, mid_middle_name, mid_last_name, admit_provider_name, consult1_provider_name, consult2_provider_name, refer_provider_name, " & _
                        "chg_referring_name, " & _
                        "supervisor_provider_name, facility_name, guar_name, f.guar_phone, " & _
                        "day_phone, day_phone_ext, email_address, name, person_nbr, " & _
                        "address_line_1, address_line_2, city, state, " & _
                        "zip, country_id, county_desc, date_of_birth, patient_age, patient_age_unformatted, patient_age_dos_unformatted, med_rec_nbr, enc_nbr, " & _
                        "patient_type_desc, patient_status_desc, patient_status_rsn_chng_desc, case_num, " & _
                        "case_desc, case_sts, case_emp_name, source_type, source_type_desc, department_desc, " & _
                        "modality_desc, component_desc, place_of_service_desc, revenue_code, " & _
                        "aftercare_days, claim_phone, claim_phone_ext, financial_class_desc, " & _
                        "policy_nbr, group_nbr, charge_status, charge_status_desc, " & _
                        "begin_date_of_service, end_date_of_service, closing_date, billable_timestamp, pat_resp_date, " & _
                        "pre_list_ind, pre_list_eff_date, agency_desc, " & _
                        "final_bill_date, last_bill_date, credit_date, fqhc_enc_ind, f.statement_counter, " & _
                        "f.create_timestamp, service_item_id, service_item_desc, modifier_1, modifier_2, modifier_3, " & _
                        "modifier_4, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, " & _
                        "icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, " & _
                        "icd9cm_code_desc_4, notes, override_ind, cob, cob1_amt, " & _
                        "cob2_amt, cob3_amt, pat_amt, baddebt_amt, self_less_baddebt_amt, unapplied_amt, " & _
                        "unit_price, charge_amt, user_defined1_amt, user_defined2_amt, total_adj, " & _
                        "total_paid, quantity, rvu1, rvu1_total, rvu2, rvu2_total, rvu3, rvu3_total, " & _
                        "rvu4, rvu4_total, rvu5, rvu5_total, rvu6, rvu6_total, rvu7, rvu7_total, " & _
                        "rvu8, rvu8_total, exception_amt, chg_amt_0_30, chg_amt_31_60, chg_amt_61_90, " & _
                        "chg_amt_91_120, chg_amt_121_150, chg_amt_151_180, chg_amt_181_up, " & _
                        "line_item_amt, enc_bal, " & _
                        "outsource_ind, outsource_date, outsource_agency_desc, ud_demo1, " & _
                        "ud_demo2, ud_demo3, ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, " & _
                        "ud_demo9, ud_demo10, ud_demo11, ud_demo12, ud_demo13, ud_demo14, " & _
                        "aneth_base_unit, aneth_start_time, aneth_stop_time, aneth_total_time, aneth_alt_code, " & _
                        "sliding_fee_sched_dtl_desc, family_size_nbr, family_income, percentage_discount, " & _
                        "sliding_fee_adj_amt, uds_homeless_status_desc,uds_migrant_worker_status_desc, " & _
                        "uds_language_barrier_desc, uds_primary_med_coverage_desc, marketing_desc, " & _
                        "marketing_plan_desc, mrkt_comments, mrkt_details, diag1_riskadj_ind, " & _
                        "diag2_riskadj_ind, diag3_riskadj_ind, diag4_riskadj_ind, " & _
                        "f.practice_id, source_type, person_id, enc_id, race_desc, ethnicity_desc, " & _
                        "uds_tribal_affiliation_desc, uds_blood_quantum_desc, uds_school_hlth_ctr_desc, uds_pub_hsng_pri_care_desc, uds_veteran_status_desc, uds_consent_to_treat_ind, " & _
                        "poverty_pct, poverty_cat, uds_descendancy_desc, uds_ihs_elig_status_desc, " & _
                        "uds_tribal_class_desc, uds_consent_to_treat_date, community_code_desc, primary_dental_prov_name, enc_homeless_status_desc ,acct_statement_counter," & _
                        "patient_age_in_months,patient_age_in_months_on_dos, " & _
                        "icd_type, icd_type_2, icd_type_3, icd_type_4, " & _
                        " diagnosis_subgroup1, diagnosis_subgroup2, " & _
                        "diagnosis_subgroup1_2, diagnosis_subgroup2_2, " & _
                        "diagnosis_subgroup1_3, diagnosis_subgroup2_3, " & _
                        "diagnosis_subgroup1_4, diagnosis_subgroup2_4, " & _
                        "diag_cat, diag_cat_2,diag_cat_3,diag_cat_4, rx_on_file_ind, location_id "
            ' Where is left empty, so any restriction on the final select comes only from filter
            ' rows.
            .Where = Nothing
            ' The rows are ordered by practice, location, payer, person name, encounter number and
            ' date of service, so unapplied rows sort among charges by the same keys.
            .OrderBy = "Order by practice_name, location_name, payer_name, name, enc_nbr, " & _
                        "begin_date_of_service"
        End With
        SetupRptColumns()

        ' lc was needed only for mmReportMaxAge in the Aging Days default and is released here.
        lc = Nothing

    End Sub

#End Region

End Module
