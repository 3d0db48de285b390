' Builds the complete SQL plan for a responsibility-based aging report without running any of it,
' and leaves the plan in shared state on modReport for other code to execute.
' NGSetupRespAgingAnalysis first registers selection temp tables in gacTempTbls. It then fills
' gacTransTS with up to 146 statements: one creates a work table, several insert one row per payer
' level, patient responsibility, invoice charge and qualifying posted transaction, and the rest
' update those rows with amounts, aging buckets and descriptive lookups. gayFilterSQLType tags
' each statement, and gacFilterFields holds predicates whose SQLStatement values match the
' statement indexes whose table aliases they use. Later statements read columns that earlier ones
' set, so array order matters, and practice or enterprise preferences and gcODBC.DBMS change the
' sizes, contents and SQL dialect.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Functions

Partial Module modInsAging


	''' <summary>
	''' Takes no arguments and returns nothing. Its whole effect is to replace
	''' modReport.gacTempTbls, gacTransTS, gayFilterSQLType, gacFilterFields and gcTrans, and then
	''' call SetupRespRptColumns. Each shared array is set to Nothing and reallocated before use, so
	''' a second call throws away whatever an earlier report setup left there. Index 0 of every
	''' array is allocated but never filled, and all indexing below starts at 1, which is why
	''' statement numbers, filter numbers and temp-table slots all count from one.
	''' </summary>
	Public Sub NGSetupRespAgingAnalysis()
		' Local helper instance. It is read only once, for mmReportMaxAge in the Aging Days filter
		' default, and is released at the end of the routine.
		Dim gcMITAREXReportFunctions As New MITAREXReportFunctions

		' Shared counter for the three initialization loops. Short is wide enough because the
		' largest upper bound it walks is 146.
		Dim mnTranCount As Short
		' Index of the filter slot most recently written. The first block sets it to 1 and every
		' later block increments it before filling its slot, so when the routine ends it equals
		' the number of filters written. ReDim Preserve then uses that count to trim the array.
		Dim miArraySize As Short
		' Database server date as an eight-character YYYYMMDD string. It becomes the quoted
		' default for all eight Process Date filters, so the cutoff follows the server clock
		' rather than the workstation clock.
		Dim msProcessDate As String
		' msSelect, msFrom and msWhere are scratch buffers shared by every statement builder. Each
		' builder assigns msSelect and msFrom fresh before appending to them, so text from one
		' statement never carries into the next. In the UPDATE builders msWhere is reused to hold
		' the finished, converted statement before it is stored.
		Dim msSelect As String
		Dim msFrom As String
		Dim msWhere As String

		' Name of the main work table. Every INSERT and UPDATE in gacTransTS targets it, and the
		' final report query in gcTrans reads it under the alias f.
		Dim msTempTbl_FA As String

		' The remaining names belong to selection temp tables. In this routine they appear only in
		' the gacTempTbls registrations and, for most of them, inside TempTableSQL fragments that
		' join them against the aliased source tables of a particular statement.
		Dim msTempTbl_FC As String
		Dim msTempTbl_PR As String
		Dim msTempTbl_AP As String
		Dim msTempTbl_RF As String
		Dim msTempTbl_LO As String
		Dim msTempTbl_PY As String
		Dim msTempTbl_TR As String
		Dim msTempTbl_L1 As String
		Dim msTempTbl_L2 As String
		Dim msTempTbl_P1 As String
		Dim msTempTbl_P2 As String
		Dim msTempTbl_DG As String
		Dim msTempTbl_A1 As String
		Dim msTempTbl_A2 As String
		Dim msTempTbl_SI As String
		Dim msTempTbl_MP As String
		Dim msTempTbl_PS As String
		Dim msTempTbl_SF As String
		Dim msTempTbl_SV As String
		Dim msTempTbl_S1 As String
		Dim msTempTbl_S2 As String

		Dim msTempTbl_DC As String

		' Fetched once so that every Process Date filter shares exactly the same cutoff string.
		msProcessDate = gcODBC.DBGetDateTime("YYYYMMDD")

		' Drops the previous registration array so that the allocation below always starts from a
		' clean set.
		modReport.gacTempTbls = Nothing

		' An upper bound of 23 reserves a slot for the RF table, which is registered only when
		' this case-management aging preference is on; otherwise the bound is 22. VB array bounds
		' are inclusive, so New BelraVo((23)) {} has 24 elements, and index 0 is left unused.
		If CBool(gcODBC.GetPracticePref(PreferenceKeyID.CaseMgt_Pref_AgingIncCasesinPatRespRpts, False)) Then
			modReport.gacTempTbls = New BelraVo((23)) {}
		Else
			modReport.gacTempTbls = New BelraVo((22)) {}
		End If

		' Creates an object in every slot from 1 to the upper bound. The With blocks below set
		' properties on these slots directly and would fail on a slot still holding Nothing.
		For mnTranCount = 1 To UBound(modReport.gacTempTbls)
			modReport.gacTempTbls(mnTranCount) = New BelraVo
		Next mnTranCount

		' Each two-letter key is turned into the table name used in the generated SQL. The same
		' name string is used both in the registration and in the filter fragments, so a fragment
		' and its registration always refer to the same physical table.
		msTempTbl_FA = modReport.gcReportMisc.GetRptTempTableName("FA")

		msTempTbl_FC = modReport.gcReportMisc.GetRptTempTableName("FC")
		msTempTbl_PR = modReport.gcReportMisc.GetRptTempTableName("PR")
		msTempTbl_AP = modReport.gcReportMisc.GetRptTempTableName("AP")
		msTempTbl_RF = modReport.gcReportMisc.GetRptTempTableName("RF")
		msTempTbl_LO = modReport.gcReportMisc.GetRptTempTableName("LO")
		msTempTbl_PY = modReport.gcReportMisc.GetRptTempTableName("PY")
		msTempTbl_TR = modReport.gcReportMisc.GetRptTempTableName("TR")
		msTempTbl_L1 = modReport.gcReportMisc.GetRptTempTableName("L1")
		msTempTbl_L2 = modReport.gcReportMisc.GetRptTempTableName("L2")
		msTempTbl_P1 = modReport.gcReportMisc.GetRptTempTableName("P1")
		msTempTbl_P2 = modReport.gcReportMisc.GetRptTempTableName("P2")
		msTempTbl_DG = modReport.gcReportMisc.GetRptTempTableName("DG")
		msTempTbl_A1 = modReport.gcReportMisc.GetRptTempTableName("A1")
		msTempTbl_A2 = modReport.gcReportMisc.GetRptTempTableName("A2")
		msTempTbl_SI = modReport.gcReportMisc.GetRptTempTableName("SI")
		msTempTbl_MP = modReport.gcReportMisc.GetRptTempTableName("MP")
		msTempTbl_PS = modReport.gcReportMisc.GetRptTempTableName("PS")
		msTempTbl_SF = modReport.gcReportMisc.GetRptTempTableName("SF")
		msTempTbl_SV = modReport.gcReportMisc.GetRptTempTableName("SV")
		msTempTbl_S1 = modReport.gcReportMisc.GetRptTempTableName("S1")
		msTempTbl_S2 = modReport.gcReportMisc.GetRptTempTableName("S2")

		msTempTbl_DC = modReport.gcReportMisc.GetRptTempTableName("DC")

		' Slot 1 registers the work table itself. Slot positions follow the order of these With
		' blocks, not the order in which the names were fetched above; TR, for example, is fetched
		' eighth but registered in slot 4.
		With modReport.gacTempTbls(1)
			.TempTblName = msTempTbl_FA
			.TempTblType = 1
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(2)
			.TempTblName = msTempTbl_FC
			.TempTblType = 7
			.TempTblAll = True
		End With

		' PR is the only registration in this routine with TempTblAll set to False. Every other
		' table, including the optional RF slot, is registered with True.
		With modReport.gacTempTbls(3)
			.TempTblName = msTempTbl_PR
			.TempTblType = 6
			.TempTblAll = False
		End With

		With modReport.gacTempTbls(4)
			.TempTblName = msTempTbl_TR
			.TempTblType = 1
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(5)
			.TempTblName = msTempTbl_AP
			.TempTblType = 2
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(6)
			.TempTblName = msTempTbl_PY
			.TempTblType = 28
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(7)
			.TempTblName = msTempTbl_LO
			.TempTblType = 12
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(8)
			.TempTblName = msTempTbl_L1
			.TempTblType = 41
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(9)
			.TempTblName = msTempTbl_L2
			.TempTblType = 42
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(10)
			.TempTblName = msTempTbl_P1
			.TempTblType = 43
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(11)
			.TempTblName = msTempTbl_P2
			.TempTblType = 44
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(12)
			.TempTblName = msTempTbl_DG
			.TempTblType = 40
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(13)
			.TempTblName = msTempTbl_A1
			.TempTblType = 62
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(14)
			.TempTblName = msTempTbl_A2
			.TempTblType = 63
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(15)
			.TempTblName = msTempTbl_SI
			.TempTblType = 23
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(16)
			.TempTblName = msTempTbl_MP
			.TempTblType = 67
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(17)
			.TempTblName = msTempTbl_PS
			.TempTblType = 48
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(18)
			.TempTblName = msTempTbl_SF
			.TempTblType = 72
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(19)
			.TempTblName = msTempTbl_SV
			.TempTblType = 98
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(20)
			.TempTblName = msTempTbl_S1
			.TempTblType = 104
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(21)
			.TempTblName = msTempTbl_S2
			.TempTblType = 105
			.TempTblAll = True
		End With

		With modReport.gacTempTbls(22)
			.TempTblName = msTempTbl_DC
			.TempTblType = 106
			.TempTblAll = True
		End With

		' This must test the same preference as the sizing check above. Slot 23 exists only when
		' the array was created with upper bound 23, and writing it when the bound is 22 would
		' raise an IndexOutOfRangeException.
		If CBool(gcODBC.GetPracticePref(PreferenceKeyID.CaseMgt_Pref_AgingIncCasesinPatRespRpts, False)) Then
			With modReport.gacTempTbls(23)
				.TempTblName = msTempTbl_RF
				.TempTblType = 18
				.TempTblAll = True
			End With
		End If

		' One slot per statement, indexes 1 to 146. The number in each TRANSACTION comment is the
		' array index, and the filter entries below refer to statements by that same number
		' through SQLStatement.
		modReport.gacTransTS = Nothing
		modReport.gacTransTS = New MITAREXTransTSType(146) {}

		' A parallel array to gacTransTS: entry n tags statement n. It has the same bound, 146,
		' and is filled in the same loop, so adding a statement means growing both arrays
		' together.
		modReport.gayFilterSQLType = Nothing
		modReport.gayFilterSQLType = New Byte(146) {}

		' Every statement's tag defaults to 1, and only the exceptions are overwritten below.
		For mnTranCount = 1 To UBound(modReport.gacTransTS)
			modReport.gacTransTS(mnTranCount) = New MITAREXTransTSType
			modReport.gayFilterSQLType(mnTranCount) = 1
		Next mnTranCount

		' Tags that differ from the default: statements 2 to 4, the three payer-level inserts,
		' share one value, while 5 (patient responsibility), 6 (invoices), 13, 14 and 15
		' (transaction inserts) each get their own. These are the statements targeted by filter
		' entries, so renumbering one of them means moving its tag along with its SQLStatement
		' references.
		modReport.gayFilterSQLType(2) = 3
		modReport.gayFilterSQLType(3) = 3
		modReport.gayFilterSQLType(4) = 3
		modReport.gayFilterSQLType(5) = 2
		modReport.gayFilterSQLType(6) = 4
		modReport.gayFilterSQLType(13) = 6
		modReport.gayFilterSQLType(14) = 20
		modReport.gayFilterSQLType(15) = 19
		' Statements 23 and 24 are the two age updates that carry ^1 and ^2 placeholders, and each
		' gets its own tag. Statement 24 restricts to invoice rows, which is what separates it
		' from statement 23.
		modReport.gayFilterSQLType(23) = 18
		modReport.gayFilterSQLType(24) = 29

		'TRANSACTION #1 (CREATE temp table 'FA')
		msSelect = gcODBC.CreateTempTableConversion(msTempTbl_FA, Nothing) & " (practice_id char(4) NOT NULL,practice_name varchar(40) null, location_id uniqueidentifier null, enc_id uniqueidentifier NOT NULL, enc_nbr numeric null, charge_id uniqueidentifier  NULL,rendering_provider_id uniqueidentifier NULL, phys_last_name varchar(25) NULL, phys_first_name varchar(25) NULL, phys_middle_name varchar(25) NULL,name varchar(215) NULL, address_line_1 varchar(55) null, address_line_2 varchar(55), city varchar(35) null, state varchar(3) null, zip varchar(9) null, country_id uniqueidentifier,county_id uniqueidentifier null, county_desc varchar(100) null, financial_class_id_1 uniqueidentifier null, financial_class_id_2 uniqueidentifier null, financial_class_id_3 uniqueidentifier null, resp_financial_class_desc varchar(100) null, financial_class_desc_1 varchar(100) null, financial_class_desc_2 varchar(100) null, financial_class_desc_3 varchar(100) null, person_id uniqueidentifier NULL,charge_status char(1) null, charge_status_desc varchar(200) null, begin_date_of_service char(8) NULL, credit_date char(8) null, last_self_pay_date char(8) null, end_date_of_service char(8) NULL, "
		' The CREATE TABLE text is split across several concatenations only because of its length.
		' Every column that a later INSERT names, an UPDATE sets or the final select reads has to
		' be declared somewhere in this list. practice_id and enc_id are NOT NULL, so every insert
		' path must supply both. Most other columns are nullable because each insert fills a
		' different subset.
		msSelect = msSelect & "billable_timestamp datetime null, pat_resp_date char(8) null, final_bill_date char(8) null, last_bill_date char(8) null,service_item_lib_id uniqueidentifier NULL, service_item_id char(12) NULL, service_item_desc varchar(80) NULL,charge_amt numeric(19,2) NULL, user_defined1_amt numeric(19,2) null, user_defined2_amt numeric(19,2) null, cob_amt numeric(19,2) null, resp_amt numeric(19,2) null, line_item_amt numeric(19,2) null, line_item_age integer null, source_type char(1) null, source_type_desc varchar(200) null,department uniqueidentifier null, department_desc varchar(100) null, component char(1) null, component_desc varchar(200) null, modality uniqueidentifier null, modality_desc varchar(100) null, place_of_service char(2) null,place_of_service_desc varchar(200) null, revenue_code char(4) null, aftercare_days integer null,payer_id uniqueidentifier null, insured_person_id uniqueidentifier null, payer_name varchar(40) null, exception_amt numeric(19,2) null, chg_amt_0_30 numeric(19,2) null, chg_amt_31_60 numeric(19,2) null, chg_amt_61_90 numeric(19,2) null,chg_amt_91_120 numeric(19,2) null, chg_amt_121_150 numeric(19,2) null, chg_amt_151_180 numeric(19,2) null, chg_amt_181_up numeric(19,2) null, closing_date char(8) null, unapplied_trans_y_n char(1) null, guar_id uniqueidentifier null, admit_provider_id uniqueidentifier null, admit_provider_name varchar(80) null,consult1_provider_id uniqueidentifier null, consult1_provider_name varchar(80) null, "
		msSelect = msSelect & "consult2_provider_id uniqueidentifier null, consult2_provider_name varchar(80) null,refer_provider_id uniqueidentifier null, refer_provider_name varchar(80) null, supervisor_provider_id uniqueidentifier null, supervisor_provider_name varchar(80) null, create_timestamp datetime null,quantity dec(19,2) null,rvu1 float null, rvu1_total float null, rvu2 float null, rvu2_total float null,rvu3 float null, rvu3_total float null, rvu4 float null, rvu4_total float null,rvu5 float null, rvu5_total float null, rvu6 float null, rvu6_total float null,rvu7 float null, rvu7_total float null, rvu8 float null, rvu8_total float null,midlevel_id uniqueidentifier null, Notes varchar(255) null, Unit_Price numeric(19,2) null, override_ind char(1) null,mid_last_name varchar(25) NULL, mid_first_name varchar(25) NULL, mid_middle_name varchar(25) NULL, guar_phone char(10) null, claim_phone char(10) null, claim_phone_ext char(5) null,policy_nbr varchar(80) null, group_nbr varchar(50) null,modifier_1 char(2) null, modifier_2 char(2) null, "
		msSelect = msSelect & "modifier_3 char(2) null, modifier_4 char(2) null,icd9cm_code_id varchar(10) null, icd9cm_code_id_2 varchar(10) null, icd9cm_code_id_3 varchar(10) null,icd9cm_code_id_4 varchar(10) null, total_paid numeric(19,2) null, total_adj numeric(19,2) null, cob char(1) null,day_phone char(10) null, day_phone_ext varchar(10) null, email_address char(80) null,guar_name varchar(215) null, cob1_amt numeric(19,2) null, cob2_amt numeric(19,2) null, cob3_amt numeric(19,2) null, pat_amt numeric(19,2) null, unapplied_ind char(1) null, unapplied_amt numeric(19,2) null, icd9cm_code_desc varchar(255) null,icd9cm_code_desc_2 varchar(255) null, icd9cm_code_desc_3 varchar(255) null, icd9cm_code_desc_4 varchar(255) null, date_of_birth char(8) null, patient_age char(8) null,provider_subgrp1_id uniqueidentifier null, provider_subgrp1_desc varchar(100) null, provider_subgrp2_id uniqueidentifier null, provider_subgrp2_desc varchar(100) null,ud_demo1_id uniqueidentifier null, ud_demo1 char(100) null, ud_demo2_id uniqueidentifier null, ud_demo2 char(100) null,ud_demo3_id uniqueidentifier null, ud_demo3 char(100) null, ud_demo4_id uniqueidentifier null, ud_demo4 char(100) null,ud_demo5_id uniqueidentifier null, ud_demo5 char(100) null, ud_demo6_id uniqueidentifier null, ud_demo6 char(100) null,ud_demo7_id uniqueidentifier null, ud_demo7 char(100) null, ud_demo8_id uniqueidentifier null, ud_demo8 char(100) null,ud_demo9_id uniqueidentifier null, ud_demo9 char(100) null, ud_demo10_id uniqueidentifier null, ud_demo10 char(100) null, ud_demo11_id uniqueidentifier null, ud_demo11 char(100) null, ud_demo12_id uniqueidentifier null, ud_demo12 char(100) null, ud_demo13_id uniqueidentifier null, ud_demo13 char(100) null, ud_demo14_id uniqueidentifier null, ud_demo14 char(100) null, person_payer_id uniqueidentifier null,enc_rendering_id uniqueidentifier null, enc_rendering_name varchar(80) null, baddebt_amt numeric(19,2) null, self_less_baddebt_amt numeric(19,2) null,aneth_base_unit int null, aneth_start_time char(4) null, aneth_stop_time char(4) null, aneth_total_time char(4) null, aneth_alt_code char(9) null,chg_referring_id uniqueidentifier null, chg_referring_name varchar(80) null, location_name varchar(40) null, location_subgrouping1_id uniqueidentifier null, location_subgrouping2_id uniqueidentifier null,location_subgrouping1_desc varchar(100) null, location_subgrouping2_desc varchar(100) null, payer_subgrouping1_id uniqueidentifier null,payer_subgrouping2_id uniqueidentifier null, payer_subgrouping1_desc varchar(100) null, payer_subgrouping2_desc varchar(100) null,facility_location_id uniqueidentifier null, facility_name varchar(40) null,outsource_ind char(1) null, outsource_date char(8) null, outsource_agency_id uniqueidentifier, outsource_agency_desc varchar(40) null,final_bill_date_inv char(8) null, last_bill_date_inv char(8) null, fqhc_enc_ind char(1) null, uds_homeless_status_id uniqueidentifier, uds_homeless_status_desc varchar(100), uds_migrant_worker_status_id uniqueidentifier, uds_migrant_worker_status_desc varchar(100), uds_language_barrier_id uniqueidentifier, uds_language_barrier_desc varchar(100), uds_primary_med_coverage_id uniqueidentifier, uds_primary_med_coverage_desc varchar(100), person_nbr char(12) null, "
		msSelect = msSelect & "mrkt_plan_id uniqueidentifier null, mrkt_source_id uniqueidentifier null, mrkt_source_type integer null, mrkt_comments varchar(255) null,mrkt_details varchar(255), mrkt_plan uniqueidentifier null, marketing_desc varchar(40) null, marketing_plan_desc varchar(100) null, patient_type_id uniqueidentifier, patient_type_desc varchar(100) null, patient_status_id uniqueidentifier, patient_status_desc varchar(40) null, patient_status_rsn_chng_id uniqueidentifier, patient_status_rsn_chng_desc varchar(100) null, med_rec_nbr char(12) null,diag1_riskadj_ind char(1) null, diag2_riskadj_ind char(1) null, diag3_riskadj_ind char(1) null,diag4_riskadj_ind char(1) null, sliding_fee_id uniqueidentifier, sliding_fee_detail_id uniqueidentifier, sliding_fee_sched_dtl_desc varchar(80) null, hist_family_size_nbr integer, hist_family_income numeric(19,2) null, family_size_nbr integer, family_income numeric(19,2) null, percentage_discount integer null, sliding_fee_adj_amt numeric(19,2) null,casemgt_case_id uniqueidentifier, case_num numeric(12,0) null, case_desc varchar(255) null, case_sts varchar(40) null, case_emp_id uniqueidentifier, case_emp_name varchar(40) null, pre_list_ind char(1) null, pre_list_eff_date char(8) null, agency_id uniqueidentifier null, agency_desc varchar(40) null, "
		msSelect = msSelect & " race_desc varchar(255), ethnicity_id uniqueidentifier null, ethnicity_desc varchar(100), uds_tribal_affiliation_id uniqueidentifier null, uds_tribal_affiliation_desc varchar(100), uds_blood_quantum_id uniqueidentifier null, uds_blood_quantum_desc varchar(100), uds_school_hlth_ctr_id uniqueidentifier null, uds_school_hlth_ctr_desc varchar(100), uds_pub_hsng_pri_care_id uniqueidentifier null, uds_pub_hsng_pri_care_desc varchar(100) null, uds_veteran_status char(1) null, uds_veteran_status_desc varchar(100), uds_consent_to_treat_ind char(1) null, poverty_pct numeric null, poverty_cat varchar(20) null, patient_age_unformatted integer null, patient_age_dos_unformatted integer null, "
		msSelect = msSelect & "uds_descendancy_id uniqueidentifier null, uds_descendancy_desc varchar(100) null, uds_ihs_elig_status_id uniqueidentifier null, uds_ihs_elig_status_desc varchar(100) null, "
		msSelect = msSelect & "uds_tribal_class_id uniqueidentifier null, uds_tribal_class_desc varchar(100) null, uds_consent_to_treat_date char(8) null, "
		msSelect = msSelect & "community_code_id uniqueidentifier null, community_code_desc varchar(100), enc_homeless_status_id uniqueidentifier, enc_homeless_status_desc varchar(100) null, "
		msSelect = msSelect & "primary_dental_prov_id uniqueidentifier null, primary_dental_prov_name varchar(75) null, enc_bal numeric(19,2) null, statement_counter integer null, prim_enc_rate_sim varchar(13) null, prim_enc_rate_amt numeric(19,2) null, sec_enc_rate_sim varchar(13) null, sec_enc_rate_amt numeric(19,2) null, ter_enc_rate_sim varchar(13) null, ter_enc_rate_amt numeric(19,2) null, refused_to_report_ind char(1) null,"
		msSelect = msSelect & "patient_age_in_months integer null, patient_age_in_months_on_dos integer null, contracted_payer_ind char(1) null, rx_on_file_ind char(1) null,"
		msSelect = msSelect & "icd_type varchar(2) null,icd_type_2 varchar(2) null, icd_type_3 varchar(2) null, icd_type_4 varchar(2) null, "
		msSelect = msSelect & "diagnosis_subgroup1_id varchar(255) null, diagnosis_subgroup1 varchar(255) null, diagnosis_subgroup1_id_2 varchar(255) null, diagnosis_subgroup1_2 varchar(255) null, diagnosis_subgroup1_id_3 varchar(255) null, diagnosis_subgroup1_3 varchar(255) null, diagnosis_subgroup1_id_4 varchar(255) null, diagnosis_subgroup1_4 varchar(255) null, "
		msSelect = msSelect & "diagnosis_subgroup2_id varchar(255) null, diagnosis_subgroup2 varchar(255) null, diagnosis_subgroup2_id_2 varchar(255) null, diagnosis_subgroup2_2 varchar(255) null, diagnosis_subgroup2_id_3 varchar(255) null, diagnosis_subgroup2_3 varchar(255) null, diagnosis_subgroup2_id_4 varchar(255) null, diagnosis_subgroup2_4 varchar(255) null, "
		msSelect = msSelect & "diag_cat_id varchar(255) null, diag_cat varchar(1000) null ,diag_cat_id_2 varchar(255) null, diag_cat_2 varchar(1000) null,diag_cat_id_3 varchar(255) null, diag_cat_3 varchar(1000) null, diag_cat_id_4 varchar(255) null, diag_cat_4 varchar(1000) null,  "
		' The prefix and suffix come from gcODBC helper calls rather than literal text, so the
		' column definitions are written once and shared by both dialects. The closing parenthesis
		' for the column list is the one before the suffix.
		msSelect = msSelect & "section_name varchar(40) null)" & gcODBC.CreateTempTableOnCommitPreserveRows()

		' Statement 1 has to come before every other entry, because each later statement reads or
		' writes the table it creates.
		modReport.gacTransTS(1).Sql = msSelect

		'TRANSACTION #2 (INSERT charge with COB1 > 0 in temp table 'FA')
		msSelect = "INSERT INTO " & msTempTbl_FA & "(practice_id, location_id, enc_id, charge_id, rendering_provider_id, person_id, charge_amt, user_defined1_amt, user_defined2_amt, quantity, insured_person_id, payer_id, resp_financial_class_desc, charge_status, begin_date_of_service, credit_date, service_item_lib_id, service_item_id, source_type, closing_date, guar_id, billable_timestamp, pat_resp_date, final_bill_date, last_bill_date, line_item_age, admit_provider_id, admit_provider_name, consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, refer_provider_id, refer_provider_name, create_timestamp, midlevel_id, notes, unit_price, override_ind, modifier_1, " & "modifier_2, modifier_3, modifier_4, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, end_date_of_service, cob, cob1_amt, cob2_amt, cob3_amt, pat_amt, practice_name, name, address_line_1, address_line_2, city, state, zip, country_id, county_id, phys_last_name, phys_first_name, phys_middle_name, supervisor_provider_id, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, date_of_birth, patient_age, provider_subgrp1_id, provider_subgrp2_id, person_payer_id, enc_rendering_id, enc_nbr, chg_referring_id, chg_referring_name, payer_subgrouping1_id, payer_subgrouping2_id, facility_location_id, outsource_ind, outsource_date, outsource_agency_id, fqhc_enc_ind, uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, person_nbr, mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, patient_type_id, patient_status_id, patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, pre_list_eff_date, agency_id, ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, place_of_service, uds_descendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, enc_homeless_status_id, line_item_amt, statement_counter, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, contracted_payer_ind, rx_on_file_ind ) "
		' The SELECT list is matched to the INSERT column list by position, so adding a column
		' means editing both lists at the same place. Several values are placeholders.
		' line_item_age starts at 0 until statements 23 and 24 compute it. date_of_birth feeds
		' both date_of_birth and patient_age. cob is the literal '1', and only cob1_amt carries an
		' amount while the other levels get 0. line_item_amt is the charge's whole balance, so a
		' charge with cob1_amt 30 and pat_amt 10 stores 40 here.
		msFrom = "SELECT pe.practice_id, c.location_id, c.source_id, c.charge_id, c.rendering_id, c.person_id, isnull(c.amt,0), isnull(c.user_defined1_amt,0), isnull(c.user_defined2_amt,0), c.quantity, ep.insured_person_id, ep.payer_id, ml.mstr_list_item_desc, c.status, c.begin_date_of_service, c.credit_date, c.service_item_lib_id, c.service_item_id, c.source_type, c.closing_date, pe.guar_id, pe.billable_timestamp, pe.pat_resp_date, final_bill_date, last_bill_date, 0, admit_provider_id, admit_provider_name, consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, pe.refer_provider_id, pe.refer_provider_name, c.create_timestamp, midlevel_id, c.note, unit_price, override_ind, modifier_1, modifier_2, modifier_3, modifier_4, c.icd9cm_code_id, c.icd9cm_code_id_2, c.icd9cm_code_id_3, c.icd9cm_code_id_4, end_date_of_service, '1', cob1_amt, 0, 0, 0, pm.practice_name, isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, per.county_id, re.last_name, re.first_name, re.middle_name, pe.supervisor_provider_id, c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, date_of_birth, date_of_birth, re.provider_subgrouping1_id, re.provider_subgrouping2_id, ep.person_payer_id, pe.rendering_provider_id, pe.enc_nbr, c.referring_id, c.referring_name, payer_subgrouping1_id, payer_subgrouping2_id, pe.facility_location_id, outsource_ind, outsource_date, outsource_agency_id, pe.fqhc_enc_ind, per.uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, per.person_nbr, pe.mrkt_plan_id, pe.mrkt_source_id, pe.mrkt_source_type, pe.mrkt_comments, pe.mrkt_details, pe.patient_type_id, ps.patient_status_id, ps.patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, pre_list_eff_date, agency_id, ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, c.place_of_service, uds_decendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, pe.uds_homeless_status_id, isnull(cob1_amt,0) + isnull(cob2_amt,0) + " & "isnull(cob3_amt,0) + isnull(pat_amt,0), pe.statement_counter, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, p.contracted_payer_ind, c.rx_on_file_ind "

		' When DBMS is 0 the branch with (nolock) table hints is used, which is SQL Server syntax;
		' the other branch has the same joins without hints. Both branches share the SELECT list
		' above, so a join added to one must be added to the other.
		If (gcODBC.DBMS = 0) Then
			msFrom = msFrom & " FROM charges c (nolock) INNER JOIN patient_encounter pe (nolock) ON c.source_type = 'V' AND pe.practice_id = c.practice_id AND pe.enc_id = c.source_id "
			msFrom = msFrom & "    left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
			' Inner join on the encounter's level-1 payer row. An encounter with no first-payer
			' row contributes nothing to this statement, and the payer row it joins supplies
			' payer_id, insured_person_id and person_payer_id for the inserted row.
			msFrom = msFrom & "    INNER JOIN encounter_payer ep (nolock) ON c.practice_id = ep.practice_id AND c.source_id = ep.enc_id AND ep.cob = 1"
			msFrom = msFrom & "    INNER JOIN payer_mstr p (nolock) ON ep.payer_id = p.payer_id"
			' Left join, so a payer whose financial class has no fin_class list entry still
			' produces a row, only with a null resp_financial_class_desc.
			msFrom = msFrom & "    LEFT JOIN mstr_lists ml (nolock) on p.financial_class = ml.mstr_list_item_id AND ml.mstr_list_type = 'fin_class'"
			msFrom = msFrom & "    INNER JOIN practice pm (nolock) ON pe.practice_id = pm.practice_id"
			msFrom = msFrom & "    INNER JOIN person per (nolock) ON c.person_id = per.person_id "
			' Left join, so charges whose rendering provider is missing from provider_mstr are
			' kept, with null physician name columns.
			msFrom = msFrom & "    LEFT JOIN provider_mstr re (nolock) ON c.rendering_id = re.provider_id "
		Else
			msFrom = msFrom & " FROM charges c INNER JOIN patient_encounter pe ON c.source_type = 'V' AND pe.practice_id = c.practice_id AND pe.enc_id = c.source_id "
			msFrom = msFrom & "    left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
			msFrom = msFrom & "    INNER JOIN encounter_payer ep ON c.practice_id = ep.practice_id AND c.source_id = ep.enc_id AND ep.cob = 1"
			msFrom = msFrom & "    INNER JOIN payer_mstr p ON ep.payer_id = p.payer_id"
			msFrom = msFrom & "    LEFT JOIN mstr_lists ml on p.financial_class = ml.mstr_list_item_id AND ml.mstr_list_type = 'fin_class'"
			msFrom = msFrom & "    INNER JOIN practice pm ON pe.practice_id = pm.practice_id"
			msFrom = msFrom & "    INNER JOIN person per ON c.person_id = per.person_id"
			msFrom = msFrom & "    LEFT JOIN provider_mstr re ON c.rendering_id = re.provider_id "
		End If
		' Any nonzero first-payer balance qualifies, negatives included. A charge with cob1_amt
		' -15 is inserted just like one with 15, while 0 or null is skipped.
		msWhere = " WHERE IsNull(c.cob1_amt, 0) <> 0"

		' Filter entries with SQLStatement 2 all begin with AND, which lets them follow this WHERE
		' directly without any extra connector.
		modReport.gacTransTS(2).Sql = msSelect & msFrom & msWhere


		'TRANSACTION #3 (INSERT charge with COB2 > 0 in temp table 'FA')
		msSelect = "INSERT INTO " & msTempTbl_FA & " (practice_id, location_id, enc_id, charge_id, rendering_provider_id, person_id, charge_amt, user_defined1_amt, user_defined2_amt,  quantity, insured_person_id, payer_id, resp_financial_class_desc, charge_status, begin_date_of_service, credit_date, service_item_lib_id, service_item_id, source_type, closing_date, guar_id, billable_timestamp, pat_resp_date, final_bill_date, last_bill_date, line_item_age, admit_provider_id, admit_provider_name, consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, refer_provider_id, refer_provider_name, create_timestamp, midlevel_id, notes, unit_price, override_ind, modifier_1, " & "modifier_2, modifier_3, modifier_4, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, end_date_of_service, cob, cob1_amt, cob2_amt, cob3_amt, pat_amt, practice_name, name, address_line_1, address_line_2, city, state, zip, country_id, county_id, phys_last_name, phys_first_name, phys_middle_name, supervisor_provider_id, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, date_of_birth, patient_age, provider_subgrp1_id, provider_subgrp2_id, person_payer_id, enc_rendering_id, enc_nbr, chg_referring_id, chg_referring_name, payer_subgrouping1_id, payer_subgrouping2_id, facility_location_id, outsource_ind, outsource_date, outsource_agency_id, fqhc_enc_ind, uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, person_nbr, mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, patient_type_id, patient_status_id, patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, pre_list_eff_date, agency_id, ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, uds_descendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, enc_homeless_status_id, line_item_amt, statement_counter, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, contracted_payer_ind, rx_on_file_ind) "
		' Mirrors statement 2's SELECT, but writes cob '2', puts the amount in cob2_amt and zeroes
		' the other levels. A charge owed partly by the first payer and partly by the second
		' therefore becomes two work-table rows, each carrying its own level amount and the same
		' line_item_amt. The patient name joins last, first and middle with the DBMS concatenation
		' operator and appends a non-blank nickname in parentheses, so last L, first F, middle M
		' and nickname N give L, F M (N).
		msFrom = "SELECT pe.practice_id, c.location_id, c.source_id, c.charge_id, c.rendering_id, c.person_id, isnull(c.amt,0), isnull(c.user_defined1_amt,0), isnull(c.user_defined2_amt,0), c.quantity, ep.insured_person_id, ep.payer_id, ml.mstr_list_item_desc, c.status, c.begin_date_of_service, c.credit_date, c.service_item_lib_id, c.service_item_id, c.source_type, c.closing_date, pe.guar_id, pe.billable_timestamp, pe.pat_resp_date, final_bill_date, last_bill_date, 0, admit_provider_id, admit_provider_name, consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, pe.refer_provider_id, pe.refer_provider_name, c.create_timestamp, midlevel_id, c.note, unit_price, override_ind, modifier_1, modifier_2, modifier_3, modifier_4, c.icd9cm_code_id, c.icd9cm_code_id_2, c.icd9cm_code_id_3, c.icd9cm_code_id_4, end_date_of_service, '2', 0, cob2_amt, 0, 0, pm.practice_name, isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, per.county_id, re.last_name, re.first_name, re.middle_name, pe.supervisor_provider_id, c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, date_of_birth, date_of_birth, re.provider_subgrouping1_id, re.provider_subgrouping2_id, ep.person_payer_id, pe.rendering_provider_id, pe.enc_nbr, c.referring_id, c.referring_name, payer_subgrouping1_id, payer_subgrouping2_id, pe.facility_location_id, outsource_ind, outsource_date, outsource_agency_id, pe.fqhc_enc_ind, per.uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, per.person_nbr, pe.mrkt_plan_id, pe.mrkt_source_id, pe.mrkt_source_type, pe.mrkt_comments, pe.mrkt_details, pe.patient_type_id, ps.patient_status_id, ps.patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, pre_list_eff_date, agency_id, ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, uds_decendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, pe.uds_homeless_status_id, isnull(cob1_amt,0) + isnull(cob2_amt,0) + " & "isnull(cob3_amt,0) + isnull(pat_amt,0), pe.statement_counter, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, p.contracted_payer_ind, c.rx_on_file_ind "

		If (gcODBC.DBMS = 0) Then
			' This join chain starts from encounter_payer at level 2 rather than from the
			' encounter. The order differs from statement 2, but the inner joins still require a
			' visit-sourced ('V') charge with a level-2 payer row.
			msFrom = msFrom & "FROM charges c (nolock) INNER JOIN encounter_payer ep (nolock) ON c.practice_id = ep.practice_id AND c.source_id = ep.enc_id AND ep.cob = 2"
			msFrom = msFrom & " INNER JOIN payer_mstr p (nolock) ON ep.payer_id = p.payer_id"
			msFrom = msFrom & " INNER JOIN  patient_encounter pe (nolock) ON (pe.practice_id = c.practice_id AND pe.enc_id = c.source_id AND c.source_type = 'V')"
			msFrom = msFrom & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
			msFrom = msFrom & " INNER JOIN practice pm (nolock) ON pe.practice_id = pm.practice_id"
			msFrom = msFrom & " INNER JOIN person per (nolock) ON c.person_id = per.person_id"
			msFrom = msFrom & " LEFT JOIN mstr_lists ml (nolock) ON  p.financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class'"
			msFrom = msFrom & " LEFT JOIN provider_mstr re (nolock) ON  c.rendering_id = re.provider_id"
		Else
			msFrom = msFrom & "FROM charges c INNER JOIN encounter_payer ep ON c.practice_id = ep.practice_id AND c.source_id = ep.enc_id AND ep.cob = 2"
			msFrom = msFrom & " INNER JOIN payer_mstr p ON ep.payer_id = p.payer_id"
			msFrom = msFrom & " INNER JOIN  patient_encounter pe ON (pe.practice_id = c.practice_id AND pe.enc_id = c.source_id AND c.source_type = 'V')"
			msFrom = msFrom & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
			msFrom = msFrom & " INNER JOIN practice pm ON pe.practice_id = pm.practice_id"
			msFrom = msFrom & " INNER JOIN person per ON c.person_id = per.person_id"
			msFrom = msFrom & " LEFT JOIN mstr_lists ml ON  p.financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class'"
			msFrom = msFrom & " LEFT JOIN provider_mstr re ON  c.rendering_id = re.provider_id"
		End If
		' The same nonzero rule as statement 2, applied to cob2_amt.
		msWhere = " Where IsNull(c.cob2_amt, 0) <> 0"

		modReport.gacTransTS(3).Sql = msSelect & msFrom & msWhere

		'TRANSACTION #4 (INSERT charge with COB3 > 0 in temp table 'FA')
		msSelect = "INSERT INTO " & msTempTbl_FA & " (practice_id, location_id, enc_id, charge_id, rendering_provider_id, person_id, charge_amt, user_defined1_amt, user_defined2_amt, quantity, insured_person_id, payer_id, resp_financial_class_desc, charge_status, begin_date_of_service, credit_date, service_item_lib_id, service_item_id, source_type, closing_date, guar_id, billable_timestamp, pat_resp_date, final_bill_date, last_bill_date, line_item_age, admit_provider_id, admit_provider_name, consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, refer_provider_id, refer_provider_name, create_timestamp, " & "midlevel_id, notes, unit_price, override_ind, modifier_1, modifier_2, modifier_3, modifier_4, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, end_date_of_service, cob, cob1_amt, cob2_amt, cob3_amt, pat_amt, practice_name, name, address_line_1, address_line_2, city, state, zip, country_id, county_id, phys_last_name, phys_first_name, phys_middle_name, supervisor_provider_id, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, date_of_birth, patient_age, provider_subgrp1_id, provider_subgrp2_id, person_payer_id, enc_rendering_id, enc_nbr, chg_referring_id, chg_referring_name, payer_subgrouping1_id, payer_subgrouping2_id, facility_location_id, outsource_ind, outsource_date, outsource_agency_id, fqhc_enc_ind, uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, person_nbr, mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, patient_type_id, patient_status_id, patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, pre_list_eff_date, agency_id, ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, uds_descendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, enc_homeless_status_id, line_item_amt, statement_counter, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, contracted_payer_ind, rx_on_file_ind) "
		' Third-level copy: cob is '3' and only cob3_amt is populated, following the same
		' positional column order as statements 2 and 3.
		msFrom = "SELECT pe.practice_id, c.location_id, c.source_id, c.charge_id, c.rendering_id, c.person_id, isnull(c.amt,0), isnull(c.user_defined1_amt,0), isnull(c.user_defined2_amt,0), c.quantity, ep.insured_person_id, ep.payer_id, ml.mstr_list_item_desc, c.status, c.begin_date_of_service, c.credit_date, c.service_item_lib_id, c.service_item_id, c.source_type, c.closing_date, pe.guar_id, pe.billable_timestamp, pe.pat_resp_date, final_bill_date, last_bill_date, 0, admit_provider_id, admit_provider_name, consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, pe.refer_provider_id, pe.refer_provider_name, c.create_timestamp, midlevel_id, c.note, unit_price, override_ind, modifier_1, modifier_2, modifier_3, modifier_4, c.icd9cm_code_id, c.icd9cm_code_id_2, c.icd9cm_code_id_3, c.icd9cm_code_id_4, end_date_of_service, '3', 0, 0, cob3_amt, 0, pm.practice_name, isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, per.county_id," & "re.last_name, re.first_name, re.middle_name, pe.supervisor_provider_id, c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, date_of_birth, date_of_birth, re.provider_subgrouping1_id, re.provider_subgrouping2_id, ep.person_payer_id, pe.rendering_provider_id, pe.enc_nbr, c.referring_id, c.referring_name, payer_subgrouping1_id, payer_subgrouping2_id, pe.facility_location_id, outsource_ind, outsource_date, outsource_agency_id, pe.fqhc_enc_ind, per.uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, per.person_nbr, pe.mrkt_plan_id, pe.mrkt_source_id, pe.mrkt_source_type, pe.mrkt_comments, pe.mrkt_details, pe.patient_type_id, ps.patient_status_id, ps.patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, pre_list_eff_date, agency_id, ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, uds_decendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, pe.uds_homeless_status_id, isnull(cob1_amt,0) + isnull(cob2_amt,0) + isnull(cob3_amt,0) + isnull(pat_amt,0), pe.statement_counter, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, p.contracted_payer_ind, c.rx_on_file_ind "
		If (gcODBC.DBMS = 0) Then
			msFrom = msFrom & " FROM  charges c (nolock) INNER JOIN encounter_payer ep (nolock) ON c.practice_id = ep.practice_id AND c.source_id = ep.enc_id AND ep.cob = 3"
			msFrom = msFrom & " INNER JOIN payer_mstr p (nolock) on ep.payer_id = p.payer_id"
			msFrom = msFrom & " INNER JOIN patient_encounter pe (nolock) ON (pe.practice_id = c.practice_id AND pe.enc_id = c.source_id AND c.source_type = 'V')"
			msFrom = msFrom & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
			msFrom = msFrom & " INNER JOIN practice pm (nolock) ON  pe.practice_id = pm.practice_id"
			msFrom = msFrom & " INNER JOIN person per (nolock) ON  c.person_id = per.person_id"
			msFrom = msFrom & " LEFT JOIN mstr_lists ml (nolock) ON p.financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class'"
			msFrom = msFrom & " LEFT JOIN  provider_mstr re (nolock) ON c.rendering_id = re.provider_id "
		Else
			msFrom = msFrom & " FROM  charges c INNER JOIN encounter_payer ep ON c.practice_id = ep.practice_id AND c.source_id = ep.enc_id AND ep.cob = 3"
			msFrom = msFrom & " INNER JOIN payer_mstr p on ep.payer_id = p.payer_id"
			msFrom = msFrom & " INNER JOIN patient_encounter pe ON (pe.practice_id = c.practice_id AND pe.enc_id = c.source_id AND c.source_type = 'V')"
			msFrom = msFrom & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
			msFrom = msFrom & " INNER JOIN practice pm ON  pe.practice_id = pm.practice_id"
			msFrom = msFrom & " INNER JOIN person per ON  c.person_id = per.person_id"
			msFrom = msFrom & " LEFT JOIN mstr_lists ml ON p.financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class'"
			msFrom = msFrom & " LEFT JOIN  provider_mstr re ON c.rendering_id = re.provider_id "
		End If
		' Only nonzero cob3_amt rows qualify. A charge whose encounter has no level-3 payer row
		' never gets this far, because of the inner join on ep.cob = 3.
		msWhere = " Where IsNull(c.cob3_amt, 0) <> 0"

		modReport.gacTransTS(4).Sql = msSelect & msFrom & msWhere

		'TRANSACTION #5 (INSERT charge with pat_amt > 0 in temp table 'FA')
		msSelect = "INSERT INTO " & msTempTbl_FA & " (practice_id, location_id, enc_id, charge_id, rendering_provider_id, person_id, charge_amt, user_defined1_amt, user_defined2_amt, quantity, resp_financial_class_desc, payer_name, charge_status, begin_date_of_service, credit_date, service_item_lib_id, service_item_id, source_type, closing_date, guar_id, billable_timestamp, pat_resp_date, final_bill_date, last_bill_date, " & "line_item_age, admit_provider_id, admit_provider_name, consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, refer_provider_id, refer_provider_name, create_timestamp, midlevel_id, notes, unit_price, override_ind, modifier_1, modifier_2, modifier_3, modifier_4, " & "icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, end_date_of_service, cob, cob1_amt, cob2_amt, cob3_amt, pat_amt, practice_name, name, address_line_1, address_line_2, city, state, zip, country_id, county_id," & "phys_last_name, phys_first_name, phys_middle_name, supervisor_provider_id, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, date_of_birth, patient_age, " & "provider_subgrp1_id, provider_subgrp2_id, enc_rendering_id, enc_nbr, chg_referring_id, chg_referring_name, facility_location_id, outsource_ind, outsource_date, outsource_agency_id, fqhc_enc_ind, uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, person_nbr, mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, " & "patient_type_id, patient_status_id, patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, pre_list_eff_date, agency_id, ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, uds_descendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, enc_homeless_status_id, line_item_amt, statement_counter, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt) "
		' Patient-responsibility rows have no payer join, so payer_id and person_payer_id stay
		' null and the payer lookup in statement 16 leaves them alone. The enterprise preference
		' value is read twice, passed through DBCheckSingleQuotes before being placed between
		' single quotes, and written as both resp_financial_class_desc and payer_name, so these
		' rows sort and group under that label. cob is 'P' and only pat_amt is copied.
		msFrom = "SELECT pe.practice_id, c.location_id, c.source_id, c.charge_id, c.rendering_id, c.person_id, isnull(c.amt,0), isnull(user_defined1_amt,0), isnull(user_defined2_amt,0), c.quantity, '" & gcODBC.DBCheckSingleQuotes(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Misc_Enterprise_Pref_Pat_Resp_Unassigned_Payer_ID, False), String)) & "', '" & gcODBC.DBCheckSingleQuotes(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Misc_Enterprise_Pref_Pat_Resp_Unassigned_Payer_ID, False), String)) & "', c.status, c.begin_date_of_service, " & "c.credit_date, c.service_item_lib_id, c.service_item_id, c.source_type, c.closing_date, pe.guar_id, pe.billable_timestamp, pe.pat_resp_date, pe.final_bill_date, last_bill_date, 0, admit_provider_id, admit_provider_name, consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, pe.refer_provider_id, pe.refer_provider_name, c.create_timestamp, midlevel_id, c.note, unit_price, override_ind, modifier_1, modifier_2, modifier_3, modifier_4, c.icd9cm_code_id, c.icd9cm_code_id_2, c.icd9cm_code_id_3, c.icd9cm_code_id_4, end_date_of_service, 'P', 0, 0, 0, c.pat_amt, practice_name, isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, per.county_id,re.last_name, re.first_name, re.middle_name, pe.supervisor_provider_id, c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, date_of_birth, date_of_birth, " & "re.provider_subgrouping1_id, re.provider_subgrouping2_id, pe.rendering_provider_id, pe.enc_nbr, c.referring_id, c.referring_name,pe.facility_location_id, outsource_ind, outsource_date, outsource_agency_id, pe.fqhc_enc_ind, per.uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, per.person_nbr, pe.mrkt_plan_id, pe.mrkt_source_id, pe.mrkt_source_type, pe.mrkt_comments, pe.mrkt_details, pe.patient_type_id, ps.patient_status_id, ps.patient_status_rsn_chng_id, casemgt_case_id, pre_list_ind, pre_list_eff_date, agency_id, ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, uds_decendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, pe.uds_homeless_status_id, isnull(cob1_amt,0) + isnull(cob2_amt,0) + isnull(cob3_amt,0) + isnull(pat_amt,0), pe.statement_counter, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt "
		If (gcODBC.DBMS = 0) Then
			' Only the encounter, status, practice, person and provider tables are joined. With no
			' encounter_payer or payer_mstr in the statement there is nothing for a
			' financial-class or payer filter to test, which is why the patient-responsibility
			' filter block below has no FC or PY entries.
			msFrom = msFrom & " FROM charges c (nolock) INNER JOIN patient_encounter pe (nolock) ON pe.practice_id = c.practice_id"
			msFrom = msFrom & " AND pe.enc_id = c.source_id AND c.source_type = 'V'"
			msFrom = msFrom & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
			msFrom = msFrom & " INNER JOIN  practice pm (nolock) ON pe.practice_id = pm.practice_id"
			msFrom = msFrom & " INNER JOIN person per (nolock) ON   c.person_id = per.person_id"
			msFrom = msFrom & " LEFT JOIN provider_mstr re (nolock) ON  c.rendering_id = re.provider_id"
		Else
			msFrom = msFrom & " FROM charges c INNER JOIN patient_encounter pe ON pe.practice_id = c.practice_id"
			msFrom = msFrom & " AND pe.enc_id = c.source_id AND c.source_type = 'V'"
			msFrom = msFrom & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
			msFrom = msFrom & " INNER JOIN  practice pm ON pe.practice_id = pm.practice_id"
			msFrom = msFrom & " INNER JOIN person per ON   c.person_id = per.person_id"
			msFrom = msFrom & " LEFT JOIN provider_mstr re ON  c.rendering_id = re.provider_id"
		End If
		' A row qualifies either on a nonzero patient balance or when its encounter is flagged
		' zero_bal_ind 'Y', so an encounter carrying that flag still appears with pat_amt 0.
		msWhere = " WHERE ( c.pat_amt <> 0 or  pe.zero_bal_ind = 'Y' ) "

		modReport.gacTransTS(5).Sql = msSelect & msFrom & msWhere

		'TRANSACTION #6 (INSERT invoices in temp table 'FA')
		msSelect = "INSERT INTO " & msTempTbl_FA & " (practice_id, location_id, enc_id, guar_id, charge_id, rendering_provider_id, person_id, charge_amt, user_defined1_amt, user_defined2_amt, quantity, charge_status, begin_date_of_service, credit_date, resp_financial_class_desc, payer_name, service_item_lib_id, service_item_id, source_type, closing_date, last_self_pay_date, " & "line_item_age, create_timestamp, midlevel_id, notes, unit_price, override_ind, modifier_1, modifier_2, modifier_3, modifier_4, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, end_date_of_service, cob, cob1_amt, cob2_amt, cob3_amt, pat_amt, practice_name, name, address_line_1, address_line_2, city, state, zip, country_id, county_id," & "phys_last_name, phys_first_name, phys_middle_name, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, date_of_birth, patient_age, " & "provider_subgrp1_id, provider_subgrp2_id, enc_nbr, chg_referring_id, chg_referring_name, final_bill_date_inv, last_bill_date_inv, outsource_ind, uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, person_nbr, " & "pre_list_ind, pre_list_eff_date, agency_id, ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, uds_descendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, enc_homeless_status_id, line_item_amt) "
		' Invoice charges carry the literal 'Invoice' as both financial-class description and
		' payer name, an empty cob, and all four level amounts as stored. enc_nbr receives the
		' invoice number. guar_id and last_self_pay_date come from the invoice's account. The
		' invoice bill dates go to the _inv columns rather than the encounter ones, and
		' enc_homeless_status_id is explicitly null.
		msFrom = "SELECT c.practice_id, c.location_id, c.source_id, ac.guar_id, c.charge_id, c.rendering_id, c.person_id, isnull(c.amt,0), isnull(c.user_defined1_amt,0), isnull(c.user_defined2_amt,0), c.quantity, c.status, c.begin_date_of_service, c.credit_date, 'Invoice', 'Invoice', c.service_item_lib_id, c.service_item_id, source_type, closing_date, ac.last_self_pay_date, 0, c.create_timestamp, midlevel_id, c.note, unit_price, override_ind, modifier_1, modifier_2, modifier_3, modifier_4, c.icd9cm_code_id, c.icd9cm_code_id_2, c.icd9cm_code_id_3, c.icd9cm_code_id_4, end_date_of_service, '', cob1_amt, cob2_amt, cob3_amt, pat_amt, pm.practice_name, isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, per.county_id,re.last_name, re.first_name, re.middle_name, c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, date_of_birth, date_of_birth, re.provider_subgrouping1_id, re.provider_subgrouping2_id, inv.invoice_nbr, c.referring_id, c.referring_name, inv.final_bill_date, inv.last_bill_date, c.outsource_ind, per.uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, per.person_nbr, pre_list_ind, pre_list_eff_date, agency_id, ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, uds_decendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, null, isnull(cob1_amt,0) + isnull(cob2_amt,0) + isnull(cob3_amt,0) + isnull(pat_amt,0) "

		If (gcODBC.DBMS = 0) Then
			' Invoices are reached through c.source_id = inv.invoice_id and then joined to
			' accounts. Person is a left join here, so an invoice charge with no person row still
			' inserts, with a name built from empty strings.
			msFrom = msFrom & " FROM charges c (nolock) INNER JOIN invoices inv (nolock) ON c.practice_id = inv.practice_id AND c.source_id = inv.invoice_id"
			msFrom = msFrom & "   INNER JOIN accounts ac (nolock) ON inv.practice_id = ac.practice_id AND inv.acct_id = ac.acct_id"
			msFrom = msFrom & "   INNER JOIN practice pm (nolock) ON c.practice_id = pm.practice_id"
			msFrom = msFrom & "   LEFT JOIN person per (nolock) ON c.person_id = per.person_id"
			msFrom = msFrom & "   LEFT JOIN provider_mstr re (nolock) ON c.rendering_id = re.provider_id"
		Else
			msFrom = msFrom & " FROM charges c INNER JOIN invoices inv ON c.practice_id = inv.practice_id AND c.source_id = inv.invoice_id"
			msFrom = msFrom & "   INNER JOIN accounts ac ON inv.practice_id = ac.practice_id AND inv.acct_id = ac.acct_id"
			msFrom = msFrom & "   INNER JOIN practice pm ON c.practice_id = pm.practice_id"
			msFrom = msFrom & "   LEFT JOIN person per ON c.person_id = per.person_id"
			msFrom = msFrom & "   LEFT JOIN provider_mstr re ON c.rendering_id = re.provider_id"
		End If
		' Only invoice-sourced charges are taken. Filter entries with SQLStatement 6, such as the
		' default charge-status list, narrow the result further.
		msWhere = "   WHERE c.source_type = 'I'"

		modReport.gacTransTS(6).Sql = msSelect & msFrom & msWhere

		'TRANSACTION #7 (UPDATE cob_amt w/ COB#1 in temp table 'FA')
		msSelect = "UPDATE " & msTempTbl_FA & " "
		' cob_amt gathers the single relevant level amount into one column for bucketing. Each
		' payer-level row already has only one nonzero level amount, and this statement and the
		' next three copy the right one according to cob. For example, a cob '2' row with cob2_amt
		' 20 ends with cob_amt 20.
		msFrom = "SET cob_amt = isnull(cob1_amt,0) WHERE cob = '1' "
		' When an UPDATE sets several columns, this code separates the assignments with ~ instead
		' of commas and passes ~ to OracleUpdateStatementConversion as the separator. New
		' multi-column updates meant for conversion should follow the same convention.
		msWhere = gcODBC.OracleUpdateStatementConversion((msSelect & msFrom), "~")

		modReport.gacTransTS(7).Sql = msWhere

		'TRANSACTION #8 (UPDATE cob_amt w/ COB#2 in temp table 'FA')
		msSelect = "UPDATE " & msTempTbl_FA & " "
		' Level-2 rows only; rows with any other cob value are left for their own statement.
		msFrom = "SET cob_amt = isnull(cob2_amt,0) WHERE cob = '2' "
		msWhere = gcODBC.OracleUpdateStatementConversion((msSelect & msFrom), "~")

		modReport.gacTransTS(8).Sql = msWhere

		'TRANSACTION #9 (UPDATE cob_amt w/ COB#3 in temp table 'FA')
		msSelect = "UPDATE " & msTempTbl_FA & " "
		' Level-3 rows only, which completes the payer levels before patient and invoice rows are
		' handled.
		msFrom = "SET cob_amt = isnull(cob3_amt,0) WHERE cob = '3' "
		msWhere = gcODBC.OracleUpdateStatementConversion((msSelect & msFrom), "~")

		modReport.gacTransTS(9).Sql = msWhere

		'TRANSACTION #10 (UPDATE cob_amt w/ pat_amt in temp table 'FA')
		msSelect = "UPDATE " & msTempTbl_FA & " "
		' Patient rows (cob 'P') and invoice rows (empty cob) take pat_amt. The
		' unapplied-transaction inserts (statements 13 to 15) never set cob, so none of statements
		' 7 to 10 matches their rows. Their cob_amt stays null, and they fall into no aging
		' bucket.
		msFrom = "SET cob_amt = isnull(pat_amt,0) WHERE cob = 'P' or cob = '' "
		msWhere = gcODBC.OracleUpdateStatementConversion((msSelect & msFrom), "~")

		modReport.gacTransTS(10).Sql = msWhere

		'TRANSACTION #11 (UPDATE resp_amt w/ cob #'s & pat_amt in temp table 'FA')
		msSelect = "UPDATE " & msTempTbl_FA & " "
		' There is no WHERE clause, so every row present at this point gets resp_amt as the sum of
		' its four level amounts, with nulls counted as 0. An invoice row with cob1_amt 30 and
		' pat_amt 10 gets 40. In array order, rows from statements 13 to 15 are inserted after
		' this statement and keep the resp_amt they were inserted with.
		msFrom = "SET resp_amt = isnull(cob1_amt,0) + isnull(cob2_amt,0) + isnull(cob3_amt,0) + isnull(pat_amt,0)  "

		modReport.gacTransTS(11).Sql = msSelect & msFrom

		'TRANSACTION #12 (UPDATE mid_level provider name in temp table 'FA')
		msSelect = "UPDATE " & msTempTbl_FA & " "
		' Fills the mid-level provider name from provider_mstr by midlevel_id. Rows with no
		' midlevel_id, or no matching provider, keep null names. The UPDATE…FROM form with ~
		' separators goes through the Oracle conversion, so the same text serves both dialects.
		msFrom = "SET mid_last_name = pm.last_name~ mid_first_name = pm.first_name~ mid_middle_name = pm.middle_name "
		msFrom = msFrom & "FROM provider_mstr pm "
		msWhere = "WHERE " & msTempTbl_FA & ".midlevel_id = pm.provider_id "
		msWhere = gcODBC.OracleUpdateStatementConversion(msSelect & msFrom & msWhere, "~")

		modReport.gacTransTS(12).Sql = msWhere

		'TRANSACTION #13 (INSERT unapplied transactions in temp table 'FA')

		'Unapplied transactions
		msSelect = "INSERT INTO " & msTempTbl_FA & " (practice_id, charge_id, enc_id, person_id, charge_amt, resp_amt, line_item_amt, " & "line_item_age, source_type, closing_date, phys_last_name, resp_financial_class_desc, " & "payer_name, create_timestamp, practice_name, name, address_line_1, " & "address_line_2, city, state, zip, country_id, county_id, total_paid, total_adj, unapplied_amt, date_of_birth, patient_age, outsource_ind, person_nbr, section_name) "


		' Unapplied-transaction rows use the transaction's source id as enc_id, 0 as charge_amt,
		' and adj_amt + paid_amt for both resp_amt and line_item_amt. For example, paid 25 and adj
		' 5 give 30, and a null amount counts as 0. '<Unapplied>' fills physician last name,
		' financial class and payer name so these rows sort together. section_name is set directly
		' because the section updates key on charge_status, which these rows do not have.
		msFrom = "SELECT t.practice_id, td.charge_id, t.source_id, t.person_id, 0, isnull(td.adj_amt,0) + isnull(td.paid_amt,0), isnull(td.adj_amt,0) + isnull(td.paid_amt,0), 0, " & "t.source_type, t.closing_date, '<Unapplied>', '<Unapplied>', '<Unapplied>', t.create_timestamp, pm.practice_name,isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') END, per.address_line_1, per.address_line_2, per.city, per.state, " & "per.zip, per.country_id, per.county_id, td.paid_amt, td.adj_amt, isnull(td.adj_amt,0) + " & "isnull(td.paid_amt,0), date_of_birth, date_of_birth, 'N', per.person_nbr, 'Accounts Receivable' "

		If (gcODBC.DBMS = 0) Then
			msFrom = msFrom & " FROM transactions t (nolock) INNER JOIN  trans_detail td (nolock) ON t.trans_id = td.trans_id AND t.practice_id = td.practice_id"
			msFrom = msFrom & " INNER JOIN practice pm (nolock) ON t.practice_id = pm.practice_id"
			msFrom = msFrom & " LEFT JOIN person per (nolock) ON t.person_id = per.person_id"
		Else
			msFrom = msFrom & " FROM transactions t INNER JOIN  trans_detail td ON t.trans_id = td.trans_id AND t.practice_id = td.practice_id"
			msFrom = msFrom & " INNER JOIN practice pm ON t.practice_id = pm.practice_id"
			msFrom = msFrom & " LEFT JOIN person per ON t.person_id = per.person_id"
		End If
		' Only posted transactions with source types 'A', 'B' or 'I' are taken here. Visit ('V')
		' transactions are divided between statements 14 and 15.
		msWhere = " WHERE t.post_ind = 'Y' AND t.source_type IN ('A','B','I') "

		' The system_charge_code list is built from seven gcTransMisc values, each quoted
		' separately. The identical list is repeated in statements 14 and 15, so a code added to
		' one of the three statements changes which details that statement alone picks up.
		msWhere = msWhere & " AND td.system_charge_code IN ('" & modReport.gcTransMisc.mmApplVisCredit & "', '" & modReport.gcTransMisc.mmApplAccCredit & "', " & "'" & modReport.gcTransMisc.mmUnappPay & "', "

		msWhere = msWhere & "'" & modReport.gcTransMisc.mmUnappAdj & "', '" & _
			   modReport.gcTransMisc.mmCredit & "', '" & _
			   modReport.gcTransMisc.mmDebit & "', '" & _
			   modReport.gcTransMisc.mmETCredOffset & "' ) "

		modReport.gacTransTS(13).Sql = msSelect & msFrom & msWhere


		'TRANSACTION #14 (INSERT applied and unapplied transactions in temp table "FA")

		'Applied and unapplied transactions
		msSelect = "INSERT INTO " & msTempTbl_FA & " (practice_id, location_id, charge_id, enc_id, person_id, charge_amt, resp_amt, line_item_amt, " & "line_item_age, source_type, closing_date, guar_id, billable_timestamp, pat_resp_date, final_bill_date, last_bill_date, phys_last_name, " & "insured_person_id, payer_id, resp_financial_class_desc, " & "admit_provider_id, admit_provider_name, consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, " & "create_timestamp, practice_name, name, supervisor_provider_id, total_paid, total_adj, unapplied_amt, date_of_birth, patient_age, person_payer_id, enc_rendering_id, enc_nbr, payer_subgrouping1_id, payer_subgrouping2_id,facility_location_id, fqhc_enc_ind, outsource_ind, person_nbr, mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, " & "patient_type_id, patient_status_id, patient_status_rsn_chng_id, casemgt_case_id, charge_status, pre_list_ind, pre_list_eff_date, agency_id, enc_homeless_status_id, statement_counter, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, contracted_payer_ind) "

		' Visit transactions with a first payer. Insured person, payer and person_payer ids come
		' from the encounter's cob1 columns, and charge_status takes pe.enc_status so that the
		' section_name updates can classify these rows. Amount columns follow the same adj_amt +
		' paid_amt rule as statement 13, and outsource_ind is set to 'N'.
		msFrom = "SELECT pe.practice_id, pe.location_id, td.charge_id, pe.enc_id, pe.person_id, 0, isnull(td.adj_amt,0) + isnull(td.paid_amt,0), isnull(td.adj_amt,0) + isnull(td.paid_amt,0), " & "0, t.source_type, t.closing_date, pe.guar_id, pe.billable_timestamp, pe.pat_resp_date, pe.final_bill_date, last_bill_date, '<Unapplied>', pe.cob1_insured_person_id, pe.cob1_payer_id, " & "ml.mstr_list_item_desc, admit_provider_id, admit_provider_name, consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, t.create_timestamp, practice_name, isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end, pe.supervisor_provider_id, td.paid_amt, td.adj_amt, isnull(td.adj_amt,0) + isnull(td.paid_amt,0), date_of_birth, date_of_birth, pe.cob1_person_payer_id, " & "pe.rendering_provider_id, pe.enc_nbr, payer_subgrouping1_id, payer_subgrouping2_id, pe.facility_location_id, pe.fqhc_enc_ind, 'N', per.person_nbr, pe.mrkt_plan_id, pe.mrkt_source_id, pe.mrkt_source_type, pe.mrkt_comments, pe.mrkt_details, pe.patient_type_id, ps.patient_status_id, ps.patient_status_rsn_chng_id, casemgt_case_id, pe.enc_status, pre_list_ind, pre_list_eff_date, agency_id, pe.uds_homeless_status_id, pe.statement_counter, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, p.contracted_payer_ind "

		If (gcODBC.DBMS = 0) Then
			' Comma-style joins, with their conditions in the WHERE below. The patient_status
			' outer join is attached to pe inside the list and can reference only pe and ps, so it
			' has to stay directly after pe if the list is reordered.
			msFrom = msFrom & "FROM transactions t (nolock), trans_detail td (nolock), patient_encounter pe (nolock) left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id), payer_mstr p (nolock), practice pm (nolock), person per (nolock), mstr_lists ml (nolock) "
		Else
			msFrom = msFrom & "FROM transactions t, trans_detail td, patient_encounter pe left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id), payer_mstr p, practice pm, person per, mstr_lists ml "
		End If

		' pe.cob1_payer_id = p.payer_id is an equality, so encounters with no first payer never
		' match here; statement 15 handles exactly those. The mstr_lists join is also an inner
		' condition, so a row appears only when the payer's financial_class matches a list item.
		msWhere = "WHERE  pe.cob1_payer_id = p.payer_id " & _
			"AND pe.practice_id = t.practice_id AND pe.enc_id = t.source_id " & _
			"AND t.source_type = 'V' AND t.post_ind = 'Y' " & _
			"AND t.trans_id = td.trans_id " & _
			"AND t.practice_id = td.practice_id " & _
			"AND pe.practice_id = pm.practice_id " & _
			"AND pe.person_id = per.person_id " & _
			"AND p.financial_class = ml.mstr_list_item_id " & _
			"AND td.system_charge_code IN ('" & modReport.gcTransMisc.mmApplVisCredit & "', '" & modReport.gcTransMisc.mmApplAccCredit & "', " & _
			"'" & modReport.gcTransMisc.mmUnappPay & "', " & _
			"'" & modReport.gcTransMisc.mmUnappAdj & "', '" & _
				   modReport.gcTransMisc.mmCredit & "', '" & _
				   modReport.gcTransMisc.mmDebit & "', '" & _
				   modReport.gcTransMisc.mmETCredOffset & "' ) "

		modReport.gacTransTS(14).Sql = msSelect & msFrom & msWhere


		'TRANSACTION #15 (INSERT unapplied payments in temp table 'FA')

		'Unapplied payments
		msSelect = "INSERT INTO " & msTempTbl_FA & " (practice_id, location_id, charge_id, enc_id, person_id, charge_amt, resp_amt, line_item_amt, " & "line_item_age, source_type, closing_date, guar_id, billable_timestamp, pat_resp_date, final_bill_date, last_bill_date, phys_last_name, " & "admit_provider_id, admit_provider_name, consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, " & "create_timestamp, practice_name, name, address_line_1, address_line_2, city, state, zip, country_id, county_id, " & "supervisor_provider_id, total_paid, total_adj, unapplied_amt, date_of_birth, patient_age, enc_rendering_id, enc_nbr,facility_location_id, fqhc_enc_ind, outsource_ind, resp_financial_class_desc, payer_name, person_nbr, mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, " & "patient_type_id, patient_status_id, patient_status_rsn_chng_id, casemgt_case_id, charge_status, pre_list_ind, pre_list_eff_date, agency_id, enc_homeless_status_id, statement_counter, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt) "
		' Counterpart of statement 14 for visit encounters with no first payer. As in statement 5,
		' the enterprise unassigned-payer label fills financial-class description and payer name,
		' and no payer, insured or person_payer ids are written.
		msFrom = "SELECT pe.practice_id, pe.location_id, td.charge_id, pe.enc_id, pe.person_id, 0, isnull(td.adj_amt,0) + isnull(td.paid_amt,0), isnull(td.adj_amt,0) + isnull(td.paid_amt,0), " & "0, t.source_type, t.closing_date, pe.guar_id, pe.billable_timestamp, pe.pat_resp_date, pe.final_bill_date, last_bill_date, '<Unapplied>', " & "admit_provider_id, admit_provider_name, consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, t.create_timestamp, practice_name, isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, per.county_id, pe.supervisor_provider_id, td.paid_amt, td.adj_amt, isnull(td.adj_amt,0) + isnull(td.paid_amt,0), date_of_birth, date_of_birth, " & "pe.rendering_provider_id, pe.enc_nbr ,pe.facility_location_id, pe.fqhc_enc_ind, 'N', '" & gcODBC.DBCheckSingleQuotes(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Misc_Enterprise_Pref_Pat_Resp_Unassigned_Payer_ID, False), String)) & "', '" & gcODBC.DBCheckSingleQuotes(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Misc_Enterprise_Pref_Pat_Resp_Unassigned_Payer_ID, False), String)) & "', per.person_nbr, pe.mrkt_plan_id, pe.mrkt_source_id, pe.mrkt_source_type, pe.mrkt_comments, pe.mrkt_details, pe.patient_type_id, ps.patient_status_id, ps.patient_status_rsn_chng_id, casemgt_case_id, pe.enc_status, pre_list_ind, pre_list_eff_date, agency_id, pe.uds_homeless_status_id, pe.statement_counter, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt "

		If (gcODBC.DBMS = 0) Then
			msFrom = msFrom & " FROM transactions t (nolock)"
			msFrom = msFrom & " INNER JOIN patient_encounter pe (nolock) ON pe.practice_id = t.practice_id AND pe.enc_id = t.source_id"
			msFrom = msFrom & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
			msFrom = msFrom & " INNER JOIN trans_detail td (nolock) ON t.practice_id = td.practice_id AND t.trans_id = td.trans_id"
			msFrom = msFrom & " INNER JOIN practice pm (nolock) ON pe.practice_id = pm.practice_id"
			msFrom = msFrom & " LEFT JOIN person per (nolock) ON pe.person_id = per.person_id"
		Else
			msFrom = msFrom & " FROM transactions t "
			msFrom = msFrom & " INNER JOIN patient_encounter pe ON pe.practice_id = t.practice_id AND pe.enc_id = t.source_id"
			msFrom = msFrom & " left outer join patient_status ps ON (pe.practice_id = ps.practice_id and pe.person_id = ps.person_id) "
			msFrom = msFrom & " INNER JOIN trans_detail td ON t.practice_id = td.practice_id AND t.trans_id = td.trans_id"
			msFrom = msFrom & " INNER JOIN practice pm ON pe.practice_id = pm.practice_id"
			msFrom = msFrom & " LEFT JOIN person per ON pe.person_id = per.person_id"
		End If
		' The null test on cob1_payer_id keeps statements 14 and 15 apart over visit transactions,
		' so a detail row satisfying the other conditions is inserted by at most one of them.
		msWhere = " WHERE pe.cob1_payer_id is null AND  t.source_type = 'V' AND t.post_ind = 'Y'"

		msWhere = msWhere & " AND td.system_charge_code IN ('" & modReport.gcTransMisc.mmApplVisCredit & "', '" & modReport.gcTransMisc.mmApplAccCredit & "', " _
			 & "'" & modReport.gcTransMisc.mmUnappPay & "', "

		msWhere = msWhere & "'" & modReport.gcTransMisc.mmUnappAdj & "', '" & _
			   modReport.gcTransMisc.mmCredit & "', '" & _
			   modReport.gcTransMisc.mmDebit & "', '" & _
			   modReport.gcTransMisc.mmETCredOffset & "' ) "

		modReport.gacTransTS(15).Sql = msSelect & msFrom & msWhere

		'TRANSACTION #16 (UPDATE payer info in temp table 'FA')
		modReport.gacTransTS(16).Sql = "UPDATE " & msTempTbl_FA & " SET payer_name = pp.payer_name~ policy_nbr = pp.policy_nbr~ group_nbr = pp.group_nbr~ claim_phone = pp.contact_phone~ claim_phone_ext = pp.contact_phone_ext FROM person_payer pp WHERE " & msTempTbl_FA & ".person_payer_id = pp.person_payer_id"
		' The statement is built, then converted in place through the Oracle conversion. Only rows
		' carrying a person_payer_id can match, which means those from the three payer-level
		' inserts and from statement 14.
		modReport.gacTransTS(16).Sql = gcODBC.OracleUpdateStatementConversion(modReport.gacTransTS(16).Sql, "~")

		'TRANSACTION #17 (UPDATE guar info in temp table 'FA' where charges, guar type = 'P')
		'						Patient guar type = 'P'
		msSelect = "UPDATE " & msTempTbl_FA & " "
		' Person-guarantor details for account-sourced rows. The guarantor name uses the same
		' last, first, middle and nickname pattern as the patient name, and the phones, email and
		' last_self_pay_date come from the account and its person.
		msFrom = "SET guar_id = ac.guar_id~ guar_name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end~ guar_phone = per.home_phone~ day_phone = per.day_phone~ day_phone_ext = per.day_phone_ext~ email_address = per.email_address~ last_self_pay_date = ac.last_self_pay_date "
		msFrom = msFrom & "FROM accounts ac, person per "
		' For 'A' and 'B' rows, enc_id holds the transaction source id, and it is matched against
		' accounts.acct_id. guar_type 'P' limits this statement to person guarantors; employer
		' guarantors are handled by statement 18.
		msWhere = "WHERE " & msTempTbl_FA & ".source_type in ('A','B') and " & _
				msTempTbl_FA & ".practice_id = ac.practice_id and " & _
				msTempTbl_FA & ".enc_id = ac.acct_id and " & _
				"ac.guar_type = 'P' and " & _
				"ac.guar_id = per.person_id"

		msWhere = gcODBC.OracleUpdateStatementConversion((msSelect & msFrom & msWhere), "~")

		modReport.gacTransTS(17).Sql = msWhere


		'TRANSACTION #18 (UPDATE guar info in temp table 'FA' where charges, guar type = 'E')
		'						Employer guar type = 'E'
		msSelect = "UPDATE " & msTempTbl_FA & " "
		' Employer guarantors use the same account match as statement 17, but name, phone and
		' email come from employer_mstr, and the day_phone columns are not set. The two statements
		' are split by guar_type, so an account row is updated by at most one of them.
		msFrom = "SET guar_id = ac.guar_id~ guar_name = emp.name~ guar_phone = emp.phone~ email_address = emp.email_address~ last_self_pay_date = ac.last_self_pay_date "
		msFrom = msFrom & "FROM accounts ac, employer_mstr emp "
		msWhere = "WHERE " & msTempTbl_FA & ".source_type in ('A','B') and " & _
				msTempTbl_FA & ".practice_id = ac.practice_id and " & _
				msTempTbl_FA & ".enc_id = ac.acct_id and " & _
				"ac.guar_type = 'E' and " & _
				"ac.guar_id = emp.employer_id"

		msWhere = gcODBC.OracleUpdateStatementConversion((msSelect & msFrom & msWhere), "~")

		modReport.gacTransTS(18).Sql = msWhere


		'TRANSACTION #19 (UPDATE guar info in temp table 'FA' where invoices, guar type = 'P')
		'						Patient guar type = 'P'
		msSelect = "UPDATE " & msTempTbl_FA & " "
		' Invoice rows reach their account through the invoice. Besides the guarantor details,
		' this statement overwrites person_id with ac.acct_id. Statements after this one that join
		' on person_id, such as the ud demographics, med_rec_nbr, race and age lookups, see that
		' value for these rows.
		msFrom = "SET guar_id = ac.guar_id~ guar_name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end~ guar_phone = per.home_phone~ day_phone = per.day_phone~ day_phone_ext = per.day_phone_ext~ email_address = per.email_address~ last_self_pay_date = ac.last_self_pay_date~ person_id = ac.acct_id "
		msFrom = msFrom & "FROM invoices inv, accounts ac, person per  "
		' Applies to every 'I' row. That includes unapplied transactions from statement 13 whose
		' enc_id is the invoice id, as well as invoice charges from statement 6.
		msWhere = "WHERE " & msTempTbl_FA & ".source_type = 'I' and " & _
				msTempTbl_FA & ".practice_id = inv.practice_id and " & _
				msTempTbl_FA & ".enc_id = inv.invoice_id and " & _
				"inv.practice_id = ac.practice_id and " & _
				"inv.acct_id = ac.acct_id and " & _
				"ac.guar_type = 'P' and " & _
				"ac.guar_id = per.person_id"

		msWhere = gcODBC.OracleUpdateStatementConversion((msSelect & msFrom & msWhere), "~")

		modReport.gacTransTS(19).Sql = msWhere


		'TRANSACTION #20 (UPDATE guar info in temp table 'FA' where invoices, guar type = 'E')
		'						Employer guar type = 'E'
		msSelect = "UPDATE " & msTempTbl_FA & " "
		' Employer-guarantor version of statement 19. It also replaces person_id with the account
		' id, so it must stay before the person_id-keyed lookups further down.
		msFrom = "SET guar_id = ac.guar_id~ guar_name = emp.name~ guar_phone = emp.phone~ email_address = emp.email_address~ last_self_pay_date = ac.last_self_pay_date~ person_id = ac.acct_id "
		msFrom = msFrom & "FROM invoices inv, accounts ac, employer_mstr emp "
		msWhere = "WHERE " & msTempTbl_FA & ".source_type = 'I' and " & _
				msTempTbl_FA & ".practice_id = inv.practice_id and " & _
				msTempTbl_FA & ".enc_id = inv.invoice_id and " & _
				"inv.practice_id = ac.practice_id and " & _
				"inv.acct_id = ac.acct_id and " & _
				"ac.guar_type = 'E' and " & _
				"ac.guar_id = emp.employer_id"

		msWhere = gcODBC.OracleUpdateStatementConversion((msSelect & msFrom & msWhere), "~")

		modReport.gacTransTS(20).Sql = msWhere


		'TRANSACTION #21 (UPDATE guar info in temp table 'FA' where Prov. Charges)
		msSelect = "UPDATE " & msTempTbl_FA & " "
		' Visit rows already carry guar_id from patient_encounter, so they are matched to an
		' account by practice and guarantor rather than by account id. The name and contact
		' columns are then refreshed from the guarantor's person row.
		msFrom = "SET guar_id = ac.guar_id~ guar_name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end~ guar_phone = per.home_phone~ day_phone = per.day_phone~ day_phone_ext = per.day_phone_ext~ email_address = per.email_address~ last_self_pay_date = ac.last_self_pay_date "
		msFrom = msFrom & "FROM accounts ac, person per "
		msWhere = "WHERE " & msTempTbl_FA & ".source_type in ('V') and " & _
				msTempTbl_FA & ".practice_id = ac.practice_id and " & _
				msTempTbl_FA & ".guar_id = ac.guar_id and " & _
				"ac.guar_type = 'P' and " & _
				"ac.guar_id = per.person_id"

		msWhere = gcODBC.OracleUpdateStatementConversion((msSelect & msFrom & msWhere), "~")

		modReport.gacTransTS(21).Sql = msWhere


		'TRANSACTION #22 (UPDATE guar info in temp table 'FA' where Prov. Charges)
		msSelect = "UPDATE " & msTempTbl_FA & " "
		' Employer-guarantor counterpart of statement 21, using the same practice and guarantor
		' match against accounts.
		msFrom = "SET guar_id = ac.guar_id~ guar_name = emp.name~ guar_phone = emp.phone~ email_address = emp.email_address~ last_self_pay_date = ac.last_self_pay_date "
		msFrom = msFrom & "FROM accounts ac, employer_mstr emp "
		msWhere = "WHERE " & msTempTbl_FA & ".source_type in ('V') and " & _
				msTempTbl_FA & ".practice_id = ac.practice_id and " & _
				msTempTbl_FA & ".guar_id = ac.guar_id and " & _
				"ac.guar_type = 'E' and " & _
				"ac.guar_id = emp.employer_id"

		msWhere = gcODBC.OracleUpdateStatementConversion((msSelect & msFrom & msWhere), "~")

		modReport.gacTransTS(22).Sql = msWhere


		'TRANSACTION #23 (UPDATE line_item_age with begin_date_of_service in temp table 'FA')
		modReport.gacTransTS(23).Sql = "UPDATE " & msTempTbl_FA & " SET " & _
			"line_item_age = " & gcODBC.GetDBDateDiff("dd", "^1", "^2", "") _
			& " " & _
			"WHERE ^1 is not null"

		' Statements 23 and 24 put ^1 and ^2 tokens in place of the two date arguments to
		' GetDBDateDiff. This routine never replaces them, so whatever executes gacTransTS must
		' substitute real expressions first, or the SQL will not parse. Statement 24 repeats the
		' calculation for invoice rows only, so when the array runs in order those rows end up
		' with statement 24's result.
		modReport.gacTransTS(24).Sql = "UPDATE " & msTempTbl_FA & " SET " & _
			"line_item_age = " & gcODBC.GetDBDateDiff("dd", "^1", "^2", "") _
			& " " & _
			"WHERE source_type = 'I' AND ^1 is not null"

		' Negative ages go to exception_amt. The buckets below are contiguous, inclusive integer
		' ranges, so every row with a non-null age lands in exactly one column: age -3 goes to
		' exception, 30 to 0_30, 31 to 31_60, and 200 to 181_up. A null age matches none of them.
		modReport.gacTransTS(25).Sql = "UPDATE " & msTempTbl_FA & " SET exception_amt = cob_amt WHERE line_item_age < 0 "

		' Each bucket copies cob_amt, not resp_amt or line_item_amt, so a charge split across two
		' payer levels appears once per level, each time with that level's share. For example, age
		' 45 with cob_amt 20 puts 20 in chg_amt_31_60 and leaves the other buckets null.
		modReport.gacTransTS(26).Sql = "UPDATE " & msTempTbl_FA & " SET chg_amt_0_30 = cob_amt WHERE line_item_age >= 0 and line_item_age <= 30"

		modReport.gacTransTS(27).Sql = "UPDATE " & msTempTbl_FA & " SET chg_amt_31_60 = cob_amt WHERE line_item_age >= 31 and line_item_age <= 60"

		modReport.gacTransTS(28).Sql = "UPDATE " & msTempTbl_FA & " SET chg_amt_61_90 = cob_amt WHERE line_item_age >= 61 and line_item_age <= 90"

		modReport.gacTransTS(29).Sql = "UPDATE " & msTempTbl_FA & " SET chg_amt_91_120 = cob_amt WHERE line_item_age >= 91 and line_item_age <= 120"

		modReport.gacTransTS(30).Sql = "UPDATE " & msTempTbl_FA & " SET chg_amt_121_150 = cob_amt WHERE line_item_age >= 121 and line_item_age <= 150"

		modReport.gacTransTS(31).Sql = "UPDATE " & msTempTbl_FA & " SET chg_amt_151_180 = cob_amt WHERE line_item_age >= 151 and line_item_age <= 180"

		' Open-ended top bucket: any age of 181 or more, however large, lands here.
		modReport.gacTransTS(32).Sql = "UPDATE " & msTempTbl_FA & " SET chg_amt_181_up = cob_amt WHERE line_item_age >= 181 "

		'TRANSACTION #33 (UPDATE source_type desc in temp table 'FA')
		modReport.gacTransTS(33).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET source_type_desc = ct.description " & "FROM code_tables ct " & "WHERE " & msTempTbl_FA & ".source_type = ct.code and ct.code_type = 'sys_source' ", "~")


		'TRANSACTION #34 (UPDATE admit_provider_name in temp table 'FA')
		modReport.gacTransTS(34).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & "admit_provider_name = " & "isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & "FROM provider_mstr pm " & "WHERE " & msTempTbl_FA & ".admit_provider_id = pm.provider_id " & "and admit_provider_id is not null", "~")


		'TRANSACTION #35 (UPDATE consult1_provider_name in temp table 'FA')
		modReport.gacTransTS(35).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & "consult1_provider_name = " & "isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & "FROM provider_mstr pm " & "WHERE " & msTempTbl_FA & ".consult1_provider_id = pm.provider_id " & "and consult1_provider_id is not null", "~")


		'TRANSACTION #36 (UPDATE consult2_provider_name in temp table 'FA')
		modReport.gacTransTS(36).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & "consult2_provider_name = " & "isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & "FROM provider_mstr pm " & "WHERE " & msTempTbl_FA & ".consult2_provider_id = pm.provider_id " & "and consult2_provider_id is not null", "~")


		'TRANSACTION #37 (UPDATE refer_provider_name in temp table 'FA')
		modReport.gacTransTS(37).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & "refer_provider_name = " & "isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & "FROM provider_mstr pm " & "WHERE " & msTempTbl_FA & ".refer_provider_id = pm.provider_id " & "and refer_provider_id is not null", "~")

		'TRANSACTION #38 (UPDATE supervisor_provider_name in temp table 'FA')
		modReport.gacTransTS(38).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & "supervisor_provider_name = " & "isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & "FROM provider_mstr pm " & "WHERE " & msTempTbl_FA & ".supervisor_provider_id = pm.provider_id " & "and supervisor_provider_id is not null", "~")

		'TRANSACTION #39 (UPDATE enc_rendering_name in temp table 'FA')
		modReport.gacTransTS(39).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & "enc_rendering_name = " & "isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & "FROM provider_mstr pm " & "WHERE " & msTempTbl_FA & ".enc_rendering_id = pm.provider_id " & "and enc_rendering_id is not null", "~")

		'TRANSACTION #40 (UPDATE service item info in temp table msTempTbl_FA)
		modReport.gacTransTS(40).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET department = sim.department~ component = sim.component~ modality = sim.modality~ revenue_code = sim.revenue_code~ aftercare_days = sim.aftercare_days~ service_item_desc = sim.description " & "From service_item_mstr sim " & "WHERE " & msTempTbl_FA & ".service_item_id = sim.service_item_id and " & msTempTbl_FA & ".service_item_lib_id = sim.service_item_lib_id ", "~")

		'TRANSACTION #41 (UPDATE component_desc in temp table msTempTbl_FA)
		modReport.gacTransTS(41).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & "component_desc = ct.description " & "FROM code_tables ct " & "WHERE " & msTempTbl_FA & ".component = ct.code and ct.code_type = 'sys_component' ", "~")


		'TRANSACTION #42 (UPDATE department_desc in temp table 'FA')
		modReport.gacTransTS(42).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET department_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".department = ml.mstr_list_item_id and ml.mstr_list_type = 'department'", "~")


		'TRANSACTION #43 (UPDATE modality_desc in temp table 'FA')
		modReport.gacTransTS(43).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET modality_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".modality = ml.mstr_list_item_id and ml.mstr_list_type = 'modality'", "~")


		'TRANSACTION #44 (UPDATE provider_subgrp1_desc in temp table 'FA')
		modReport.gacTransTS(44).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET provider_subgrp1_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".provider_subgrp1_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'provider_subgrouping' ", "~")

		'TRANSACTION #45 (UPDATE provider_subgrp2_desc in temp table 'FA')
		modReport.gacTransTS(45).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET provider_subgrp2_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".provider_subgrp2_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'provider_subgrouping' ", "~")


		'TRANSACTION #46 (UPDATE ud_demo1-14_id to temp table 'FA')
		modReport.gacTransTS(46).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".ud_demo1_id = pu.ud_demo1_id~ " & msTempTbl_FA & ".ud_demo2_id = pu.ud_demo2_id~ " & msTempTbl_FA & ".ud_demo3_id = pu.ud_demo3_id~ " & msTempTbl_FA & ".ud_demo4_id = pu.ud_demo4_id~ " & msTempTbl_FA & ".ud_demo5_id = pu.ud_demo5_id~ " & msTempTbl_FA & ".ud_demo6_id = pu.ud_demo6_id~ " & msTempTbl_FA & ".ud_demo7_id = pu.ud_demo7_id~ " & msTempTbl_FA & ".ud_demo8_id = pu.ud_demo8_id~ " & msTempTbl_FA & ".ud_demo9_id = pu.ud_demo9_id~ " & msTempTbl_FA & ".ud_demo10_id = pu.ud_demo10_id~ " & msTempTbl_FA & ".ud_demo11_id = pu.ud_demo11_id~ " & msTempTbl_FA & ".ud_demo12_id = pu.ud_demo12_id~ " & msTempTbl_FA & ".ud_demo13_id = pu.ud_demo13_id~ " & msTempTbl_FA & ".ud_demo14_id = pu.ud_demo14_id " & "FROM person_ud pu " & "WHERE " & msTempTbl_FA & ".person_id = pu.person_id", "~")


		'TRANSACTION #47 (UPDATE ud_demo1 in temp table 'FA')
		modReport.gacTransTS(47).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".ud_demo1 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & msTempTbl_FA & ".ud_demo1_id = ml.mstr_list_item_id and " & "mstr_list_type = 'ud_demo1' and " & msTempTbl_FA & ".practice_id = p.practice_id " & "and p.enterprise_id = ml.enterprise_id ", "~")


		'TRANSACTION #48 (UPDATE ud_demo2 in temp table 'FA')
		modReport.gacTransTS(48).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".ud_demo2 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & msTempTbl_FA & ".ud_demo2_id = ml.mstr_list_item_id and " & "mstr_list_type = 'ud_demo2' and " & msTempTbl_FA & ".practice_id = p.practice_id " & "and p.enterprise_id = ml.enterprise_id ", "~")


		'TRANSACTION #49 (UPDATE ud_demo3 in temp table 'FA')
		modReport.gacTransTS(49).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".ud_demo3 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & msTempTbl_FA & ".ud_demo3_id = ml.mstr_list_item_id and " & "mstr_list_type = 'ud_demo3' and " & msTempTbl_FA & ".practice_id = p.practice_id " & "and p.enterprise_id = ml.enterprise_id ", "~")


		'TRANSACTION #50 (UPDATE ud_demo4 in temp table 'FA')
		modReport.gacTransTS(50).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".ud_demo4 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & msTempTbl_FA & ".ud_demo4_id = ml.mstr_list_item_id and " & "mstr_list_type = 'ud_demo4' and " & msTempTbl_FA & ".practice_id = p.practice_id " & "and p.enterprise_id = ml.enterprise_id ", "~")

		'TRANSACTION #51 (UPDATE ud_demo5 in temp table 'FA')
		modReport.gacTransTS(51).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".ud_demo5 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & msTempTbl_FA & ".ud_demo5_id = ml.mstr_list_item_id and " & "mstr_list_type = 'ud_demo5' and " & msTempTbl_FA & ".practice_id = p.practice_id " & "and p.enterprise_id = ml.enterprise_id ", "~")


		'TRANSACTION #52 (UPDATE ud_demo6 in temp table 'FA')
		modReport.gacTransTS(52).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".ud_demo6 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & msTempTbl_FA & ".ud_demo6_id = ml.mstr_list_item_id and " & "mstr_list_type = 'ud_demo6' and " & msTempTbl_FA & ".practice_id = p.practice_id " & "and p.enterprise_id = ml.enterprise_id ", "~")


		'TRANSACTION #53 (UPDATE ud_demo7 in temp table 'FA')
		modReport.gacTransTS(53).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".ud_demo7 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & msTempTbl_FA & ".ud_demo7_id = ml.mstr_list_item_id and " & "mstr_list_type = 'ud_demo7' and " & msTempTbl_FA & ".practice_id = p.practice_id " & "and p.enterprise_id = ml.enterprise_id ", "~")


		'TRANSACTION #54 (UPDATE ud_demo8 in temp table 'FA')
		modReport.gacTransTS(54).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".ud_demo8 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & msTempTbl_FA & ".ud_demo8_id = ml.mstr_list_item_id and " & "mstr_list_type = 'ud_demo8' and " & msTempTbl_FA & ".practice_id = p.practice_id " & "and p.enterprise_id = ml.enterprise_id ", "~")


		'TRANSACTION #55 (UPDATE ud_demo9 in temp table 'FA')
		modReport.gacTransTS(55).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".ud_demo9 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & msTempTbl_FA & ".ud_demo9_id = ml.mstr_list_item_id and " & "mstr_list_type = 'ud_demo9' and " & msTempTbl_FA & ".practice_id = p.practice_id " & "and p.enterprise_id = ml.enterprise_id ", "~")


		'TRANSACTION #56 (UPDATE ud_demo10 in temp table 'FA')
		modReport.gacTransTS(56).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".ud_demo10 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & msTempTbl_FA & ".ud_demo10_id = ml.mstr_list_item_id and " & "mstr_list_type = 'ud_demo10' and " & msTempTbl_FA & ".practice_id = p.practice_id " & "and p.enterprise_id = ml.enterprise_id ", "~")


		' The bad-debt amount is the charge's stored pat_amt. It is taken only when the charge and
		' the work row both have status 'A' and their practice, charge id, source id and source
		' type all agree. Rows with any other status keep a null baddebt_amt.
		modReport.gacTransTS(57).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".baddebt_amt = isnull(ch.pat_amt,0) " & "FROM charges ch " & "WHERE " & msTempTbl_FA & ".practice_id = ch.practice_id AND " & msTempTbl_FA & ".charge_id = ch.charge_id AND " & msTempTbl_FA & ".enc_id = ch.source_id AND " & msTempTbl_FA & ".charge_status = ch.status " & "AND ch.status = 'A' AND " & msTempTbl_FA & ".source_type = ch.source_type ", "~")

		' There is no WHERE clause, so every row gets pat_amt minus baddebt_amt, with nulls
		' treated as 0. pat_amt 100 and baddebt_amt 40 give 60, while a non-'A' row with pat_amt
		' 100 gives 100. This depends on statement 57 having run first.
		modReport.gacTransTS(58).Sql = "UPDATE " & msTempTbl_FA & " SET self_less_baddebt_amt = ISNULL(pat_amt,0) - ISNULL(baddebt_amt,0) "

		' The anesthesia fields come from the charge itself, matched by enc_id to source_id and by
		' charge_id. Rows without a charge_id keep them null.
		modReport.gacTransTS(59).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET aneth_base_unit = c.base_unit~ aneth_start_time = c.start_time~ aneth_stop_time = c.stop_time~ aneth_total_time = c.total_time~ aneth_alt_code = c.alt_code " & "FROM charges c " & "WHERE " & msTempTbl_FA & ".enc_id = c.source_id AND " & msTempTbl_FA & ".charge_id = c.charge_id ", "~")

		'TRANSACTION #60 (UPDATE Location info in temp table 'FA')
		modReport.gacTransTS(60).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".location_name = l.location_name~ " & msTempTbl_FA & ".location_subgrouping1_id = l.location_subgrouping1_id~ " & msTempTbl_FA & ".location_subgrouping2_id = l.location_subgrouping2_id " & "FROM location_mstr l " & "WHERE " & msTempTbl_FA & ".location_id = l.location_id ", "~")

		'TRANSACTION #61 (UPDATE Facility info in temp table 'FA')
		modReport.gacTransTS(61).Sql = gcODBC.OracleUpdateStatementConversion(modReport.GetUpdateForFacility(msTempTbl_FA), "~")


		'TRANSACTION #62 (UPDATE location_subgrouping1_desc in temp table 'FA')
		modReport.gacTransTS(62).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET location_subgrouping1_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".location_subgrouping1_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'location_subgrouping' ", "~")


		'TRANSACTION #63 (UPDATE charge_status_desc in temp table 'FA')
		modReport.gacTransTS(63).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET charge_status_desc = ct.description " & "FROM code_tables ct " & "WHERE " & msTempTbl_FA & ".charge_status = ct.code and ct.code_type = 'sys_vstat' ", "~")

		' When DBMS is 1, the correlated-subquery form is used, which needs no UPDATE…FROM
		' support. The other branch joins the work table to mstr_lists twice with left joins in an
		' UPDATE…FROM and is not passed through the conversion. Both branches set the two payer
		' subgroup descriptions in one statement, and rows without a matching subgroup id get
		' null.
		If (gcODBC.DBMS = 1) Then
			modReport.gacTransTS(64).Sql = "UPDATE " & msTempTbl_FA & " " & "SET payer_subgrouping1_desc = (SELECT ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & msTempTbl_FA & ".payer_subgrouping1_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'payer_subgrouping'), payer_subgrouping2_desc = (SELECT ml2.mstr_list_item_desc FROM mstr_lists ml2 WHERE " & msTempTbl_FA & ".payer_subgrouping2_id = ml2.mstr_list_item_id " & "and ml2.mstr_list_type = 'payer_subgrouping') "
		Else
			modReport.gacTransTS(64).Sql = "UPDATE " & msTempTbl_FA & " SET payer_subgrouping1_desc = ml.mstr_list_item_desc, payer_subgrouping2_desc = ml2.mstr_list_item_desc " & "FROM " & msTempTbl_FA & " LEFT OUTER JOIN mstr_lists ml ON " & msTempTbl_FA & ".payer_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'payer_subgrouping' " & " LEFT OUTER JOIN mstr_lists ml2 ON " & msTempTbl_FA & ".payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping' "
		End If

		'TRANSACTION #65 (UPDATE chg_referring_name in temp table 'FA')
		modReport.gacTransTS(65).Sql = "UPDATE " & msTempTbl_FA & " " & "SET chg_referring_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & "From provider_mstr pm " & "WHERE " & msTempTbl_FA & ".chg_referring_id = pm.provider_id " & "and chg_referring_id is not null"
		' Converted in place: the converted text replaces the unconverted text in the same slot.
		modReport.gacTransTS(65).Sql = gcODBC.OracleUpdateStatementConversion(modReport.gacTransTS(65).Sql, "~")

		'TRANSACTION #66 (UPDATE outsource_agency_name in temp table 'FA')
		modReport.gacTransTS(66).Sql = "UPDATE " & msTempTbl_FA & " SET outsource_agency_desc = (select a.description FROM agency_mstr a WHERE " & msTempTbl_FA & ".outsource_agency_id = a.agency_id)"

		'TRANSACTION #67 (UPDATE location_subgrouping2_desc in temp table 'FA')
		modReport.gacTransTS(67).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET location_subgrouping2_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".location_subgrouping2_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'location_subgrouping'", "~")


		'TRANSACTION #68 (UPDATE county_desc in temp table 'FA')
		modReport.gacTransTS(68).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET county_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".county_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'county' ", "~")


		' Statements 69 to 71 turn UDS status ids into descriptions through mstr_lists, each
		' filtered by its own list type. An id that exists only under a different list type is
		' left without a description.
		modReport.gacTransTS(69).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET uds_homeless_status_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".uds_homeless_status_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'uds_homeless_status' ", "~")

		' Migrant-worker status resolves against its own list type, with the same lookup pattern
		' as statement 69.
		modReport.gacTransTS(70).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".uds_migrant_worker_status_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'uds_migrant_worker_status' ", "~")

		modReport.gacTransTS(71).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET uds_language_barrier_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".uds_language_barrier_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'uds_language_barrier' ", "~")

		' Statement 72 resolves the primary medical coverage id to a payer name, skipping payers
		' marked deleted (delete_ind 'Y'). A null delete_ind counts as not deleted.
		msSelect = "UPDATE " & msTempTbl_FA & " "
		msSelect = msSelect & "SET uds_primary_med_coverage_desc = pm.payer_name "
		' With the UDS-payers-by-practice preference on, the payer must also be listed in
		' practice_mstr_files as type 'PY' for the current practice, so a coverage payer missing
		' from that list leaves the description null.
		If CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Misc_Enterprise_Pref_UDS_Payers_By_Practice, False)) Then
			msSelect = msSelect & "FROM payer_mstr pm, practice_mstr_files pmf "
			' The current practice id is passed through DBCheckSingleQuotes and embedded as a
			' quoted literal. The restriction is on the session's practice, not on each row's
			' practice_id.
			msSelect = msSelect & "where pmf.practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and pmf.mstr_file_type = 'PY' and pmf.mstr_file_id = pm.payer_id and (delete_ind IS NULL or delete_ind <> 'Y') and " & msTempTbl_FA & ".uds_primary_med_coverage_id = pm.payer_id "
		Else
			msSelect = msSelect & "FROM payer_mstr pm "
			msSelect = msSelect & "where (delete_ind IS NULL or delete_ind <> 'Y') and " & msTempTbl_FA & ".uds_primary_med_coverage_id = pm.payer_id "
		End If
		' Both branches leave their text in msSelect, which is converted and stored as statement
		' 72.
		modReport.gacTransTS(72).Sql = gcODBC.OracleUpdateStatementConversion(msSelect, "~")

		'TRANSACTION #73 (UPDATE Default RVU's and Total RVU's in temp table 'FA')
		modReport.gacTransTS(73).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET rvu1 = isnull(sim.rvu1,0)~ rvu1_total = isnull(sim.rvu1,0) * quantity~ rvu2 = isnull(sim.rvu2,0)~ rvu2_total = isnull(sim.rvu2,0) * quantity~ rvu3 = isnull(sim.rvu3,0)~ rvu3_total = isnull(sim.rvu3,0) * quantity~ rvu4 = isnull(sim.rvu4,0)~ rvu4_total = isnull(sim.rvu4,0) * quantity~ rvu5 = isnull(sim.rvu5,0)~ rvu5_total = isnull(sim.rvu5,0) * quantity~ rvu6 = isnull(sim.rvu6,0)~ rvu6_total = isnull(sim.rvu6,0) * quantity~ rvu7 = isnull(sim.rvu7,0)~ rvu7_total = isnull(sim.rvu7,0) * quantity~ rvu8 = isnull(sim.rvu8,0)~ rvu8_total = isnull(sim.rvu8,0) * quantity " & "From service_item_mstr sim " & "WHERE " & msTempTbl_FA & ".service_item_id = sim.service_item_id and " & msTempTbl_FA & ".service_item_lib_id = sim.service_item_lib_id and " & msTempTbl_FA & ".begin_date_of_service >= sim.eff_date and " & msTempTbl_FA & ".begin_date_of_service <= sim.exp_date ", "~")

		'TRANSACTION #74 (UPDATE policy_nbr in temp table 'FA')
		modReport.gacTransTS(74).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET policy_nbr = npp.patient_policy_nbr " & "FROM person_payers_pat_pol_nbrs npp " & "WHERE " & msTempTbl_FA & ".person_payer_id = npp.person_payer_id and " & _
				gcODBC.GetDBIsNotBlankOrNull("npp.patient_policy_nbr") & " and " & msTempTbl_FA & ".person_id <> npp.insured_person_id", "~")


		'TRANSACTION #75 (UPDATE for Employer name in temp table 'FA' if guar_name = ', ')
		modReport.gacTransTS(75).Sql = "UPDATE " & msTempTbl_FA & " SET name = (SELECT em.name FROM invoices i, employer_mstr em, accounts a " & "WHERE " & msTempTbl_FA & ".enc_id = i.invoice_id AND i.acct_id = a.acct_id AND a.guar_id = em.employer_id AND a.guar_type = 'E')" & _
			"WHERE " & msTempTbl_FA & ".name = ', '"

		modReport.gacTransTS(76).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET name = em.name~ person_id = a.guar_id FROM employer_mstr em, accounts a " & "WHERE " & msTempTbl_FA & ".enc_id = a.acct_id AND a.guar_id = em.employer_id " & "AND " & msTempTbl_FA & ".person_id is null", "~")


		'TRANSACTION #77 (UPDATE for Patient name in temp table 'FA' if guar_name = ', ')
		modReport.gacTransTS(77).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') END " & "FROM person per, accounts a " & "WHERE " & msTempTbl_FA & ".enc_id = a.acct_id AND a.guar_id = per.person_id " & "AND " & msTempTbl_FA & ".person_id is null", "~")


		'TRANSACTION #78 (UPDATE marketing_desc in temp table 'FA')
		modReport.gacTransTS(78).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET marketing_desc = mm.description~ mrkt_plan = mm.mrkt_plan " & "FROM marketing_mstr mm " & "WHERE " & msTempTbl_FA & ".practice_id = mm.practice_id and " & msTempTbl_FA & ".mrkt_plan_id = mm.plan_id", "~")

		'TRANSACTION #79 (UPDATE marketing_plan_desc in temp table 'FA')
		modReport.gacTransTS(79).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET marketing_plan_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".mrkt_plan = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'mrkt_plan'", "~")

		'TRANSACTION #80 (UPDATE marketing comment_desc in temp table 'FA'(mrkt_source_type = 0)
		modReport.gacTransTS(80).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET mrkt_comments = isnull(pm.last_name,'')" & gcODBC.GetDBConcat() & "', '" & gcODBC.GetDBConcat() & "isnull(pm.first_name,'')" & gcODBC.GetDBConcat() & "' '" & gcODBC.GetDBConcat() & "isnull(pm.middle_name,'') " & "FROM provider_mstr pm " & "WHERE " & msTempTbl_FA & ".mrkt_source_id = pm.provider_id and " & msTempTbl_FA & ".mrkt_source_type = 0", "~")

		'TRANSACTION #81 (UPDATE marketing comment_desc in temp table 'FA'(mrkt_source_type = 1)
		modReport.gacTransTS(81).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET mrkt_comments = isnull(per.last_name,'')" & gcODBC.GetDBConcat() & "', '" & gcODBC.GetDBConcat() & "isnull(per.first_name,'')" & gcODBC.GetDBConcat() & "' '" & gcODBC.GetDBConcat() & "isnull(per.middle_name,'') " & "FROM person per " & "WHERE " & msTempTbl_FA & ".mrkt_source_id = per.person_id and " & msTempTbl_FA & ".mrkt_source_type = 1", "~")

		'TRANSACTION #82 (UPDATE marketing comment_desc in temp table 'FA'(mrkt_source_type = 3)
		modReport.gacTransTS(82).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET mrkt_comments = lm.location_name " & "FROM location_mstr lm " & "WHERE " & msTempTbl_FA & ".mrkt_source_id = lm.location_id and " & msTempTbl_FA & ".mrkt_source_type = 3", "~")

		'TRANSACTION #83 (UPDATE patient_type_desc in temp table 'FA')
		modReport.gacTransTS(83).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET patient_type_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".patient_type_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'pat_type'", "~")

		'TRANSACTION #84 (UPDATE patient_status_desc in temp table 'FA')
		modReport.gacTransTS(84).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET patient_status_desc = pm.description " & "FROM patient_status_mstr pm " & "WHERE " & msTempTbl_FA & ".patient_status_id = pm.patient_status_id", "~")

		'TRANSACTION #85 (UPDATE patient_status_rsn_chng_desc in temp table 'FA')
		modReport.gacTransTS(85).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET patient_status_rsn_chng_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".patient_status_rsn_chng_id = ml.mstr_list_item_id and mstr_list_type = 'pat_status_chng_reason'", "~")

		'TRANSACTION #86 (UPDATE med_rec_nbr in temp table 'FA')
		modReport.gacTransTS(86).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET med_rec_nbr = pat.med_rec_nbr " & "FROM patient pat " & "WHERE " & msTempTbl_FA & ".person_id = pat.person_id and " & msTempTbl_FA & ".practice_id = pat.practice_id", "~")

		'TRANSACTION #87 (UPDATE Risk Adjustment in temp table 'FA')
		modReport.gacTransTS(87).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET diag1_riskadj_ind = risk_adjust_code_ind~ " & msTempTbl_FA & ".icd_type = icd.icd_type  " & " FROM icd9cm_code_mstr icd " & "WHERE " & msTempTbl_FA & ".icd9cm_code_id = icd.icd9cm_code_id", "~")

		' Statements 87 to 90 run the same lookup for diagnosis slots 1 to 4. Each copies
		' risk_adjust_code_ind and icd_type from icd9cm_code_mstr for the code in its own slot, so
		' an empty slot leaves its pair of columns null.
		modReport.gacTransTS(88).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET diag2_riskadj_ind = risk_adjust_code_ind~ " & msTempTbl_FA & ".icd_type_2 = icd.icd_type" & " FROM icd9cm_code_mstr icd " & "WHERE " & msTempTbl_FA & ".icd9cm_code_id_2 = icd.icd9cm_code_id", "~")

		' Slot 3 of the same lookup writes diag3_riskadj_ind and icd_type_3.
		modReport.gacTransTS(89).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET diag3_riskadj_ind = risk_adjust_code_ind~ " & msTempTbl_FA & ".icd_type_3 = icd.icd_type" & " FROM icd9cm_code_mstr icd " & "WHERE " & msTempTbl_FA & ".icd9cm_code_id_3 = icd.icd9cm_code_id", "~")

		modReport.gacTransTS(90).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET diag4_riskadj_ind = risk_adjust_code_ind~ " & msTempTbl_FA & ".icd_type_4 = icd.icd_type" & " FROM icd9cm_code_mstr icd " & "WHERE " & msTempTbl_FA & ".icd9cm_code_id_4 = icd.icd9cm_code_id", "~")


		'TRANSACTION #91 (UPDATE Encounter Sliding Fee information in temp table 'FA')
		modReport.gacTransTS(91).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET sliding_fee_id = sfa.sliding_fee_id~ sliding_fee_detail_id = sfa.sliding_fee_detail_id~  hist_family_size_nbr = sfa.family_size_nbr~  hist_family_income = sfa.family_income~ percentage_discount = sfa.percentage_discount~ sliding_fee_sched_dtl_desc = sfs.description " & "FROM sliding_fee_adjustment_log sfa, sliding_fee_sch_dtl_descs sfs " & "WHERE " & msTempTbl_FA & ".charge_id = sfa.charge_id and sfa.sliding_fee_action = 'O' " & " and sfa.sliding_fee_id = sfs.sliding_fee_id and sfa.sliding_fee_detail_id = sfs.sliding_fee_detail_id", "~")

		'TRANSACTION #92 (UPDATE Encounter Sliding Fee information in temp table 'FA')
		modReport.gacTransTS(92).Sql = "UPDATE " & msTempTbl_FA & " " & "SET sliding_fee_adj_amt = (select sum(isnull(sfa.sliding_fee_adj_amt,0)) FROM sliding_fee_adjustment_log sfa " & "WHERE " & msTempTbl_FA & ".charge_id = sfa.charge_id)"

		' Statements 93 and 94 depend on case management being enabled. When it is off, both slots
		' hold Nothing instead of SQL, so anything that executes gacTransTS has to tolerate an
		' empty entry at those indexes.
		If CBool(gcODBC.GetPracticePref(PreferenceKeyID.CaseMgt_Pref_EnableCaseMgt, False)) Then
			modReport.gacTransTS(93).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET case_num = pc.case_num~ case_desc = pc.case_desc~ case_sts = pc.case_status~ case_emp_id = pc.employer_id " & "FROM patient_case pc " & "WHERE " & msTempTbl_FA & ".practice_id = pc.practice_id and " & msTempTbl_FA & ".casemgt_case_id = pc.casemgt_case_id  ", "~")
		Else
			' Nothing rather than an empty string; the slot object itself still exists from the
			' allocation loop.
			modReport.gacTransTS(93).Sql = Nothing
		End If
		' The employer name for the case needs case_emp_id from statement 93, so it has to stay
		' after that statement. Both statements read the same preference, so they are enabled or
		' disabled together.
		If CBool(gcODBC.GetPracticePref(PreferenceKeyID.CaseMgt_Pref_EnableCaseMgt, False)) Then
			modReport.gacTransTS(94).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET case_emp_name = emp.name " & "FROM employer_mstr emp " & "WHERE " & msTempTbl_FA & ".case_emp_id = emp.employer_id ", "~")
		Else
			modReport.gacTransTS(94).Sql = Nothing
		End If


		'TRANSACTION #95 (UPDATE agency desc table 'FA')
		modReport.gacTransTS(95).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET agency_desc = a.description FROM agency_mstr a " & "WHERE " & msTempTbl_FA & ".agency_id = a.agency_id ", "~")

		'TRANSACTION #96 (UPDATE race_desc in temp table 'FA')
		modReport.gacTransTS(96).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET race_desc = dbo.fn_get_person_race(" & msTempTbl_FA & ".person_id)", "~")

		'TRANSACTION #97 (UPDATE ethnicity_desc in temp table 'FA')
		modReport.gacTransTS(97).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET ethnicity_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".ethnicity_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'ethnicity' ", "~")

		'TRANSACTION #98 (UPDATE uds_tribal_affiliation_desc in temp table 'FA')
		modReport.gacTransTS(98).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".uds_tribal_affiliation_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'uds_tribal_affiliation' ", "~")

		'TRANSACTION #99 (UPDATE uds_blood_quantum_desc in temp table 'FA')
		modReport.gacTransTS(99).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET uds_blood_quantum_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".uds_blood_quantum_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'uds_blood_quantum' ", "~")

		'TRANSACTION #100 (UPDATE uds_school_hlth_ctr_desc in temp table 'FA')
		modReport.gacTransTS(100).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'uds_school_hlth_ctr' ", "~")

		'TRANSACTION #101 (UPDATE uds_pub_hsng_pri_care_desc in temp table 'FA')
		modReport.gacTransTS(101).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'uds_pub_hsng_pri_care' ", "~")

		'TRANSACTION #102 (UPDATE uds_veteran_status_desc in temp table 'FA')
		modReport.gacTransTS(102).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET uds_veteran_status_desc = ct.description " & "FROM code_tables ct " & "WHERE " & msTempTbl_FA & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status' ", "~")

		'TRANSACTION #103 (Update poverty_pct and poverty_cat in temp table 'FA')
		modReport.gacTransTS(103).Sql = gcODBC.OracleUpdateStatementConversion(modReport.BuildPovertyPctSQL(msTempTbl_FA), "~")


		'TRANSACTION #104 (UPDATE Patient age as of current date in temp table 'FA')
		modReport.gacTransTS(104).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET patient_age_unformatted = " & IIf(gcODBC.DBMS = 1, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") & "~ patient_age_dos_unformatted = " & IIf(gcODBC.DBMS = 1, "TO_CHAR(FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, begin_date_of_service) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(begin_date_of_service)*100 + DAY(begin_date_of_service)) ) THEN 1 ELSE 0 END") & " " & "~Patient_age_in_months  =" & IIf(gcODBC.DBMS = 1, "FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END") & " " & "~ patient_age_in_months_on_dos=" & IIf(gcODBC.DBMS = 1, "FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, begin_date_of_service) - CASE WHEN (DAY(per.date_of_birth) > DAY(begin_date_of_service)) THEN 1 ElSE 0 END") & " " & " " & "FROM person per " & "WHERE " & msTempTbl_FA & ".person_id = per.person_id ", "~")


		'TRANSACTION #105 (UPDATE Place of Service desc in temp table 'FA')
		modReport.gacTransTS(105).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET place_of_service_desc = ct.description " & "FROM code_tables ct " & "WHERE " & msTempTbl_FA & ".place_of_service = ct.code " & "and ct.code_type = 'place_serv' ", "~")


		'TRANSACTION #106 (UPDATE uds_descendancy_desc in temp table 'FA')
		modReport.gacTransTS(106).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET uds_descendancy_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".uds_descendancy_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'uds_decendancy' ", "~")

		'TRANSACTION #107 (UPDATE uds_ihs_elig_status_desc in temp table 'FA')
		modReport.gacTransTS(107).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET uds_ihs_elig_status_desc = ml.mstr_list_item_desc  FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".uds_ihs_elig_status_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'uds_ihs_elig_status' ", "~")


		'TRANSACTION #108 (UPDATE uds_tribal_class_desc in temp table 'FA')
		modReport.gacTransTS(108).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET uds_tribal_class_desc = ml.mstr_list_item_desc  FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".uds_tribal_class_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'uds_tribal_classification' ", "~")


		'TRANSACTION #109 (UPDATE community_code_desc in temp table 'FA')
		modReport.gacTransTS(109).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET community_code_desc = ml.mstr_list_item_desc FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".community_code_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'uds_community_code' ", "~")

		'TRANSACTION #110 (UPDATE enc_homeless_status_desc in temp table 'FA')
		modReport.gacTransTS(110).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET enc_homeless_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".enc_homeless_status_id = ml.mstr_list_item_id " & "and ml.mstr_list_type = 'uds_homeless_status' ", "~")

		'TRANSACTION #111 (UPDATE primary dental provider name in temp table 'FA')
		modReport.gacTransTS(111).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET primary_dental_prov_name = pm.description " & "FROM provider_mstr pm " & "WHERE " & msTempTbl_FA & ".primary_dental_prov_id = pm.provider_id and " & msTempTbl_FA & ".primary_dental_prov_id is not null ", "~")

		'TRANSACTION #112 (UPDATE family information in temp table 'FA')
		modReport.gacTransTS(112).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET family_size_nbr = afi.family_size_nbr,family_income = afi.family_income,refused_to_report_ind = afi.refused_to_report_ind " & "FROM patient pat, practice_person_family_info afi " & "WHERE pat.practice_id = " & msTempTbl_FA & ".practice_id AND pat.person_id = " & msTempTbl_FA & ".person_id " & " AND afi.practice_id = pat.practice_id AND afi.person_id = pat.head_of_household_id AND " & msTempTbl_FA & ".begin_date_of_service between afi.eff_date and afi.exp_date ", "~")

		' enc_bal sums all four level amounts over every charge of the row's encounter, or of its
		' invoice, because enc_id holds the invoice id on invoice rows. Two charges with cob1_amt
		' 50 and pat_amt 20 give 70 on every row of that encounter. If no charge matches, each SUM
		' is null, and so is enc_bal.
		modReport.gacTransTS(113).Sql = "UPDATE " & msTempTbl_FA & " " & "SET enc_bal = (select sum(isnull(c.cob1_amt,0)) + sum(isnull(c.cob2_amt,0)) + sum(isnull(c.cob3_amt,0)) + sum(isnull(c.pat_amt,0)) " & "FROM charges c " & "WHERE " & msTempTbl_FA & ".practice_id = c.practice_id and " & msTempTbl_FA & ".enc_id = c.source_id) "

		' ud_Demo 11-14
		modReport.gacTransTS(114).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".ud_demo11 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & msTempTbl_FA & ".ud_demo11_id = ml.mstr_list_item_id and " & "mstr_list_type = 'ud_demo11' and " & msTempTbl_FA & ".practice_id = p.practice_id " & "and p.enterprise_id = ml.enterprise_id ", "~")

		' ud_demo 11 to 14 repeat the ud_demo1–10 pattern. The list item is matched by id, by list
		' type name and by the enterprise of the row's practice, so a list item belonging to
		' another enterprise is not used. Each description depends on the id copied by statement
		' 46.
		modReport.gacTransTS(115).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".ud_demo12 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & msTempTbl_FA & ".ud_demo12_id = ml.mstr_list_item_id and " & "mstr_list_type = 'ud_demo12' and " & msTempTbl_FA & ".practice_id = p.practice_id " & "and p.enterprise_id = ml.enterprise_id ", "~")

		modReport.gacTransTS(116).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".ud_demo13 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & msTempTbl_FA & ".ud_demo13_id = ml.mstr_list_item_id and " & "mstr_list_type = 'ud_demo13' and " & msTempTbl_FA & ".practice_id = p.practice_id " & "and p.enterprise_id = ml.enterprise_id ", "~")

		modReport.gacTransTS(117).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".ud_demo14 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & msTempTbl_FA & ".ud_demo14_id = ml.mstr_list_item_id and " & "mstr_list_type = 'ud_demo14' and " & msTempTbl_FA & ".practice_id = p.practice_id " & "and p.enterprise_id = ml.enterprise_id ", "~")


		' Statements 118, 119 and 122 store the payer financial class for encounter payer levels
		' 2, 3 and 1, and only on visit ('V') rows; invoice and account rows keep null ids. Each
		' description update (120, 121 and 123) has to follow its id update, which is why level
		' 1's id and description come last.
		modReport.gacTransTS(118).Sql = "UPDATE " & msTempTbl_FA & " SET financial_class_id_2 = p.financial_class " &
			"FROM person_payer pp, encounter_payer ep, payer_mstr p " &
			"WHERE (" & msTempTbl_FA & ".practice_id = ep.practice_id and " & msTempTbl_FA & ".enc_id = ep.enc_id) and source_type = 'V' and " &
			"(ep.person_payer_id = pp.person_payer_id and ep.cob = 2) and ep.payer_id = p.payer_id "

		' Level-3 financial class, joined through person_payer as well as encounter_payer, like
		' the other two levels.
		modReport.gacTransTS(119).Sql = "UPDATE " & msTempTbl_FA & " SET financial_class_id_3 = p.financial_class " &
			"FROM person_payer pp, encounter_payer ep, payer_mstr p " &
			"WHERE (" & msTempTbl_FA & ".practice_id = ep.practice_id and " & msTempTbl_FA & ".enc_id = ep.enc_id) and source_type = 'V' and " &
			"(ep.person_payer_id = pp.person_payer_id and ep.cob = 3) and ep.payer_id = p.payer_id "

		' Descriptions are looked up only in the fin_class list, so an id without an entry there
		' leaves its description null.
		modReport.gacTransTS(120).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET financial_class_desc_2 = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".financial_class_id_2 = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class' ", "~")

		modReport.gacTransTS(121).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET financial_class_desc_3 = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".financial_class_id_3 = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class' ", "~")

		' Joined through person_payer as well as encounter_payer, so a level-1 payer row whose
		' person_payer_id has no person_payer entry sets nothing.
		modReport.gacTransTS(122).Sql = "UPDATE " & msTempTbl_FA & " SET financial_class_id_1 = p.financial_class " &
			"FROM person_payer pp, encounter_payer ep, payer_mstr p " &
			"WHERE (" & msTempTbl_FA & ".practice_id = ep.practice_id and " & msTempTbl_FA & ".enc_id = ep.enc_id) and source_type = 'V' and " &
			"(ep.person_payer_id = pp.person_payer_id and ep.cob = 1) and ep.payer_id = p.payer_id "

		' Runs after statement 122 has filled financial_class_id_1; moving it earlier would leave
		' every level-1 description null.
		modReport.gacTransTS(123).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET financial_class_desc_1 = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & msTempTbl_FA & ".financial_class_id_1 = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class' ", "~")

		modReport.gacTransTS(124).Sql = "UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".section_name = 'Accounts Receivable' " & "WHERE " & msTempTbl_FA & ".charge_status in ('B','R','U','H') "

		' Status 'A' is the same status statement 57 uses for baddebt_amt, so bad-debt amounts and
		' the 'Bad Debt' section cover the same rows.
		modReport.gacTransTS(125).Sql = "UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".section_name = 'Bad Debt' " & "WHERE " & msTempTbl_FA & ".charge_status =  'A' "

		' Takes the description from code_tables rather than a literal. If no sys_vstat row has
		' code 'I', these rows keep a null section.
		modReport.gacTransTS(126).Sql = "UPDATE " & msTempTbl_FA & " SET " & msTempTbl_FA & ".section_name = ct.description " &
			"FROM code_tables ct " &
			"WHERE " & msTempTbl_FA & ".charge_status =  'I' and ct.code = 'I' and ct.code_type = 'sys_vstat' "

		' Diagnosis subgroup ids come from diagnosis_code_mstr, limited to the row's practice
		' diagnosis library through practice_misc.diagnosis_code_lib_id. Statements 127 to 130
		' handle slots 1 to 4, and each sets both the subgroup 1 and subgroup 2 id for its slot.
		modReport.gacTransTS(127).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET diagnosis_subgroup1_id = dcm.diagnosis_subgroup1_id~ diagnosis_subgroup2_id = dcm.diagnosis_subgroup2_id " &
			"FROM diagnosis_code_mstr dcm,practice_misc pm " &
			"WHERE " & msTempTbl_FA & ".icd9cm_code_id = dcm.diagnosis_code_id and pm.practice_id = " & msTempTbl_FA & ".practice_id AND pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id", "~")

		' Slot 2 of the same lookup, keyed on icd9cm_code_id_2.
		modReport.gacTransTS(128).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET diagnosis_subgroup1_id_2 = dcm.diagnosis_subgroup1_id~ diagnosis_subgroup2_id_2 = dcm.diagnosis_subgroup2_id " &
			"FROM diagnosis_code_mstr dcm,practice_misc pm " &
			"WHERE " & msTempTbl_FA & ".icd9cm_code_id_2 = dcm.diagnosis_code_id and pm.practice_id = " & msTempTbl_FA & ".practice_id AND pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id", "~")

		modReport.gacTransTS(129).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET diagnosis_subgroup1_id_3 = dcm.diagnosis_subgroup1_id~ diagnosis_subgroup2_id_3 = dcm.diagnosis_subgroup2_id " &
			"FROM diagnosis_code_mstr dcm,practice_misc pm " &
			"WHERE " & msTempTbl_FA & ".icd9cm_code_id_3 = dcm.diagnosis_code_id and pm.practice_id = " & msTempTbl_FA & ".practice_id AND pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id", "~")

		modReport.gacTransTS(130).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET diagnosis_subgroup1_id_4 = dcm.diagnosis_subgroup1_id~ diagnosis_subgroup2_id_4 = dcm.diagnosis_subgroup2_id " &
			"FROM diagnosis_code_mstr dcm,practice_misc pm " &
			"WHERE " & msTempTbl_FA & ".icd9cm_code_id_4 = dcm.diagnosis_code_id and pm.practice_id = " & msTempTbl_FA & ".practice_id AND pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id", "~")


		' Statements 131 to 138 turn the eight subgroup ids into descriptions from the
		' diagnosis_subgrouping list. They can only produce values after statements 127 to 130
		' have filled the ids.
		modReport.gacTransTS(131).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET diagnosis_subgroup1 = ml.mstr_list_item_desc " &
			"FROM mstr_lists ml " &
			"WHERE " & msTempTbl_FA & ".diagnosis_subgroup1_id = ml.mstr_list_item_id and " &
			"ml.mstr_list_type = 'diagnosis_subgrouping'", "~")

		modReport.gacTransTS(132).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET diagnosis_subgroup1_2 = ml.mstr_list_item_desc " &
			"FROM mstr_lists ml " &
			"WHERE " & msTempTbl_FA & ".diagnosis_subgroup1_id_2 = ml.mstr_list_item_id and " &
			"ml.mstr_list_type = 'diagnosis_subgrouping'", "~")

		modReport.gacTransTS(133).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET diagnosis_subgroup1_3 = ml.mstr_list_item_desc " &
			"FROM mstr_lists ml " &
			"WHERE " & msTempTbl_FA & ".diagnosis_subgroup1_id_3 = ml.mstr_list_item_id and " &
			"ml.mstr_list_type = 'diagnosis_subgrouping'", "~")

		modReport.gacTransTS(134).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET diagnosis_subgroup1_4 = ml.mstr_list_item_desc " &
			"FROM mstr_lists ml " &
			"WHERE " & msTempTbl_FA & ".diagnosis_subgroup1_id_4 = ml.mstr_list_item_id and " &
			"ml.mstr_list_type = 'diagnosis_subgrouping'", "~")


		' Subgroup 2 descriptions use the same list type, diagnosis_subgrouping, as subgroup 1;
		' only the id column differs.
		modReport.gacTransTS(135).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET diagnosis_subgroup2 = ml.mstr_list_item_desc " &
			"FROM mstr_lists ml " &
			"WHERE " & msTempTbl_FA & ".diagnosis_subgroup2_id = ml.mstr_list_item_id and " &
			"ml.mstr_list_type = 'diagnosis_subgrouping'", "~")

		modReport.gacTransTS(136).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET diagnosis_subgroup2_2 = ml.mstr_list_item_desc " &
			"FROM mstr_lists ml " &
			"WHERE " & msTempTbl_FA & ".diagnosis_subgroup2_id_2 = ml.mstr_list_item_id and " &
			"ml.mstr_list_type = 'diagnosis_subgrouping'", "~")


		modReport.gacTransTS(137).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET diagnosis_subgroup2_3 = ml.mstr_list_item_desc " &
			"FROM mstr_lists ml " &
			"WHERE " & msTempTbl_FA & ".diagnosis_subgroup2_id_3 = ml.mstr_list_item_id and " &
			"ml.mstr_list_type = 'diagnosis_subgrouping'", "~")


		modReport.gacTransTS(138).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET diagnosis_subgroup2_4 = ml.mstr_list_item_desc " &
			"FROM mstr_lists ml " &
			"WHERE " & msTempTbl_FA & ".diagnosis_subgroup2_id_4 = ml.mstr_list_item_id and " &
			"ml.mstr_list_type = 'diagnosis_subgrouping'", "~")


		' The category id is reached from the ICD code through diagnosis_code_mstr and
		' icd_xref_mstr to icd_category_mstr. These single ids per slot are what the
		' diagnosis-category temp-table filter compares against.
		modReport.gacTransTS(139).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET diag_cat_id = icd.icd_category_id from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i WHERE " & msTempTbl_FA & ".icd9cm_code_id = i.icd9cm_code_id and d.diagnosis_code_id = x.diagnosis_code_id and x.icd_category_id =icd.icd_category_id and i.icd9cm_code_id =d.icd9cm_code_id", "~")
		' Slot 2 of the category-id lookup, keyed on icd9cm_code_id_2.
		modReport.gacTransTS(140).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET diag_cat_id_2 = icd.icd_category_id from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i WHERE " & msTempTbl_FA & ".icd9cm_code_id_2 = i.icd9cm_code_id and d.diagnosis_code_id = x.diagnosis_code_id and x.icd_category_id =icd.icd_category_id and i.icd9cm_code_id =d.icd9cm_code_id", "~")
		modReport.gacTransTS(141).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET diag_cat_id_3 = icd.icd_category_id from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i WHERE " & msTempTbl_FA & ".icd9cm_code_id_3 = i.icd9cm_code_id and d.diagnosis_code_id = x.diagnosis_code_id and x.icd_category_id =icd.icd_category_id and i.icd9cm_code_id =d.icd9cm_code_id", "~")
		modReport.gacTransTS(142).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " SET diag_cat_id_4 = icd.icd_category_id from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i WHERE " & msTempTbl_FA & ".icd9cm_code_id_4 = i.icd9cm_code_id and d.diagnosis_code_id = x.diagnosis_code_id and x.icd_category_id =icd.icd_category_id and i.icd9cm_code_id =d.icd9cm_code_id", "~")


		'Diagnosis Category for Charges' Diagnosis Codes
		modReport.gacTransTS(143).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET " & msTempTbl_FA & ".diag_cat = dbo.fn_get_diag_cat_list(" & msTempTbl_FA & ".icd9cm_code_id) ", "~")
		' Statements 143 to 146 fill the category text for each slot from the database function
		' dbo.fn_get_diag_cat_list. The target columns are declared varchar(1000), wider than the
		' other description columns.
		modReport.gacTransTS(144).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET " & msTempTbl_FA & ".diag_cat_2 = dbo.fn_get_diag_cat_list(" & msTempTbl_FA & ".icd9cm_code_id_2) ", "~")
		modReport.gacTransTS(145).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET " & msTempTbl_FA & ".diag_cat_3 = dbo.fn_get_diag_cat_list(" & msTempTbl_FA & ".icd9cm_code_id_3) ", "~")
		modReport.gacTransTS(146).Sql = gcODBC.OracleUpdateStatementConversion("UPDATE " & msTempTbl_FA & " " & "SET " & msTempTbl_FA & ".diag_cat_4 = dbo.fn_get_diag_cat_list(" & msTempTbl_FA & ".icd9cm_code_id_4) ", "~")


		' The filter array is rebuilt from scratch; 90 is an upper bound for the entries appended
		' below.
		modReport.gacFilterFields = Nothing
		' With both optional blocks enabled the routine writes 89 entries, and 84 with neither, so
		' 90 leaves one spare slot. Adding filters may require raising this bound, because writing
		' past it throws.
		ReDim modReport.gacFilterFields((90))
		' Each slot needs an object before the With blocks set its properties; slot 0 stays
		' Nothing.
		For mnTranCount = 1 To UBound(modReport.gacFilterFields)
			modReport.gacFilterFields(mnTranCount) = New MITAREXRptFilterFields
		Next mnTranCount

		'Filter #1 - Processing Date
		miArraySize = 1

		' Process Date: SQLInfo reads as the left half of a predicate and DefaultData as the right
		' half, together giving closing_date <= followed by the quoted server date. The entry is
		' repeated below once per insert statement because each entry targets a single statement
		' through SQLStatement; this one targets statement 2.
		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and closing_date <= "
			.DataType = 9
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & msProcessDate & "'"
			.CaptionInfo = "Process Date"
			.SQLStatement = 2
			.IncludeFilter = True
			.DateType = 1
			.AgingDate = True
		End With

		'Copy Filter #1 for Transactions
		miArraySize = miArraySize + 1

		' The seven copies that follow differ only in SQLStatement (3, 4, 5, 6, 13, 14 and 15), so
		' together they cover every INSERT in gacTransTS. Changing the cutoff rule means changing
		' all eight entries.
		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and closing_date <= "
			.DataType = 9
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & msProcessDate & "'"
			.CaptionInfo = "Process Date"
			.SQLStatement = 3
			.IncludeFilter = True
			.DateType = 1
			.AgingDate = True
		End With

		'Copy Filter #1 for Payments
		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and closing_date <= "
			.DataType = 9
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & msProcessDate & "'"
			.CaptionInfo = "Process Date"
			.SQLStatement = 4
			.IncludeFilter = True
			.DateType = 1
			.AgingDate = True
		End With

		'Copy Filter #1 for Adjustments
		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and closing_date <= "
			.DataType = 9
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & msProcessDate & "'"
			.CaptionInfo = "Process Date"
			.SQLStatement = 5
			.IncludeFilter = True
			.DateType = 1
			.AgingDate = True
		End With

		'Copy Filter #1 for Credits
		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and closing_date <= "
			.DataType = 9
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & msProcessDate & "'"
			.CaptionInfo = "Process Date"
			.SQLStatement = 6
			.IncludeFilter = True
			.DateType = 1
			.AgingDate = True
		End With

		'Copy Filter #1 for unapplied Visit Credits
		miArraySize = miArraySize + 1

		' Statements 13 to 15 are the transaction inserts; these three copies apply the same
		' cutoff to them.
		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and closing_date <= "
			.DataType = 9
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & msProcessDate & "'"
			.CaptionInfo = "Process Date"
			.SQLStatement = 13
			.IncludeFilter = True
			.DateType = 1
			.AgingDate = True
		End With

		'Copy Filter #1 for unapplied Payments
		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and closing_date <= "
			.DataType = 9
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & msProcessDate & "'"
			.CaptionInfo = "Process Date"
			.SQLStatement = 14
			.IncludeFilter = True
			.DateType = 1
			.AgingDate = True
		End With

		'Copy Filter #1 for unapplied Visit Credits
		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and closing_date <= "
			.DataType = 9
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & msProcessDate & "'"
			.CaptionInfo = "Process Date"
			.SQLStatement = 15
			.IncludeFilter = True
			.DateType = 1
			.AgingDate = True
		End With

		'Filter #2 - Aging dates (charges)
		miArraySize = miArraySize + 1

		' The two Aging Dates entries, one for charges and one for invoices, parallel the two age
		' updates, statement 23 for all rows and statement 24 for invoice rows. Both default to
		' begin_date_of_service and have no SQLInfo or SQLStatement.
		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = Nothing
			.DataType = 11
			.FormatString = Nothing
			.DefaultData = "begin_date_of_service"
			.CaptionInfo = "Aging Dates"
		End With

		'Filter #3 - Aging dates (invoices)
		miArraySize = miArraySize + 1

		' The invoice counterpart differs from the charge entry only in DataType and caption.
		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = Nothing
			.DataType = 28
			.FormatString = Nothing
			.DefaultData = "begin_date_of_service"
			.CaptionInfo = "Aging Inv Dates"
		End With

		'Filter #4 - Charge Status (charges)
		miArraySize = miArraySize + 1

		' Charge Status defaults to B, R and U for each charges-based insert (SQLStatement 2 to
		' 6). Those statements all alias charges as c, which c.status relies on. The default
		' leaves out H, A and I, which the section updates later classify, so rows in those
		' statuses are excluded unless this default is changed.
		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and c.status in"
			.DataType = 3
			.FormatString = Nothing
			.DefaultData = "('B','R','U')"
			.CaptionInfo = "Charge Status"
			.SQLStatement = 2
		End With

		'Filter #5 - Charge Status (charges that are unapplied)
		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and c.status in"
			.DataType = 3
			.FormatString = Nothing
			.DefaultData = "('B','R','U')"
			.CaptionInfo = "Charge Status"
			.SQLStatement = 3
		End With

		'Filter #6 - Charge Status (unapplied credits)
		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and c.status in"
			.DataType = 3
			.FormatString = Nothing
			.DefaultData = "('B','R','U')"
			.CaptionInfo = "Charge Status"
			.SQLStatement = 4
		End With

		'Filter #7 - Charge Status (unapplied payments)
		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and c.status in"
			.DataType = 3
			.FormatString = Nothing
			.DefaultData = "('B','R','U')"
			.CaptionInfo = "Charge Status"
			.SQLStatement = 5
		End With

		'Filter #8 - Charge Status (unapplied adjustments)
		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and c.status in"
			.DataType = 3
			.FormatString = Nothing
			.DefaultData = "('B','R','U')"
			.CaptionInfo = "Charge Status"
			.SQLStatement = 6
		End With

		'Filter #9 - Charge Type
		miArraySize = miArraySize + 1

		' Charge Type and Unapplied Transactions carry only a DataType, a default and a caption.
		' With no SQLInfo or SQLStatement, nothing in this routine ties them to a particular
		' statement. Their defaults are ('V','I') and ('Y').
		With modReport.gacFilterFields(miArraySize)
			.DataType = 2
			.DefaultData = "('V','I')"
			.CaptionInfo = "Charge Type"
		End With

		'Filter #10 - Unapplied Transactions
		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 6
			.DefaultData = "('Y')"
			.CaptionInfo = "Unapplied Transactions"
		End With

		'Filter #11 - In Progress Status (charges)
		miArraySize = miArraySize + 1

		' In Progress entries have no default data. For statements 2 to 6 they test c.status; for
		' statements 14 and 15 they test pe.enc_status, the same column those inserts copy into
		' charge_status.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 45
			.SQLInfo = " and c.status "
			.DefaultData = Nothing
			.CaptionInfo = "In Progress"
			.SQLStatement = 2
		End With

		'Filter #12 - In Progress Status (charges that are unapplied)
		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 45
			.SQLInfo = " and c.status "
			.DefaultData = Nothing
			.CaptionInfo = "In Progress"
			.SQLStatement = 3
		End With

		'Filter #13 - In Progress Status (unapplied charges)
		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 45
			.SQLInfo = " and c.status "
			.DefaultData = Nothing
			.CaptionInfo = "In Progress"
			.SQLStatement = 4
		End With

		'Filter #14 - In Progress Status (unapplied payments)
		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 45
			.SQLInfo = " and c.status "
			.DefaultData = Nothing
			.CaptionInfo = "In Progress"
			.SQLStatement = 5
		End With

		'Filter #15 - In Progress Status (unapplied adjustments)
		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 45
			.SQLInfo = " and c.status "
			.DefaultData = Nothing
			.CaptionInfo = "In Progress"
			.SQLStatement = 6
		End With

		'Filter #16 - In Progress Status (applied and unapplied transactions)
		miArraySize = miArraySize + 1

		' Statement 13 gets no In Progress entry; it has neither a charge nor an encounter alias
		' to test.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 45
			.SQLInfo = " and pe.enc_status "
			.DefaultData = Nothing
			.CaptionInfo = "In Progress"
			.SQLStatement = 14
		End With

		'Filter #17 - In Progress Status (unapplied payments)
		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 45
			.SQLInfo = " and pe.enc_status "
			.DefaultData = Nothing
			.CaptionInfo = "In Progress"
			.SQLStatement = 15
		End With

		'Filter #18 - Aging days
		miArraySize = miArraySize + 1

		' Aging Days defaults to a range from 0 to the report's maximum age, with IncludeFilter
		' False and no SQLStatement. Its column, line_item_age, exists only in the work table, not
		' in any of the source queries.
		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and line_item_age between "
			.DataType = 4
			.FormatString = Nothing
			.DefaultData = " 0 and " & gcMITAREXReportFunctions.mmReportMaxAge & " "
			.CaptionInfo = "Aging Days"
			.IncludeFilter = False
		End With

		'Filter #19 - Slide fee %
		miArraySize = miArraySize + 1

		' Uses alias f, the alias gcTrans gives the work table; the SQLStatement -1 entries are
		' the ones whose text uses that alias. Read together, the default gives
		' percentage_discount between 0 and 0.
		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and f.percentage_discount between "
			.DataType = 38
			.FormatString = Nothing
			.DefaultData = " 0 and 0 "
			.CaptionInfo = "Slide%"
			.SQLStatement = -1
			.IncludeFilter = False
		End With

		' Four Case entries, for statements 2 to 5, are added only when case management is
		' enabled. SQLInfo opens a parenthesis that the rest of the predicate must close.
		' Statement 6 gets no entry, and invoice rows receive no casemgt_case_id in their insert.
		If CBool(gcODBC.GetPracticePref(PreferenceKeyID.CaseMgt_Pref_EnableCaseMgt, False)) Then
			'Filter #20 - case mgt
			miArraySize = miArraySize + 1

			With modReport.gacFilterFields(miArraySize)
				.SQLInfo = " and (casemgt_case_id"
				.DataType = 16
				.FormatString = Nothing
				.DefaultData = Nothing
				.CaptionInfo = "Case"
				.SQLStatement = 2
			End With

			miArraySize = miArraySize + 1

			With modReport.gacFilterFields(miArraySize)
				.SQLInfo = " and (casemgt_case_id"
				.DataType = 16
				.FormatString = Nothing
				.DefaultData = Nothing
				.CaptionInfo = "Case"
				.SQLStatement = 3
			End With

			miArraySize = miArraySize + 1

			With modReport.gacFilterFields(miArraySize)
				.SQLInfo = " and (casemgt_case_id"
				.DataType = 16
				.FormatString = Nothing
				.DefaultData = Nothing
				.CaptionInfo = "Case"
				.SQLStatement = 4
			End With

			miArraySize = miArraySize + 1
			With modReport.gacFilterFields(miArraySize)
				.SQLInfo = " and (casemgt_case_id"
				.DataType = 16
				.FormatString = Nothing
				.DefaultData = Nothing
				.CaptionInfo = "Case"
				.SQLStatement = 5
			End With
		End If

		'Temp table filters (COB1 charges)
		miArraySize = miArraySize + 1

		' Temp-table filter: TabType equals the TempTblType of the table named in TempTableSQL (6
		' is PR, registered in slot 3), and SQLStatement selects the insert the fragment belongs
		' to. This COB1 block has nine entries, for PR, LO, AP, FC, PY, DG, PS, RF and SV.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(6)
			.SQLStatement = 2
			' The practice selection is tied to every practice-bearing alias in statement 2 (pe, c
			' and ep), so one temp table restricts all three joins at once.
			.TempTableSQL = "AND pe.practice_id = " & msTempTbl_PR & ".practice_id AND c.practice_id = " & msTempTbl_PR & ".practice_id AND ep.practice_id = " & msTempTbl_PR & ".practice_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(12)
			.SQLStatement = 2
			' Location comes from the charge here; the transaction blocks further down use the
			' encounter's location instead.
			.TempTableSQL = "AND c.location_id = " & msTempTbl_LO & ".location_id "
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(2)
			.SQLStatement = 2
			' Filters on the charge's rendering provider, not the encounter's.
			.TempTableSQL = "AND c.rendering_id = " & msTempTbl_AP & ".provider_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(7)
			.SQLStatement = 2
			' FC filters through p.financial_class, so it applies only where payer_mstr is joined
			' as p, which is statements 2 to 4 and 14.
			.TempTableSQL = "AND p.financial_class = " & msTempTbl_FC & ".fin_class_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(28)
			.SQLStatement = 2
			' Payer filter on the encounter_payer row for this level. In the COB2 and COB3 blocks
			' the same text selects the level-2 or level-3 payer, because ep is joined at that
			' level there.
			.TempTableSQL = "AND ep.payer_id = " & msTempTbl_PY & ".payer_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(40)
			.SQLStatement = 2
			' Diagnosis selection matches when any of the charge's four ICD slots appears in DG,
			' so a charge whose chosen code sits only in slot 3 is still included.
			.TempTableSQL = "AND EXISTS (SELECT * FROM " & msTempTbl_DG & " WHERE c.icd9cm_code_id = " & msTempTbl_DG & ".icd9cm_code_id or " & "c.icd9cm_code_id_2 = " & msTempTbl_DG & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & msTempTbl_DG & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & msTempTbl_DG & ".icd9cm_code_id)"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(48)
			.SQLStatement = 2
			' ps comes from a left outer join in the insert, but this equality removes rows with
			' no patient_status whenever the PS filter is applied.
			.TempTableSQL = " AND ps.patient_status_id = " & msTempTbl_PS & ".patient_status_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(18)
			.SQLStatement = 2
			' Matches the charge's referring provider, not the encounter's referral, against RF.
			.TempTableSQL = "AND c.referring_id = " & msTempTbl_RF & ".provider_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(98)
			.SQLStatement = 2
			' The supervisor comes from the encounter, not the charge.
			.TempTableSQL = "AND pe.supervisor_provider_id = " & msTempTbl_SV & ".provider_id"
			.IncludeFilter = True
		End With

		'Temp table filters (COB2 charges)
		miArraySize = miArraySize + 1

		' COB2 block: the same nine fragments as the COB1 block, retargeted to statement 3. The
		' three payer-level blocks have to be kept in step when a filter is added.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(6)
			.SQLStatement = 3
			.TempTableSQL = "AND pe.practice_id = " & msTempTbl_PR & ".practice_id AND c.practice_id = " & msTempTbl_PR & ".practice_id AND ep.practice_id = " & msTempTbl_PR & ".practice_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(12)
			.SQLStatement = 3
			.TempTableSQL = "AND c.location_id = " & msTempTbl_LO & ".location_id "
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(2)
			.SQLStatement = 3
			.TempTableSQL = "AND c.rendering_id = " & msTempTbl_AP & ".provider_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(7)
			.SQLStatement = 3
			.TempTableSQL = "AND p.financial_class = " & msTempTbl_FC & ".fin_class_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(28)
			.SQLStatement = 3
			.TempTableSQL = "AND ep.payer_id = " & msTempTbl_PY & ".payer_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(40)
			.SQLStatement = 3
			.TempTableSQL = "AND EXISTS (SELECT * FROM " & msTempTbl_DG & " WHERE c.icd9cm_code_id = " & msTempTbl_DG & ".icd9cm_code_id or " & "c.icd9cm_code_id_2 = " & msTempTbl_DG & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & msTempTbl_DG & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & msTempTbl_DG & ".icd9cm_code_id)"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(48)
			.SQLStatement = 3
			.TempTableSQL = " AND ps.patient_status_id = " & msTempTbl_PS & ".patient_status_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(18)
			.SQLStatement = 3
			.TempTableSQL = "AND c.referring_id = " & msTempTbl_RF & ".provider_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(98)
			.SQLStatement = 3
			.TempTableSQL = "AND pe.supervisor_provider_id = " & msTempTbl_SV & ".provider_id"
			.IncludeFilter = True
		End With

		'Temp table filters (COB3 charges)
		miArraySize = miArraySize + 1

		' COB3 block: the same nine fragments, retargeted to statement 4.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(6)
			.SQLStatement = 4
			.TempTableSQL = "AND pe.practice_id = " & msTempTbl_PR & ".practice_id AND c.practice_id = " & msTempTbl_PR & ".practice_id AND ep.practice_id = " & msTempTbl_PR & ".practice_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(12)
			.SQLStatement = 4
			.TempTableSQL = "AND c.location_id = " & msTempTbl_LO & ".location_id "
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(2)
			.SQLStatement = 4
			.TempTableSQL = "AND c.rendering_id = " & msTempTbl_AP & ".provider_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(7)
			.SQLStatement = 4
			.TempTableSQL = "AND p.financial_class = " & msTempTbl_FC & ".fin_class_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(28)
			.SQLStatement = 4
			.TempTableSQL = "AND ep.payer_id = " & msTempTbl_PY & ".payer_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(40)
			.SQLStatement = 4
			.TempTableSQL = "AND EXISTS (SELECT * FROM " & msTempTbl_DG & " WHERE c.icd9cm_code_id = " & msTempTbl_DG & ".icd9cm_code_id or " & "c.icd9cm_code_id_2 = " & msTempTbl_DG & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & msTempTbl_DG & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & msTempTbl_DG & ".icd9cm_code_id)"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(48)
			.SQLStatement = 4
			.TempTableSQL = " AND ps.patient_status_id = " & msTempTbl_PS & ".patient_status_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(18)
			.SQLStatement = 4
			.TempTableSQL = "AND c.referring_id = " & msTempTbl_RF & ".provider_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(98)
			.SQLStatement = 4
			.TempTableSQL = "AND pe.supervisor_provider_id = " & msTempTbl_SV & ".provider_id"
			.IncludeFilter = True
		End With

		'Temp table filters (patient responsible charges)
		miArraySize = miArraySize + 1

		' The patient-responsibility block for statement 5 has seven entries. It has no FC or PY
		' entries because statement 5 joins neither payer_mstr nor encounter_payer, and its
		' practice fragment leaves out ep for the same reason.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(6)
			.SQLStatement = 5
			.TempTableSQL = "AND pe.practice_id = " & msTempTbl_PR & ".practice_id AND c.practice_id = " & msTempTbl_PR & ".practice_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(12)
			.SQLStatement = 5
			.TempTableSQL = "AND c.location_id = " & msTempTbl_LO & ".location_id "
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(2)
			.SQLStatement = 5
			.TempTableSQL = "AND c.rendering_id = " & msTempTbl_AP & ".provider_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(40)
			.SQLStatement = 5
			.TempTableSQL = "AND EXISTS (SELECT * FROM " & msTempTbl_DG & " WHERE c.icd9cm_code_id = " & msTempTbl_DG & ".icd9cm_code_id or " & "c.icd9cm_code_id_2 = " & msTempTbl_DG & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & msTempTbl_DG & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & msTempTbl_DG & ".icd9cm_code_id)"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(48)
			.SQLStatement = 5
			.TempTableSQL = " AND ps.patient_status_id = " & msTempTbl_PS & ".patient_status_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(18)
			.SQLStatement = 5
			.TempTableSQL = "AND c.referring_id = " & msTempTbl_RF & ".provider_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(98)
			.SQLStatement = 5
			.TempTableSQL = "AND pe.supervisor_provider_id = " & msTempTbl_SV & ".provider_id"
			.IncludeFilter = True
		End With

		'Temp table filters (invoices)
		miArraySize = miArraySize + 1

		' Invoice block for statement 6: only practice, location, rendering and referring filters
		' apply, with inv taking the place of pe in the practice fragment.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(6)
			.SQLStatement = 6
			.TempTableSQL = "AND c.practice_id = " & msTempTbl_PR & ".practice_id AND inv.practice_id = " & msTempTbl_PR & ".practice_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(12)
			.SQLStatement = 6
			.TempTableSQL = "AND c.location_id = " & msTempTbl_LO & ".location_id "
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(2)
			.SQLStatement = 6
			.TempTableSQL = "AND c.rendering_id = " & msTempTbl_AP & ".provider_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(18)
			.SQLStatement = 6
			.TempTableSQL = "AND c.referring_id = " & msTempTbl_RF & ".provider_id"
			.IncludeFilter = True
		End With

		'Temp table filters (unapplied transactions)
		miArraySize = miArraySize + 1

		' Statement 13 gets only a practice filter on t, so location and provider selections do
		' not restrict unapplied account and invoice transactions.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(6)
			.SQLStatement = 13
			.TempTableSQL = "AND t.practice_id = " & msTempTbl_PR & ".practice_id"
			.IncludeFilter = True
		End With

		'Temp table filters (applied and unapplied transactions)
		miArraySize = miArraySize + 1

		' The statement 14 block uses pe.location_id and, further down, pe.cob1_payer_id, because
		' these rows come from encounters and their first payer rather than from charges.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(6)
			.SQLStatement = 14
			.TempTableSQL = "AND pe.practice_id = " & msTempTbl_PR & ".practice_id AND t.practice_id = " & msTempTbl_PR & ".practice_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(12)
			.SQLStatement = 14
			.TempTableSQL = "AND pe.location_id = " & msTempTbl_LO & ".location_id "
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(7)
			.SQLStatement = 14
			.TempTableSQL = "AND p.financial_class = " & msTempTbl_FC & ".fin_class_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(28)
			.SQLStatement = 14
			.TempTableSQL = "AND pe.cob1_payer_id = " & msTempTbl_PY & ".payer_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(48)
			.SQLStatement = 14
			.TempTableSQL = " AND ps.patient_status_id = " & msTempTbl_PS & ".patient_status_id"
			.IncludeFilter = True
		End With

		'Temp table filters (unapplied payments)
		miArraySize = miArraySize + 1

		' Statement 15 has no payer or financial-class entries, since its rows by definition have
		' no first payer.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(6)
			.SQLStatement = 15
			.TempTableSQL = "AND pe.practice_id = " & msTempTbl_PR & ".practice_id AND t.practice_id = " & msTempTbl_PR & ".practice_id"
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(12)
			.SQLStatement = 15
			.TempTableSQL = "AND pe.location_id = " & msTempTbl_LO & ".location_id "
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(48)
			.SQLStatement = 15
			.TempTableSQL = " AND ps.patient_status_id = " & msTempTbl_PS & ".patient_status_id"
			.IncludeFilter = True
		End With

		'Temp table - Sliding fee
		miArraySize = miArraySize + 1

		' Like the other SQLStatement -1 entries, this fragment uses alias f. It matches the work
		' table's sliding_fee_id, which statement 91 fills.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(72)
			.SQLStatement = -1
			.TempTableSQL = " AND f.sliding_fee_id = " & msTempTbl_SF & ".sliding_fee_id "
			.IncludeFilter = True
		End With

		'Filter - Name
		miArraySize = miArraySize + 1

		' Read together, SQLInfo and DefaultData give name >= 'A' and left(name,1) <= 'Z'. Testing
		' only the first letter for the upper bound keeps names such as 'Zeta', which compare
		' greater than 'Z', inside the range.
		With modReport.gacFilterFields(miArraySize)
			.SQLInfo = " and name >=  "
			.DataType = 14
			.FormatString = Nothing
			.DefaultData = " 'A' and left(name,1) <= 'Z'"
			.CaptionInfo = "Name"
			.IncludeFilter = False
		End With

		' The Outsource entry exists only when outsourcing is enabled. Like Case, its SQLInfo
		' opens a parenthesis that the rest of the predicate must close.
		If CBool(gcODBC.GetPracticePref(PreferenceKeyID.enableOutSourcing, False)) Then
			'Filter - Outsourced
			miArraySize = miArraySize + 1

			With modReport.gacFilterFields(miArraySize)
				.SQLInfo = " and (outsource_ind"
				.DataType = 12
				.FormatString = Nothing
				.DefaultData = Nothing
				.CaptionInfo = "Outsource"
				.SQLStatement = -1
			End With
		End If

		'Temp table filters - Service item
		miArraySize = miArraySize + 1

		' Service item filters for the five charges-based inserts (statements 2 to 6), matched on
		' service_item_id alone, without the library id.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(23)
			.SQLStatement = 2
			.TempTableSQL = "AND c.service_item_id = " & msTempTbl_SI & ".service_item_id "
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(23)
			.SQLStatement = 3
			.TempTableSQL = "AND c.service_item_id = " & msTempTbl_SI & ".service_item_id "
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(23)
			.SQLStatement = 4
			.TempTableSQL = "AND c.service_item_id = " & msTempTbl_SI & ".service_item_id "
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(23)
			.SQLStatement = 5
			.TempTableSQL = "AND c.service_item_id = " & msTempTbl_SI & ".service_item_id "
			.IncludeFilter = True
		End With

		miArraySize = miArraySize + 1

		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(23)
			.SQLStatement = 6
			.TempTableSQL = "AND c.service_item_id = " & msTempTbl_SI & ".service_item_id "
			.IncludeFilter = True
		End With

		'Temp table - Marketing plan
		miArraySize = miArraySize + 1

		' Marketing plan compares f.mrkt_plan, which statement 78 fills from marketing_mstr, so
		' this filter works on the work table rather than on the source queries.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(67)
			.SQLStatement = -1
			.TempTableSQL = "AND f.mrkt_plan = " & msTempTbl_MP & ".mrkt_plan"
			.IncludeFilter = True
		End With

		'Temp table - Diagnosis Subgroup 1
		miArraySize = miArraySize + 1

		' Diagnosis subgroup 1 filter: a row matches if any of its four subgroup-1 ids, set by
		' statements 127 to 130, appears in S1.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(104)
			.SQLStatement = -1
			.TempTableSQL = "AND EXISTS (SELECT * FROM " & msTempTbl_S1 & " WHERE f.diagnosis_subgroup1_id = " & msTempTbl_S1 & ".diagnosis_subgroup1_id or f.diagnosis_subgroup1_id_2 = " & msTempTbl_S1 & ".diagnosis_subgroup1_id or " & "f.diagnosis_subgroup1_id_3 = " & msTempTbl_S1 & ".diagnosis_subgroup1_id or f.diagnosis_subgroup1_id_4 = " & msTempTbl_S1 & ".diagnosis_subgroup1_id) "
			.IncludeFilter = True
		End With

		'Temp table - Diagnosis Subgroup 2
		miArraySize = miArraySize + 1

		' Same pattern for subgroup 2 against S2, using the subgroup-2 ids from the same four
		' statements.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(105)
			.SQLStatement = -1
			.TempTableSQL = "AND EXISTS (SELECT * FROM " & msTempTbl_S2 & " WHERE f.diagnosis_subgroup2_id = " & msTempTbl_S2 & ".diagnosis_subgroup2_id or f.diagnosis_subgroup2_id_2 = " & msTempTbl_S2 & ".diagnosis_subgroup2_id or f.diagnosis_subgroup2_id_3 = " & msTempTbl_S2 & ".diagnosis_subgroup2_id or f.diagnosis_subgroup2_id_4 = " & msTempTbl_S2 & ".diagnosis_subgroup2_id)"
			.IncludeFilter = True
		End With

		'Temp table - Diagnosis Category
		miArraySize = miArraySize + 1

		' The category filter uses the single category ids from statements 139 to 142, not the
		' category text lists from statements 143 to 146.
		With modReport.gacFilterFields(miArraySize)
			.DataType = 21
			.TabType = CStr(106)
			.SQLStatement = -1
			.TempTableSQL = "AND EXISTS (SELECT * FROM " & msTempTbl_DC & " WHERE f.diag_cat_id = " & msTempTbl_DC & ".icd_category_id OR f.diag_cat_id_2 = " & msTempTbl_DC & ".icd_category_id OR f.diag_cat_id_3 = " & msTempTbl_DC & ".icd_category_id OR f.diag_cat_id_4 = " & msTempTbl_DC & ".icd_category_id)"
			.IncludeFilter = True
		End With

		' Trims the array to the entries actually written. miArraySize is between 84 and 89
		' depending on the two optional blocks, and Preserve keeps their contents.
		ReDim Preserve modReport.gacFilterFields(miArraySize)

		' gcTrans describes the final report query over the work table, and a new object is
		' created on every call.
		modReport.gcTrans = New MITAREXTransType
		With modReport.gcTrans
			' Init is called before any property is assigned, so anything it resets is set again
			' below.
			.Init()
			.Trans = "select"
			' The alias f here is the alias the SQLStatement -1 filter fragments refer to, so
			' renaming it means renaming it in those fragments too.
			.Table = msTempTbl_FA & " f "
			' The report query reads only work-table columns, so any source data shown on the
			' report must first be copied into the work table by an insert or update above. Column
			' order here is the order of the result set.
			.Columns = "practice_name, section_name, location_name, location_subgrouping1_desc, location_subgrouping2_desc, payer_name, payer_subgrouping1_desc, payer_subgrouping2_desc, contracted_payer_ind, phys_first_name, phys_middle_name, phys_last_name, enc_rendering_name, provider_subgrp1_desc, provider_subgrp2_desc, substring(month_name,7,100), mid_first_name, mid_middle_name, mid_last_name, admit_provider_name, consult1_provider_name, consult2_provider_name, refer_provider_name, chg_referring_name, supervisor_provider_name, facility_name, " &
			 "guar_name, f.guar_phone, day_phone, day_phone_ext, email_address, name, person_nbr, " &
			 "address_line_1, address_line_2, city, state, zip, country_id, county_desc, date_of_birth, " &
			 "patient_age, patient_age_unformatted, patient_age_dos_unformatted, med_rec_nbr, enc_nbr, patient_type_desc, patient_status_desc, " &
			 "patient_status_rsn_chng_desc, case_num, case_desc, case_sts, case_emp_name, source_type, " &
			 "source_type_desc, department_desc, modality_desc, component_desc, place_of_service_desc, " &
			 "revenue_code, aftercare_days, claim_phone, claim_phone_ext, " &
			 "resp_financial_class_desc, financial_class_desc_1, financial_class_desc_2, financial_class_desc_3, policy_nbr, group_nbr, charge_status, charge_status_desc, begin_date_of_service, " &
			 "end_date_of_service, closing_date, billable_timestamp, pat_resp_date, pre_list_ind, " &
			 "pre_list_eff_date, agency_desc, final_bill_date, last_bill_date, credit_date, fqhc_enc_ind, " &
			 "statement_counter, "
			.Columns = .Columns & "f.create_timestamp, service_item_id, service_item_desc, modifier_1, " &
			 "modifier_2, modifier_3, modifier_4, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, " &
			 "icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, notes, " &
			 "override_ind, cob, cob1_amt, cob2_amt, cob3_amt, pat_amt, baddebt_amt, self_less_baddebt_amt, unapplied_amt, " &
			 "unit_price, charge_amt, user_defined1_amt, user_defined2_amt, quantity, rvu1, rvu1_total, " &
			 "rvu2, rvu2_total, rvu3, rvu3_total, rvu4, rvu4_total, rvu5, rvu5_total, rvu6, rvu6_total, " &
			 "rvu7, rvu7_total, rvu8, rvu8_total, exception_amt, chg_amt_0_30, chg_amt_31_60, " &
			 "chg_amt_61_90, chg_amt_91_120, chg_amt_121_150, chg_amt_151_180, chg_amt_181_up, resp_amt, " & "line_item_amt, enc_bal, " & "outsource_ind, outsource_date, outsource_agency_desc, ud_demo1, ud_demo2, ud_demo3, " & "ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10, ud_demo11, ud_demo12, " & "ud_demo13, ud_demo14, aneth_base_unit, aneth_start_time, aneth_stop_time, aneth_total_time, " & "aneth_alt_code, sliding_fee_sched_dtl_desc, family_size_nbr, family_income, percentage_discount, " & "sliding_fee_adj_amt, " & "uds_homeless_status_desc,uds_migrant_worker_status_desc, uds_language_barrier_desc, uds_primary_med_coverage_desc, marketing_desc, marketing_plan_desc, mrkt_comments, mrkt_details, "
			.Columns = .Columns & "diag1_riskadj_ind, diag2_riskadj_ind, diag3_riskadj_ind, diag4_riskadj_ind, f.practice_id, " & "source_type, person_id, enc_id, race_desc, ethnicity_desc, uds_tribal_affiliation_desc, uds_blood_quantum_desc, uds_school_hlth_ctr_desc, uds_pub_hsng_pri_care_desc, uds_veteran_status_desc, uds_consent_to_treat_ind, poverty_pct, poverty_cat, uds_descendancy_desc, uds_ihs_elig_status_desc, uds_tribal_class_desc, uds_consent_to_treat_date, community_code_desc, primary_dental_prov_name, enc_homeless_status_desc," & " prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, refused_to_report_ind,patient_age_in_months,patient_age_in_months_on_dos, icd_type, icd_type_2, icd_type_3, icd_type_4, " &
			 " diagnosis_subgroup1, diagnosis_subgroup2, diagnosis_subgroup1_2, diagnosis_subgroup2_2, diagnosis_subgroup1_3, diagnosis_subgroup2_3, diagnosis_subgroup1_4, diagnosis_subgroup2_4, diag_cat, diag_cat_2,diag_cat_3,diag_cat_4,rx_on_file_ind, " & "location_id  "
			' Left empty: all restriction in this routine is expressed through filter entries
			' rather than through a fixed clause.
			.Where = Nothing
			' Rows are ordered by practice, location, payer, patient name, encounter number and
			' then service date. Because payer_name holds '<Unapplied>', 'Invoice' or the
			' unassigned-payer label for non-payer rows, those rows sort as if they were payers
			' with that name.
			.OrderBy = "Order by practice_name, location_name, payer_name, name, enc_nbr, " & "begin_date_of_service"
		End With

		' Called last, after gcTrans and the filter array are complete.
		SetupRespRptColumns()
		' Releases the local helper; it was needed only for the Aging Days default.
		gcMITAREXReportFunctions = Nothing
	End Sub

End Module
