' Prepares, without running anything, the shared structures a patient chart demographic report
' needs. gacTempTbls gets the list of work tables, gacTransTS gets an ordered batch of 112 SQL
' texts with matching gayFilterSQLType defaults, and gacFilterFields, gcTrans and gacColumns get
' the filters, the final select and the report columns. Step 2 fills a staging table from patient
' and person, steps 3–8 refine it, step 19 copies it into the final table, and later steps fill
' descriptions and derived values there for gcTrans to select. Later steps read what earlier ones
' write, so the batch relies on running in index order, and the columns' SQLStatement lists name
' those indexes. bPatProv adds patient-provider rows, columns and filters, and bSlidingFee
' switches several steps and columns to a sliding-fee layout.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

''' <summary>
''' Holds one setup routine whose whole output goes to shared globals (gacTempTbls, gacTransTS,
''' gayFilterSQLType, gacFilterFields, gcTrans, gacColumns).
''' </summary>
Module modPatChtDemo

	''' <summary>
	''' bPatProv is declared ByRef but only read here. Each call rebuilds every shared array with
	''' ReDim and creates a new gcTrans, so whatever a previous report left in those globals is gone
	''' afterwards. Both flags may be set together; the arrays are sized for that case.
	''' </summary>
	Public Sub NGSetupPatientChartDemo(Optional ByRef bPatProv As Boolean = False, Optional ByVal bSlidingFee As Boolean = False)

		'--------------------------------------------------------------------------------
		'   Description:
		'       This function creates the array of columns then executes them
		'
		'   Parameters:
		'   bPatProv - Boolean value determines if a patient's provider information is a filter
		'--------------------------------------------------------------------------------

		Dim i As Integer
		' j walks each array from index 1. A Short covers the largest bound used here, 138.
		Dim j As Short
		' sSql is a single buffer rebuilt for each step and copied into gacTransTS before the next
		' step starts over. Assignments that begin with a plain string rather than "sSql &" are
		' what reset it.
		Dim sSql As String
		Dim sFromDate As String
		Dim sToDate As String
		' Each s..TempTable holds the name GetRptTempTableName returns for a two-letter code. The
		' same string is used in the temp table list, in the SQL steps that create or join that
		' table and in the filters' TempTableSQL, so all three uses must stay in step.
		Dim sFATempTable As String
		Dim sPRTempTable As String
		Dim sFSTempTable As String
		Dim sAPTempTable As String
		Dim sPPTempTable As String
		Dim sPSTempTable As String
		Dim sRFTempTable As String
		Dim sP1TempTable As String
		Dim sP2TempTable As String
		Dim sFromEncDate As String
		Dim sToEncDate As String
		Dim sMPTempTable As String
		Dim sNPTempTable As String
		Dim sPProvTempTable As String
		Dim sSFTempTable As String
		Dim sUSTempTable As String
		Dim sUTTempTable As String
		Dim sUWTempTable As String
		Dim sURTempTable As String
		Dim sUHTempTable As String
		Dim sUBTempTable As String
		Dim sULTempTable As String
		Dim sUETempTable As String
		Dim sUITempTable As String
		Dim sUPTempTable As String
		Dim sUVTempTable As String
		Dim sUCTempTable As String
		Dim sUMTempTable As String
		Dim sUDTempTable As String
		Dim sZITempTable As String

		' Labels from the practice preferences PPCreateChartFormat1–8. Each one captions the
		' report column for user_defined1–8, and a blank or space-only label sets that column's
		' width to -1.
		Dim sUDEF1 As String
		Dim sUDEF2 As String
		Dim sUDEF3 As String
		Dim sUDEF4 As String
		Dim sUDEF5 As String
		Dim sUDEF6 As String
		Dim sUDEF7 As String
		Dim sUDEF8 As String

		' Text for step 3, filled only for the sliding-fee report.
		Dim sSQLb1 As String = String.Empty

		' initialize variables 
		sFromDate = String.Empty
		sToDate = String.Empty
		sFromEncDate = String.Empty
		sToEncDate = String.Empty
		sUDEF1 = String.Empty
		sUDEF2 = String.Empty
		sUDEF3 = String.Empty
		sUDEF4 = String.Empty
		sUDEF5 = String.Empty
		sUDEF6 = String.Empty
		sUDEF7 = String.Empty
		sUDEF8 = String.Empty

		sPPTempTable = String.Empty
		sPSTempTable = String.Empty
		sNPTempTable = String.Empty
		sRFTempTable = String.Empty
		sFSTempTable = String.Empty
		sAPTempTable = String.Empty
		sPRTempTable = String.Empty
		sP1TempTable = String.Empty
		sP2TempTable = String.Empty
		sMPTempTable = String.Empty
		sPProvTempTable = String.Empty
		sSFTempTable = String.Empty
		sUSTempTable = String.Empty
		sUTTempTable = String.Empty
		sUWTempTable = String.Empty
		sURTempTable = String.Empty
		sUHTempTable = String.Empty
		sUBTempTable = String.Empty
		sULTempTable = String.Empty
		sUETempTable = String.Empty
		sUITempTable = String.Empty
		sUPTempTable = String.Empty
		sUVTempTable = String.Empty
		sUCTempTable = String.Empty
		sUMTempTable = String.Empty
		sUDTempTable = String.Empty
		sZITempTable = String.Empty

		' Captions for ud_demo1–14, read from enterprise preferences while the columns are built.
		' An empty value falls back to the raw column name and width -1.
		Dim sUDemo1Hdr As String = String.Empty
		Dim sUDemo2Hdr As String = String.Empty
		Dim sUDemo3Hdr As String = String.Empty
		Dim sUDemo4Hdr As String = String.Empty
		Dim sUDemo5Hdr As String = String.Empty
		Dim sUDemo6Hdr As String = String.Empty
		Dim sUDemo7Hdr As String = String.Empty
		Dim sUDemo8Hdr As String = String.Empty
		Dim sUDemo9Hdr As String = String.Empty
		Dim sUDemo10Hdr As String = String.Empty
		Dim sUDemo11Hdr As String = String.Empty
		Dim sUDemo12Hdr As String = String.Empty
		Dim sUDemo13Hdr As String = String.Empty
		Dim sUDemo14Hdr As String = String.Empty

		sUDEF1 = gcODBC.GetPracticePref(PreferenceKeyID.PPCreateChartFormat1, False)
		sUDEF2 = gcODBC.GetPracticePref(PreferenceKeyID.PPCreateChartFormat2, False)
		sUDEF3 = gcODBC.GetPracticePref(PreferenceKeyID.PPCreateChartFormat3, False)
		sUDEF4 = gcODBC.GetPracticePref(PreferenceKeyID.PPCreateChartFormat4, False)
		sUDEF5 = gcODBC.GetPracticePref(PreferenceKeyID.PPCreateChartFormat5, False)
		sUDEF6 = gcODBC.GetPracticePref(PreferenceKeyID.PPCreateChartFormat6, False)
		sUDEF7 = gcODBC.GetPracticePref(PreferenceKeyID.PPCreateChartFormat7, False)
		sUDEF8 = gcODBC.GetPracticePref(PreferenceKeyID.PPCreateChartFormat8, False)

		Dim strHomeless_Label As String
		' Only tested for being empty. A non-empty value gives the uds_… description columns fixed
		' captions and width 0, and an empty one gives them their raw column names and width -1.
		' The preference text itself never appears in the report.
		strHomeless_Label = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPHomelessDWLabel, False)

		' First day of the current database month. The first six characters of the YYYYMMDD server
		' date are kept and "01" appended, so YYYYMMDD becomes YYYYMM01.
		sFromDate = String.Concat(Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6), "01")
		' With sFromDate this forms the default range of the Create Date and Prov Eff Date
		' filters.
		sToDate = MMGetReportMonthEnd(sFromDate)

		' January 1 of the current year (first four characters plus "0101"), the start of the Enc
		' Date default range.
		sFromEncDate = String.Concat(Left(gcODBC.DBGetDateTime("YYYYMMDD"), 4), "0101")
		' The end is built from sFromDate, not sFromEncDate, so both Enc Date filters default from
		' January 1 through the same value as sToDate.
		sToEncDate = MMGetReportMonthEnd(sFromDate)

		'Get temp tables and content tables setup

		ReDim gacTempTbls(28)
		' Slot 0 is never filled; every array in this routine is used from index 1. The 28 slots
		' fit the longest list, which is reached when both flags are set.
		For j = 1 To UBound(gacTempTbls)
			gacTempTbls(j) = New BelraVo
		Next
		' Names are fetched for every code, including the sliding-fee ones, whatever the flags
		' are. Only the tables entered in gacTempTbls below and the SQL that names them make use
		' of them.
		sFATempTable = gcReportMisc.GetRptTempTableName("FA")

		sPRTempTable = gcReportMisc.GetRptTempTableName("PR")

		sPPTempTable = gcReportMisc.GetRptTempTableName("PP")

		sFSTempTable = gcReportMisc.GetRptTempTableName("FS")

		'temp table with attending providers
		sAPTempTable = gcReportMisc.GetRptTempTableName("AP")

		'temp table with referring providers
		sRFTempTable = gcReportMisc.GetRptTempTableName("RF")

		'temp table with rendering providers
		sP1TempTable = gcReportMisc.GetRptTempTableName("P1")

		'temp table with referring providers 2
		sP2TempTable = gcReportMisc.GetRptTempTableName("P2")

		'temp table with patient status
		sPSTempTable = gcReportMisc.GetRptTempTableName("PS")

		'temp table for marketing plans
		sMPTempTable = gcReportMisc.GetRptTempTableName("MP")

		'temp tables for Sliding Fee Schedule
		sUSTempTable = gcReportMisc.GetRptTempTableName("US")
		sUTTempTable = gcReportMisc.GetRptTempTableName("UT")
		sUWTempTable = gcReportMisc.GetRptTempTableName("UW")
		sURTempTable = gcReportMisc.GetRptTempTableName("UR")
		sUHTempTable = gcReportMisc.GetRptTempTableName("UH")
		sUBTempTable = gcReportMisc.GetRptTempTableName("UB")
		sULTempTable = gcReportMisc.GetRptTempTableName("UL")
		sUETempTable = gcReportMisc.GetRptTempTableName("UE")
		sUITempTable = gcReportMisc.GetRptTempTableName("UI")
		sUPTempTable = gcReportMisc.GetRptTempTableName("UP")
		sUVTempTable = gcReportMisc.GetRptTempTableName("UV")
		sUCTempTable = gcReportMisc.GetRptTempTableName("UC")
		sUMTempTable = gcReportMisc.GetRptTempTableName("UM")
		sUDTempTable = gcReportMisc.GetRptTempTableName("UD")
		sZITempTable = gcReportMisc.GetRptTempTableName("ZI")
		sSFTempTable = gcReportMisc.GetRptTempTableName("SF")

		'temp table for notification preferences
		sNPTempTable = gcReportMisc.GetRptTempTableName("NP")

		'the table for patient provider and provider_mstr form assigned providers will join together in this table
		If bPatProv = True Then
			' When bPatProv is False the PA name stays empty; it is referenced only inside other
			' bPatProv branches.
			sPProvTempTable = gcReportMisc.GetRptTempTableName("PA")
		End If

		'Setup table array

		i = 1

		With gacTempTbls(i)
			.TempTblName = sFSTempTable
			.TempTblType = 1
			.TempTblAll = True
		End With
		i = i + 1

		With gacTempTbls(i)
			.TempTblName = sFATempTable
			.TempTblType = 1
			.TempTblAll = True
		End With
		i = i + 1

		With gacTempTbls(i)
			.TempTblName = sAPTempTable
			.TempTblType = 2
			.TempTblAll = True
		End With
		i = i + 1

		With gacTempTbls(i)
			.TempTblName = sPPTempTable
			.TempTblType = 21
			.TempTblAll = True
		End With
		i = i + 1

		' PR is the only entry with TempTblAll False. The practice filter joins step 2 to it by
		' practice_id, and steps 93 and 94 join it the same way.
		With gacTempTbls(i)
			.TempTblName = sPRTempTable
			.TempTblType = 6
			.TempTblAll = False
		End With
		i = i + 1

		' P1 and P2 are listed but no filter field or SQL step here joins them.
		With gacTempTbls(i)
			.TempTblName = sP1TempTable
			.TempTblType = 43
			.TempTblAll = True
		End With
		i = i + 1

		With gacTempTbls(i)
			.TempTblName = sP2TempTable
			.TempTblType = 44
			.TempTblAll = True
		End With
		i = i + 1

		With gacTempTbls(i)
			.TempTblName = sPSTempTable
			.TempTblType = 48
			.TempTblAll = True
		End With
		i = i + 1

		With gacTempTbls(i)
			.TempTblName = sMPTempTable
			.TempTblType = 67
			.TempTblAll = True
		End With
		i = i + 1

		'RF must be after P1 so Sliding Fee Schedules works correctly
		With gacTempTbls(i)
			.TempTblName = sRFTempTable
			.TempTblType = 18
			.TempTblAll = True
		End With


		'temp table with sliding fee schedules
		If bSlidingFee Then
			' From here each optional entry increments i before writing, because the RF entry
			' above left i on its own slot. Ten fixed entries, sixteen for sliding fee, one for PA
			' and the final NP give 28 at most, which is the size allocated above.
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sUSTempTable
				.TempTblType = 77
				.TempTblAll = True
			End With
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sUTTempTable
				.TempTblType = 78
				.TempTblAll = True
			End With
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sUWTempTable
				.TempTblType = 79
				.TempTblAll = True
			End With
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sURTempTable
				.TempTblType = 80
				.TempTblAll = True
			End With
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sUHTempTable
				.TempTblType = 81
				.TempTblAll = True
			End With
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sUBTempTable
				.TempTblType = 82
				.TempTblAll = True
			End With
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sULTempTable
				.TempTblType = 83
				.TempTblAll = True
			End With
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sUETempTable
				.TempTblType = 84
				.TempTblAll = True
			End With
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sUITempTable
				.TempTblType = 85
				.TempTblAll = True
			End With
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sUPTempTable
				.TempTblType = 86
				.TempTblAll = True
			End With
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sUVTempTable
				.TempTblType = 87
				.TempTblAll = True
			End With
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sUCTempTable
				.TempTblType = 88
				.TempTblAll = True
			End With
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sUMTempTable
				.TempTblType = 89
				.TempTblAll = True
			End With
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sUDTempTable
				.TempTblType = 90
				.TempTblAll = True
			End With
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sZITempTable
				.TempTblType = 91
				.TempTblAll = True
			End With

			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sSFTempTable
				.TempTblType = 72
				.TempTblAll = True
			End With
		End If

		' PA takes the slot after the sliding-fee entries, or directly after RF when bSlidingFee
		' is False.
		If bPatProv = True Then
			i = i + 1
			With gacTempTbls(i)
				.TempTblName = sPProvTempTable
				.TempTblType = 66
				.TempTblAll = True
			End With
		End If

		' NP is always last. Step 103 creates it, and steps 104–111 fill it and read it.
		i = i + 1
		With gacTempTbls(i)
			.TempTblName = sNPTempTable
			.TempTblType = 1
			.TempTblAll = True
		End With

		' Trims the list to the slots filled: 11 with neither flag, 27 with bSlidingFee alone, 12
		' with bPatProv alone and 28 with both.
		ReDim Preserve gacTempTbls(i)


		'Set up Transaction table array

		ReDim gacTransTS(112)

		'paramarray of the default/none value for the filter
		ReDim gayFilterSQLType(112)


		' gacTransTS and gayFilterSQLType are parallel, 112 slots each, and every step gets a
		' fresh object and the default 1. Step indexes are fixed because the columns' SQLStatement
		' strings name them (for example "22,23" for guar_name), so a step cannot move without
		' updating those lists.
		For j = 1 To UBound(gacTransTS)
			gacTransTS(j) = New MITAREXTransTSType
			gayFilterSQLType(j) = 1
		Next j

		' Step 2 is the INSERT that reads patient and person directly, and most filters attach to
		' it. It is the only step given 35.
		gayFilterSQLType(2) = 35


		' Step 1 creates the staging table. enc_nbr, enc_days, last_billable_timestamp,
		' lst_enc_location_id, the patient status ids and pat_race_desc are filled by steps 5–8.
		' The family-income, verify and head-of-household name columns exist here but no step
		' fills them in this table.
		sSql = gcODBC.CreateTempTableConversion(sFSTempTable, Nothing) & " (practice_id char(4) not null, med_rec_nbr char(12) null, person_id uniqueidentifier null, first_name varchar(60) null, middle_name varchar(88) null, last_name varchar(60) null, guar_id uniqueidentifier null, guar_type char(1) null, home_phone varchar(10) null, ssn char(9) null, date_of_birth char(8) null, patient_age char(8) null, sex char(1), patient_age_unformatted integer null,patient_age_in_months integer null, address_line_1 varchar(55) null, address_line_2 varchar(55) null, city varchar(35) null, state char(3) null, zip char(9) null, marital_status char(1) null, user_defined1 varchar(40) null, user_defined2 varchar(40) null, user_defined3 varchar(40) null, user_defined4 varchar(40) null, primary_phys_id uniqueidentifier null, primary_phys_name varchar(75) null, country_id uniqueidentifier null, county_id uniqueidentifier null, rendering_prov_id uniqueidentifier null, co_managed_prov_id uniqueidentifier null, mrkt_plan_id uniqueidentifier null, mrkt_source_id uniqueidentifier null, mrkt_source_type integer null, mrkt_comments varchar(255) null, mrkt_details varchar(255) null, relation_code char(3) null, day_phone char(10) null, day_phone_ext varchar(10) null, email_address char(80) null, expired_ind char(1) null, expired_date char(8) null, privacy_notice_issued char(8) null, " & _
		" privacy_notice_received char(8) null,privacy_notice_code_id uniqueidentifier null, privacy_notice_notes varchar(255) null, contact_person_id uniqueidentifier null, print_stmt_ind char(1) null, last_letter_date char(8) null, referring_prov_id uniqueidentifier null, last_print_statement_date char(8) null, prior_last_name varchar(40) null, patient_status_id uniqueidentifier null, patient_status_rsn_chng_id uniqueidentifier null, pat_race_desc varchar(255), pat_lang_desc varchar(100), pat_religion_desc varchar(100), pat_church_desc varchar(100), uds_homeless_status_id uniqueidentifier, uds_migrant_worker_status_id uniqueidentifier, " & _
		" uds_language_barrier_id uniqueidentifier, uds_primary_med_coverage_id uniqueidentifier, create_timestamp datetime, external_id varchar(80) null, "

		' sliding_fee_id, slidingfee_eff_date, slidingfee_exp_date and max_slide_create_timestamp
		' come from the adjustment log in step 2 only for the sliding-fee report without bPatProv;
		' otherwise they are inserted as null.
		sSql = sSql & "contact_pref_desc varchar(50) null, home_phone_comment varchar(50) null, day_phone_comment varchar(50) null, alt_phone_comment varchar(50) null," &
						"sec_home_phone_comment varchar(50) null, email_address_comment varchar(50) null, home_phone_seq int null, day_phone_seq int null, alt_phone_seq int null," &
						"sec_home_phone_seq int null, email_address_seq int null, alt_phone char(10) null, alt_phone_ext char(5) null, sec_home_phone char(10) null, person_nbr char(12) null, " &
						"pat_prov_id uniqueidentifier, pat_prov_nbr int, prov_eff_date char(8), prov_exp_date char(8), prov_exp_reason_id uniqueidentifier, enc_nbr numeric, enc_days numeric, " &
						"user_defined5 varchar(40) null, user_defined6 varchar(40) null, user_defined7 varchar(40) null, user_defined8 varchar(40) null, smoker_ind char(1) null, veteran_ind char(1) null, " &
						"uds_pub_hsng_pri_care_id uniqueidentifier, uds_school_hlth_ctr_id uniqueidentifier, last_billable_timestamp datetime, community_code_id uniqueidentifier, " &
						" ethnicity_id uniqueidentifier, uds_tribal_affiliation_id uniqueidentifier, uds_blood_quantum_id uniqueidentifier, uds_veteran_status char(1) null, sliding_fee_id uniqueidentifier null, sliding_fee_desc_80 varchar(80) null, family_size_nbr smallint null, family_annual_income numeric null, refused_to_report_ind varchar(1) null, verify_date char(8) null, slidingfee_eff_date char(8) null, slidingfee_exp_date char(8) null, head_of_household_id uniqueidentifier, hoh_first_name varchar(60) null, hoh_middle_name varchar(88) null, hoh_last_name varchar(60) null, uds_ihs_elig_status_id uniqueidentifier, uds_tribal_class_id uniqueidentifier, uds_decendancy_id uniqueidentifier, uds_consent_to_treat_date char(8) null, primary_dental_prov_id uniqueidentifier null, mothers_maiden_name varchar(60) null, primary_dental_prov_name varchar(75) null, cell_phone varchar(10) null, lst_enc_location_id uniqueidentifier null, max_slide_create_timestamp datetime null, pat_ethnicity_desc varchar(100), " '--R76471 Cell Phone
		' portal_enrollment starts as 'Not Enrolled' from step 2. notification_preferences stays
		' null in this table and is set only in the final table, by step 111.
		sSql = sSql & " portal_enrollment varchar(40) null" ' US 8808 - Added two columns for email
		sSql = sSql & " , notification_preferences varchar(70) " ' US 8808 - Added two columns for email
		' Closes the column list and appends the clause from CreateTempTableOnCommitPreserveRows,
		' which every temp table created here uses.
		sSql = sSql & " ) " & gcODBC.CreateTempTableOnCommitPreserveRows()

		gacTransTS(1).Sql = sSql

		' The INSERT column list and the SELECT list are matched by position. A column added to
		' one must go at the same place in the other, including the tail that each branch below
		' appends. per.date_of_birth is selected twice, so date_of_birth and patient_age both
		' receive the raw date.
		sSql = "INSERT into " & sFSTempTable & "(practice_id, med_rec_nbr, person_id, first_name, middle_name, last_name, guar_id, guar_type, home_phone, ssn, date_of_birth, patient_age, sex, address_line_1, address_line_2, city, state, zip, marital_status, user_defined1, user_defined2, user_defined3, user_defined4, user_defined5, user_defined6, user_defined7, user_defined8, primary_phys_id, primary_phys_name, rendering_prov_id, country_id, county_id, co_managed_prov_id, mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, relation_code, day_phone, day_phone_ext, email_address, expired_ind, expired_date, privacy_notice_issued, privacy_notice_received, privacy_notice_notes, privacy_notice_code_id, contact_person_id, print_stmt_ind, last_letter_date, referring_prov_id, last_print_statement_date, prior_last_name, pat_lang_desc, pat_religion_desc, pat_church_desc, uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, create_timestamp, " & _
		"contact_pref_desc, home_phone_comment, day_phone_comment, alt_phone_comment, sec_home_phone_comment, email_address_comment, home_phone_seq, day_phone_seq, alt_phone_seq, sec_home_phone_seq, email_address_seq, alt_phone, alt_phone_ext, sec_home_phone, person_nbr, smoker_ind, veteran_ind, uds_pub_hsng_pri_care_id, uds_school_hlth_ctr_id, head_of_household_id, community_code_id, " & _
						"ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_veteran_status, " & _
						"uds_ihs_elig_status_id, uds_tribal_class_id, uds_decendancy_id, uds_consent_to_treat_date, primary_dental_prov_id, mothers_maiden_name, " &
						"primary_dental_prov_name, cell_phone, " '--R76471 Cell Phone

		' middle_name becomes the middle name plus the nickname in parentheses when a nickname is
		' present: middle M with nickname N gives "M (N)". Otherwise it is the middle name or ''.
		' Each *_seq value is the position (1–5) of that contact's letter (H, D, A, S, E) in
		' contact_seq, set only when the matching phone or email is non-blank. contact_seq 'DH'
		' with a home phone gives home_phone_seq 2, and a blank home phone gives NULL.
		sSql = sSql & _
		"patient_age_unformatted, " & _
							"patient_age_in_months, pat_prov_id, pat_prov_nbr, prov_eff_date, prov_exp_date, prov_exp_reason_id, sliding_fee_id, " & _
						"slidingfee_eff_date, slidingfee_exp_date, max_slide_create_timestamp, pat_ethnicity_desc, portal_enrollment) " & _
						"SELECT distinct pt.practice_id, pt.med_rec_nbr, per.person_id, per.first_name, CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'')" & gcODBC.GetDBConcat() & "' ('" & gcODBC.GetDBConcat() & "isnull(per.nickname,'')" & gcODBC.GetDBConcat() & "')' else isnull(per.middle_name,'') end, per.last_name, pt.guar_id, pt.guar_type, per.home_phone, per.ssn, per.date_of_birth, per.date_of_birth, per.sex, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.marital_status, " & _
		"pt.user_defined1, pt.user_defined2, pt.user_defined3, pt.user_defined4, pt.user_defined5, pt.user_defined6, pt.user_defined7, pt.user_defined8, per.primarycare_prov_id, per.primarycare_prov_name, pt.rendering_prov_id, per.country_id, per.county_id, pt.co_managed_prov_id, pt.mrkt_plan_id, pt.mrkt_source_id, pt.mrkt_source_type, pt.mrkt_comments, pt.mrkt_details, rel.relation_code, per.day_phone, " & _
						"per.day_phone_ext, per.email_address, expired_ind, expired_date, pt.privacy_notice_issued, pt.privacy_notice_received,pt.privacy_notice_notes, pt.privacy_notice_code_id, " & _
						"pt.contact_person_id, pt.print_stmt_ind, pt.last_letter_date, pt.referring_prov_id, pt.last_print_statement_date, " & _
						"per.prior_last_name, per.language, per.religion, per.church, per.uds_homeless_status_id, per.uds_migrant_worker_status_id, per.uds_language_barrier_id, per.uds_primary_med_coverage_id, pt.create_timestamp, " & _
						"per.contact_pref_desc, per.home_phone_comment, per.day_phone_comment, per.alt_phone_comment, per.sec_home_phone_comment, per.email_address_comment," & _
						"CASE WHEN (SUBSTRING(contact_seq,1,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 1 " & _
						"WHEN (SUBSTRING(contact_seq,2,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 2 " & _
						"WHEN (SUBSTRING(contact_seq,3,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 3 " & _
						"WHEN (SUBSTRING(contact_seq,4,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 4 " & _
						"WHEN (SUBSTRING(contact_seq,5,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 5 ELSE NULL END, " & _
						"CASE WHEN (SUBSTRING(contact_seq,1,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 1 " & _
						"WHEN (SUBSTRING(contact_seq,2,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 2 " & _
						"WHEN (SUBSTRING(contact_seq,3,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 3 " & _
						"WHEN (SUBSTRING(contact_seq,4,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 4 " & _
						"WHEN (SUBSTRING(contact_seq,5,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 5 ELSE NULL END," & _
						"CASE WHEN (SUBSTRING(contact_seq,1,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 1 " & _
						"WHEN (SUBSTRING(contact_seq,2,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 2 " & _
						"WHEN (SUBSTRING(contact_seq,3,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 3 " & _
						"WHEN (SUBSTRING(contact_seq,4,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 4 " & _
						"WHEN (SUBSTRING(contact_seq,5,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 5 ELSE NULL END," & _
						"CASE WHEN (SUBSTRING(contact_seq,1,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 1 " & _
						"WHEN (SUBSTRING(contact_seq,2,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 2 " & _
						"WHEN (SUBSTRING(contact_seq,3,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 3 " & _
						"WHEN (SUBSTRING(contact_seq,4,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 4 " & _
						"WHEN (SUBSTRING(contact_seq,5,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 5 ELSE NULL END," & _
						"CASE WHEN (SUBSTRING(contact_seq,1,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 1 " & _
						"WHEN (SUBSTRING(contact_seq,2,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 2 " & _
						"WHEN (SUBSTRING(contact_seq,3,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 3 " & _
						"WHEN (SUBSTRING(contact_seq,4,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 4 " & _
						"WHEN (SUBSTRING(contact_seq,5,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 5 ELSE NULL END, " & _
						"per.alt_phone, per.alt_phone_ext, per.sec_home_phone, per.person_nbr, smoker_ind, veteran_ind, per.uds_pub_hsng_pri_care_id, per.uds_school_hlth_ctr_id, head_of_household_id, per.community_code_id, " & _
						" per.ethnicity_id, per.uds_tribal_affiliation_id, per.uds_blood_quantum_id, per.uds_veteran_status, " & _
						" per.uds_ihs_elig_status_id, per.uds_tribal_class_id, per.uds_decendancy_id, per.uds_consent_to_treat_date, per.primary_dental_prov_id, per.mothers_maiden_name, " & _
						"per.primary_dental_prov_name, per.cell_phone, " '--R76471 Cell Phone

		' Whole years into patient_age_unformatted. Oracle floors months-between divided by 12.
		' SQL Server counts year boundaries and subtracts 1 while the birth month-day, read as
		' month*100+day, is still ahead of today's. A birth on 10/20 gives 1020 and today 3/15
		' gives 315, so 30 boundaries yield 29.
		If gcODBC.DBMS = ODBCDBMS_ORACLE Then
			sSql = sSql & "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12)), "
		Else
			sSql = sSql & "DATEDIFF(YY, date_of_birth, getdate()) - CASE WHEN( (MONTH(date_of_birth)*100 + DAY(date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END,"
		End If
		' Age in whole months. Oracle floors months-between. SQL Server counts month boundaries
		' minus 1 when the birth day-of-month is later than today's. Born on the 20th, today
		' the 5th, three boundaries gives 2.
		If gcODBC.DBMS = ODBCDBMS_ORACLE Then
			sSql = sSql & " FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))), "
		Else
			sSql = sSql & " DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END, "
		End If

		' With bPatProv, the LEFT JOIN to patient_provider yields one row per provider assignment.
		' A patient with three assignments inserts three rows, and one with none inserts a single
		' row with null provider fields. DISTINCT removes only identical rows.
		If bPatProv Then
			' The eleven tail values fill pat_prov_id through portal_enrollment. The four
			' sliding-fee slots are null here even when bSlidingFee is also set, although the
			' sliding-fee joins below still restrict the rows.
			sSql = sSql & " pp.provider_id, pp.ud_pat_prov_nbr, pp.eff_date, pp.exp_date, pp.reason_exp_id, null, null, null, null, per.ethnicity, 'Not Enrolled' "
			sSql = sSql & " FROM patient pt INNER JOIN person per ON pt.person_id = per.person_id " & _
							  " LEFT OUTER JOIN person_relationship rel ON pt.person_id = rel.related_person_id and pt.guar_id = rel.person_id " & _
							  " LEFT OUTER JOIN patient_provider pp ON pt.person_id = pp.person_id and pt.practice_id = pp.practice_id "
		Else
			' The sliding-fee report takes the schedule id, its dates and the log row's
			' create_timestamp from sfa, the adjustment-log alias joined below. The no-flag branch
			' inserts nulls into the same nine slots.
			If bSlidingFee = True Then
				sSql = sSql & " NULL, NULL, NULL, NULL, NULL, sfa.sliding_fee_id, sfa.eff_date, sfa.exp_date, sfa.create_timestamp, per.ethnicity , 'Not Enrolled' "
			Else
				sSql = sSql & " NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, per.ethnicity, 'Not Enrolled' "
			End If
			' person_relationship supplies relation_code only where the guarantor is recorded as
			' related to the patient; otherwise the code stays null.
			sSql = sSql & " FROM patient pt INNER JOIN person per ON pt.person_id = per.person_id " & _
							  " LEFT OUTER JOIN person_relationship rel ON pt.person_id = rel.related_person_id and pt.guar_id = rel.person_id "
		End If

		' The inner joins keep only patients with a billable encounter that has a posted
		' transaction in batch 'SADJ' and an adjustment-log row with action 'O'. Each matching log
		' row produces its own row, so one patient can insert several, and step 3 then trims them.
		If bSlidingFee = True Then
			sSql = sSql & " INNER JOIN patient_encounter pe on pt.practice_id = pe.practice_id and pt.person_id = pe.person_id and pe.billable_ind = 'Y' ^1 "
			sSql = sSql & " INNER JOIN transactions tr on pe.practice_id = tr.practice_id and pe.enc_id = tr.source_id and tr.post_ind = 'Y' and tr.batch_nbr = 'SADJ' "
			sSql = sSql & " INNER JOIN sliding_fee_adjustment_log sfa on pe.practice_id = sfa.practice_id and pe.enc_id = sfa.enc_id and sfa.sliding_fee_action = 'O' "
		End If

		gacTransTS(2).Sql = sSql

		If bSlidingFee Then
			' Step 3 keeps, per practice and person, only the rows carrying the latest
			' max_slide_create_timestamp. Rows tied on that timestamp all remain, and a NULL
			' timestamp never compares less, so those rows stay too. Without sliding fee the
			' step is empty.
			sSQLb1 = "delete from a from " & sFSTempTable & "  a join (select practice_id, person_id, max(max_slide_create_timestamp) max_sf_ts from " & sFSTempTable & " group by practice_id, person_id having count(*) > 1) as b on a.practice_id = b.practice_id and a.person_id = b.person_id and a.max_slide_create_timestamp < b.max_sf_ts"
		Else
			sSQLb1 = vbNullString
		End If
		gacTransTS(3).Sql = sSQLb1

		' Step 4 overwrites primary_phys_name, first copied from person.primarycare_prov_name,
		' with the provider master description. It must run before step 19 copies the table,
		' because the primary physician filter matches this column at that step.
		sSql = "UPDATE " & sFSTempTable & " " & _
					 "SET primary_phys_name = pm.description " & _
					 "FROM provider_mstr pm WHERE " & sFSTempTable & ".primary_phys_id = pm.provider_id and " & sFSTempTable & ".primary_phys_id is not null "

		' SET lists in the UPDATE ... FROM statements are separated by ~ instead of commas, and
		' OracleUpdateStatementConversion receives that marker with each statement. Its result is
		' what gets stored.
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

		gacTransTS(4).Sql = sSql

		'updated with patient status & temp tables
		sSql = "UPDATE " & sFSTempTable & " " & _
											   "SET patient_status_id = ps.patient_status_id~ patient_status_rsn_chng_id = ps.patient_status_rsn_chng_id " & _
											   "FROM patient_status ps WHERE " & sFSTempTable & ".practice_id = ps.practice_id AND " & sFSTempTable & ".person_id = ps.person_id"
		' Step 5 copies the current status and change reason from patient_status. Patients without
		' a row keep nulls, and the patient status filter joins on this id at step 19.
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(5).Sql = sSql

		' Step 6 picks each patient's most recent billable encounter number. SQL Server uses TOP 1
		' ordered by billable_timestamp descending and matches practice and person. The Oracle
		' form matches person only and, among encounters sharing the latest timestamp, keeps the
		' highest enc_nbr. With no billable encounter, enc_nbr becomes null.
		If gcODBC.DBMS = ODBCDBMS_MSSQL Then
			If bSlidingFee = True Then
				sSql = "UPDATE " & sFSTempTable & " " & _
				   "SET enc_nbr = (SELECT top 1 enc_nbr FROM patient_encounter pe WHERE " & sFSTempTable & ".practice_id = pe.practice_id and " & sFSTempTable & ".person_id = pe.person_id and pe.billable_ind = 'Y'   ^1 ORDER BY billable_timestamp desc) "
			Else
				sSql = "UPDATE " & sFSTempTable & " " &
				   "SET enc_nbr = (SELECT top 1 enc_nbr FROM patient_encounter pe WHERE " & sFSTempTable & ".practice_id = pe.practice_id and " & sFSTempTable & ".person_id = pe.person_id and pe.billable_ind = 'Y' ORDER BY billable_timestamp desc) "
			End If
		Else
			sSql = "UPDATE " & sFSTempTable & " "
			sSql = sSql & "SET enc_nbr =  " & _
							"( " & _
								"SELECT MAX(enc_nbr) KEEP (DENSE_RANK FIRST ORDER BY billable_timestamp desc) " & _
								"FROM patient_encounter pe " & _
								"WHERE pe.person_id = " & sFSTempTable & ".person_id " & _
								"AND pe.billable_ind = 'Y'" & _
							") "

		End If
		gacTransTS(6).Sql = sSql

		' Step 7 reads the encounter chosen by step 6, so it must follow it. enc_days is the
		' absolute day difference minus 1, so a last billable encounter 10 days ago gives 9. A
		' null enc_nbr matches nothing and leaves all three values null.
		sSql = "UPDATE " & sFSTempTable & " "
		sSql = sSql & "SET lst_enc_location_id = pe.location_id, enc_days = (abs(" & gcODBC.GetDBDateDiff("d", "getdate()", "billable_timestamp", "") & ") - 1), " &
			"last_billable_timestamp = pe.billable_timestamp " &
			"FROM patient_encounter pe " &
			"WHERE " & sFSTempTable & ".practice_id = pe.practice_id and " & sFSTempTable & ".enc_nbr = pe.enc_nbr "

		gacTransTS(7).Sql = sSql

		'patient race 
		sSql = "UPDATE " & sFSTempTable & " " &
			"SET pat_race_desc =  dbo.fn_get_person_race(" & sFSTempTable & ".person_id)"

		' Step 8 fills pat_race_desc by calling dbo.fn_get_person_race once per staged row; the
		' statement has no FROM clause.
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(8).Sql = sSql

		' Steps 9 through 17 hold empty text, which keeps the final-table steps at the fixed
		' indexes from 18 onward that the SQLStatement lists name.
		gacTransTS(9).Sql = String.Empty
		gacTransTS(10).Sql = String.Empty
		gacTransTS(11).Sql = String.Empty
		gacTransTS(12).Sql = String.Empty
		gacTransTS(13).Sql = String.Empty
		gacTransTS(14).Sql = String.Empty
		gacTransTS(15).Sql = String.Empty
		gacTransTS(16).Sql = String.Empty
		gacTransTS(17).Sql = String.Empty

		' Step 18 creates the final table. Beyond the staging columns it adds the description
		' columns that later steps fill. med_rec_term_digit is char(14), exactly two plus the
		' twelve characters of med_rec_nbr.
		sSql = gcODBC.CreateTempTableConversion(sFATempTable, Nothing) & " (practice_id char(4) not null, practice_name varchar(40) null, med_rec_nbr char(12) null, " &
			   "person_id uniqueidentifier null, first_name varchar(60) null, " &
			   "middle_name varchar(88) null, last_name varchar(60) null, " &
			   "guar_id uniqueidentifier null, guar_type char(1) null, " &
			   "guar_name varchar(215) null, relation_desc varchar(100) null, " &
			   "home_phone varchar(10) null, ssn char(9) null, " &
			   "date_of_birth char(8) null, patient_age char(8) null, " &
			   "sex char(1), sex_desc varchar(30) null, " &
			   "address_line_1 varchar(55) null, address_line_2 varchar(55) null, " &
			   "city varchar(35) null, state char(3) null, " &
			   "zip char(9) null, " &
			   "marital_status char(1) null, marital_desc varchar(100) null, " &
			   "user_defined1 varchar(40) null, user_defined2 varchar(40) null, user_defined3 varchar(40) null, user_defined4 varchar(40) null, " &
			   "primary_phys_name varchar(75) null, country_id uniqueidentifier null, " &
			   "country_desc varchar(100) null, " &
			   "rendering_prov_id uniqueidentifier null, rendering_phys_name varchar(75) null, " &
			   "county_id uniqueidentifier null, county_desc varchar(100), " &
			   "primary_phys_id uniqueidentifier null, co_managed_prov_id uniqueidentifier null, " &
			   "co_phys_last_name varchar(25) null, co_phys_middle_name varchar(25) null, co_phys_first_name varchar(25) null, " &
			   "mrkt_plan_id uniqueidentifier null, " &
			   "mrkt_source_id uniqueidentifier null, mrkt_source_type integer null, " &
			   "mrkt_comments varchar(255) null, mrkt_details varchar(255) null, " &
			   "marketing_desc varchar(40) null, mrkt_plan uniqueidentifier null, " &
			   "marketing_plan_desc varchar(100) null, " &
			   "relation_code char(3) null, day_phone char(10) null, " &
			   "day_phone_ext varchar(10) null, email_address char(80) null, " & _
			   "med_rec_term_digit char(14) null, expired_ind char(1) null, " &
			   "expired_date char(8) null, " &
			   "task_count integer null, "

		' ud_demo1–14 come in id/description pairs. Step 41 copies the ids from person_ud, and
		' steps 42–51 and 95–98 look up the descriptions.
		sSql = sSql & "patient_status_id uniqueidentifier null, patient_status_desc varchar(40), patient_status_rsn_chng_id uniqueidentifier null, " &
			   "patient_status_reason_desc varchar(100) null, " &
			   "ud_demo1_id uniqueidentifier null, ud_demo1 varchar(100) null, " &
			   "ud_demo2_id uniqueidentifier null, ud_demo2 varchar(100) null, " &
			   "ud_demo3_id uniqueidentifier null, ud_demo3 varchar(100) null, " &
			   "ud_demo4_id uniqueidentifier null, ud_demo4 varchar(100) null, " &
			   "ud_demo5_id uniqueidentifier null, ud_demo5 varchar(100) null, " &
			   "ud_demo6_id uniqueidentifier null, ud_demo6 varchar(100) null, " &
			   "ud_demo7_id uniqueidentifier null, ud_demo7 varchar(100) null, " &
			   "ud_demo8_id uniqueidentifier null, ud_demo8 varchar(100) null, " &
			   "ud_demo9_id uniqueidentifier null, ud_demo9 varchar(100) null, " &
			   "ud_demo10_id uniqueidentifier null, ud_demo10 varchar(100) null, " &
			   "ud_demo11_id uniqueidentifier null, ud_demo11 varchar(100) null, " &
			   "ud_demo12_id uniqueidentifier null, ud_demo12 varchar(100) null, " &
			   "ud_demo13_id uniqueidentifier null, ud_demo13 varchar(100) null, " &
			   "ud_demo14_id uniqueidentifier null, ud_demo14 varchar(100) null, " &
			   "provider_subgrp1_id uniqueidentifier null, provider_subgrp1_desc varchar(100) null, " &
			   "provider_subgrp2_id uniqueidentifier null, provider_subgrp2_desc varchar(100) null, " &
			   "privacy_notice_issued char(8) null, " &
			   "privacy_notice_received char(8) null, privacy_notice_notes varchar(255) null, " &
			   "privacy_notice_code_id uniqueidentifier null, contact_person_id uniqueidentifier null, print_stmt_ind char(1) null, " &
			   "last_letter_date char(8) null, referring_prov_id uniqueidentifier null, last_print_statement_date char(8) null, " &
			   "contact_first_name varchar(60) null, contact_middle_name varchar(25) null, contact_last_name varchar(60) null, " &
			   "referring_prov_name varchar(75) null, privacy_notice_code_desc varchar(100) null, prior_last_name varchar(40) null, " &
			   "pat_race_desc varchar(255), pat_lang_desc varchar(100), pat_religion_desc varchar(100), " &
			   "pat_church_desc varchar(100), " &
			   "uds_homeless_status_id uniqueidentifier, uds_homeless_status_desc varchar(100), " &
			   "uds_migrant_worker_status_id uniqueidentifier, uds_migrant_worker_status_desc varchar(100), " &
			   "uds_language_barrier_id uniqueidentifier, uds_language_barrier_desc varchar(100), " _
			   & "uds_primary_med_coverage_id uniqueidentifier, uds_primary_med_coverage_desc varchar(100), " &
			   "create_timestamp datetime, " &
			   "external_id varchar(80) null, "


		' poverty_pct and poverty_cat belong to step 86, disc_amt and enc_disc_amt to steps 93 and
		' 94, and location_id together with lst_enc_location_name to step 92.
		sSql = sSql & "contact_pref_desc varchar(50) null, home_phone_comment varchar(50) null, day_phone_comment varchar(50) null, alt_phone_comment varchar(50) null," &
						"sec_home_phone_comment varchar(50) null, email_address_comment varchar(50) null, home_phone_seq int null, day_phone_seq int null, alt_phone_seq int null," &
						"sec_home_phone_seq int null, email_address_seq int null, alt_phone char(10) null, alt_phone_ext char(5) null, sec_home_phone char(10) null, person_nbr char(12) null, " &
						"pat_prov_id uniqueidentifier, pat_prov_nbr int, prov_pref_name varchar(30), pat_prov_name varchar(75), prov_eff_date char(8), prov_exp_date char(8), prov_exp_reason_id uniqueidentifier, " &
						"prov_exp_reason varchar(100), prov_specialty varchar(40), enc_days numeric, " &
						"user_defined5 varchar(40) null, user_defined6 varchar(40) null, user_defined7 varchar(40) null, user_defined8 varchar(40) null, smoker_ind char(1) null, veteran_ind char(1) null, employer_desc varchar(40) null, " &
						"uds_pub_hsng_pri_care_id uniqueidentifier, uds_pub_hsng_pri_care_desc varchar(100), uds_school_hlth_ctr_id uniqueidentifier, uds_school_hlth_ctr_desc varchar(100), " &
						"enc_nbr numeric, last_billable_timestamp datetime, community_code_id uniqueidentifier, " &
						"ethnicity_id uniqueidentifier, ethnicity_desc varchar(100), uds_tribal_affiliation_id uniqueidentifier, uds_tribal_affiliation_desc varchar(100), uds_blood_quantum_id uniqueidentifier, uds_blood_quantum_desc varchar(100), uds_veteran_status char(1) null, uds_veteran_status_desc varchar(100), sliding_fee_id uniqueidentifier null, sliding_fee_desc_80 varchar(80) null, family_size_nbr smallint null, family_annual_income numeric null, verify_date char(8) null, slidingfee_eff_date char(8) null, slidingfee_exp_date char(8) null, head_of_household_id uniqueidentifier, hoh_first_name varchar(60) null, hoh_middle_name varchar(88) null, hoh_last_name varchar(60) null, poverty_pct numeric null, poverty_cat varchar(20) null, patient_age_unformatted integer null,patient_age_in_months integer null, uds_ihs_elig_status_id uniqueidentifier, uds_ihs_elig_status_desc varchar(100), uds_tribal_class_id uniqueidentifier, uds_tribal_class_desc varchar(100), uds_decendancy_id uniqueidentifier, uds_decendancy_desc varchar(100), " &
						"uds_consent_to_treat_date varchar(8), uds_community_code_desc varchar(100), enc_count integer null, slide_count integer null, primary_dental_prov_id uniqueidentifier null, mothers_maiden_name varchar(60) null, primary_dental_prov_name varchar(75) null, cell_phone varchar(10) null, refused_to_report_ind char(1) null, lst_enc_location_id uniqueidentifier null, lst_enc_location_name varchar(40) " & "null, disc_amt integer null, enc_disc_amt integer null, pat_ethnicity_desc varchar(100), location_id uniqueidentifier null" '--R76471 Cell
		sSql = sSql & " , portal_enrollment varchar(40) null" ' US 8808 - Added two columns for email
		sSql = sSql & " ,notification_preferences varchar(70) " ' US 8808 - Added two columns for email
		sSql = sSql & ") " & gcODBC.CreateTempTableOnCommitPreserveRows()

		gacTransTS(18).Sql = sSql

		'too many updates found too many records,
		'so I am doing the inserts for effective patient_provider first then
		' updating them with the spec info

		sSql = "INSERT into " & sFATempTable & "(practice_id, med_rec_nbr, person_id, first_name, middle_name, last_name, guar_id, guar_type, home_phone, ssn, date_of_birth, patient_age, sex, address_line_1, address_line_2, city, state, zip, country_id, county_id, marital_status, user_defined1, user_defined2, user_defined3, user_defined4, user_defined5, user_defined6, user_defined7, user_defined8, primary_phys_name, " &
						"primary_phys_id, rendering_prov_id, co_managed_prov_id, mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, relation_code, day_phone, day_phone_ext, email_address, expired_ind, expired_date, privacy_notice_issued, privacy_notice_received, privacy_notice_notes, privacy_notice_code_id, contact_person_id, print_stmt_ind, " &
						"last_letter_date, referring_prov_id, last_print_statement_date, prior_last_name, patient_status_id, patient_status_rsn_chng_id, pat_race_desc, pat_lang_desc, pat_religion_desc, pat_church_desc, uds_homeless_status_id, uds_migrant_worker_status_id, " &
						"uds_language_barrier_id, uds_primary_med_coverage_id, create_timestamp, " &
						"contact_pref_desc, home_phone_comment, day_phone_comment, alt_phone_comment, sec_home_phone_comment, email_address_comment, home_phone_seq, day_phone_seq, alt_phone_seq, sec_home_phone_seq, email_address_seq, alt_phone, alt_phone_ext, sec_home_phone, person_nbr, pat_prov_id, pat_prov_nbr, prov_eff_date, prov_exp_date, prov_exp_reason_id, enc_days, smoker_ind, veteran_ind, uds_pub_hsng_pri_care_id, uds_school_hlth_ctr_id, enc_nbr, last_billable_timestamp, community_code_id, ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_veteran_status, head_of_household_id, patient_age_unformatted,patient_age_in_months , uds_ihs_elig_status_id, uds_tribal_class_id, uds_decendancy_id, uds_consent_to_treat_date, sliding_fee_id, " &
						"slidingfee_eff_date, slidingfee_exp_date, primary_dental_prov_id, mothers_maiden_name, primary_dental_prov_name, cell_phone, lst_enc_location_id, pat_ethnicity_desc,  portal_enrollment" '--R76471 Cell Phone
		sSql = sSql & ") "
		' Step 19 copies every staging row into the final table, with the two lists again paired
		' by position. max_slide_create_timestamp and the unfilled family and head-of-household
		' columns are not copied. Filters with SQLStatement 19 attach here and read the staging
		' table's columns.
		sSql = sSql & "SELECT practice_id, med_rec_nbr, " & sFSTempTable & ".person_id, first_name, middle_name, last_name, guar_id, guar_type, home_phone, ssn, date_of_birth, patient_age, sex, address_line_1, address_line_2, city, state, zip, country_id, county_id, marital_status, user_defined1, user_defined2, user_defined3, user_defined4, user_defined5, user_defined6, user_defined7, user_defined8,"
		sSql = sSql & sFSTempTable & ".primary_phys_name, primary_phys_id, rendering_prov_id, co_managed_prov_id, mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, relation_code, day_phone, day_phone_ext, email_address, expired_ind, expired_date, privacy_notice_issued, privacy_notice_received, privacy_notice_notes, privacy_notice_code_id, contact_person_id, print_stmt_ind, last_letter_date, referring_prov_id, last_print_statement_date, prior_last_name, "
		sSql = sSql & sFSTempTable & ".patient_status_id, " & sFSTempTable & ".patient_status_rsn_chng_id, pat_race_desc, pat_lang_desc, pat_religion_desc, pat_church_desc, uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, create_timestamp, " &
						"contact_pref_desc, home_phone_comment, day_phone_comment, alt_phone_comment, sec_home_phone_comment, email_address_comment, home_phone_seq, day_phone_seq, alt_phone_seq, sec_home_phone_seq, email_address_seq, alt_phone, alt_phone_ext, sec_home_phone, person_nbr, pat_prov_id, pat_prov_nbr, prov_eff_date, prov_exp_date, prov_exp_reason_id, enc_days, smoker_ind, veteran_ind, uds_pub_hsng_pri_care_id, uds_school_hlth_ctr_id, enc_nbr, last_billable_timestamp, community_code_id, ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_veteran_status, head_of_household_id, patient_age_unformatted,patient_age_in_months , uds_ihs_elig_status_id, uds_tribal_class_id, uds_decendancy_id, uds_consent_to_treat_date, sliding_fee_id, "
		sSql = sSql & "slidingfee_eff_date, slidingfee_exp_date, primary_dental_prov_id, mothers_maiden_name, primary_dental_prov_name, cell_phone, lst_enc_location_id, pat_ethnicity_desc,  portal_enrollment " '--R76471 Cell Phone
		sSql = sSql & " FROM " & sFSTempTable

		gacTransTS(19).Sql = sSql

		' Step 20 looks up relation_desc for the relation_code from step 2. Step 21 then
		' overwrites it with 'Self' where the patient is its own guarantor, so the two must keep
		' this order.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET relation_desc = ct.description " & _
					"FROM code_tables ct WHERE " & sFATempTable & ".relation_code = ct.code and ct.code_type = 'relation'"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(20).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET relation_desc = 'Self' WHERE person_id = guar_id"
		gacTransTS(21).Sql = sSql

		' Step 22 builds guar_name for person guarantors (guar_type 'P') as "last, first middle",
		' using step 2's nickname rule. Last L, first F, middle M and nickname N give "L, F M
		' (N)". Missing parts become empty strings rather than null.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET guar_name = isnull(per.last_name,'')" &
									gcODBC.GetDBConcat() &
									"', '" &
									gcODBC.GetDBConcat() &
									"isnull(per.first_name,'')" &
									gcODBC.GetDBConcat() &
									"' '" &
									gcODBC.GetDBConcat() &
									"CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'')" & gcODBC.GetDBConcat() & "' ('" & gcODBC.GetDBConcat() & "isnull(per.nickname,'')" & gcODBC.GetDBConcat() & "')' else isnull(per.middle_name,'') end " &
									"FROM person per WHERE " & sFATempTable & ".guar_id = per.person_id and " &
										sFATempTable & ".guar_type = 'P'"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(22).Sql = sSql


		' Step 23 covers employer guarantors (guar_type 'E'); any other guarantor type keeps a
		' null guar_name.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET guar_name = ep.name " & _
					"FROM employer_mstr ep WHERE " & sFATempTable & ".guar_id = ep.employer_id and " & sFATempTable & ".guar_type = 'E'"

		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(23).Sql = sSql

		' Steps 24 and 26 read code_tables, where a code can appear under several code_type
		' values, so each lookup names its type ('sex', 'mar_status'). An unmatched code leaves
		' the description null.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET sex_desc = ct.description " & _
					"FROM code_tables ct WHERE " & sFATempTable & ".sex = ct.code and ct.code_type = 'sex' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(24).Sql = sSql

		' Step 25 fills practice_name, the first sort key and the page-break group of the report.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET practice_name = pr.practice_name " & _
					"FROM practice pr WHERE " & sFATempTable & ".practice_id = pr.practice_id "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(25).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET marital_desc = ct.description " & _
					"FROM code_tables ct WHERE " & sFATempTable & ".marital_status = ct.code and ct.code_type = 'mar_status' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(26).Sql = sSql


		' Steps 27 and 28 resolve the country and county ids against mstr_lists filtered by list
		' type. The same id-to-mstr_list_item_desc pattern recurs in most later lookup steps.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET country_desc = ml.mstr_list_item_desc " & _
					"FROM mstr_lists ml WHERE " & sFATempTable & ".country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country' "

		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(27).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET county_desc = ml.mstr_list_item_desc " & _
					"FROM mstr_lists ml WHERE " & sFATempTable & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(28).Sql = sSql

		' Step 29 also copies the rendering provider's two subgrouping ids, which steps 39 and 40
		' turn into descriptions, so it must come before them.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET  rendering_phys_name = pm.description~ " &
							"provider_subgrp1_id = pm.provider_subgrouping1_id~ " &
							"provider_subgrp2_id = pm.provider_subgrouping2_id " &
							"FROM provider_mstr pm WHERE " & sFATempTable & ".rendering_prov_id = pm.provider_id "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(29).Sql = sSql

		' Step 30 stores the co-managing provider's name parts separately; the Co-Managed column
		' lists all three.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET  co_phys_last_name = pm.last_name~ " &
							"co_phys_first_name = pm.first_name~ " &
							"co_phys_middle_name = pm.middle_name " &
							"FROM provider_mstr pm WHERE " & sFATempTable & ".co_managed_prov_id = pm.provider_id "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(30).Sql = sSql

		' Step 31 matches the marketing plan by practice and plan id and copies mm.mrkt_plan. Step
		' 32 resolves that value to a plan type description, and the marketing plan filter joins
		' on it.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET marketing_desc = mm.description~ " &
			"mrkt_plan = mm.mrkt_plan " &
			"FROM marketing_mstr mm " &
			"WHERE " & sFATempTable & ".practice_id = mm.practice_id and " &
			"" & sFATempTable & ".mrkt_plan_id = mm.plan_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(31).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET marketing_plan_desc = ml.mstr_list_item_desc " & _
					"FROM mstr_lists ml WHERE " & sFATempTable & ".mrkt_plan = ml.mstr_list_item_id and ml.mstr_list_type = 'mrkt_plan'"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(32).Sql = sSql

		' Steps 33, 34 and 76 overwrite mrkt_comments with the referral source's name according to
		' mrkt_source_type. Type 0 looks in provider_mstr and type 1 in person, both as "last,
		' first middle". Type 3 looks in location_mstr. Any other type keeps the comments copied
		' from patient.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET mrkt_comments = isnull(pm.last_name,'')" &
								gcODBC.GetDBConcat() &
					"', '" &
						gcODBC.GetDBConcat() &
					"isnull(pm.first_name,'')" &
						gcODBC.GetDBConcat() &
					"' '" &
						gcODBC.GetDBConcat() &
					"isnull(pm.middle_name,'') " &
					"FROM provider_mstr pm WHERE " & sFATempTable & ".mrkt_source_id = pm.provider_id and " & _
						sFATempTable & ".mrkt_source_type = 0"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(33).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET mrkt_comments = isnull(per.last_name,'')" &
								gcODBC.GetDBConcat() &
					"', '" &
						gcODBC.GetDBConcat() &
					"isnull(per.first_name,'')" &
						gcODBC.GetDBConcat() &
					"' '" &
						gcODBC.GetDBConcat() &
					"isnull(per.middle_name,'') " &
					"FROM person per WHERE " & sFATempTable & ".mrkt_source_id = per.person_id and " & _
						sFATempTable & ".mrkt_source_type = 1"

		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(34).Sql = sSql

		' Step 35 prefixes the medical record number with its own last two characters, so
		' '000012345678' becomes '78000012345678'.
		sSql = "UPDATE " & sFATempTable & " SET med_rec_term_digit = right(med_rec_nbr, 2)" & gcODBC.GetDBConcat() & "med_rec_nbr"
		gacTransTS(35).Sql = sSql

		' Step 36 counts, per practice and person, the linked tasks with status 1 or 3 whose
		' expiration is after today's YYYYMMDD date or blank, and whose delete_ind is blank or
		' 'N'. The count subquery yields 0 rather than null when nothing matches.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".task_count = (select count(*) " & _
					 "FROM task_mstr t, " & _
						  "task_patient_xref tpx " & _
						  "WHERE " & sFATempTable & ".practice_id = tpx.practice_id AND " & _
								sFATempTable & ".person_id = tpx.person_id AND " & _
								"tpx.practice_id = t.practice_id AND " & _
								"tpx.task_id = t.task_id AND " & _
								"t.task_status in (1,3) AND (expiration_date > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ") AND (" & gcODBC.GetDBIsBlankOrNull("delete_ind") & " or delete_ind = 'N')) "

		gacTransTS(36).Sql = sSql

		' Steps 37 and 38 resolve the status and reason ids that step 5 copied.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET patient_status_desc = psm.description " & _
					"FROM patient_status_mstr psm WHERE " & sFATempTable & ".practice_id = psm.practice_id AND " & sFATempTable & ".patient_status_id = psm.patient_status_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(37).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET patient_status_reason_desc = ml.mstr_list_item_desc " & _
					"FROM mstr_lists ml WHERE " & sFATempTable & ".patient_status_rsn_chng_id = ml.mstr_list_item_id AND mstr_list_type = 'pat_status_chng_reason'"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(38).Sql = sSql

		' Steps 39 and 40 both use list type 'provider_subgrouping' for the two ids step 29
		' copied.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET provider_subgrp1_desc = ml.mstr_list_item_desc " & _
					"FROM mstr_lists ml WHERE " & sFATempTable & ".provider_subgrp1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(39).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET provider_subgrp2_desc = ml.mstr_list_item_desc " & _
					"FROM mstr_lists ml WHERE " & sFATempTable & ".provider_subgrp2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(40).Sql = sSql


		' Step 41 copies all fourteen ud_demo ids in one statement, matched by person. A person
		' without a person_ud row keeps nulls, and every ud_demo description then stays null.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".ud_demo1_id = pu.ud_demo1_id~ " &
			sFATempTable & ".ud_demo2_id = pu.ud_demo2_id~ " &
			sFATempTable & ".ud_demo3_id = pu.ud_demo3_id~ " &
			sFATempTable & ".ud_demo4_id = pu.ud_demo4_id~ " &
			sFATempTable & ".ud_demo5_id = pu.ud_demo5_id~ " &
			sFATempTable & ".ud_demo6_id = pu.ud_demo6_id~ " &
			sFATempTable & ".ud_demo7_id = pu.ud_demo7_id~ " &
			sFATempTable & ".ud_demo8_id = pu.ud_demo8_id~ " &
			sFATempTable & ".ud_demo9_id = pu.ud_demo9_id~ " &
			sFATempTable & ".ud_demo10_id = pu.ud_demo10_id~ " &
			sFATempTable & ".ud_demo11_id = pu.ud_demo11_id~ " &
			sFATempTable & ".ud_demo12_id = pu.ud_demo12_id~ " &
			sFATempTable & ".ud_demo13_id = pu.ud_demo13_id~ " &
			sFATempTable & ".ud_demo14_id = pu.ud_demo14_id " &
			"FROM person_ud pu "

		sSql = sSql & "WHERE " & sFATempTable & ".person_id = pu.person_id"

		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(41).Sql = sSql

		' Steps 42–51 each resolve one ud_demo id against mstr_lists of the matching type. The
		' practice join limits matches to list items of the row's own enterprise. Steps 95–98
		' repeat the pattern for 11–14.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".ud_demo1 = ml.mstr_list_item_desc "
		sSql = sSql & "FROM mstr_lists ml, practice p "
		sSql = sSql & "WHERE " & sFATempTable & ".ud_demo1_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo1' and " & sFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(42).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".ud_demo2 = ml.mstr_list_item_desc "
		sSql = sSql & "FROM mstr_lists ml, practice p "
		sSql = sSql & "WHERE " & sFATempTable & ".ud_demo2_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo2' and " & sFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(43).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".ud_demo3 = ml.mstr_list_item_desc "
		sSql = sSql & "FROM mstr_lists ml, practice p "
		sSql = sSql & "WHERE " & sFATempTable & ".ud_demo3_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo3' and " & sFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(44).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".ud_demo4 = ml.mstr_list_item_desc "
		sSql = sSql & "FROM mstr_lists ml, practice p "
		sSql = sSql & "WHERE " & sFATempTable & ".ud_demo4_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo4' and " & sFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(45).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".ud_demo5 = ml.mstr_list_item_desc "
		sSql = sSql & "FROM mstr_lists ml, practice p "
		sSql = sSql & "WHERE " & sFATempTable & ".ud_demo5_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo5' and " & sFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(46).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".ud_demo6 = ml.mstr_list_item_desc "
		sSql = sSql & "FROM mstr_lists ml, practice p "
		sSql = sSql & "WHERE " & sFATempTable & ".ud_demo6_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo6' and " & sFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(47).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".ud_demo7 = ml.mstr_list_item_desc "
		sSql = sSql & "FROM mstr_lists ml, practice p "
		sSql = sSql & "WHERE " & sFATempTable & ".ud_demo7_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo7' and " & sFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(48).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".ud_demo8 = ml.mstr_list_item_desc "
		sSql = sSql & "FROM mstr_lists ml, practice p "
		sSql = sSql & "WHERE " & sFATempTable & ".ud_demo8_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo8' and " & sFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(49).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".ud_demo9 = ml.mstr_list_item_desc "
		sSql = sSql & "FROM mstr_lists ml, practice p "
		sSql = sSql & "WHERE " & sFATempTable & ".ud_demo9_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo9' and " & sFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(50).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".ud_demo10 = ml.mstr_list_item_desc "
		sSql = sSql & "FROM mstr_lists ml, practice p "
		sSql = sSql & "WHERE " & sFATempTable & ".ud_demo10_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo10' and " & sFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(51).Sql = sSql

		' Step 52 fills privacy_notice_code_desc. The Oracle form is a correlated subquery through
		' the staging table by person and code id, and the other form is an UPDATE ... FROM over
		' aliases of both temp tables and mstr_lists.
		If gcODBC.DBMS = ODBCDBMS_ORACLE Then
			sSql = "UPDATE " & sFATempTable & "  "
			sSql = sSql & "SET privacy_notice_code_desc = (SELECT ml.mstr_list_item_desc " &
					  "FROM  " & sFSTempTable & " t, mstr_lists ml " &
					  "WHERE t.privacy_notice_code_id = ml.mstr_list_item_id and t.privacy_notice_code_id is NOT NULL " &
					  "and " & sFATempTable & ".person_id = t.person_id and " &
					  "" & sFATempTable & ".privacy_notice_code_id=t.privacy_notice_code_id)"

		Else
			sSql = "UPDATE " & sFATempTable & "  "
			sSql = sSql & "SET privacy_notice_code_desc = ml.mstr_list_item_desc " &
			   "FROM  " & sFATempTable & " fin, " & sFSTempTable & " t, mstr_lists ml " &
			   "WHERE t.privacy_notice_code_id = ml.mstr_list_item_id  and  t.privacy_notice_code_id is NOT NULL and fin.privacy_notice_code_id=t.privacy_notice_code_id"
		End If

		gacTransTS(52).Sql = sSql

		' Step 53 names the contact person recorded on the patient; without one, the three name
		' parts stay null.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET contact_first_name = per.first_name~ " &
						"contact_middle_name = per.middle_name~ " &
						"contact_last_name = per.last_name " &
						"FROM person per WHERE " & sFATempTable & ".contact_person_id = per.person_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(53).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET  referring_prov_name = pm.description " &
						"FROM provider_mstr pm WHERE " & sFATempTable & ".referring_prov_id = pm.provider_id "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(54).Sql = sSql

		' Steps 55–57 resolve the homeless, migrant-worker and language-barrier ids. Their columns
		' get fixed captions only when strHomeless_Label is set.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET uds_homeless_status_desc = ml.mstr_list_item_desc " &
						"FROM mstr_lists ml WHERE " & sFATempTable & ".uds_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(55).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc " &
						"FROM mstr_lists ml WHERE " & sFATempTable & ".uds_migrant_worker_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_migrant_worker_status' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(56).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET uds_language_barrier_desc = ml.mstr_list_item_desc " &
						"FROM mstr_lists ml WHERE " & sFATempTable & ".uds_language_barrier_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_language_barrier' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(57).Sql = sSql

		'backloaded payer checkbox
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET uds_primary_med_coverage_desc = pm.payer_name "
		' When the enterprise preference BackLoadPayerEPM is true, the payer must also be listed
		' in practice_mstr_files as type 'PY' for the current practice, whose id has its quotes
		' doubled before it is embedded. Deleted payers are skipped either way.
		If CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.BackLoadPayerEPM, False)) = True Then
			sSql = sSql & "FROM payer_mstr pm, practice_mstr_files pmf " &
					"where pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and pmf.mstr_file_type = 'PY' " &
				  "and pmf.mstr_file_id = pm.payer_id and (delete_ind IS NULL or delete_ind <> 'Y') and " & sFATempTable & ".uds_primary_med_coverage_id = pm.payer_id "
		Else
			sSql = sSql & "FROM payer_mstr pm " &
				"where (delete_ind IS NULL or delete_ind <> 'Y') and " & sFATempTable & ".uds_primary_med_coverage_id = pm.payer_id "
		End If

		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(58).Sql = sSql

		' Step 59 fills external_id, which step 2 never set.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET external_id = pex.external_id " &
						"FROM person_external_xref pex WHERE " & sFATempTable & ".person_id = pex.person_id "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(59).Sql = sSql

		'prov pref name1 thru prov_pref_name12
		sSql = "UPDATE " & sFATempTable & " "
		' Steps 60–71 write the practice's label for provider slot n into each row whose
		' pat_prov_nbr is n. The label is embedded as a literal: & "" turns a missing preference
		' into an empty string, and Replace doubles single quotes, so Dr's Choice becomes 'Dr''s
		' Choice'. Rows only have pat_prov_nbr under bPatProv.
		sSql = sSql & "SET prov_pref_name = '" & Replace(gcODBC.GetPracticePref(PreferenceKeyID.PatProviderLabel1, False) & "", "'", "''") & "' " &
					   "WHERE pat_prov_nbr = 1"
		gacTransTS(60).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET prov_pref_name = '" & Replace(gcODBC.GetPracticePref(PreferenceKeyID.PatProviderLabel2, False) & "", "'", "''") & "' " &
					   "WHERE pat_prov_nbr = 2"
		gacTransTS(61).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET prov_pref_name = '" & Replace(gcODBC.GetPracticePref(PreferenceKeyID.PatProviderLabel3, False) & "", "'", "''") & "' " &
					   "WHERE pat_prov_nbr = 3"
		gacTransTS(62).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET prov_pref_name = '" & Replace(gcODBC.GetPracticePref(PreferenceKeyID.PatProviderLabel4, False) & "", "'", "''") & "' " &
					   "WHERE pat_prov_nbr = 4"
		gacTransTS(63).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET prov_pref_name = '" & Replace(gcODBC.GetPracticePref(PreferenceKeyID.PatProviderLabel5, False) & "", "'", "''") & "' " &
					   "WHERE pat_prov_nbr = 5"
		gacTransTS(64).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET prov_pref_name = '" & Replace(gcODBC.GetPracticePref(PreferenceKeyID.PatProviderLabel6, False) & "", "'", "''") & "' " &
					   "WHERE pat_prov_nbr = 6"
		gacTransTS(65).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET prov_pref_name = '" & Replace(gcODBC.GetPracticePref(PreferenceKeyID.PatProviderLabel7, False) & "", "'", "''") & "' " &
					   "WHERE pat_prov_nbr = 7"
		gacTransTS(66).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET prov_pref_name = '" & Replace(gcODBC.GetPracticePref(PreferenceKeyID.PatProviderLabel8, False) & "", "'", "''") & "' " &
					   "WHERE pat_prov_nbr = 8"
		gacTransTS(67).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET prov_pref_name = '" & Replace(gcODBC.GetPracticePref(PreferenceKeyID.PatProviderLabel9, False) & "", "'", "''") & "'" &
					   "WHERE pat_prov_nbr = 9"
		gacTransTS(68).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET prov_pref_name = '" & Replace(gcODBC.GetPracticePref(PreferenceKeyID.PatProviderLabel10, False) & "", "'", "''") & "'" &
					   "WHERE pat_prov_nbr = 10"
		gacTransTS(69).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET prov_pref_name = '" & Replace(gcODBC.GetPracticePref(PreferenceKeyID.PatProviderLabel11, False) & "", "'", "''") & "'" &
					   "WHERE pat_prov_nbr = 11"
		gacTransTS(70).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET prov_pref_name = '" & Replace(gcODBC.GetPracticePref(PreferenceKeyID.PatProviderLabel12, False) & "", "'", "''") & "'" &
					   "WHERE pat_prov_nbr = 12"
		gacTransTS(71).Sql = sSql
		'end prov pref time

		sSql = "UPDATE " & sFATempTable & " "
		' Step 72 names the assigned provider from step 2's pat_prov_id; rows without one are
		' skipped.
		sSql = sSql & "SET pat_prov_name = pm.description " & _
					"FROM provider_mstr pm " & _
					"WHERE " & sFATempTable & ".pat_prov_id = pm.provider_id and " & sFATempTable & ".pat_prov_id is not null "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(72).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		' Step 73 is a correlated subquery with no FROM clause on the target, and it is stored
		' without the Oracle conversion. A row with no matching practice, provider and specialty
		' gets null.
		sSql = sSql & "SET prov_specialty = (select sm.description from specialty_mstr sm, provider_practice_mstr ppm WHERE " & _
				   sFATempTable & ".practice_id = ppm.practice_id and " & _
				   sFATempTable & ".pat_prov_id = ppm.provider_id AND ppm.specialty_code = sm.specialty_code)"
		gacTransTS(73).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		' Step 74 resolves the provider expiration reason copied in step 2.
		sSql = sSql & "SET prov_exp_reason = ml.mstr_list_item_desc " & _
					"FROM mstr_lists ml WHERE " & sFATempTable & ".prov_exp_reason_id = ml.mstr_list_item_id and ml.mstr_list_type = 'prov_exp_reason' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(74).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		' Step 75 takes the name of the person's employer flagged primary_ind 'Y'.
		sSql = sSql & "SET employer_desc = emp.name " & _
					"FROM person_employers pe, employer_mstr emp WHERE " & sFATempTable & ".person_id = pe.person_id and pe.employer_id = emp.employer_id and pe.primary_ind = 'Y' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(75).Sql = sSql

		'mrkt source = location then get loc name into mrkt_comments
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET mrkt_comments = lm.location_name " & _
		  "FROM location_mstr lm " & _
		  "WHERE " & sFATempTable & ".mrkt_source_id = lm.location_id and " & sFATempTable & ".mrkt_source_type = 3"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(76).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc " & _
					"FROM mstr_lists ml WHERE " & sFATempTable & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(77).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc " & _
					"FROM mstr_lists ml WHERE " & sFATempTable & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_school_hlth_ctr' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(78).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc " & _
					"FROM mstr_lists ml WHERE " & sFATempTable & ".uds_tribal_affiliation_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_affiliation' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(79).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET uds_blood_quantum_desc = ml.mstr_list_item_desc " & _
					"FROM mstr_lists ml WHERE " & sFATempTable & ".uds_blood_quantum_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_blood_quantum' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(80).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET uds_veteran_status_desc = ct.description " & _
					"FROM code_tables ct WHERE " & sFATempTable & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(81).Sql = sSql


		'get the sliding fee schedule
		If bSlidingFee = True Then
			sSql = Nothing
		Else
			' Step 82 on the non-sliding report takes the practice_person_sliding_fee row
			' effective today, with eff_date on or before and exp_date on or after the YYYYMMDD
			' date, compared as strings. The sliding-fee report leaves the step as Nothing, since
			' step 2 already took the id and dates from the adjustment log.
			sSql = "UPDATE " & sFATempTable & " " & _
				"SET sliding_fee_id = ppsf.sliding_fee_id~ " & _
					"slidingfee_eff_date = ppsf.eff_date~ " & _
					"slidingfee_exp_date = ppsf.exp_date " & _
					"FROM practice_person_sliding_fee ppsf " & _
					"WHERE " & sFATempTable & ".practice_id = ppsf.practice_id AND " & sFATempTable & ".person_id = ppsf.person_id" & _
					" AND (ppsf.eff_date <= '" & gcODBC.DBGetDateTime("YYYYMMDD") & _
					"' AND ppsf.exp_date >= '" & gcODBC.DBGetDateTime("YYYYMMDD") & "')"
			sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		End If
		gacTransTS(82).Sql = sSql

		'get the original family size and income at sliding fee schedule time
		If bSlidingFee = True Then
			' Step 83 reads family info for the head of household. The sliding-fee report takes
			' the row whose range contains last_billable_timestamp from step 7, so size and income
			' are those in force at the last billable encounter. Otherwise it takes the row
			' effective today. Rows without a head of household or without matching info keep
			' nulls.
			sSql = "UPDATE " & sFATempTable & " " & _
			"SET family_size_nbr = ppfi.family_size_nbr~ " & _
			"family_annual_income = ppfi.family_annual_income~ " & _
			"refused_to_report_ind = ppfi.refused_to_report_ind~ " & _
			"verify_date = ppfi.verify_date  " & _
			"FROM practice_person_family_info ppfi " & _
			"WHERE " & sFATempTable & ".practice_id = ppfi.practice_id AND " & _
				sFATempTable & ".head_of_household_id = ppfi.person_id and last_billable_timestamp between ppfi.eff_date and ppfi.exp_date "
		Else
			sSql = "UPDATE " & sFATempTable & " " & _
			"SET family_size_nbr = ppfi.family_size_nbr~ " & _
			"family_annual_income = ppfi.family_annual_income~ " & _
			"refused_to_report_ind = ppfi.refused_to_report_ind~ " & _
			" verify_date = ppfi.verify_date  " & _
			"FROM practice_person_family_info ppfi " & _
			"WHERE " & sFATempTable & ".practice_id = ppfi.practice_id AND " & _
				sFATempTable & ".head_of_household_id = ppfi.person_id AND " & _
				"(ppfi.eff_date <= '" & gcODBC.DBGetDateTime("YYYYMMDD") & _
				"' AND ppfi.exp_date >= '" & gcODBC.DBGetDateTime("YYYYMMDD") & "')"
		End If

		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(83).Sql = sSql

		'get the sliding fee schedule desc
		sSql = "UPDATE " & sFATempTable & " " & _
			   "SET sliding_fee_desc_80 = sfm.description " & _
			   "FROM sliding_fee_sched_mstr sfm " & _
				"WHERE " & sFATempTable & ".sliding_fee_id = sfm.sliding_fee_id "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		' Step 84 fills the schedule description for whatever sliding_fee_id is present, whether
		' that came from step 2 or step 82.
		gacTransTS(84).Sql = sSql

		'get the head of household name for slidingfee
		sSql = "UPDATE " & sFATempTable & " " & _
			   "SET hoh_first_name = per.first_name~ hoh_middle_name = per.middle_name~ hoh_last_name = per.last_name " & _
			   "FROM person per " & _
				"WHERE " & sFATempTable & ".head_of_household_id = per.person_id "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		' Step 85 names the head of household in three parts, which the HOH Name column lists.
		gacTransTS(85).Sql = sSql

		'calculate poverty % and category
		sSql = BuildPovertyPctSQL(sFATempTable)
		' Step 86 takes its text from BuildPovertyPctSQL for the final table. The Pct Poverty and
		' Poverty Cat columns name this step.
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(86).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " " & _
		"SET uds_ihs_elig_status_desc = ml.mstr_list_item_desc " & _
		"FROM mstr_lists ml WHERE " & sFATempTable & ".uds_ihs_elig_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ihs_elig_status' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(87).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " " & _
		"SET uds_tribal_class_desc = ml.mstr_list_item_desc " & _
		"FROM mstr_lists ml WHERE " & sFATempTable & ".uds_tribal_class_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_classification' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(88).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " " & _
		"SET uds_decendancy_desc = ml.mstr_list_item_desc " & _
		"FROM mstr_lists ml WHERE " & sFATempTable & ".uds_decendancy_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_decendancy' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(89).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " " & _
		"SET uds_community_code_desc = ml.mstr_list_item_desc " & _
		"FROM mstr_lists ml WHERE " & sFATempTable & ".community_code_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_community_code' "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(90).Sql = sSql

		' Step 91 applies step 4's provider lookup to the primary dental provider.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET primary_dental_prov_name = pm.description " & _
					"FROM provider_mstr pm WHERE " & sFATempTable & ".primary_dental_prov_id = pm.provider_id and not " & sFATempTable & ".primary_dental_prov_id is null "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(91).Sql = sSql

		' Step 92 names the last encounter's location and copies its id into location_id, the
		' value behind the LocationID column.
		sSql = "UPDATE " & sFATempTable & " " & _
			"SET lst_enc_location_name = lm.location_name, " &
			"location_id = lm.location_id " &
			"FROM location_mstr lm WHERE " & sFATempTable & ".lst_enc_location_id = lm.location_id "

		gacTransTS(92).Sql = sSql

		'slidingfee_disc% added 11/11/14
		If bSlidingFee = True Then


			' Step 93 sets disc_amt from the schedule's row '0' cell in the column where the head
			' of household's income falls, within the row for the family size. Income below the
			' second threshold maps to column 1, between thresholds k and k+1 to column k, and at
			' or above the last to the last column. With thresholds 20000, 30000 and 40000, income
			' 35000 picks column 2 and 45000 picks column 3. Min-value mode 'P' matches mv by
			' column, and mode 'F' by family size.
			sSql = "UPDATE " & sFATempTable & " set disc_amt = sd.sliding_fee_data " &
				   "FROM " & sPRTempTable & ", " &
						   "practice_person_family_info afi , " &
						   "practice_person_sliding_fee asfs , " &
						   "sliding_fee_sched_mstr s , " &
						   "sliding_fee_sched_detail sd , " &
						   "sliding_fee_sched_detail_mv mv , " &
						   "sliding_fee_sch_dtl_descs sfsdd " &
				   "WHERE afi.practice_id = " & sPRTempTable & ".practice_id " &
						 "AND afi.person_id = " & sFATempTable & ".head_of_household_id " &
						 "AND afi.practice_id = asfs.practice_id " &
						 "AND afi.person_id = asfs.person_id " &
						 "AND s.sliding_fee_id = asfs.sliding_fee_id " &
						 "AND sd.sliding_fee_id = s.sliding_fee_id " &
						 "AND sfsdd.sliding_fee_id = sd.sliding_fee_id " &
						 "AND sfsdd.sliding_fee_detail_id = sd.sliding_fee_detail_id " &
						 "AND mv.sliding_fee_id = sd.sliding_fee_id " &
						 "AND mv.sliding_fee_detail_id = sd.sliding_fee_detail_id " &
						 "AND s.alerts_slidingfee_ind = 'Y'  " &
						 "AND ISNULL(s.reverify_days, 0) > 0 " &
						 "AND sd.sliding_fee_row = '0' " &
						 "AND asfs.practice_id = " & sPRTempTable & ".practice_id " &
						 "AND DATEDIFF(dd,convert(datetime,afi.verify_date), getdate()) <= s.reverify_days " &
						 "AND last_billable_timestamp between afi.eff_date and afi.exp_date " &
						 "AND last_billable_timestamp between asfs.eff_date and asfs.exp_date " &
						 "AND last_billable_timestamp between s.eff_date and s.exp_date " &
						 "AND EXISTS (SELECT 1 " &
						 "             FROM sliding_fee_sched_detail sda , sliding_fee_sched_detail sdb " &
						 "WHERE(sda.sliding_fee_id = s.sliding_fee_id) " &
						 "				AND sda.sliding_fee_id = sdb.sliding_fee_id " &
						 "				AND sda.sliding_fee_detail_id = sd.sliding_fee_detail_id " &
						 "				AND sda.sliding_fee_detail_id = sdb.sliding_fee_detail_id " &
						 "				AND sda.sliding_fee_row = afi.family_size_nbr " &
						 "				AND sda.sliding_fee_row = sdb.sliding_fee_row " &
						 "				AND sd.sliding_fee_col = sda.sliding_fee_col " &
						 "				AND EXISTS (SELECT 1 " &
						 "                               FROM sliding_fee_sch_dtl_descs sfsdd  " &
						 "WHERE(sda.sliding_fee_detail_id = sliding_fee_detail_id) " &
						 "                               AND sfsdd.sliding_fee_id = s.sliding_fee_id " &
						 "                               AND convert(char(8), getdate(),112) BETWEEN sfsdd.eff_date AND sfsdd.exp_date) " &
						 "    AND (((afi.family_annual_income < sda.sliding_fee_data) AND (sda.sliding_fee_col = 1) AND (sda.sliding_fee_col = sdb.sliding_fee_col)) " &
						 "         OR ((sda.sliding_fee_data <= afi.family_annual_income) " &
						 "             AND (exists (SELECT 1 " &
						 "FROM sliding_fee_sched_detail " &
						 "WHERE sliding_fee_id = s.sliding_fee_id " &
						 "                               AND sliding_fee_detail_id = sda.sliding_fee_detail_id " &
						 "                               group by sliding_fee_id, sliding_fee_detail_id  " &
						 "                               having  MAX(sliding_fee_col) = sda.sliding_fee_col)) " &
						 "              AND (sda.sliding_fee_col = sdb.sliding_fee_col)) " &
						 "	     OR ((sda.sliding_fee_data <= afi.family_annual_income) " &
						 "			   AND (afi.family_annual_income < sdb.sliding_fee_data) " &
						 "			   AND (sda.sliding_fee_col = (sdb.sliding_fee_col - 1)) " &
						 "             AND (exists (SELECT 1 " &
						 "FROM sliding_fee_sched_detail " &
						 "WHERE sliding_fee_id = s.sliding_fee_id " &
						 "								AND sliding_fee_detail_id = sda.sliding_fee_detail_id " &
						 "							  group by sliding_fee_id, sliding_fee_detail_id " &
						 "							  having  MAX(sliding_fee_col) >= sda.sliding_fee_col))))) " &
						 "AND ((mv.sliding_fee_pos = sd.sliding_fee_col  AND exists (SELECT 1 " &
						 "FROM sliding_fee_sch_dtl_descs " &
						 "WHERE sliding_fee_id = sd.sliding_fee_id " &
						 "             AND sliding_fee_detail_id = sd.sliding_fee_detail_id " &
						 "             AND min_val_mode = 'P')) " &
						 "		OR (mv.sliding_fee_pos = afi.family_size_nbr " &
						 "		   AND exists (SELECT 1 " &
						 "FROM sliding_fee_sch_dtl_descs " &
						 "WHERE sliding_fee_id = sd.sliding_fee_id " &
						 "             AND sliding_fee_detail_id = sd.sliding_fee_detail_id and  min_val_mode = 'F')))"

		Else
			sSql = Nothing
		End If
		' Without bSlidingFee, step 93 is Nothing. With it, a row receives disc_amt only when the
		' schedule has alerts_slidingfee_ind 'Y' and reverify_days above 0, and the family info
		' was verified within reverify_days of today. last_billable_timestamp must also fall
		' inside the family info, person schedule and schedule date ranges. The text uses SQL
		' Server functions and is stored without the Oracle conversion.
		gacTransTS(93).Sql = sSql

		If bSlidingFee = True Then


			' Step 94 applies step 93's bracket, min-value and verification rules to set
			' enc_disc_amt. Here the schedule comes from enc_sliding_fee_schedules for the
			' patient's own encounters, and its dates replace those of the head of household's
			' practice_person_sliding_fee row.
			sSql = "UPDATE " & sFATempTable & " set enc_disc_amt = sd.sliding_fee_data " &
				   "FROM " & sPRTempTable & ", practice_person_family_info afi , patient_encounter pe , enc_sliding_fee_schedules esfs , sliding_fee_sched_mstr s , " &
					   "sliding_fee_sched_detail sd , sliding_fee_sched_detail_mv mv , sliding_fee_sch_dtl_descs sfsdd " &
				   "WHERE afi.person_id = " & sFATempTable & ".head_of_household_id " &
						 "AND afi.practice_id = " & sPRTempTable & ".practice_id " &
						 "AND pe.enc_id = esfs.enc_id   " &
						 "AND sd.sliding_fee_id = s.sliding_fee_id " &
						 "AND esfs.sliding_fee_id = s.sliding_fee_id " &
						 "AND mv.sliding_fee_id = sd.sliding_fee_id " &
						 "AND mv.sliding_fee_detail_id = sd.sliding_fee_detail_id " &
						 "AND sfsdd.sliding_fee_id = sd.sliding_fee_id " &
						 "AND sfsdd.sliding_fee_detail_id = sd.sliding_fee_detail_id " &
						 "AND afi.practice_id = esfs.practice_id " &
						 "AND esfs.practice_id = " & sPRTempTable & ".practice_id " &
						 "AND pe.person_id = " & sFATempTable & ".person_id " &
						 "AND s.alerts_slidingfee_ind = 'Y' " &
						 "AND sd.sliding_fee_row = '0' " &
						 "AND ISNULL(s.reverify_days, 0) > 0 " &
						 "AND DATEDIFF(dd,convert(datetime,afi.verify_date), getdate()) <= s.reverify_days " &
						 "AND last_billable_timestamp between afi.eff_date and afi.exp_date " &
						 "AND last_billable_timestamp between esfs.eff_date and esfs.exp_date " &
						 "AND last_billable_timestamp between s.eff_date and s.exp_date " &
						 "AND EXISTS (SELECT 1 " &
						 "              FROM sliding_fee_sched_detail sda , sliding_fee_sched_detail sdb  " &
						 "WHERE sda.sliding_fee_id = s.sliding_fee_id " &
						 "					  AND sda.sliding_fee_id = sdb.sliding_fee_id " &
						 "					  AND sda.sliding_fee_detail_id = sd.sliding_fee_detail_id " &
						 "					  AND sda.sliding_fee_detail_id = sdb.sliding_fee_detail_id " &
						 "					  AND sda.sliding_fee_row = afi.family_size_nbr " &
						 "					  AND sda.sliding_fee_row = sdb.sliding_fee_row " &
						 "					  AND sd.sliding_fee_col = sda.sliding_fee_col " &
						 "             AND EXISTS (SELECT 1 " &
						 "                                FROM sliding_fee_sch_dtl_descs sfsdd  " &
						 "WHERE sda.sliding_fee_detail_id = sliding_fee_detail_id " &
						 "                                AND sfsdd.sliding_fee_id = s.sliding_fee_id " &
						 "                                AND convert(char(8),getdate(),112) BETWEEN sfsdd.eff_date AND sfsdd.exp_date) " &
						 "    		 AND (((afi.family_annual_income < sda.sliding_fee_data) " &
						 "			 AND (sda.sliding_fee_col = 1) " &
						 "			 AND (sda.sliding_fee_col = sdb.sliding_fee_col)) " &
						 "              OR ((sda.sliding_fee_data <= afi.family_annual_income) " &
						 "                  AND (exists (SELECT 1 " &
						 "FROM sliding_fee_sched_detail " &
						 "WHERE (sliding_fee_id = s.sliding_fee_id) " &
						 "                              AND sliding_fee_detail_id = sda.sliding_fee_detail_id " &
						 "                              group by sliding_fee_id, sliding_fee_detail_id  " &
						 "                              having  MAX(sliding_fee_col) = sda.sliding_fee_col)) " &
						 "                  AND (sda.sliding_fee_col = sdb.sliding_fee_col)) " &
						 "              OR ((sda.sliding_fee_data <= afi.family_annual_income) " &
						 "                   AND (afi.family_annual_income < sdb.sliding_fee_data) " &
						 "                   AND (sda.sliding_fee_col = (sdb.sliding_fee_col - 1)) " &
						 "				   AND (exists (SELECT 1 " &
						 "FROM sliding_fee_sched_detail " &
						 "WHERE sliding_fee_id = s.sliding_fee_id " &
						 "                              AND sliding_fee_detail_id = sda.sliding_fee_detail_id " &
						 "                              group by sliding_fee_id, sliding_fee_detail_id " &
						 "							  having  MAX(sliding_fee_col) >= sda.sliding_fee_col))))) " &
						 "AND ((mv.sliding_fee_pos = sd.sliding_fee_col  AND exists (SELECT 1 " &
						 "FROM sliding_fee_sch_dtl_descs " &
						 "WHERE sliding_fee_id = sd.sliding_fee_id " &
						 "             AND sliding_fee_detail_id = sd.sliding_fee_detail_id and  min_val_mode = 'P')) " &
						 "OR (mv.sliding_fee_pos = afi.family_size_nbr " &
						 "	AND exists (SELECT 1 " &
						 "FROM sliding_fee_sch_dtl_descs " &
						 "WHERE sliding_fee_id = sd.sliding_fee_id " &
						 "	  AND sliding_fee_detail_id = sd.sliding_fee_detail_id " &
						 "	  AND min_val_mode = 'F')))"

		Else
			sSql = Nothing
		End If
		gacTransTS(94).Sql = sSql

		'' User Defined 11 thru 14
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".ud_demo11 = ml.mstr_list_item_desc "
		sSql = sSql & "FROM mstr_lists ml, practice p "
		sSql = sSql & "WHERE " & sFATempTable & ".ud_demo11_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo11' and " & sFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(95).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".ud_demo12 = ml.mstr_list_item_desc "
		sSql = sSql & "FROM mstr_lists ml, practice p "
		sSql = sSql & "WHERE " & sFATempTable & ".ud_demo12_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo12' and " & sFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(96).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".ud_demo13 = ml.mstr_list_item_desc "
		sSql = sSql & "FROM mstr_lists ml, practice p "
		sSql = sSql & "WHERE " & sFATempTable & ".ud_demo13_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo13' and " & sFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(97).Sql = sSql

		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET " & sFATempTable & ".ud_demo14 = ml.mstr_list_item_desc "
		sSql = sSql & "FROM mstr_lists ml, practice p "
		sSql = sSql & "WHERE " & sFATempTable & ".ud_demo14_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo14' and " & sFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(98).Sql = sSql

		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(99).Sql = sSql

		' get the dates
		'If SlidingFee schedule exists and report is a chart demo slidingfee report then get eff & exp dates & IDs
		'otherwise Update all person records with a sliding fee that is effective now.
		If bSlidingFee Then
			' Step 100, on the sliding-fee report only, overwrites the schedule id and dates from
			' step 2 with the person's practice_person_sliding_fee values, matched on person
			' alone. Step 101 then refreshes the description for the new id.
			sSql = "UPDATE " & sFATempTable & " " & _
		   "SET slidingfee_eff_date = ppsf.eff_date~ " & _
			   "slidingfee_exp_date = ppsf.exp_date~ " & _
			   "sliding_fee_id = ppsf.sliding_fee_id " & _
			   "FROM practice_person_sliding_fee ppsf " & _
			   "WHERE  " & sFATempTable & ".person_id = ppsf.person_id"
			sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		Else
			sSql = Nothing
		End If
		gacTransTS(100).Sql = sSql

		If bSlidingFee Then
			sSql = "UPDATE " & sFATempTable & " " & _
		   "SET sliding_fee_desc_80 = sfm.description " & _
				"FROM sliding_fee_sched_mstr sfm " & _
				"WHERE " & sFATempTable & ".sliding_fee_id = sfm.sliding_fee_id "
			sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		Else
			sSql = Nothing
		End If
		gacTransTS(101).Sql = sSql

		' Persons without a matching sliding fee schedule get blank dates and description
		If bSlidingFee Then
			sSql = "UPDATE " & sFATempTable & " " & _
			"SET verify_date = ''~ " & _
			"slidingfee_eff_date = ''~ " & _
			"slidingfee_exp_date = ''~" & _
				"sliding_fee_desc_80=''"
			sSql = sSql & "FROM practice_person_sliding_fee ppsf right join " & sFATempTable & " on ppsf.person_id = " & sFATempTable & ".person_id and ppsf.sliding_fee_id = " & sFATempTable & ".sliding_fee_id "
			sSql = sSql & "WHERE ppsf.person_id is null  or ppsf.sliding_fee_id = null "
			sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		Else
			sSql = Nothing
		End If
		gacTransTS(102).Sql = sSql

		' Step 103 creates a work table holding the six notification flags per person plus one
		' text slot per flag.
		sSql = gcODBC.CreateTempTableConversion(sNPTempTable, Nothing) & "(person_id uniqueidentifier null," &
				"email_ind char(1) NULL," &
				"phone_ind char(1) NULL," &
				"portal_ind char(1) NULL," &
				"sms_ind char(1) NULL," &
				"voice_ind char(1) NULL," &
				"optout_ind char(1) NULL," &
				"Notification_preferences1 varchar(30)," &
				"Notification_preferences2 varchar(30)," &
				"Notification_preferences3 varchar(30)," &
				"Notification_preferences4 varchar(30)," &
				"Notification_preferences5 varchar(30)," &
				"Notification_preferences6 varchar(30)" &
				")" & gcODBC.CreateTempTableOnCommitPreserveRows()
		gacTransTS(103).Sql = sSql

		' Step 104 copies the six flags from person for each row of the final table, matched by
		' person_id.
		sSql = "Insert into " & sNPTempTable & " (person_id, email_ind, phone_ind, portal_ind, sms_ind, voice_ind, optout_ind) "
		sSql = sSql & "SELECT p.person_id,p.email_ind, p.phone_ind, p.portal_ind, p.sms_ind, p.voice_ind, p.optout_ind "
		sSql = sSql & "From person p," & sFATempTable & " temp "
		sSql = sSql & " where p.person_id = temp.person_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(104).Sql = sSql

		' Steps 105–110 each write one fixed word into their own slot when the flag is 'Y': Email,
		' Phone Call, Portal, Text, Voice Reminder, Opt Out. Any other flag value leaves the slot
		' null.
		sSql = "UPDATE " & sNPTempTable & " SET Notification_preferences1='Email' "
		sSql = sSql & "From " & sFATempTable & " temp "
		sSql = sSql & "WHERE " & sNPTempTable & ".email_ind='Y' and " & sNPTempTable & ".person_id= temp.person_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(105).Sql = sSql

		sSql = "UPDATE " & sNPTempTable & " SET Notification_preferences2='Phone Call' "
		sSql = sSql & "From " & sFATempTable & " temp "
		sSql = sSql & "WHERE " & sNPTempTable & ".phone_ind='Y' and " & sNPTempTable & ".person_id= temp.person_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(106).Sql = sSql

		sSql = "UPDATE " & sNPTempTable & " SET Notification_preferences3='Portal' "
		sSql = sSql & "From " & sFATempTable & " temp "
		sSql = sSql & "WHERE " & sNPTempTable & ".portal_ind='Y' and " & sNPTempTable & ".person_id= temp.person_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(107).Sql = sSql

		sSql = "UPDATE " & sNPTempTable & " SET Notification_preferences4='Text' "
		sSql = sSql & "From " & sFATempTable & " temp "
		sSql = sSql & "WHERE " & sNPTempTable & ".sms_ind='Y' and " & sNPTempTable & ".person_id= temp.person_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(108).Sql = sSql

		sSql = "UPDATE " & sNPTempTable & " SET Notification_preferences5='Voice Reminder' "
		sSql = sSql & "From " & sFATempTable & " temp "
		sSql = sSql & "WHERE " & sNPTempTable & ".voice_ind='Y' and " & sNPTempTable & ".person_id= temp.person_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(109).Sql = sSql

		sSql = "UPDATE " & sNPTempTable & " SET Notification_preferences6='Opt Out' "
		sSql = sSql & "From " & sFATempTable & " temp "
		sSql = sSql & "WHERE " & sNPTempTable & ".optout_ind='Y' and " & sNPTempTable & ".person_id= temp.person_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(110).Sql = sSql

		' Step 111 joins the filled slots with commas. Each slot becomes ',' plus its text, or ''
		' when null or empty, and STUFF removes the leading comma. With Email and Text set,
		' ',Email,Text' is stored as 'Email,Text'. All six together come to 51 characters, within
		' varchar(70). The expression uses SQL Server's + concatenation.
		sSql = "UPDATE " & sFATempTable & " "
		sSql = sSql & "SET notification_preferences = STUFF(COALESCE(',' + NULLIF( " & sNPTempTable & ".Notification_preferences1,'')," &
			"'')+COALESCE(',' + NULLIF( " & sNPTempTable & ".Notification_preferences2,'')," &
			"'')+COALESCE(',' + NULLIF( " & sNPTempTable & ".Notification_preferences3,'')," &
			"'')+COALESCE(',' + NULLIF( " & sNPTempTable & ".Notification_preferences4,'')," &
			"'')+COALESCE(',' + NULLIF( " & sNPTempTable & ".Notification_preferences5,'')," &
			"'')+COALESCE(',' + NULLIF( " & sNPTempTable & ".Notification_preferences6,'')," &
			"''),1,1,'') "
		sSql = sSql & " From " & sNPTempTable & ""
		sSql = sSql & " where " & sFATempTable & ". person_id= " & sNPTempTable & ".person_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(111).Sql = sSql

		'US 89244
		sSql = "UPDATE " & sFATempTable & " "
		' Step 112 reads the enrollment row matched through brilelix_practices to the person's
		' practice. Status '1' gives Pending and '3' Completed; otherwise a locked account gives
		' Locked, and anything else Not Enrolled. Status is tested first, so a locked account with
		' status '3' shows Completed. People with no enrollment row keep step 2's 'Not Enrolled'.
		sSql = sSql & "SET portal_enrollment = CASE WHEN ne.enrollment_status = '1' THEN 'Pending' " &
				" WHEN ne.enrollment_status = '3' THEN 'Completed' WHEN ne.account_locked = 'Y' THEN 'Locked' ELSE 'Not Enrolled' END " &
				"FROM ngweb_enrollments ne, brilelix_practices np  "
		sSql = sSql & "WHERE " & sFATempTable & ".person_id = ne.person_id AND ne.nx_practice_id = np.nx_practice_id AND np.practice_id = " & sFATempTable & ".practice_id "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(112).Sql = sSql

		' SD filters
		'set up the filter fields

		ReDim gacFilterFields(32)
		' Sized for the longest list, 31 filters when both flags are set, and trimmed to j
		' afterwards. There are ten fixed filters, eighteen sliding-fee filters and three provider
		' filters.
		For j = 1 To UBound(gacFilterFields)
			gacFilterFields(j) = New MITAREXRptFilterFields
		Next j


		'Set up filter fields
		j = 1

		' Create Date filter on pt.create_timestamp, attached to step 2. Its default range is the
		' current month, written as "'from' and 'to'".
		With gacFilterFields(j)

			.SQLInfo = " pt.create_timestamp "
			.DataType = 1
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & sFromDate & "' and '" & sToDate & "'"
			.CaptionInfo = "Create Date"
			.SQLStatement = 2
			.DateType = 1
			.IncludeFilter = False

		End With

		j = j + 1

		With gacFilterFields(j)
			' US4361 Added the AND filter. Prior to this change it was using the Platform Group By param.

			.DataType = 21
			.TabType = CStr(67)
			.SQLStatement = -1
			' Joins the marketing plan work table on mrkt_plan, a column only the final table has
			' (set in step 31). Its SQLStatement is -1, not a step index.
			.TempTableSQL = "AND " & sFATempTable & ".mrkt_plan = " & sMPTempTable & ".mrkt_plan"
			.IncludeFilter = True
		End With

		If bSlidingFee Then

			' The two Enc Date filters share a default range but attach to different steps. Step
			' 2's sliding-fee joins bring in pe.billable_timestamp, and step 6's encounter
			' subquery reads the same column.
			j = j + 1
			With gacFilterFields(j)

				.SQLInfo = " billable_timestamp "
				.DataType = 1
				.FormatString = "YYYYMMDD"
				.DefaultData = "'" & sFromEncDate & "' and '" & sToEncDate & "'"
				.CaptionInfo = "Enc Date"
				.SQLStatement = 2
				.DateType = 6
				.IncludeFilter = True

			End With

			j = j + 1
			With gacFilterFields(j)

				.SQLInfo = " billable_timestamp "
				.DataType = 1
				.FormatString = "YYYYMMDD"
				.DefaultData = "'" & sFromEncDate & "' and '" & sToEncDate & "'"
				.CaptionInfo = "Enc Date"
				.SQLStatement = 6
				.DateType = 6
				.IncludeFilter = True

			End With
		End If
		If bPatProv Then
			' Filter field for Provider Effective Date
			j = j + 1
			With gacFilterFields(j)
				' Attaches to step 19 through the staging table's prov_eff_date, and
				' SpecialtyString limits it to rows that have an assigned provider.
				.SQLInfo = " prov_eff_date "
				.DataType = 1
				.FormatString = "YYYYMMDD"
				.DefaultData = "'" & sFromDate & "' and '" & sToDate & "'"

				.SpecialtyString = " and " & sFSTempTable & ".pat_prov_id IS NOT NULL"
				.CaptionInfo = "Prov Eff Date"
				.SQLStatement = 19

				.DateType = 1
				.IncludeFilter = False
			End With
		End If

		j = j + 1

		With gacFilterFields(j)

			.SQLInfo = " and (expired_ind"
			.DataType = 12
			.FormatString = Nothing
			.DefaultData = Nothing
			.CaptionInfo = "Expired"
			.SQLStatement = 2


		End With

		j = j + 1

		With gacFilterFields(j)
			.DataType = 21
			.TabType = CStr(6)
			.SQLStatement = 2
			' Practice filter. Step 2 is joined to the practice work table, the same table that
			' steps 93 and 94 read.
			.TempTableSQL = "AND pt.practice_id = " & sPRTempTable & ".practice_id "
			.IncludeFilter = True
		End With

		j = j + 1

		With gacFilterFields(j)
			' US4361
			.DataType = 21
			.TabType = CStr(2)
			.SQLStatement = 2
			' The rendering and referring filters join step 2's pt columns to the AP and RF work
			' tables by provider_id.
			.TempTableSQL = "AND pt.rendering_prov_id = " & sAPTempTable & ".provider_id"
			.IncludeFilter = True
		End With

		j = j + 1

		With gacFilterFields(j)
			' US4361
			.DataType = 21
			.TabType = CStr(18)
			.SQLStatement = 2
			.TempTableSQL = "AND pt.referring_prov_id = " & sRFTempTable & ".provider_id"
			.IncludeFilter = True
		End With

		j = j + 1

		With gacFilterFields(j)
			' US4361
			.DataType = 21
			.TabType = CStr(21)
			.SQLStatement = 19
			' Matches by name, not id. The staging table's primary_phys_name holds the provider
			' description written by step 4, and step 19 is where this join is applied.
			.TempTableSQL = "AND " & sFSTempTable & ".primary_phys_name = " & sPPTempTable & ".primary_phys_name"
			.IncludeFilter = True
		End With

		j = j + 1

		With gacFilterFields(j)
			'US4361
			.DataType = 21
			.TabType = CStr(48)
			.SQLStatement = 19
			' Joins on the patient_status_id that step 5 wrote into the staging table.
			.TempTableSQL = "AND " & sFSTempTable & ".patient_status_id = " & sPSTempTable & ".patient_status_id"
			.IncludeFilter = True
		End With

		j = j + 1

		With gacFilterFields(j)
			' SMR63928 changed filter condition from greater than to greater than or equal to.
			.SQLInfo = " and enc_days > = "
			' Compares a number of days with enc_days from step 7. A patient with no billable
			' encounter has null enc_days and fails the comparison.
			.DataType = 36
			.FormatString = Nothing
			.DefaultData = "none"
			.CaptionInfo = "No Encounter for"
			.SQLStatement = 19
			' US4361 No Persistence
			.IncludeFilter = False
		End With

		j = j + 1

		With gacFilterFields(j)
			.DataType = 21
			.TabType = CStr(91)
			.SQLStatement = 2
			' Compares person.zip in step 2 with the zip work table.
			.TempTableSQL = "AND per.zip = " & sZITempTable & ".zip"
			.IncludeFilter = True

		End With
		If bPatProv Then
			j = j + 1

			With gacFilterFields(j)
				' US4361 Implement the Join to PDC temp table.
				.DataType = 21
				.TabType = CStr(66)
				.SQLStatement = 19
				' Joins the staging table's pat_prov_id to the PA work table at step 19.
				.TempTableSQL = "AND " & sFSTempTable & ".pat_prov_id = " & sPProvTempTable & ".provider_id"
				.IncludeFilter = True
			End With

			j = j + 1

			With gacFilterFields(j)
				.SQLInfo = Nothing
				.DataType = 35
				.FormatString = Nothing
				.DefaultData = "none"
				.CaptionInfo = "Prov Pref Name"
				.SQLStatement = 19

			End With
		End If

		If bSlidingFee = True Then
			j = j + 1
			With gacFilterFields(j)
				' Patient Insurance uses DataType 43, default "N" and empty SQL text.
				.SQLInfo = ""
				.DataType = 43
				.FormatString = Nothing
				.DefaultData = "N"
				.CaptionInfo = "Patient Insurance"
				.SQLStatement = 2
				.SpecialtyString = ""
			End With

			'extra fields for the Sliding Fee schedule header info
			j = j + 1
			With gacFilterFields(j)

				.DataType = 21
				.TabType = CStr(77)
				.SQLStatement = 2
				' Each of the fourteen filters from here joins one U* work table to step 2 by the
				' matching person column. Most use unqualified column names, so they rely on each
				' name being unambiguous among step 2's tables.
				.TempTableSQL = "AND uds_school_hlth_ctr_id = " & sUSTempTable & ".uds_school_hlth_ctr_id"
				.IncludeFilter = True

			End With

			j = j + 1
			With gacFilterFields(j)

				.DataType = 21
				.TabType = CStr(78)
				.SQLStatement = 2
				.TempTableSQL = "AND uds_tribal_affiliation_id = " & sUTTempTable & ".uds_tribal_affiliation_id"
				.IncludeFilter = True

			End With

			j = j + 1
			With gacFilterFields(j)
				.DataType = 21
				.TabType = CStr(79)
				.SQLStatement = 2
				.TempTableSQL = "AND uds_migrant_worker_status_id = " & sUWTempTable & ".uds_migrant_worker_status_id"
				.IncludeFilter = True
			End With

			j = j + 1
			With gacFilterFields(j)
				.DataType = 21
				.TabType = CStr(80)
				.SQLStatement = 2
				' Race is matched through person_race_xref with EXISTS, so a person with several
				' races passes when any of them is in the work table, without adding rows.
				.TempTableSQL = "AND exists (select * from " & sURTempTable & " , person_race_xref pr where pr.person_id = per.person_id and pr.race_item_id = " & sURTempTable & ".race_id)"
				.IncludeFilter = True
			End With

			j = j + 1
			With gacFilterFields(j)
				.DataType = 21
				.TabType = CStr(81)
				.SQLStatement = 2
				.TempTableSQL = "AND uds_homeless_status_id = " & sUHTempTable & ".uds_homeless_status_id"
				.IncludeFilter = True
			End With

			j = j + 1
			With gacFilterFields(j)
				.DataType = 21
				.TabType = CStr(82)
				.SQLStatement = 2
				.TempTableSQL = "AND per.uds_blood_quantum_id = " & sUBTempTable & ".uds_blood_quantum_id"
				.IncludeFilter = True
			End With

			j = j + 1
			With gacFilterFields(j)
				.DataType = 21
				.TabType = CStr(83)
				.SQLStatement = 2
				.TempTableSQL = "AND uds_language_barrier_id = " & sULTempTable & ".uds_language_barrier_id"
				.IncludeFilter = True
			End With

			j = j + 1
			With gacFilterFields(j)
				.DataType = 21
				.TabType = CStr(84)
				.SQLStatement = 2
				.TempTableSQL = "AND ethnicity_id = " & sUETempTable & ".ethnicity_id"
				.IncludeFilter = True
			End With

			j = j + 1
			With gacFilterFields(j)
				.DataType = 21
				.TabType = CStr(85)
				.SQLStatement = 2
				.TempTableSQL = "AND uds_ihs_elig_status_id = " & sUITempTable & ".uds_ihs_elig_status_id"
				.IncludeFilter = True
			End With

			j = j + 1
			With gacFilterFields(j)
				.DataType = 21
				.TabType = CStr(86)
				.SQLStatement = 2
				.TempTableSQL = "AND uds_pub_hsng_pri_care_id = " & sUPTempTable & ".uds_pub_hsng_pri_care_id"
				.IncludeFilter = True
			End With

			j = j + 1
			With gacFilterFields(j)
				.DataType = 21
				.TabType = CStr(87)
				.SQLStatement = 2
				.TempTableSQL = "AND uds_veteran_status = " & sUVTempTable & ".uds_veteran_status"
				.IncludeFilter = True
			End With

			j = j + 1
			With gacFilterFields(j)
				.DataType = 21
				.TabType = CStr(88)
				.SQLStatement = 2
				.TempTableSQL = "AND uds_tribal_class_id = " & sUCTempTable & ".uds_tribal_class_id"
				.IncludeFilter = True
			End With

			j = j + 1
			With gacFilterFields(j)
				.DataType = 21
				.TabType = CStr(89)
				.SQLStatement = 2
				' Primary medical coverage is matched by payer_id.
				.TempTableSQL = "AND per.uds_primary_med_coverage_id = " & sUMTempTable & ".payer_id"
				.IncludeFilter = True
			End With

			j = j + 1
			With gacFilterFields(j)
				.DataType = 21
				.TabType = CStr(90)
				.SQLStatement = 2
				.TempTableSQL = "AND uds_decendancy_id = " & sUDTempTable & ".uds_decendancy_id"
				.IncludeFilter = True
			End With

			j = j + 1
			With gacFilterFields(j)
				.DataType = 21
				.TabType = CStr(72)
				.SQLStatement = 2
				' Joins sfa, which exists only through step 2's sliding-fee joins; this filter is
				' added only under the same flag.
				.TempTableSQL = " AND sfa.sliding_fee_id = " & sSFTempTable & ".sliding_fee_id "
				.IncludeFilter = True
			End With

		End If

		' Trims to j: 10 filters with neither flag, 28 with bSlidingFee, 13 with bPatProv and 31
		' with both.
		ReDim Preserve gacFilterFields(j)

		' sort fields
		gcTrans = New MITAREXTransType
		' Init runs on the new object before its fields are set.
		gcTrans.Init()
		gcTrans.Trans = "select"
		gcTrans.Table = sFATempTable
		' The report reads only the final table. Values that the current flags never fill come
		' back null.
		gcTrans.Columns = "practice_name, first_name, middle_name, " &
								  "last_name, prior_last_name, " &
								  "med_rec_nbr, med_rec_nbr, " &
								  "guar_name, relation_desc, contact_pref_desc," &
								  "home_phone, home_phone_seq, home_phone_comment," & _
								  "day_phone, day_phone_ext, day_phone_pos, day_phone_comment, " &
								  "alt_phone, alt_phone_ext, alt_phone_pos, alt_phone_comment, " &
								  "sec_home_phone, sec_home_phone_seq, sec_home_phone_comment, " &
								  "email_address, email_address_seq, email_address_comment," &
								  "ssn, date_of_birth, patient_age, patient_age_unformatted,patient_age_in_months , " &
								  "expired_ind, expired_date, sex, sex_desc, marital_status, smoker_ind, veteran_ind, employer_desc, " &
								  "address_line_1, address_line_2, city, state, zip, country_desc, county_desc, " &
								  "primary_phys_name, mothers_maiden_name, primary_dental_prov_name, cell_phone, " & _
								 "rendering_phys_name, referring_prov_name, " &
		"provider_subgrp1_desc, provider_subgrp2_desc, " &
		"co_phys_first_name, co_phys_middle_name, co_phys_last_name, " &
								  "marketing_desc, marketing_plan_desc, " &
								  "mrkt_details, " &
								  "contact_first_name, contact_middle_name, contact_last_name, " &
								  "enc_nbr, last_billable_timestamp, " &
								  "lst_enc_location_name, task_count, mrkt_comments, " &
								  "print_stmt_ind, last_print_statement_date, " &
								  "last_letter_date, " &
								  "hoh_first_name, hoh,middle_name, hoh_last_name, " &
								  "disc_amt, enc_disc_amt, " &
								  "family_size_nbr, family_annual_income, refused_to_report_ind, verify_date, slidingfee_eff_date, slidingfee_exp_date, " &
								  "user_defined1, user_defined2, user_defined3, " &
								  "user_defined4, user_defined5, user_defined6, " &
								  "user_defined7, user_defined8, patient_status_desc, " &
								  "patient_status_reason_desc, ud_demo1, ud_demo2, " &
								  "ud_demo3, ud_demo4, ud_demo5, " &
								  "ud_demo6, ud_demo7, ud_demo8, " &
								  "ud_demo9, ud_demo10, ud_demo11, " &
								  "ud_demo12, ud_demo13, ud_demo14, " &
								  "privacy_notice_issued, " &
								  "privacy_notice_received, privacy_notice_notes, " &
								  "privacy_notice_code_desc, pat_race_desc, " &
								  "pat_lang_desc, " &
								  "pat_religion_desc, pat_church_desc, " &
								  "uds_homeless_status_desc," &
								  "uds_migrant_worker_status_desc, " &
								  "uds_language_barrier_desc, uds_primary_med_coverage_desc, " &
								  "create_timestamp, med_rec_term_digit, external_id, " &
								  "prov_pref_name, pat_prov_name, prov_eff_date, prov_exp_date, prov_exp_reason, prov_specialty, " &
								  "uds_pub_hsng_pri_care_desc, uds_school_hlth_ctr_desc, practice_id, " & _
								  "person_id, uds_community_code_desc, race_desc, ethnicity_desc, uds_tribal_affiliation_desc, uds_blood_quantum_desc, uds_veteran_status_desc, " & _
								  "poverty_pct, poverty_cat, uds_ihs_elig_status_desc, uds_tribal_class_desc, uds_decendancy_desc, uds_consent_to_treat_date, location_id " & _
								  ", portal_enrollment " & _
								  ",notification_preferences " 'Added Notification_preferences  

		' Sorting by practice_name first matches the Prac Name column's group-by and page break.
		gcTrans.OrderBy = "order by practice_name, last_name "

		' One extra slot when ShowPatientProfileRequestPref is set, for the Notification
		' Preferences column that is added last under the same preference.
		If CBool(gcODBC.GetPracticePref(PreferenceKeyID.ShowPatientProfileRequestPref, False)) = True Then
			ReDim gacColumns(138)
		Else
			ReDim gacColumns(137)
		End If
		' Every column starts with FilterType 6, and blocks that need another filter type override
		' it.
		For j = 1 To UBound(gacColumns)
			gacColumns(j) = New MITAREXReportColumns
			gacColumns(j).FilterType = 6
		Next j

		'Set up sort fields
		j = 1

		' Prac Name has width 0, group-by with a page break per practice, and SortOrder 1.
		With gacColumns(j)

			.ColumnName = "Prac Name"
			.ColumnWidth = 0
			.ColumnGroupBy = True
			.FilterColumn = "practice_name"
			.SortOrder = 1
			.ColumnType = 4
			' US4361 Manipulating Business Logic -  Implimenting Group By param from Report Wizard.
			.PageBreak = True

			.ColumnAlias = 1
			.FilterType = 1

		End With

		j = j + 1

		' FilterColumn lists the last name first, while SQLColumn lists first, middle, last.
		' FormatCol 16 is shared with the other three-part name columns (Co-Managed, Cont, HOH
		' Name).
		With gacColumns(j)

			.ColumnName = "Pat Name"
			.ColumnWidth = 106
			.FilterColumn = "last_name, first_name, middle_name"
			.FormatCol = 16
			.SQLColumn = "first_name, middle_name, last_name"
			.SortOrder = 2
			.ColumnAlias = 94
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Per Nbr"
			.ColumnWidth = 0
			.FilterColumn = "person_nbr"
			.FormatCol = 9
			.ColumnAlias = 574
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Prior Lst Name"
			.ColumnWidth = 0
			.FilterColumn = "prior_last_name"
			.ColumnAlias = 450

		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Moth Maiden Name"
			.ColumnWidth = 0
			.FilterColumn = "mothers_maiden_name"
			.ColumnAlias = 2598

		End With

		j = j + 1

		With gacColumns(j)

			' Width 36 normally and 0 on the sliding-fee report. Most demographic columns below
			' follow that pattern, while the fee columns do the opposite.
			.ColumnName = "Md Rc"
			If bSlidingFee = True Then
				.ColumnWidth = 0
			Else
				.ColumnWidth = 36
			End If

			.ColumnAlign = 2
			.FilterColumn = "med_rec_nbr"
			.FormatCol = 87

			.ColumnAlias = 214

		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Md Rc Term Dig"
			.ColumnWidth = 0
			.ColumnAlign = 2
			.FilterColumn = "med_rec_term_digit"
			.FormatCol = 87
			' The value comes from step 35.
			.SQLStatement = "35"
			.ColumnAlias = 481

		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Guar Name"
			If bSlidingFee = True Then
				.ColumnWidth = 0
			Else
				.ColumnWidth = 80
			End If

			.FilterColumn = "guar_name"
			' guar_name comes from step 22 for person guarantors and step 23 for employers.
			.SQLStatement = "22,23"
			.ColumnAlias = 3

		End With


		j = j + 1

		With gacColumns(j)

			.ColumnName = "Pat/Guar Rel"
			If bSlidingFee = True Then
				.ColumnWidth = 0
			Else
				.ColumnWidth = 80
			End If

			.FilterColumn = "relation_desc"
			.SQLStatement = "20,21"
			.ColumnAlias = 221
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Contact Pref"
			' Width 0 when PatDemoVerification is set, -1 otherwise. j is advanced inside this
			' block, so the Hm Phone block that follows fills the next slot without an increment
			' of its own.
			.ColumnWidth = IIf(CBool(gcODBC.GetPracticePref(PreferenceKeyID.PatDemoVerification, False)) = True, 0, -1)
			.FilterColumn = "contact_pref_desc"
			j = j + 1
			.ColumnAlias = 455

		End With

		With gacColumns(j)

			.ColumnName = "Hm Phone"
			If bSlidingFee = True Then
				.ColumnWidth = 0
			Else
				.ColumnWidth = 80
			End If
			.FilterColumn = "home_phone"
			.FormatCol = 5
			.ColumnAlias = 12

		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Hm Phone Pos"
			.ColumnWidth = 0
			.FilterColumn = "home_phone_seq"
			.ColumnAlias = 456
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Hm Phone Comment"
			.ColumnWidth = 0
			.FilterColumn = "home_phone_comment"
			.ColumnAlias = 457
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Day Phone"
			If bSlidingFee = True Then
				.ColumnWidth = 0
			Else
				.ColumnWidth = 150
			End If
			.FilterColumn = "day_phone, day_phone_ext"
			.FormatCol = 12


			.ColumnAlias = 13

		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Day Phone Pos"
			.ColumnWidth = 0
			.FilterColumn = "day_phone_seq"
			.ColumnAlias = 458
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Day Phone Comment"
			.ColumnWidth = 0
			.FilterColumn = "day_phone_comment"
			.ColumnAlias = 459
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Alt Phone"
			.ColumnWidth = 0
			.FilterColumn = "alt_phone, alt_phone_ext"
			.FormatCol = 12
			.ColumnAlias = 460
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Alt Phone Pos"
			.ColumnWidth = 0
			.FilterColumn = "alt_phone_seq"
			.ColumnAlias = 461
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Alt Phone Comment"
			.ColumnWidth = 0
			.FilterColumn = "alt_phone_comment"
			.ColumnAlias = 462
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Sec Hm Phone"
			.ColumnWidth = 0
			.FilterColumn = "sec_home_phone"
			.FormatCol = 5
			.ColumnAlias = 463
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Sec Hm Phone Pos"
			.ColumnWidth = 0
			.FilterColumn = "sec_home_phone_seq"
			.ColumnAlias = 464
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Sec Hm Phone Comment"
			.ColumnWidth = 0
			.FilterColumn = "sec_home_phone_comment"
			.ColumnAlias = 465
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Email Addr"
			.ColumnWidth = 0
			.FilterColumn = "email_address"
			.ColumnAlias = 14
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Email Addr Pos"
			.ColumnWidth = 0
			.FilterColumn = "email_address_seq"
			.ColumnAlias = 466
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Email Addr Comment"
			.ColumnWidth = 0
			.FilterColumn = "email_address_comment"
			.ColumnAlias = 467
		End With

		j = j + 1


		'Added new column Cell Phone
		With gacColumns(j)
			.ColumnName = "Cell Phone"
			.ColumnWidth = 0
			.FilterColumn = "cell_phone"
			.FormatCol = 5
			.ColumnAlias = 2597
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "SSN"
			If bSlidingFee = True Then
				.ColumnWidth = 0
			Else
				.ColumnWidth = 69
			End If
			.FilterColumn = "ssn"
			.FormatCol = 7
			.ColumnAlias = 5

		End With

		j = j + 1

		With gacColumns(j)
			' US4361
			.ColumnName = "Birth Dt"
			' FilterType 2 with FormatCol 13 is the pairing used for most of the char(8) YYYYMMDD
			' date columns here.
			.ColumnWidth = 58
			.FilterColumn = "date_of_birth"
			.FilterType = 2
			.FormatCol = 13
			.ColumnAlias = 97

		End With

		j = j + 1

		With gacColumns(j)

			' patient_age holds the same raw birth date string as Birth Dt; the two columns differ
			' in FormatCol, 24 here and 13 there. The width is 43 only on the sliding-fee report.
			.ColumnName = "Pat Age"
			If bSlidingFee = True Then
				.ColumnWidth = 43
			Else
				.ColumnWidth = 0
			End If
			.FilterColumn = "patient_age"
			.FormatCol = 24
			.FilterType = 1


			.ColumnAlias = 6

		End With

		j = j + 1
		'Adding new column Patient Age in years i.e age of the pt as int in years
		With gacColumns(j)
			' Whole years from step 2's age calculation. FilterType 3 marks the numeric columns
			' (ages, encounter number, task count, discounts, family size, poverty %).
			.ColumnName = "Pat Age in Years"
			.ColumnWidth = 0
			.FilterColumn = "patient_age_unformatted"

			.FilterType = 3
			.ColumnAlign = 2

			.ColumnAlias = 2438

		End With

		j = j + 1
		'Adding new column Patient Age in months i.e age of the pt as int in months
		With gacColumns(j)
			.ColumnName = "Pat Age in Months"
			.ColumnWidth = 0
			.FilterColumn = "patient_age_in_months"

			.FilterType = 3
			.ColumnAlign = 2

			.ColumnAlias = 2626

		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Exp"
			.ColumnWidth = 0
			.FilterColumn = "expired_ind"
			.FormatCol = 45
			.ColumnAlias = 451
			.FilterType = 1
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Exp Dt"
			.ColumnWidth = 0
			.FilterColumn = "expired_date"
			.FormatCol = 13
			.ColumnAlias = 812
			.FilterType = 2
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Gen"
			If bSlidingFee = True Then
				.ColumnWidth = 0
			Else
				.ColumnWidth = 24
			End If

			.FilterColumn = "sex"
			.ColumnAlias = 7

		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Gender Desc"
			.ColumnWidth = 0
			.FilterColumn = "sex_desc"
			.FilterType = 6
			.SQLStatement = "24"
			.ColumnAlias = 8
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Mar"
			If bSlidingFee = True Then
				.ColumnWidth = 0
			Else
				.ColumnWidth = 24
			End If
			.FilterColumn = "marital_status"
			' US4361
			.FilterType = 6
			.ColumnAlias = 803

		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Smk"
			.ColumnWidth = 0
			.FilterColumn = "smoker_ind"
			.ColumnAlias = 807
			.FormatCol = 45
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Vet"
			.ColumnWidth = 0
			.FilterColumn = "veteran_ind"
			.ColumnAlias = 804
			.FormatCol = 45
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Emp"
			.ColumnWidth = 0
			.FilterColumn = "employer_desc"
			.ColumnAlias = 641
			.SQLStatement = "75"
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Addr 1"
			.ColumnWidth = 0
			.FilterColumn = "address_line_1"
			.ColumnAlias = 3171
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Addr 2"
			.ColumnWidth = 0
			.FilterColumn = "address_line_2"
			.ColumnAlias = 3172
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "City"
			.ColumnWidth = 0
			.FilterColumn = "city"
			.FilterType = 6
			.ColumnAlias = 3173

		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "State"
			.ColumnWidth = 0
			.FilterColumn = "state"
			.FilterType = 6
			.ColumnAlias = 3174

		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Zip"
			.ColumnWidth = 0
			.FilterColumn = "zip"
			.FormatCol = 19
			.FilterType = 6
			.ColumnAlias = 3175

		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Country"
			.ColumnWidth = 0
			.FilterColumn = "country_desc"
			' Country and county descriptions come from steps 27 and 28.
			.SQLStatement = "27"
			.ColumnAlias = 3176
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "County"
			.ColumnWidth = 0
			.FilterColumn = "county_desc"
			.SQLStatement = "28"
			.ColumnAlias = 15
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Prim Care Phys"
			If bSlidingFee = True Then
				.ColumnWidth = 0
			Else
				.ColumnWidth = 80
			End If

			.FilterColumn = "primary_phys_name"
			.ColumnAlias = 592
			' US4361
			.FilterType = 1

		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Prim Dental Prov Name"
			.ColumnWidth = 133
			.FilterColumn = "primary_dental_prov_name"
			.ColumnAlias = 2504
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Rendering"
			If bSlidingFee = True Then
				.ColumnWidth = 0
			Else
				.ColumnWidth = 80
			End If

			.FilterColumn = "rendering_phys_name"
			' US4361
			.ColumnAlias = 1033
			.FilterType = 1
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Referring"
			.ColumnWidth = 0
			.FilterColumn = "referring_prov_name"
			.SQLStatement = "54"
			.ColumnAlias = 1034
			' US4361
			.FilterType = 1
		End With

		j = j + 1

		With gacColumns(j)

			' The caption comes from MMGetProviderSubGrp1Name at setup time, not from a fixed
			' string.
			.ColumnName = MMGetProviderSubGrp1Name()
			.ColumnWidth = 0
			.FilterColumn = "provider_subgrp1_desc"
			.SQLStatement = "39"
			.ColumnAlias = 77

		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = MMGetProviderSubGrp2Name()
			.ColumnWidth = 0
			.FilterColumn = "provider_subgrp2_desc"
			.SQLStatement = "40"
			.ColumnAlias = 78

		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Co-Managed"
			If bSlidingFee = True Then
				.ColumnWidth = 0
			Else
				.ColumnWidth = 80
			End If
			.FilterColumn = "co_phys_last_name, co_phys_first_name, " &
								   "co_phys_middle_name"
			.SQLColumn = "co_phys_first_name, " &
								   "co_phys_middle_name, co_phys_last_name"
			.FormatCol = 16
			.SQLStatement = "30"
			.ColumnAlias = 1035
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Mrkt Plan Name"
			.ColumnWidth = 0
			.FilterColumn = "marketing_desc"
			.ColumnAlias = 1036
			.FilterType = 1

		End With


		j = j + 1

		With gacColumns(j)

			.ColumnName = "Mrkt Plan Type"
			.ColumnWidth = 0
			.FilterColumn = "marketing_plan_desc"
			.SQLStatement = "32"
			.ColumnAlias = 1037
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Mrkt Comments"
			.ColumnWidth = 0
			.FilterColumn = "mrkt_details"
			.ColumnAlias = 1794
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Cont"
			.ColumnWidth = 0
			.FilterColumn = "contact_last_name, " & _
								  "contact_first_name, contact_middle_name"
			.SQLColumn = "contact_first_name, " & _
								  "contact_middle_name, contact_last_name"
			.FormatCol = 16
			.SQLStatement = "53"
			.ColumnAlias = 614
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Lst Enc"
			.ColumnWidth = 0
			.FilterColumn = "enc_nbr"
			.ColumnAlign = 2
			.ColumnFormat = "############"
			' US4361
			.FilterType = 3
			.ColumnAlias = 3177

		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Lst Enc Dt"
			.ColumnWidth = 0
			.FilterColumn = "last_billable_timestamp"
			' FilterType 9 with FormatCol 39 is the pairing for the two datetime columns, this one
			' and Crt Dt.
			.FormatCol = 39
			.ColumnAlias = 3178
			.FilterType = 9
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Lst Enc Loc Name"
			.ColumnWidth = 0
			.FilterColumn = "lst_enc_location_name"
			.ColumnAlias = 2293
			.SQLStatement = "92"
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Task Cnt"
			.ColumnWidth = 0
			.FilterColumn = "task_count"
			.FilterType = 3
			.SQLStatement = "36"
			.ColumnAlias = 45
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Mrkt Desc"
			.ColumnWidth = 0
			.FilterColumn = "mrkt_comments"
			' mrkt_comments is rewritten by step 33, 34 or 76 depending on the source type, so all
			' three are listed.
			.SQLStatement = "33,34,76"
			.ColumnAlias = 1038
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Stmt"
			.ColumnWidth = 0
			.FilterColumn = "print_stmt_ind"
			.FormatCol = 45
			.ColumnAlias = 26
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Lst Stmt Prt Dt"
			.ColumnWidth = 0
			.FilterColumn = "last_print_statement_date"
			.FormatCol = 13
			.ColumnAlias = 30
			' US4361
			.FilterType = 2
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Lst Ltr Dt"
			.ColumnWidth = 0
			.FilterColumn = "last_letter_date"
			.FormatCol = 13
			.ColumnAlias = 32
			' US4361
			.FilterType = 2
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "HOH Name"
			If bSlidingFee = True Then
				.ColumnWidth = 80
			Else
				.ColumnWidth = 0
			End If
			.FilterColumn = "hoh_last_name, hoh_first_name, hoh_middle_name"
			.SQLColumn = "hoh_first_name, hoh_middle_name, hoh_last_name"
			.FormatCol = 16
			' Width 80 only on the sliding-fee report. The name parts come from step 85.
			.SQLStatement = "85"
			.ColumnAlias = 2339
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "SlidingFee Desc"
			If bSlidingFee = True Then
				.ColumnWidth = 80
			Else
				.ColumnWidth = 0
			End If
			.FilterColumn = "sliding_fee_desc_80"
			If bSlidingFee = True Then
				.SQLStatement = ""
			Else
				.SQLStatement = "82,84,100,101,102"
			End If

			.ColumnAlias = 46
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "SlidingFee Eff Dt"
			If bSlidingFee = True Then
				.ColumnWidth = 80
			Else
				.ColumnWidth = 0
			End If
			.FilterColumn = "slidingfee_eff_date"
			.FilterType = 2
			.FormatCol = 13
			.ColumnAlias = 50
			If bSlidingFee = True Then
				.SQLStatement = ""
			Else
				.SQLStatement = "82,84,100,101,102"
			End If

		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "SlidingFee Exp Dt"
			If bSlidingFee = True Then
				.ColumnWidth = 80
			Else
				.ColumnWidth = 0
			End If
			.FilterColumn = "slidingfee_exp_date"
			.FilterType = 2
			.FormatCol = 13
			.ColumnAlias = 51
			If bSlidingFee = True Then
				.SQLStatement = ""
			Else
				.SQLStatement = "82,84,100,101,102"
			End If

		End With

		j = j + 1

		With gacColumns(j)
			' Disc% and Enc Disc% are 69 wide only on the sliding-fee report and -1 otherwise.
			' Steps 93 and 94, which fill them, carry text only then.
			.ColumnName = "Disc%"
			If bSlidingFee = True Then
				.ColumnWidth = 69
			Else
				.ColumnWidth = -1
			End If 'slideing fee report
			.FilterColumn = "disc_amt"
			.ColumnAlias = 2563
			.FilterType = 3
			.FormatCol = 9
			.ColumnAlign = 2
			.SQLStatement = "93"
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Enc Disc%"
			If bSlidingFee = True Then
				.ColumnWidth = 69
			Else
				.ColumnWidth = -1
			End If
			.FilterColumn = "enc_disc_amt"
			.ColumnAlias = 2564
			.FilterType = 3
			.FormatCol = 9
			.ColumnAlign = 2
			.SQLStatement = "94"
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Fam Size"
			If bSlidingFee = True Then
				.ColumnWidth = 69
			Else
				.ColumnWidth = 0
			End If 'slideing fee report
			.FilterColumn = "family_size_nbr"
			.ColumnAlias = 47
			.FilterType = 3
			.ColumnAlign = 2
			' Family size, income, refusal flag and verify date all come from step 83.
			.SQLStatement = "83"
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Fam Yr Inc"
			If bSlidingFee = True Then
				.ColumnWidth = 69
			Else
				.ColumnWidth = 0
			End If 'slideing fee report
			.FilterColumn = "family_annual_income"
			.FilterType = 5
			.ColumnAlias = 48
			.ColumnAlign = 2
			.SQLStatement = "83"
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Ref"
			.ColumnWidth = 0
			.FilterColumn = "refused_to_report_ind"
			.FilterType = 6
			.ColumnAlias = 2600
			.ColumnAlign = 1
			.SQLStatement = "83"

		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Verify Dt"
			.ColumnWidth = 0
			.FilterColumn = "verify_date"
			.FilterType = 2
			.FormatCol = 13
			.ColumnAlias = 49
			.SQLStatement = "83"
		End With

		j = j + 1
		With gacColumns(j)
			.ColumnName = "Pct Poverty"
			If bSlidingFee = True Then
				.ColumnWidth = 69
			Else
				.ColumnWidth = 0
			End If 'slideing fee report
			.FilterColumn = "poverty_pct"
			.FilterType = 3
			.ColumnAlign = 2
			.ColumnAlias = 2436
			.SQLStatement = "86"
		End With

		j = j + 1
		With gacColumns(j)
			.ColumnName = "Poverty Cat"
			If bSlidingFee = True Then
				.ColumnWidth = 69
			Else
				.ColumnWidth = 0
			End If 'slideing fee report
			.FilterColumn = "poverty_cat"
			.FilterType = 6
			.ColumnAlias = 2437
			.SQLStatement = "86"
		End With

		j = j + 1

		' User Defined 1
		With gacColumns(j)
			' EPM.Content - MStr List - Chart User Defined Format1
			If Trim(sUDEF1) = vbNullString Then
				' Both branches advance j themselves, so no increment follows these eight blocks.
				' A blank or space-only label gives an empty caption and width -1. A set label
				' becomes the caption, with width 0 on the sliding-fee report and
				' MMGetUserDefinedWidth of the label otherwise. user_defined2–8 follow the same
				' rules.
				.ColumnName = sUDEF1
				.ColumnWidth = -1
				.FilterColumn = "user_defined1"
				.ColumnDescription = "Chart User Defined 1"
				.ColumnAlias = 482
				j = j + 1
			Else
				With gacColumns(j)
					.ColumnName = sUDEF1
					If bSlidingFee = True Then
						.ColumnWidth = 0
					Else
						.ColumnWidth = MMGetUserDefinedWidth(sUDEF1)
					End If
					.FilterColumn = "user_defined1"
					.FilterType = 6
					.ColumnDescription = "Chart User Defined 1"
					.ColumnAlias = 482
					j = j + 1
				End With
			End If
		End With

		' User Defined 2
		With gacColumns(j)
			If Trim(sUDEF2) = vbNullString Then
				.ColumnName = sUDEF2
				.ColumnWidth = -1
				.FilterColumn = "user_defined2"
				.ColumnDescription = "Chart User Defined 2"
				.ColumnAlias = 483
				j = j + 1
			Else
				With gacColumns(j)
					.ColumnName = sUDEF2
					If bSlidingFee = True Then
						.ColumnWidth = 0
					Else
						.ColumnWidth = MMGetUserDefinedWidth(sUDEF2)
					End If
					.FilterColumn = "user_defined2"
					.FilterType = 6
					.ColumnDescription = "Chart User Defined 2"
					.ColumnAlias = 483
					j = j + 1
				End With
			End If
		End With

		' User Defined 3
		With gacColumns(j)
			' EPM.Content - MStr List - Chart User Defined Format3
			If Trim(sUDEF3) = vbNullString Then
				.ColumnName = sUDEF3
				.ColumnWidth = -1
				.FilterColumn = "user_defined3"
				.ColumnDescription = "Chart User Defined 3"
				.ColumnAlias = 484
				j = j + 1
			Else
				With gacColumns(j)
					.ColumnName = sUDEF3
					If bSlidingFee = True Then
						.ColumnWidth = 0
					Else
						.ColumnWidth = MMGetUserDefinedWidth(sUDEF3)
					End If
					.FilterColumn = "user_defined3"
					.FilterType = 6
					.ColumnDescription = "Chart User Defined 3"
					.ColumnAlias = 484
					j = j + 1
				End With
			End If
		End With

		' User Defined 4
		With gacColumns(j)
			' EPM.Content - MStr List - Chart User Defined Format4
			If Trim(sUDEF4) = vbNullString Then
				.ColumnName = sUDEF4
				.ColumnWidth = -1
				.FilterColumn = "user_defined4"
				.ColumnDescription = "Chart User Defined 4"
				.ColumnAlias = 485
				j = j + 1
			Else
				With gacColumns(j)
					.ColumnName = sUDEF4
					If bSlidingFee = True Then
						.ColumnWidth = 0
					Else
						.ColumnWidth = MMGetUserDefinedWidth(sUDEF4)
					End If
					.FilterColumn = "user_defined4"
					.FilterType = 6
					.ColumnDescription = "Chart User Defined 4"
					.ColumnAlias = 485
					j = j + 1
				End With
			End If
		End With

		' User Defined 5
		With gacColumns(j)
			' EPM.Content - MStr List - Chart User Defined Format5
			If Trim(sUDEF5) = vbNullString Then
				.ColumnName = sUDEF5
				.ColumnWidth = -1
				.FilterColumn = "user_defined5"
				.ColumnDescription = "Chart User Defined 5"
				.ColumnAlias = 1784
				j = j + 1
			Else
				With gacColumns(j)
					.ColumnName = sUDEF5
					If bSlidingFee = True Then
						.ColumnWidth = 0
					Else
						.ColumnWidth = MMGetUserDefinedWidth(sUDEF5)
					End If
					.FilterColumn = "user_defined5"
					.FilterType = 6
					.ColumnDescription = "Chart User Defined 5"
					.ColumnAlias = 1784
					j = j + 1
				End With
			End If
		End With

		' User Defined 6
		With gacColumns(j)
			' EPM.Content - MStr List - Chart User Defined Format6
			If Trim(sUDEF6) = vbNullString Then
				.ColumnName = sUDEF6
				.ColumnWidth = -1
				.FilterColumn = "user_defined6"
				.ColumnDescription = "Chart User Defined 6"
				.ColumnAlias = 1785
				j = j + 1
			Else
				With gacColumns(j)
					.ColumnName = sUDEF6
					If bSlidingFee = True Then
						.ColumnWidth = 0
					Else
						.ColumnWidth = MMGetUserDefinedWidth(sUDEF6)
					End If
					.FilterColumn = "user_defined6"
					.FilterType = 6
					.ColumnDescription = "Chart User Defined 6"
					.ColumnAlias = 1785
					j = j + 1
				End With
			End If
		End With

		' User Defined 7
		With gacColumns(j)
			' EPM.Content - MStr List - Chart User Defined Format7
			If Trim(sUDEF7) = vbNullString Then
				.ColumnName = sUDEF7
				.ColumnWidth = -1
				.FilterColumn = "user_defined7"
				.ColumnDescription = "Chart User Defined 7"
				.ColumnAlias = 1786
				j = j + 1
			Else
				With gacColumns(j)
					.ColumnName = sUDEF7
					If bSlidingFee = True Then
						.ColumnWidth = 0
					Else
						.ColumnWidth = MMGetUserDefinedWidth(sUDEF7)
					End If
					.FilterColumn = "user_defined7"
					.FilterType = 6
					.ColumnDescription = "Chart User Defined 7"
					.ColumnAlias = 1786
					j = j + 1
				End With
			End If
		End With

		' User Defined 8
		With gacColumns(j)

			If Trim(sUDEF8) = vbNullString Then
				.ColumnName = sUDEF8
				.ColumnWidth = -1
				.FilterColumn = "user_defined8"
				.ColumnDescription = "Chart User Defined 8"
				.ColumnAlias = 1787
				j = j + 1
			Else
				With gacColumns(j)
					.ColumnName = sUDEF8
					If bSlidingFee = True Then
						.ColumnWidth = 0
					Else
						.ColumnWidth = MMGetUserDefinedWidth(sUDEF8)
					End If
					.FilterColumn = "user_defined8"
					.FilterType = 6
					.ColumnDescription = "Chart User Defined 8"
					.ColumnAlias = 1787
					j = j + 1
				End With
			End If
		End With

		' Uses the slot j already points to, because the last user-defined block advanced it.
		With gacColumns(j)
			.ColumnName = "Pat Sts"
			.ColumnWidth = 0
			.FilterColumn = "patient_status_desc"
			.SQLStatement = "37"
			.ColumnAlias = 175
			.FilterType = 1
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Pat Sts Rsn"
			.ColumnWidth = 0
			.FilterColumn = "patient_status_reason_desc"
			.SQLStatement = "38"
			.ColumnAlias = 176
		End With

		j = j + 1

		With gacColumns(j)
			' US4361
			' EPM.Content - Enterprise Preference - Demographic User Defined 1
			sUDemo1Hdr = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedDemographics1, False)
			' The enterprise label becomes the caption with width 0, and an empty label falls back
			' to the column name with width -1. For ud_demo1–10 a label of spaces counts as set;
			' ud_demo11–14 trim it first and treat it as empty.
			.ColumnName = IIf(sUDemo1Hdr = vbNullString, "ud_demo1", sUDemo1Hdr)
			.ColumnWidth = IIf(sUDemo1Hdr = vbNullString, -1, 0)
			.FilterColumn = "ud_demo1"
			.SQLStatement = "42"
			.ColumnAlias = 181
		End With

		j = j + 1

		With gacColumns(j)
			' EPM.Content - Enterprise Preference - Demographic User Defined 2
			sUDemo2Hdr = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedDemographics2, False)
			.ColumnName = IIf(sUDemo2Hdr = vbNullString, "ud_demo2", sUDemo2Hdr)
			.ColumnWidth = IIf(sUDemo2Hdr = vbNullString, -1, 0)
			.FilterColumn = "ud_demo2"
			.SQLStatement = "43"
			.ColumnAlias = 182
		End With

		j = j + 1

		With gacColumns(j)
			' EPM.Content - Enterprise Preference - Demographic User Defined 3
			sUDemo3Hdr = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedDemographics3, False)
			.ColumnName = IIf(sUDemo3Hdr = vbNullString, "ud_demo3", sUDemo3Hdr)
			.ColumnWidth = IIf(sUDemo3Hdr = vbNullString, -1, 0)
			.FilterColumn = "ud_demo3"
			.SQLStatement = "44"
			.ColumnAlias = 183
		End With

		j = j + 1

		With gacColumns(j)
			' EPM.Content - Enterprise Preference - Demographic User Defined 4
			sUDemo4Hdr = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedDemographics4, False)
			.ColumnName = IIf(sUDemo4Hdr = vbNullString, "ud_demo4", sUDemo4Hdr)
			.ColumnWidth = IIf(sUDemo4Hdr = vbNullString, -1, 0)
			.FilterColumn = "ud_demo4"
			.SQLStatement = "45"
			.ColumnAlias = 184
		End With

		j = j + 1

		With gacColumns(j)
			' EPM.Content - Enterprise Preference - Demographic User Defined 5
			sUDemo5Hdr = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedDemographics5, False)
			.ColumnName = IIf(sUDemo5Hdr = vbNullString, "ud_demo5", sUDemo5Hdr)
			.ColumnWidth = IIf(sUDemo5Hdr = vbNullString, -1, 0)
			.FilterColumn = "ud_demo5"
			.SQLStatement = "46"
			.ColumnAlias = 185
		End With

		j = j + 1

		With gacColumns(j)
			' EPM.Content - Enterprise Preference - Demographic User Defined 6
			sUDemo6Hdr = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedDemographics6, False)
			.ColumnName = IIf(sUDemo6Hdr = vbNullString, "ud_demo6", sUDemo6Hdr)
			.ColumnWidth = IIf(sUDemo6Hdr = vbNullString, -1, 0)
			.FilterColumn = "ud_demo6"
			.SQLStatement = "47"
			.ColumnAlias = 186
		End With

		j = j + 1

		With gacColumns(j)
			' EPM.Content - Enterprise Preference - Demographic User Defined 7
			sUDemo7Hdr = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedDemographics7, False)
			.ColumnName = IIf(sUDemo7Hdr = vbNullString, "ud_demo7", sUDemo7Hdr)
			.ColumnWidth = IIf(sUDemo7Hdr = vbNullString, -1, 0)
			.FilterColumn = "ud_demo7"
			.SQLStatement = "48"
			.ColumnAlias = 187
		End With

		j = j + 1

		With gacColumns(j)
			' EPM.Content - Enterprise Preference - Demographic User Defined 8
			sUDemo8Hdr = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedDemographics8, False)
			.ColumnName = IIf(sUDemo8Hdr = vbNullString, "ud_demo8", sUDemo8Hdr)
			.ColumnWidth = IIf(sUDemo8Hdr = vbNullString, -1, 0)
			.FilterColumn = "ud_demo8"
			.SQLStatement = "49"
			.ColumnAlias = 188
		End With

		j = j + 1

		With gacColumns(j)
			' EPM.Content - Enterprise Preference - Demographic User Defined 9
			sUDemo9Hdr = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedDemographics9, False)
			.ColumnName = IIf(sUDemo9Hdr = vbNullString, "ud_demo9", sUDemo9Hdr)
			.ColumnWidth = IIf(sUDemo9Hdr = vbNullString, -1, 0)
			.FilterColumn = "ud_demo9"
			.SQLStatement = "50"
			.ColumnAlias = 189
		End With

		j = j + 1

		With gacColumns(j)
			' EPM.Content - Enterprise Preference - Demographic User Defined 10
			sUDemo10Hdr = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedDemographics10, False)
			.ColumnName = IIf(sUDemo10Hdr = vbNullString, "ud_demo10", sUDemo10Hdr)
			.ColumnWidth = IIf(sUDemo10Hdr = vbNullString, -1, 0)
			.FilterColumn = "ud_demo10"
			.SQLStatement = "51"
			.ColumnAlias = 190
		End With

		j = j + 1

		With gacColumns(j)
			' EPM.Content - Enterprise Preference - Demographic User Defined 11 thru 14
			sUDemo11Hdr = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedDemographics11, False)
			.ColumnName = IIf(Trim(sUDemo11Hdr) <> vbNullString, sUDemo11Hdr, "ud_demo11")
			.ColumnWidth = IIf(Trim(sUDemo11Hdr) <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo11"
			.SQLStatement = "95"
			.ColumnAlias = 2570
		End With

		j = j + 1

		With gacColumns(j)
			' EPM.Content - Enterprise Preference - Demographic User Defined 11 thru 14
			sUDemo12Hdr = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedDemographics12, False)
			.ColumnName = IIf(Trim(sUDemo12Hdr) <> vbNullString, sUDemo12Hdr, "ud_demo12")
			.ColumnWidth = IIf(Trim(sUDemo12Hdr) <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo12"
			.SQLStatement = "96"
			.ColumnAlias = 2571
		End With

		j = j + 1

		With gacColumns(j)
			' EPM.Content - Enterprise Preference - Demographic User Defined 11 thru 14
			sUDemo13Hdr = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedDemographics13, False)
			.ColumnName = IIf(Trim(sUDemo13Hdr) <> vbNullString, sUDemo13Hdr, "ud_demo13")
			.ColumnWidth = IIf(Trim(sUDemo13Hdr) <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo13"
			.SQLStatement = "97"
			.ColumnAlias = 2572
		End With

		j = j + 1

		With gacColumns(j)
			' EPM.Content - Enterprise Preference - Demographic User Defined 11 thru 14
			sUDemo14Hdr = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedDemographics14, False)
			.ColumnName = IIf(Trim(sUDemo14Hdr) <> vbNullString, sUDemo14Hdr, "ud_demo14")
			.ColumnWidth = IIf(Trim(sUDemo14Hdr) <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo14"
			.SQLStatement = "98"
			.ColumnAlias = 2573
		End With

		j = j + 1

		With gacColumns(j)
			'Privacy Notice Issued
			.ColumnName = "Priv Iss"
			.ColumnWidth = 0
			.FilterColumn = "privacy_notice_issued"
			.FilterType = 2
			.FormatCol = 13
			.ColumnAlias = 1039
		End With

		j = j + 1

		With gacColumns(j)
			'Privacy Notice Received
			.ColumnName = "Priv Rec"
			.ColumnWidth = 0
			.FilterColumn = "privacy_notice_received"
			.FilterType = 2
			.FormatCol = 13
			.ColumnAlias = 1040
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Priv Notes"
			.ColumnWidth = 0
			.FilterColumn = "privacy_notice_notes"
			.ColumnAlias = 1041

		End With

		j = j + 1

		With gacColumns(j)
			'Privacy Notice Reason Desc
			.ColumnName = "Priv Reas"
			.ColumnWidth = 0
			.FilterColumn = "privacy_notice_code_desc"
			.SQLStatement = "52"
			.ColumnAlias = 1042
		End With

		j = j + 1

		With gacColumns(j)

			' US4361
			.ColumnName = "Race"
			.ColumnWidth = 0
			.FilterColumn = "pat_race_desc"
			' Race text comes from step 8, which runs on the staging table and is carried over by
			' step 19.
			.SQLStatement = "8"
			.ColumnAlign = 2
			.ColumnAlias = 808

		End With

		j = j + 1

		With gacColumns(j)

			' US4361
			.ColumnName = "Preferred Language"
			.ColumnWidth = 0
			.FilterColumn = "pat_lang_desc"
			.ColumnAlign = 2

			.ColumnAlias = 809

		End With

		j = j + 1

		With gacColumns(j)

			' US4361
			.ColumnName = "Religion"
			.ColumnWidth = 0
			.FilterColumn = "pat_religion_desc"
			.ColumnAlign = 2

			.ColumnAlias = 810

		End With

		j = j + 1

		With gacColumns(j)

			' US4361
			.ColumnName = "Church"
			.ColumnWidth = 0
			.FilterColumn = "pat_church_desc"
			.ColumnAlign = 2

			.ColumnAlias = 811

		End With

		j = j + 1

		With gacColumns(j)

			' US4361
			.ColumnName = "Ethnicity"
			.ColumnWidth = 0
			.FilterColumn = "pat_ethnicity_desc"
			.ColumnAlign = 2

			.ColumnAlias = 2574

		End With
		'Homeless Status list ties to enterprise preference. If link to payer list or mstrlist is activated employers will have the ability to lable two entities like an  uer defined fields on a certain report
		j = j + 1

		With gacColumns(j)
			' These uds description columns get a fixed caption and width 0 when strHomeless_Label
			' is non-empty; otherwise they show the raw column name at width -1.
			.ColumnName = IIf(strHomeless_Label = vbNullString, "uds_homeless_status_desc", "Homeless Status")
			.ColumnWidth = IIf(strHomeless_Label = vbNullString, -1, 0)
			.FilterColumn = "uds_homeless_status_desc"
			.ColumnAlign = 0
			.SQLStatement = "55"
			.ColumnAlias = 404
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = IIf(strHomeless_Label = vbNullString, "uds_migrant_worker_status_desc", "Migrant Worker Status")
			.ColumnWidth = IIf(strHomeless_Label = vbNullString, -1, 0)
			.FilterColumn = "uds_migrant_worker_status_desc"
			.ColumnAlign = 0
			.SQLStatement = "56"
			.ColumnAlias = 405
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = IIf(strHomeless_Label = vbNullString, "uds_language_barrier_desc", "Language Barrier")
			.ColumnWidth = IIf(strHomeless_Label = vbNullString, -1, 0)
			.FilterColumn = "uds_language_barrier_desc"
			.ColumnAlign = 0
			.SQLStatement = "57"
			.ColumnAlias = 406
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = IIf(strHomeless_Label = vbNullString, "uds_primary_med_coverage_desc", "Primary Med Cov")
			.ColumnWidth = IIf(strHomeless_Label = vbNullString, -1, 0)
			.FilterColumn = "uds_primary_med_coverage_desc"
			.ColumnAlign = 0
			.SQLStatement = "58"
			.ColumnAlias = 407
		End With

		'Added two new columns "Create Date" and "Term Digit to the report [We are duplicating Demographic Screen]

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Crt Dt"
			.ColumnWidth = 0
			.FilterColumn = "create_timestamp"
			.FormatCol = 39
			.ColumnAlias = 64
			.FilterType = 9

		End With

		'The new column "Create Date" is ended....

		j = j + 1

		With gacColumns(j)

			.ColumnName = "Term Digit"
			' A second column on med_rec_term_digit, at width -1 and with no step list, alongside
			' Md Rc Term Dig.
			.ColumnWidth = -1
			.FilterColumn = "med_rec_term_digit"
			.ColumnAlias = 494
		End With

		'The new column "Term Digit " is ended....
		' added Patient External Id column

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Ext ID"
			.ColumnWidth = 0
			.FilterColumn = "external_id"
			.FilterType = 6
			.ColumnAlias = 739
		End With

		'end Ext ID
		j = j + 1

		With gacColumns(j)
			.ColumnName = "Preference Name"
			' The six patient-provider columns get visible widths only under bPatProv, the only
			' case in which step 2 fills pat_prov_id and pat_prov_nbr; otherwise they are -1.
			.ColumnWidth = IIf(bPatProv = True, 80, -1)
			.FilterColumn = "prov_pref_name"
			.ColumnAlias = 1704
			' prov_pref_name can come from any of steps 60–71, one per provider slot.
			.SQLStatement = "60,61,62,63,64,65,66,67,68,69,70,71"
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Provider Name"
			.ColumnWidth = IIf(bPatProv = True, 80, -1)
			.FilterColumn = "pat_prov_name"
			.ColumnAlias = 1705
			.SQLStatement = "72"
		End With

		j = j + 1

		With gacColumns(j)


			.ColumnName = "Eff Date"
			.ColumnWidth = IIf(bPatProv = True, 58, -1)
			.FilterColumn = "prov_eff_date"
			.FormatCol = 13
			.ColumnAlias = 1707
			.FilterType = 1

		End With

		j = j + 1

		With gacColumns(j)


			.ColumnName = "Exp Date"
			.ColumnWidth = IIf(bPatProv = True, 58, -1)
			.FilterColumn = "prov_exp_date"
			.FormatCol = 13
			.ColumnAlias = 1708
			.FilterType = 2
		End With

		j = j + 1

		With gacColumns(j)


			.ColumnName = "Exp Reason"
			.ColumnWidth = IIf(bPatProv = True, 80, -1)
			.FilterColumn = "prov_exp_reason"
			.ColumnAlias = 1709
			.SQLStatement = "74"
		End With

		j = j + 1

		With gacColumns(j)


			.ColumnName = "Provider Specialty"

			.ColumnWidth = IIf(bPatProv = True, 53, -1)

			.FilterColumn = "prov_specialty"
			.ColumnAlias = 3179
			.SQLStatement = "73"
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = IIf(strHomeless_Label = vbNullString, "uds_pub_hsng_pri_care_desc", "Public Housing Pri Care")
			.ColumnWidth = IIf(strHomeless_Label = vbNullString, -1, 0)
			.FilterColumn = "uds_pub_hsng_pri_care_desc"
			.ColumnAlign = 0
			.SQLStatement = "77"
			.ColumnAlias = 2202
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = IIf(strHomeless_Label = vbNullString, "uds_school_hlth_ctr_desc", "School Based Hlth Care")
			.ColumnWidth = IIf(strHomeless_Label = vbNullString, -1, 0)
			.FilterColumn = "uds_school_hlth_ctr_desc"
			.ColumnAlign = 0
			.SQLStatement = "78"
			.ColumnAlias = 2203
		End With


		j = j + 1
		With gacColumns(j)

			' Prac ID and Person ID are width -1 with their own ColumnType values, and Person ID
			' is the drill column.
			.ColumnName = "Prac ID"
			.ColumnWidth = -1
			.FilterColumn = "practice_id"
			.ColumnType = 1
			.ColumnAlias = 68
		End With

		j = j + 1

		With gacColumns(j)
			.ColumnName = "Person ID"
			.ColumnWidth = -1
			.FilterColumn = "person_id"
			.DrillColumn = True
			.ColumnAlias = 205
			.ColumnType = 7
		End With

		j = j + 1

		With gacColumns(j)
			' US4361
			.ColumnName = "Community Code"
			.ColumnWidth = 0
			.ColumnAlign = 0
			.FilterColumn = "uds_community_code_desc"
			.ColumnAlias = 2289
			.SQLStatement = "90"
		End With

		j = j + 1

		With gacColumns(j)

			'2156 Assign the appropriate labels for the below columns()

			.ColumnName = IIf(strHomeless_Label = vbNullString, "uds_tribal_affiliation_desc", "Tribal Affiliation")
			.ColumnWidth = IIf(strHomeless_Label = vbNullString, -1, 0)
			.FilterColumn = "uds_tribal_affiliation_desc"
			.ColumnAlign = 0
			.SQLStatement = "79"
			.ColumnAlias = 2285
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = IIf(strHomeless_Label = vbNullString, "uds_blood_quantum_desc", "Blood Quantum")
			.ColumnWidth = IIf(strHomeless_Label = vbNullString, -1, 0)
			.FilterColumn = "uds_blood_quantum_desc"
			.ColumnAlign = 0
			.SQLStatement = "80"
			.ColumnAlias = 2286
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = IIf(strHomeless_Label = vbNullString, "uds_veteran_status_desc", "Veteran Status")
			.ColumnWidth = IIf(strHomeless_Label = vbNullString, -1, 0)
			.FilterColumn = "uds_veteran_status_desc"
			.ColumnAlign = 0
			.SQLStatement = "81"
			.ColumnAlias = 2287
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = IIf(strHomeless_Label = vbNullString, "uds_ihs_elig_status_desc", "IHS Eligibility Status")
			.ColumnWidth = IIf(strHomeless_Label = vbNullString, -1, 0)
			.FilterColumn = "uds_ihs_elig_status_desc"
			.ColumnAlign = 0
			.SQLStatement = "87"
			.ColumnAlias = 2462
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = IIf(strHomeless_Label = vbNullString, "uds_tribal_class_desc", "Classfication/Beneficiary")
			.ColumnWidth = IIf(strHomeless_Label = vbNullString, -1, 0)
			.FilterColumn = "uds_tribal_class_desc"
			.ColumnAlign = 0
			.SQLStatement = "88"
			.ColumnAlias = 2463
		End With

		j = j + 1

		With gacColumns(j)

			.ColumnName = IIf(strHomeless_Label = vbNullString, "uds_decendancy_desc", "Decendancy")
			.ColumnWidth = IIf(strHomeless_Label = vbNullString, -1, 0)
			.FilterColumn = "uds_decendancy_desc"
			.ColumnAlign = 0
			.SQLStatement = "89"
			.ColumnAlias = 2464
		End With

		j = j + 1
		With gacColumns(j)

			.ColumnName = IIf(strHomeless_Label = vbNullString, "uds_consent_to_treat_date", "Consent To Treat Date")
			.ColumnWidth = IIf(strHomeless_Label = vbNullString, -1, 0)
			.FilterColumn = "uds_consent_to_treat_date"
			.ColumnAlign = 0
			.ColumnAlias = 2469
			.FormatCol = 13

		End With


		j = j + 1
		With gacColumns(j)
			' location_id comes from step 92.
			.ColumnName = "LocationID (Hidden)"
			.ColumnWidth = -1
			.ColumnType = 32
			.FilterColumn = "location_id"
			.ColumnAlias = 1355
			.FilterType = 1
		End With

		j = j + 1
		With gacColumns(j)
			' Also offered as a group-by under its column name. The value comes from step 112 and
			' defaults to 'Not Enrolled'.
			.ColumnName = "Portal Enrollment"
			.ColumnWidth = 0
			.FilterColumn = "portal_enrollment"
			.FilterType = 6
			.ColumnAlias = 3268
			.ColumnGroupByName = "portal_enrollment"
			.SQLStatement = "112"
		End With

		' Added only under ShowPatientProfileRequestPref, which is why gacColumns was sized 138
		' rather than 137.
		If CBool(gcODBC.GetPracticePref(PreferenceKeyID.ShowPatientProfileRequestPref, False)) = True Then
			j = j + 1
			With gacColumns(j)
				.ColumnName = "Notification Preferences"
				.ColumnWidth = 0
				.FilterColumn = "notification_preferences"
				' Lists every notification step, 103 through 111, because the value is assembled
				' in the work table before step 111 copies it here.
				.SQLStatement = "103,104,105,106,107,108,109,110,111"
				.ColumnAlias = 3249
			End With

		End If

	End Sub

End Module
