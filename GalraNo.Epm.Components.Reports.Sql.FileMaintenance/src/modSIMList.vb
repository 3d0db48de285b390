Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Odbc

''' <summary>
''' Fills the global temp-table, SQL-step, filter and column arrays for the service item list
''' report. Each global is reset and filled again from index 1, so a second call leaves only the
''' second setup.
''' </summary>
Module modSIMList
	
	' ************************************************************************************************
	' Procedure:		NGSetupSIMList
	' Description:	Set up the temp tables and columns collection
	' ************************************************************************************************
	Public Sub NGSetupSIMList()
		
		' A failure anywhere below jumps to ErrorHandler. Globals already reset or filled are not
		' restored, so the report setup can be left partly built.
		On Error GoTo ErrorHandler
		
		Dim liColPos As Short
		Dim lilp As Short
		Dim lcTblName1, lcTblName2, lcSQL As String
		
		'Free up the column collection to redim clean
		gacTempTbls = Nothing
		
		ReDim gacTempTbls(2)
		
		'Redim memory for all the controls in the array
		For lilp = 1 To UBound(gacTempTbls)
			gacTempTbls(lilp) = New BelraVo
		Next 
		
		'Build the TempTable name'
		lcTblName1 = gcReportMisc.GetRptTempTableName("FI")
		lcTblName2 = gcReportMisc.GetRptTempTableName("LB")
		
		With gacTempTbls(1)
			.TempTblName = lcTblName1
			.TempTblType = 1
			.TempTblAll = True
		End With 
		
		With gacTempTbls(2)
			.TempTblName = lcTblName2
			' Type 14 is the type that filter 1 refers to through its TabType.
			.TempTblType = 14
			.TempTblAll = True
		End With 
		
		'Free up the SQL Collection
		gacTransTS = Nothing
		
		' Both bounds must equal the number of SQL steps below (23). A new step needs both raised,
		' or its assignment raises an index error. Index 0 is never used; every loop here starts
		' at 1.
		ReDim gacTransTS(23)
		
		ReDim gayFilterSQLType(23)
		
		For lilp = 1 To UBound(gacTransTS)
			gacTransTS(lilp) = New MITAREXTransTSType
			gayFilterSQLType(lilp) = 1
		Next 

    	'SQL(1) - Create tt SQL
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(lcTblName1, Nothing) & "(library_name varchar(50), service_item_id varchar(13) null, sim_desc varchar(80) null, cpt4_code_id varchar(13) null, form char(4) null, form_desc varchar(100) null, modifier_1 char(2) null, modifier_2 char(2) null, cpt4_desc varchar(80) null, place_of_service char(2) null, place_of_service_desc varchar(200) null, department uniqueidentifier null, department_desc varchar(100) null, modality uniqueidentifier null, modality_desc varchar(100) null, component char(1) null, component_desc varchar(100) null, eff_date char(8) null, exp_date char(8) null, current_price numeric(12,2) null, current_price_facility numeric(12,2) null, rvu1 numeric(5,2) null, rvu2 numeric(5,2) null, rvu3 numeric(5,2) null, rvu4 numeric(5,2) null, revenue_code varchar(4) null, aftercare_days int null, narrative varchar(255) null, pat_resp_ind char(1) null, base_unit int null, anesthesia_billing_ind char(1) null, enc_billing_exempt_ind char(1) null, exempt_pat_adj_tran_code_id uniqueidentifier null,exempt_pat_adj_tran_code_desc varchar(40) null, delete_ind char(1) null, library_id uniqueidentifier null, self_pay_fqhc_ind char(1) null,sliding_fee_fqhc_ind char(1),fqhc_enc_ind char(1), national_drug_code varchar(48) null, basis_of_measure varchar(2) null, basis_of_measure_desc varchar(100) null, drug_unit_count varchar(8) null, drug_unit_price numeric(19,2) null, "

        ' anes_QC_ind is the only column declared not null, so the insert in step 2 fails if any
        ' selected service item has a null anes_QC_ind. The column list is split over several
        ' string pieces, and each piece must keep its trailing comma or leading space to join
        ' cleanly. The statement ends with CreateTempTableOnCommitPreserveRows so the rows are
        ' kept across a commit between the insert and the later update steps.
        lcSQL = lcSQL + "rvu5 numeric(5,2) null, rvu6 numeric(5,2) null, rvu7 numeric(5,2) null, rvu8 numeric(5,2) null, cost_to_perform numeric(19,2) null, adv_sim_mode_ind varchar(1) null, pricing_region_selfpay_lib_id uniqueidentifier null, pricing_region_selfpay_lib_desc varchar(50) null, pricing_region_lib_id uniqueidentifier null, pricing_region_lib_desc varchar(50) null, unassigned_benefits_lib_id uniqueidentifier null, unassigned_benefits_lib_desc varchar(50) null, " & _
                   " def_sim_parent_lib uniqueidentifier null, def_sim_parent_lib_desc varchar(50) null, def_sim_parent_pct int null, default_sim_user_defined1_lib uniqueidentifier null, def_sim_base_lib_desc varchar(50) null, default_sim_user_defined1_pct int null, " & _
                   " default_sim_user_defined2_lib uniqueidentifier null, def_sim_uc_lib_desc varchar(50) null, default_sim_user_defined2_pct int null, pricing_amount_lib uniqueidentifier null, pricing_amount_lib_desc varchar(50) null, pricing_amount numeric(19,2) null, pricing_pct int null, pricing_amount_lib_facility uniqueidentifier null, pricing_amount_lib_facility_desc varchar(50) null, pricing_pct_facility int null, user_defined1_amt_lib uniqueidentifier null, ud_lib_1_desc varchar(50) null, user_defined1_amt numeric(19,2) null, user_defined1_amt_pct int null, user_defined2_amt_lib uniqueidentifier null, ud_lib_2_desc varchar(50) null, user_defined2_amt numeric(19,2) null, user_defined2_amt_pct int null, user_defined1_amt_lib_facility uniqueidentifier null, base_amount_lib_facility_desc varchar(50) null, user_defined1_amt_facility numeric(19,2) null, user_defined1_amt_pct_facility int null, user_defined2_amt_lib_facility uniqueidentifier null, uc_amount_lib_facility_desc varchar(50) null, user_defined2_amt_facility numeric(19,2) null, user_defined2_amt_pct_facility int null,rental_ind char(1) null,rental_duration_per_unit char(1) null, behavioral_billing_ind char(1) null, behavioral_base_min char(2) null, behavioral_base_min_desc varchar(100) null, anes_QC_ind char(1) not null, zero_dollar_charge_ind char(1) null) " & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

        gacTransTS(1).Sql = lcSQL

		'SQL(2) - INSERT INTO cc Population SQL
        lcSQL = "INSERT INTO " & lcTblName1 & " (library_name, service_item_id, sim_desc, cpt4_code_id, form, modifier_1, modifier_2, cpt4_desc, place_of_service, department, modality, component, eff_date, exp_date, current_price, current_price_facility, rvu1, rvu2, rvu3, rvu4, revenue_code, aftercare_days, narrative, pat_resp_ind, base_unit, anesthesia_billing_ind, enc_billing_exempt_ind, exempt_pat_adj_tran_code_id, delete_ind, library_id,self_pay_fqhc_ind,sliding_fee_fqhc_ind, fqhc_enc_ind, national_drug_code, basis_of_measure, drug_unit_count, drug_unit_price, rvu5, rvu6, rvu7, rvu8, cost_to_perform, unassigned_benefits_lib_id, def_sim_parent_lib, def_sim_parent_pct, default_sim_user_defined1_lib, default_sim_user_defined1_pct, default_sim_user_defined2_lib, default_sim_user_defined2_pct, pricing_amount_lib, pricing_amount, pricing_pct, pricing_amount_lib_facility, pricing_pct_facility, user_defined1_amt_lib, user_defined1_amt, user_defined1_amt_pct,user_defined2_amt_lib, user_defined2_amt, user_defined2_amt_pct, user_defined1_amt_lib_facility, user_defined1_amt_facility, user_defined1_amt_pct_facility, user_defined2_amt_lib_facility, user_defined2_amt_facility, user_defined2_amt_pct_facility ,rental_ind, rental_duration_per_unit, behavioral_billing_ind, behavioral_base_min, anes_QC_ind, zero_dollar_charge_ind) "
        ' Values line up with the insert column list by position, so both lists must change
        ' together. Columns left unqualified (exp_date, current_price, revenue_code, narrative and
        ' others) resolve only while no other joined table has a column of the same name. The
        ' *_desc columns are not filled here; the update steps below fill them.
        lcSQL = lcSQL & "SELECT l.description, s.service_item_id, s.description, s.cpt4_code_id, s.form, s.modifier_1, s.modifier_2, cp.description, s.place_of_service, s.department, s.modality, s.component, s.eff_date, exp_date, current_price, current_price_facility, s.rvu1, s.rvu2, s.rvu3, s.rvu4, revenue_code, aftercare_days, narrative, pat_resp_ind, base_unit, anesthesia_billing_ind, s.enc_billing_exempt_ind, s.exempt_pat_adj_tran_code_id, s.delete_ind, l.library_id, s.self_pay_fqhc_ind,s.sliding_fee_fqhc_ind, s.fqhc_enc_ind, s.national_drug_code, s.basis_of_measure, s.drug_unit_count, s.drug_unit_price, s.rvu5, s.rvu6, s.rvu7, s.rvu8, s.cost_to_perform, s.unassigned_benefits_lib_id, s.def_sim_parent_lib, s.def_sim_parent_pct, s.default_sim_user_defined1_lib, s.default_sim_user_defined1_pct, s.default_sim_user_defined2_lib, s.default_sim_user_defined2_pct, s.pricing_amount_lib, s.pricing_amount, s.pricing_pct, s.pricing_amount_lib_facility, s.pricing_pct_facility, s.user_defined1_amt_lib, s.user_defined1_amt, s.user_defined1_amt_pct,s.user_defined2_amt_lib, s.user_defined2_amt, s.user_defined2_amt_pct, s.user_defined1_amt_lib_facility, s.user_defined1_amt_facility, s.user_defined1_amt_pct_facility, s.user_defined2_amt_lib_facility, s.user_defined2_amt_facility, s.user_defined2_amt_pct_facility,s.rental_ind,s.rental_duration_per_unit, s.behavioral_billing_ind, s.behavioral_base_min, s.anes_QC_ind, s.zero_dollar_charge_ind "
        lcSQL = lcSQL & "FROM library_mstr l, service_item_mstr s, cpt4_code_mstr cp, practice_libraries pl "
        ' Only libraries of type SI that are linked to the current practice are read. The comma
        ' joins are inner joins, so a service item whose cpt4_code_id is null or has no row in
        ' cpt4_code_mstr is left out of the report. Quotes in the practice ID are doubled so the
        ' value stays inside the SQL string literal.
        lcSQL = lcSQL & "WHERE pl.practice_id = '" & Replace(MITAREXFileMaintRptsGlobals.gcMisc.PracticeID, "'", "''") & "' and l.library_type = 'SI' and l.library_id = s.service_item_lib_id and s.cpt4_code_id = cp.cpt4_code_id and l.library_id = pl.library_id and pl.library_type = 'SI' "
        gacTransTS(2).Sql = lcSQL
		
		'SQL(3) Update form description
		lcSQL = "UPDATE " & lcTblName1 & " SET form_desc = ct.description FROM code_tables ct WHERE " & lcTblName1 & ".form = ct.code and ct.code_type = 'sys_forms'"
		' Every update step goes through this same conversion with the "~" argument; new update
		' steps should do the same. With UPDATE ... FROM, only rows that find a matching code row
		' get a description, and the rest keep null.
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(3).Sql = lcSQL
		
		'SQL(4) - Update Place Desc
		lcSQL = "UPDATE " & lcTblName1 & " SET place_of_service_desc = ct.description FROM code_tables ct WHERE " & lcTblName1 & ".place_of_service = ct.code and ct.code_type = 'place_serv'"
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(4).Sql = lcSQL
		
		'SQL(5) - Update Dept Desc
		lcSQL = "UPDATE " & lcTblName1 & " SET department_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lcTblName1 & ".department = ml.mstr_list_item_id and ml.mstr_list_type = 'department'"
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(5).Sql = lcSQL
		
		'SQL(6) - Update Modality Desc
		lcSQL = "UPDATE " & lcTblName1 & " SET modality_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lcTblName1 & ".modality = ml.mstr_list_item_id and ml.mstr_list_type = 'modality'"
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(6).Sql = lcSQL
		
		'SQL(7) - Update Component Desc
		lcSQL = "UPDATE " & lcTblName1 & " SET component_desc = ct.description FROM code_tables ct WHERE " & lcTblName1 & ".component = ct.code and ct.code_type = 'sys_component'"
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(7).Sql = lcSQL
		
		'SQL(8) - Update Exempt Pat Adj Tran Code
		lcSQL = "UPDATE " & lcTblName1 & " SET exempt_pat_adj_tran_code_desc = tcm.description FROM tran_code_mstr tcm WHERE " & lcTblName1 & ".exempt_pat_adj_tran_code_id = tcm.tran_code_id"
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(8).Sql = lcSQL
		
		'SQL(9) - Update Basis of Measure
		lcSQL = "UPDATE " & lcTblName1 & " SET basis_of_measure_desc = ct.description FROM code_tables ct WHERE " & lcTblName1 & ".basis_of_measure = ct.code and ct.code_type = 'ndc_measure'"
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(9).Sql = lcSQL
		
		''''''''''''''INDETITY DRIVER''''''''''''''
		
		'SQL(10) - Update the indentity driver library ids
		lcSQL = "UPDATE " & lcTblName1 & " SET adv_sim_mode_ind = ep.adv_sim_mode_ind, pricing_region_selfpay_lib_id = ep.pricing_region_selfpay_lib_id, pricing_region_lib_id = ep.pricing_region_lib_id FROM enterprise_prefs ep WHERE ep.enterprise_id = " & MITAREXFileMaintRptsGlobals.gcMisc.EnterpriseID
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(10).Sql = lcSQL
		
		'SQL(11) - Update the Self Pay Pricing Region Lib
		lcSQL = "UPDATE " & lcTblName1 & " SET pricing_region_selfpay_lib_desc = lm.description FROM library_mstr lm WHERE " & lcTblName1 & ".pricing_region_selfpay_lib_id = lm.library_id"
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(11).Sql = lcSQL
		
		'SQL(12) - Update the Default Pricing Region Lib
		lcSQL = "UPDATE " & lcTblName1 & " SET pricing_region_lib_desc = lm.description FROM library_mstr lm WHERE " & lcTblName1 & ".pricing_region_lib_id = lm.library_id"
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(12).Sql = lcSQL
		
		'SQL(13) - Update the Unassigned Benefits Lib
		lcSQL = "UPDATE " & lcTblName1 & " SET unassigned_benefits_lib_desc = lm.description FROM library_mstr lm WHERE " & lcTblName1 & ".unassigned_benefits_lib_id = lm.library_id"
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(13).Sql = lcSQL
		
		'SQL(14) - Update the Default SIM Parent Lib
		lcSQL = "UPDATE " & lcTblName1 & " SET def_sim_parent_lib_desc = lm.description FROM library_mstr lm WHERE " & lcTblName1 & ".def_sim_parent_lib = lm.library_id"
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(14).Sql = lcSQL
		
		'SQL(15) - Update the Default SIM Base Lib
		lcSQL = "UPDATE " & lcTblName1 & " SET def_sim_base_lib_desc = lm.description FROM library_mstr lm WHERE " & lcTblName1 & ".default_sim_user_defined1_lib = lm.library_id"
		' def_sim_base_lib_desc holds the description of default_sim_user_defined1_lib. The
		' description names do not follow the id names, so go by the WHERE clause.
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(15).Sql = lcSQL
		
		'SQL(16) - Update the Default SIM UC Lib
		lcSQL = "UPDATE " & lcTblName1 & " SET def_sim_uc_lib_desc = lm.description FROM library_mstr lm WHERE " & lcTblName1 & ".default_sim_user_defined2_lib = lm.library_id"
		' def_sim_uc_lib_desc holds the description of default_sim_user_defined2_lib.
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(16).Sql = lcSQL
		
		'SQL(17) - Update the Default SIM Pricing Amount Lib
		lcSQL = "UPDATE " & lcTblName1 & " SET pricing_amount_lib_desc = lm.description FROM library_mstr lm WHERE " & lcTblName1 & ".pricing_amount_lib = lm.library_id"
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(17).Sql = lcSQL
		
		'SQL(18) - Update the Default SIM Pricing Amount Lib Facility
		lcSQL = "UPDATE " & lcTblName1 & " SET pricing_amount_lib_facility_desc = lm.description FROM library_mstr lm WHERE " & lcTblName1 & ".pricing_amount_lib_facility = lm.library_id"
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(18).Sql = lcSQL
		
		'SQL(19) - Update the Default SIM Non-facility User Defined 1 Amt Lib
		lcSQL = "UPDATE " & lcTblName1 & " SET ud_lib_1_desc = lm.description FROM library_mstr lm WHERE " & lcTblName1 & ".user_defined1_amt_lib = lm.library_id"
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(19).Sql = lcSQL
		
		'SQL(20) - Update the Default SIM Non-facility User Defined 2 Amt Lib
		lcSQL = "UPDATE " & lcTblName1 & " SET ud_lib_2_desc = lm.description FROM library_mstr lm WHERE " & lcTblName1 & ".user_defined2_amt_lib = lm.library_id"
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(20).Sql = lcSQL
		
		'SQL(21) - Update the Default SIM Facility Base Amt Lib
		lcSQL = "UPDATE " & lcTblName1 & " SET base_amount_lib_facility_desc = lm.description FROM library_mstr lm WHERE " & lcTblName1 & ".user_defined1_amt_lib_facility = lm.library_id"
		' base_amount_lib_facility_desc holds the description of user_defined1_amt_lib_facility.
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
		gacTransTS(21).Sql = lcSQL
		
		'SQL(22) - Update the Default SIM Facility UC Amt Lib
		lcSQL = "UPDATE " & lcTblName1 & " SET uc_amount_lib_facility_desc = lm.description FROM library_mstr lm WHERE " & lcTblName1 & ".user_defined2_amt_lib_facility = lm.library_id"
		' uc_amount_lib_facility_desc holds the description of user_defined2_amt_lib_facility.
		lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(22).Sql = lcSQL

        'SQL(23) - Update Behavioral Base Min Desc
        lcSQL = "UPDATE " & lcTblName1 & " SET behavioral_base_min_desc = ct.description FROM code_tables ct WHERE " & lcTblName1 & ".behavioral_base_min = ct.code and ct.code_type = 'behavioral_base_min_sim'"
        lcSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcSQL, "~")
        gacTransTS(23).Sql = lcSQL
		
		'Free up the Filter Collection
		gacFilterFields = Nothing
		
		ReDim gacFilterFields(2)
		
		'Redim memory for all the controls in the array
		For lilp = 1 To UBound(gacFilterFields)
			gacFilterFields(lilp) = New MITAREXRptFilterFields
		Next 
		
		With gacFilterFields(1)
			.DataType = 21
			.TabType = CStr(14) 'select from the Library Temp Table that was created
			.SQLStatement = - 1
            ' Joins the report rows to the library temp table on library_id, which limits the
            ' output to the libraries picked there. TabType 14 matches TempTblType 14 of
            ' gacTempTbls(2).
            .TempTableSQL = "AND " & lcTblName1 & ".library_id = " & lcTblName2 & ".library_id" 'No SQL Statment included here as this breaks out to another form
			.IncludeFilter = True
		End With
		
		With gacFilterFields(2)
			' This text uses alias s, so it can only be attached to step 2, the one statement with
			' that alias. Dates are compared as char(8) text in YYYYMMDD form. Fixed-width year,
			' month, day text sorts in the same order as the dates, so string comparison holds.
			' The filter is off unless chosen.
			.SQLInfo = "and (s.eff_date <= " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConvert("getdate()", "char(8)", "YYYYMMDD") & "and s.exp_date >= " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConvert("getdate()", "char(8)", "YYYYMMDD") & ")"
			.DataType = 22
			.CaptionInfo = "Active Codes"
			.DefaultData = "'N'"
			.SQLStatement = 2
			.IncludeFilter = False
		End With
		
		'Free up the Transaction Collection
		gcTrans = New MITAREXTransType
		
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = lcTblName1 & " "
            .Columns = "library_name, service_item_id, sim_desc, cpt4_code_id, form_desc, modifier_1, modifier_2, cpt4_desc, place_of_service_desc, department_desc, modality_desc, component_desc, eff_date, exp_date, current_price, current_price_facility, rvu1, rvu2, rvu3, rvu4, revenue_code, aftercare_days, narrative, pat_resp_ind, base_unit, anesthesia_billing_ind, enc_billing_exempt_ind, exempt_pat_adj_tran_code_desc, delete_ind, library_id,self_pay_fqhc_ind, sliding_fee_fqhc_ind, fqhc_enc_ind, national_drug_code, basis_of_measure_desc, drug_unit_count, drug_unit_price, rvu5, rvu6, rvu7, rvu8, cost_to_perform, adv_sim_mode_ind," & _
                       "pricing_region_selfpay_lib_desc, pricing_region_lib_desc, user_defined1_amt, user_defined2_amt, user_defined1_amt_facility, user_defined2_amt_facility, rental_ind,rental_duration_per_unit, behavioral_billing_ind, behavioral_base_min_desc, anes_QC_ind, zero_dollar_charge_ind "
			.Where = Nothing
			' This order matches SortOrder 1 to 3 on the Lib Name, Sv It and CPT4 columns, so
			' change them together.
			.OrderBy = "order by library_name, service_item_id, cpt4_code_id"
			' FormatCol indexes are positions in the Columns list above. Inserting or reordering a
			' name there shifts which column each format lands on.
			.FormatCol(13) = TransTypeFormat.offShortDate
			.FormatCol(14) = TransTypeFormat.offShortDate
			.FormatCol(23) = TransTypeFormat.offYesNoLogic
			.FormatCol(25) = TransTypeFormat.offYesNoLogic
			.FormatCol(26) = TransTypeFormat.offYesNoLogic
			.FormatCol(28) = TransTypeFormat.offYesNoLogic
		End With
		
		'Free up the Columns Collection
		gacColumns = Nothing
		
		' The bound must equal the number of column blocks below (55). A new block without a
		' higher bound fails with an index error and jumps to ErrorHandler with the columns half
		' built.
		ReDim gacColumns(55)
		
		'Redim memory for all the controls in the array
		For lilp = 1 To UBound(gacColumns)
			gacColumns(lilp) = New MITAREXReportColumns
			' Every column starts with FilterType 6, and blocks that set no FilterType keep it.
			gacColumns(lilp).FilterType = 6
		Next 
		liColPos = 1
		
		With gacColumns(liColPos)
			.ColumnName = "Lib Name" 'Column Caption
			.ColumnWidth = 106
			.SkipLine = True
			.FilterColumn = "library_name" 'This is the Column name
			.SortOrder = 1
			.ColumnAlias = 1373
			.FilterType = 1
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Sv It" 'Column Caption
			.ColumnWidth = 36
			.FilterColumn = "service_item_id" 'This is the Column name
			.ColumnAlias = 118
			.ColumnType = 3
			.SortOrder = 2
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Sv It Desc" 'Column Caption
			.ColumnWidth = 80
			.FilterColumn = "sim_desc" 'This is the Column name
			.ColumnAlias = 1374
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "CPT4" 'Column Caption
			.ColumnWidth = 72
			.FilterColumn = "cpt4_code_id" 'This is the Column name
			.ColumnAlias = 1307
			.SortOrder = 3
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Form" 'Column Caption
			.ColumnWidth = 0
			.FilterColumn = "form_desc" 'This is the Column name
			.ColumnAlias = 1405
			' "3" matches the SQL step that fills form_desc. The values 4 to 7 below likewise
			' match the steps that fill place of service, department, modality and component
			' descriptions.
			.SQLStatement = "3"
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Mod1" 'Column Caption
			.ColumnWidth = 0
			.FilterColumn = "modifier_1" 'This is the Column name
			.ColumnAlias = 120
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Mod2" 'Column Caption
            .ColumnWidth = 0
			.FilterColumn = "modifier_2" 'This is the Column name
			.ColumnAlias = 121
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "CPT4 Desc" 'Column Caption
			.ColumnWidth = 80
			.FilterColumn = "cpt4_desc" 'This is the Column name
			.ColumnAlias = 117
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Place Of Serv" 'Column Caption
			.ColumnWidth = 80
			.FilterColumn = "place_of_service_desc" 'This is the Column name
			.ColumnAlias = 702
			.SQLStatement = "4"
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Department" 'Column Caption
			.ColumnWidth = 80
			.FilterColumn = "department_desc" 'This is the Column name
			.ColumnAlias = 145
			.SQLStatement = "5"
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Modality" 'Column Caption
			.ColumnWidth = 80
			.FilterColumn = "modality_desc" 'This is the Column name
			.ColumnAlias = 146
			.SQLStatement = "6"
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Component" 'Column Caption
			.ColumnWidth = 80
			.FilterColumn = "component_desc" 'This is the Column name
			.ColumnAlias = 1618
			.SQLStatement = "7"
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Eff Dt" 'Column Caption
			.ColumnWidth = 58
			.FilterColumn = "eff_date" 'This is the Column name
			.FormatCol = 13
			.ColumnAlias = 1308
			.FilterType = 2
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Exp Dt" 'Column Caption
			.ColumnWidth = 58
			.FilterColumn = "exp_date" 'This is the Column name
			.FormatCol = 13
			.ColumnAlias = 1309
			.FilterType = 2
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Non-Fac UP" 'Column Caption
			.ColumnWidth = 66
            .ColumnAlign = 2
			.FilterType = 5
			.FilterColumn = "current_price" 'This is the Column name
			.ColumnAlias = 1614
			.FilterType = 5
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Fac UP" 'Column Caption
			.ColumnWidth = 66
            .ColumnAlign = 2
			.FilterType = 5
			.FilterColumn = "current_price_facility" 'This is the Column name
			.ColumnAlias = 1777
			.FilterType = 5
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "RVU 1" 'Column Caption
			.ColumnWidth = 33
			.FilterColumn = "rvu1" 'This is the Column name
			' rvu columns are numeric(5,2), so they hold at most 999.99, which fits this format. A
			' source value of 1000 or more would not fit the temp table.
			.ColumnFormat = "##0.00"
            .ColumnAlign = 2
			.ColumnAlias = 129
			.FilterType = 7
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "RVU 2" 'Column Caption
			.ColumnWidth = 33
			.FilterColumn = "rvu2" 'This is the Column name
			.ColumnFormat = "##0.00"
            .ColumnAlign = 2
			.ColumnAlias = 131
			.FilterType = 7
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "RVU 3" 'Column Caption
			.ColumnWidth = 33
			.FilterColumn = "rvu3" 'This is the Column name
			.ColumnFormat = "##0.00"
            .ColumnAlign = 2
			.ColumnAlias = 133
			.FilterType = 7
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "RVU 4" 'Column Caption
			.ColumnWidth = 33
			.FilterColumn = "rvu4" 'This is the Column name
			.ColumnFormat = "##0.00"
            .ColumnAlign = 2
			.ColumnAlias = 135
			.FilterType = 7
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "RVU 5" 'Column Caption
			.ColumnWidth = 33
			.FilterColumn = "rvu5" 'This is the Column name
			.ColumnFormat = "##0.00"
            .ColumnAlign = 2
			.ColumnAlias = 1795
			.FilterType = 7
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "RVU 6" 'Column Caption
			.ColumnWidth = 33
			.FilterColumn = "rvu6" 'This is the Column name
			.ColumnFormat = "##0.00"
            .ColumnAlign = 2
			.ColumnAlias = 1797
			.FilterType = 7
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "RVU 7" 'Column Caption
			.ColumnWidth = 33
			.FilterColumn = "rvu7" 'This is the Column name
			.ColumnFormat = "##0.00"
            .ColumnAlign = 2
			.ColumnAlias = 1799
			.FilterType = 7
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "RVU 8" 'Column Caption
			.ColumnWidth = 33
			.FilterColumn = "rvu8" 'This is the Column name
			.ColumnFormat = "##0.00"
            .ColumnAlign = 2
			.ColumnAlias = 1801
			.FilterType = 7
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Rv Cd" 'Column Caption
			.ColumnWidth = 33
			.FilterColumn = "revenue_code" 'This is the Column name
			.ColumnAlias = 1302
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Aft Care" 'Column Caption
			.ColumnWidth = 0
			.FilterColumn = "aftercare_days" 'This is the Column name
            .ColumnAlign = 2
			.ColumnAlias = 151
			.FilterType = 3
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Narrative" 'Column Caption
			.ColumnWidth = 0
            .FilterColumn = "narrative" 'This is the Column name
			.ColumnAlias = 200
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Rsp" 'Column Caption
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "pat_resp_ind" 'This is the Column name
			.FormatCol = 45
			.ColumnAlias = 1619
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Base Unit" 'Column Caption
            .ColumnWidth = 60
			.FilterColumn = "base_unit" 'This is the Column name
			.ColumnAlias = 1411
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Anesthesia Bill" 'Column Caption
			.ColumnWidth = 76
			.ColumnAlign = 1
			.FilterColumn = "anesthesia_billing_ind" 'This is the Column name
			.FormatCol = 45
			.ColumnAlias = 1620
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Enc Billing Exempt" 'Column Caption
			.ColumnWidth = 76
			.ColumnAlign = 1
			.FilterColumn = "enc_billing_exempt_ind" 'This is the Column name
			.FormatCol = 45
			.ColumnAlias = 1621
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Exempt Pat Adj Tran Code" 'Column Caption
			.ColumnWidth = 93
			.FilterColumn = "exempt_pat_adj_tran_code_id" 'This is the Column name
			.ColumnAlias = 1678
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Hid" 'Column Caption
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "delete_ind" 'This is the Column name
			.FormatCol = 45
			.ColumnAlias = 492
		End With
		liColPos = liColPos + 1
		
		With gacColumns(liColPos)
			.ColumnName = "Library ID" 'This is the Caption
			.ColumnWidth = -1
            ' Qualified with the temp table name because filter 1 also brings in lcTblName2, which
            ' has a library_id of its own. An unqualified name would be ambiguous.
            .FilterColumn = lcTblName1 & ".library_id" 'This is the Column name
			.DrillColumn = True
			.ColumnAlias = 1322
		End With
		
		liColPos = liColPos + 1
		
		With gacColumns(liColPos) 'Self Pay Qualifying Encs
			.ColumnName = "Self Pay Qualifying Enc" 'Column Caption
			.ColumnWidth = 76
			.ColumnAlign = 1
			.FilterColumn = "self_pay_fqhc_ind" 'This is the Column name
			.FormatCol = 45
			.ColumnAlias = 1679
		End With
		
		liColPos = liColPos + 1
		
		With gacColumns(liColPos) 'Sliding Fee Qualifying Encs
			.ColumnName = "Sliding Fee Qualifying Enc" 'Column Caption
			.ColumnWidth = 76
			.ColumnAlign = 1
			.FilterColumn = "sliding_fee_fqhc_ind" 'This is the Column name
			.FormatCol = 45
			.ColumnAlias = 1680
		End With
		
		liColPos = liColPos + 1
		
        With gacColumns(liColPos) 'General Qualifying Encs
            .ColumnName = "General Qualifying Enc" 'Column Caption
            .ColumnWidth = 76
            .ColumnAlign = 1
            .FilterColumn = "fqhc_enc_ind" 'This is the Column name
            .FormatCol = 45
            .ColumnAlias = 1636
        End With
		
		liColPos = liColPos + 1
		With gacColumns(liColPos) 'National Drug Code
			.ColumnName = "National Drug Cd" 'Column Caption
			.ColumnWidth = 93
			.FilterColumn = "national_drug_code" 'This is the Column name
			.ColumnAlias = 1761
		End With
		
		liColPos = liColPos + 1
		With gacColumns(liColPos) 'Basis Of Measure
			.ColumnName = "Basis Of Measure" 'Column Caption
			.ColumnWidth = 93
			.FilterColumn = "basis_of_measure_desc" 'This is the Column name
			.ColumnAlias = 1762
		End With
		
		liColPos = liColPos + 1
		With gacColumns(liColPos) 'Drug Unit Count
			.ColumnName = "Drug Unit Cnt" 'Column Caption
			.ColumnWidth = 53
			.FilterColumn = "drug_unit_count" 'This is the Column name
			.ColumnAlias = 1763
		End With
		
		liColPos = liColPos + 1
		With gacColumns(liColPos) 'Drug Unit Price
			.ColumnName = "Drug Unit Price" 'Column Caption
			.ColumnWidth = 53
			.ColumnAlign = 2
			.FilterType = 5
			.FilterColumn = "drug_unit_price" 'This is the Column name
			.ColumnAlias = 2453
		End With
		
		liColPos = liColPos + 1
		
		With gacColumns(liColPos) 'Cost to Perform
			.ColumnName = "Cost to Perform" 'Column Caption
			.ColumnWidth = 53
			.ColumnAlign = 2
			.FilterType = 5
			.FilterColumn = "cost_to_perform" 'This is the Column name
			.ColumnAlias = 1803
		End With
		
		liColPos = liColPos + 1
		
		With gacColumns(liColPos) 'Advanced SIM Mode
			.ColumnName = "Advanced SIM Mode" ' Column Caption
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterType = 1
			.FilterColumn = "adv_sim_mode_ind"
			.ColumnAlias = 2640
		End With
		
		liColPos = liColPos + 1
		
		With gacColumns(liColPos) 'Self Pay Pricing Region Lib
			.ColumnName = "Self Pay Pricing Region Lib" ' Column Caption
			.ColumnWidth = 106
			.ColumnAlign = 0
			.FilterType = 6
			.FilterColumn = "pricing_region_selfpay_lib_desc"
			.ColumnAlias = 2641
		End With
		
		liColPos = liColPos + 1
		
		With gacColumns(liColPos) 'Default Pricing Region Lib
			.ColumnName = "Default Pricing Region Lib" ' Column Caption
			.ColumnWidth = 106
			.ColumnAlign = 0
			.FilterType = 6
			.FilterColumn = "pricing_region_lib_desc"
			.ColumnAlias = 2642
		End With
		
		liColPos = liColPos + 1
		
		With gacColumns(liColPos) 'Default User Defined 1 Non Facility Price Defaults
			.ColumnName = "User Def 1 Cur Non Fac Price" ' Column Caption
			.ColumnWidth = 66
			.ColumnAlign = 0
			.FilterType = 5
			.FilterColumn = "user_defined1_amt"
			.ColumnAlias = 2656
		End With
		
		liColPos = liColPos + 1
		
		With gacColumns(liColPos) 'Default User Defined 2 Non Facility Price Defaults
			.ColumnName = "User Def 2 Cur Non Fac Price" ' Column Caption
			.ColumnWidth = 66
			.ColumnAlign = 0
			.FilterType = 5
			.FilterColumn = "user_defined2_amt"
			.ColumnAlias = 2659
		End With
		
		liColPos = liColPos + 1
		
		With gacColumns(liColPos) 'Default User Defined 1 Facility Price Defaults
			.ColumnName = "User Def 1 Cur Fac Price" ' Column Caption
			.ColumnWidth = 66
			.ColumnAlign = 0
			.FilterType = 5
			.FilterColumn = "user_defined1_amt_facility"
			.ColumnAlias = 2662
		End With
		
		liColPos = liColPos + 1
		
		With gacColumns(liColPos) 'Default User Defined 2 Facility Price Defaults
			.ColumnName = "User Def 2 Cur Fac Price" ' Column Caption
			.ColumnWidth = 66
			.ColumnAlign = 0
			.FilterType = 5
			.FilterColumn = "user_defined2_amt_facility"
			.ColumnAlias = 2665
		End With
		
		liColPos = liColPos + 1
		
		With gacColumns(liColPos) 'Rental code
			.ColumnName = "Rental Indicator" ' Column Caption
			.ColumnWidth = 76
			.ColumnAlign = 1
			.FilterColumn = "rental_ind" 'This is the Column name
			.FormatCol = 45
			.ColumnAlias = 2756
		End With
		
		liColPos = liColPos + 1
		
		With gacColumns(liColPos) 'rental units
			.ColumnName = "Rental Units" 'Column Caption
			.ColumnWidth = 76
			.ColumnAlign = 1
			.FilterColumn = "rental_duration_per_unit" 'This is the Column name
			.ColumnAlias = 2817
		End With
		
		liColPos = liColPos + 1
		
		With gacColumns(liColPos) 'Behavioral billing code
			.ColumnName = "Behavioral Bill" ' Column Caption
			.ColumnWidth = 76
			.ColumnAlign = 1
			.FilterColumn = "behavioral_billing_ind" 'This is the Column name
			.FormatCol = 45
			.ColumnAlias = 2885
		End With
		
		liColPos = liColPos + 1
		
		With gacColumns(liColPos) 'Behavioral billing base min  code
			.ColumnName = "Behavioral Base Min." ' Column Caption
			.ColumnWidth = 76
			.ColumnAlign = 1
			.FilterColumn = "behavioral_base_min_desc" 'This is the Column name
			.ColumnAlias = 2886
		End With
		
		liColPos = liColPos + 1
		
		With gacColumns(liColPos) 
			.ColumnName = "Anesthesia QC" ' Column Caption
			.ColumnWidth = 76
			.ColumnAlign = 1
			.FilterColumn = "anes_QC_ind" 'This is the Column name
            .FormatCol = 45
            .ColumnAlias = 3153
        End With
        liColPos = liColPos + 1

        With gacColumns(liColPos)
            .ColumnName = "Send $0 charge on claim" ' Column Caption
            .ColumnWidth = 76
            .ColumnAlign = 1
            .FilterColumn = "zero_dollar_charge_ind" 'This is the Column name
            .FormatCol = 45
            .ColumnAlias = 3154
        End With
        ' Leaves liColPos one past the last filled slot, at 56. Nothing reads it afterwards.
        liColPos = liColPos + 1

ExitHandler: 
		' Normal completion falls through to here as well, so ReRaiseError runs on both the
		' success path and the error path.
		MITAREXFileMaintRptsGlobals.gcMisc.ReRaiseError()
		Exit Sub
		
ErrorHandler: 
		MITAREXFileMaintRptsGlobals.gcMisc.MMErrorMsg(Err, "modSIMList", "NGSetupSIMList")
		GoTo ExitHandler
	End Sub
End Module
