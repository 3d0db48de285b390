' Builds INSERT ... SELECT statements that copy accounts-receivable transaction rows into a temp
' table named by the caller. There is one builder for employer-guaranteed invoices and two for
' encounter transactions, split by whether the payer column is matched in payer_mstr or null. Each
' builder takes the name of one extra amount column and the SQL expression that fills it, so the
' same statement can serve several amounts. The text is joined in INSERT, SELECT, FROM, WHERE
' order and follows the DBMS reported by the shared gcODBC object. SQL Server gets nolock hints,
' and Oracle gets its own month-name expression.
Partial Module modCollectionRcv

	''' <summary>
	''' Selects posted invoice details (td.source_type 'I') of type sType on accounts whose
	''' guarantor type is 'E', with demographics from employer_mstr through ac.guar_id. The
	''' parameters are ByRef, but none is assigned here. The statement ends with GROUP BY and writes
	''' no aggregate itself, so sAmt must be an aggregate or a grouped column, or the database
	''' rejects the SELECT.
	''' </summary>
	Private Function GetInvoiceTransactionSQL(ByRef sType As String, ByRef sTempTable As String, ByRef sAmtField As String, ByRef sAmt As String) As String
		Dim sSql1 As String

		' The charge_age and month_name expressions are wrapped in ~ markers, and the date
		' difference uses the literal tokens ^1 and ^2. The returned text is therefore not
		' runnable until those are replaced. month_sort takes the first six characters of
		' closing_date, so a YYYYMMDD value becomes YYYYMM, which sorts chronologically as text,
		' unlike month_name.
		sSql1 = "INSERT INTO " & sTempTable & " (practice_id, location_id, source_id, source_type, rendering_id, " & sAmtField & ", " & "status, place_of_service, begin_date_of_service, service_item_lib_id, service_item_id, person_id, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, detail_type, chg_refer_provider_id, chg_refer_provider_name, outsource_ind, outsource_date, outsource_agency_id, midlevel_id, last_name, city, zip, address_line_1, address_line_2, state, county_id, section_name, type_name, charge_age, month_name, month_sort) " & "SELECT c.practice_id, c.location_id, tr.source_id, tr.source_type, c.rendering_id, " & sAmt & ", " & "c.status, " & "c.place_of_service, begin_date_of_service, " & "c.service_item_lib_id, c.service_item_id, tr.person_id, " & "c.icd9cm_code_id, c.icd9cm_code_id_2, c.icd9cm_code_id_3, c.icd9cm_code_id_4, " & "c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, " & "td.source_type, c.referring_id, c.referring_name, " & "c.outsource_ind, c.outsource_date, td.outsource_agency_id, c.midlevel_id, emp.name, emp.city, emp.zip, emp.address_line_1, emp.address_line_2, emp.state, emp.county_id, " & "'Accounts Receivable', '" & GetTypeName(sType) & "',~ " & MITAREXFinancialRptsGlobals.gcODBC.GetDBDateDiff("dd", "^1", "^2", "") & "~,~ " & IIf(MITAREXFinancialRptsGlobals.gcODBC.DBMS = GalraNo.Epm.Components.Odbc.DBMSList.Oracle, "to_char(to_date(c.closing_date, 'YYYYMMDD'),'MONTH' ) || ' '|| left(c.closing_date,4)", "datename(mm, c.closing_date) + ' ' + left(c.closing_date,4)") & "~, " & "left(c.closing_date,6) "

		'FROM
		If MITAREXFinancialRptsGlobals.gcODBC.DBMS = GalraNo.Epm.Components.Odbc.DBMSList.SQLServer Then
			' The nolock hints are SQL Server syntax only, so any table added to one branch must
			' be added to the other.
			sSql1 = sSql1 & "FROM charges c (nolock), trans_detail td (nolock), transactions tr (nolock), invoices i (nolock), employer_mstr emp (nolock), accounts ac (nolock) "
		Else
			sSql1 = sSql1 & "FROM charges c, trans_detail td, transactions tr, invoices i, employer_mstr emp, accounts ac "
		End If

		'WHERE
		sSql1 = sSql1 & "WHERE c.charge_id = td.charge_id AND c.practice_id = td.practice_id " & "AND td.trans_id = tr.trans_id AND td.practice_id = tr.practice_id AND td.source_id = i.invoice_id AND td.practice_id = i.practice_id " & "AND td.source_type = 'I' AND tr.post_ind = 'Y' AND i.practice_id = ac.practice_id AND i.acct_id = ac.acct_id AND ac.guar_type = 'E' " & "AND tr.type = '" & Replace(sType, "'", "''") & "' " & "AND ac.guar_id = emp.employer_id "

		'GROUP BY
		sSql1 = sSql1 & "GROUP BY c.practice_id, c.location_id, tr.source_id, tr.source_type, c.rendering_id, " & "c.status, c.place_of_service, begin_date_of_service, " & "c.service_item_lib_id, c.service_item_id, tr.person_id, " & "c.icd9cm_code_id, c.icd9cm_code_id_2, c.icd9cm_code_id_3, c.icd9cm_code_id_4, " & "c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, " & "td.source_type, c.referring_id, c.referring_name, " & "c.outsource_ind, c.outsource_date, td.outsource_agency_id, c.midlevel_id, emp.name, emp.city, emp.zip, emp.address_line_1, emp.address_line_2, emp.state, emp.county_id, c.closing_date "

		' The statement groups by every non-aggregate column it selects, including closing_date,
		' because month_name and month_sort derive from it. A column added to the SELECT must also
		' be added to the GROUP BY.
		Return sSql1

	End Function

	''' <summary>
	''' Selects posted encounter transactions (source_type 'V') of type sType whose system charge
	''' code is in a fixed list, and attributes each to a payer in payer_mstr. There is no GROUP BY,
	''' so one row is inserted per matching trans_detail row, and sAmt must be a per-row expression.
	''' The inner join drops rows whose chosen payer column is null, and those are the rows
	''' GetPatientEncUnappliedSQL selects.
	''' </summary>
	Private Function GetInsuranceEncUnappliedSQL(ByVal sType As String, ByVal sTempTable As String, ByVal bPrimPayer As Boolean, ByVal sAmtField As String, ByVal sAmt As String) As String
		Dim sSql1 As String

		' The WHERE clause fixes tr.type to sType, so this CASE gives every row the same name. For
		' example, sType 'A' yields GetTypeName("A"), while a type other than C, A or R yields ''.
		sSql1 = "INSERT INTO " & sTempTable & " (practice_id, location_id, source_id, source_type, type_name, payer_id, financial_class, unnapplied_amt, " & sAmtField & ", " & "patient_type_id, refer_provider_name, consult1_provider_name, refer_provider_id, consult1_provider_id, consult2_provider_id, " & "consult2_provider_name, admit_provider_id, admit_provider_name, supervisor_provider_id, supervisor_provider_name, enc_rendering_id, facility_location_id, fqhc_enc_ind, " & "detail_type, outsource_ind, charge_age, last_name, first_name, middle_name, status, section_name, month_name, month_sort, " & "uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, ethnicity_id, uds_tribal_affiliation_id, " & "uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, prov_last_name, " & "uds_descendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, enc_homeless_status_id, " & "prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, person_id) " & "SELECT tr.practice_id, pe.location_id, tr.source_id, tr.source_type, case when tr.type = 'C' then '" & GetTypeName("C") & "' when tr.type = 'A' then '" & GetTypeName("A") & "' when tr.type = 'R' then '" & GetTypeName("R") & "' else '' end, "

		' bPrimPayer picks the encounter's first COB payer instead of the transaction's payer. The
		' join added below uses the same choice, so payer_id and financial_class describe one
		' payer.
		If bPrimPayer Then
			sSql1 = sSql1 & "pe.cob1_payer_id, "
		Else
			sSql1 = sSql1 & "tr.payer_id, "
		End If

		' unnapplied_amt treats a null as zero: a detail row with paid 50 and adjustment null
		' stores 50, not null. The constants '', 'N', 0 and '<Unapplied>' fill
		' supervisor_provider_name, outsource_ind, charge_age and prov_last_name. Each INSERT
		' column needs an expression at the same position.
		sSql1 = sSql1 & "pm.financial_class, " & "isNull(td.paid_amt,0) + isNull(td.adj_amt,0), " & sAmt & ", pe.patient_type_id, pe.refer_provider_name, pe.consult1_provider_name, pe.refer_provider_id, pe.consult1_provider_id, " & "pe.consult2_provider_id, pe.consult2_provider_name, pe.admit_provider_id, pe.admit_provider_name, " & "pe.supervisor_provider_id, '', pe.rendering_provider_id, pe.facility_location_id, pe.fqhc_enc_ind, " & "td.source_type, 'N', 0, per.last_name, per.first_name, per.middle_name, pe.enc_status, 'Accounts Receivable', " & IIf(MITAREXFinancialRptsGlobals.gcODBC.DBMS = GalraNo.Epm.Components.Odbc.DBMSList.Oracle, "to_char(to_date(tr.closing_date, 'YYYYMMDD'),'MONTH' ) || ' '|| left(tr.closing_date,4)", "datename(mm, tr.closing_date) " & MITAREXFinancialRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFinancialRptsGlobals.gcODBC.GetDBConcat() & " left(tr.closing_date,4)") & ", " & "left(tr.closing_date,6), " & " " & "per.uds_homeless_status_id, per.uds_migrant_worker_status_id, per.uds_language_barrier_id, per.uds_primary_med_coverage_id, " & "per.ethnicity_id, per.uds_tribal_affiliation_id, per.uds_blood_quantum_id, per.uds_school_hlth_ctr_id, per.uds_pub_hsng_pri_care_id, " & "per.uds_veteran_status, per.uds_consent_to_treat_ind, '<Unapplied>', per.uds_decendancy_id, per.uds_ihs_elig_status_id, per.uds_tribal_class_id, " & "per.uds_consent_to_treat_date, per.community_code_id, per.primary_dental_prov_id, pe.uds_homeless_status_id, " & "pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, per.person_id  "

		If MITAREXFinancialRptsGlobals.gcODBC.DBMS = GalraNo.Epm.Components.Odbc.DBMSList.SQLServer Then
			sSql1 = sSql1 & "FROM trans_detail td (nolock), transactions tr (nolock), patient_encounter pe (nolock), payer_mstr pm (nolock), person per (nolock) "
		Else
			sSql1 = sSql1 & "FROM trans_detail td, transactions tr, patient_encounter pe, payer_mstr pm, person per "
		End If

		' sType has its single quotes doubled so the value stays inside its string literal.
		sSql1 = sSql1 & "WHERE pe.practice_id = tr.practice_id and pe.enc_id = tr.source_id and pe.person_id = per.person_id and tr.source_type = 'V' " & "and tr.type = '" & Replace(sType, "'", "''") & "' " & "and tr.trans_id = td.trans_id AND tr.practice_id = td.practice_id "

		If bPrimPayer Then
			sSql1 = sSql1 & "and pe.cob1_payer_id = pm.payer_id "
		Else
			sSql1 = sSql1 & "and tr.payer_id = pm.payer_id "
		End If

		' The seven codes come from gcTransMisc and are pasted in as quoted literals.
		' GetPatientEncUnappliedSQL repeats the same list, so the two must be kept identical.
		sSql1 = sSql1 & "and td.system_charge_code IN ('" & gcTransMisc.mmApplVisCredit & "', '" & gcTransMisc.mmApplAccCredit & "', '" & gcTransMisc.mmUnappPay & "', " & _
						"'" & gcTransMisc.mmUnappAdj & "', '" & gcTransMisc.mmCredit & "', '" & gcTransMisc.mmDebit & "', '" & gcTransMisc.mmETCredOffset & "' ) " & _
						"and tr.post_ind = 'Y' "

		Return sSql1
	End Function

	''' <summary>
	''' Patient-side counterpart of GetInsuranceEncUnappliedSQL with the same source, type,
	''' charge-code and posted filters but no payer_mstr join. It keeps only rows whose payer column
	''' is null: cob1_payer_id when bPrimPayer is set, otherwise tr.payer_id. payer_id and
	''' financial_class are not inserted.
	''' </summary>
	Private Function GetPatientEncUnappliedSQL(ByVal sType As String, ByVal sTempTable As String, ByVal bPrimPayer As Boolean, ByVal sAmtField As String, ByVal sAmt As String) As String
		Dim sSql1 As String

		sSql1 = "INSERT INTO " & sTempTable & " (practice_id, location_id, source_id, source_type, type_name, unnapplied_amt, " & sAmtField & ", " & _
				"patient_type_id, refer_provider_name, consult1_provider_name, refer_provider_id, consult1_provider_id, consult2_provider_id, " & _
				"consult2_provider_name, admit_provider_id, admit_provider_name, supervisor_provider_id, supervisor_provider_name, enc_rendering_id, facility_location_id, fqhc_enc_ind, " & _
				"detail_type, outsource_ind, charge_age, last_name, first_name, middle_name, status, section_name, month_name, month_sort, " & _
				"uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, ethnicity_id, uds_tribal_affiliation_id, " & _
				"uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, uds_consent_to_treat_ind, prov_last_name, " & _
				"payer_name, financial_class_desc, uds_descendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, enc_homeless_status_id, " & _
				"prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, person_id) "

		' The three consecutive '<Unapplied>' literals fill prov_last_name, payer_name and
		' financial_class_desc, in that order.
		sSql1 = sSql1 & "SELECT tr.practice_id, pe.location_id, tr.source_id, tr.source_type, case when tr.type = 'C' then '" & GetTypeName("C") & "' when tr.type = 'A' then '" & GetTypeName("A") & "' when tr.type = 'R' then '" & GetTypeName("R") & "' else '' end, " & _
						"isNull(td.paid_amt,0) + isNull(td.adj_amt,0), " & sAmt & ", pe.patient_type_id, pe.refer_provider_name, pe.consult1_provider_name, pe.refer_provider_id, pe.consult1_provider_id, " & _
							"pe.consult2_provider_id, pe.consult2_provider_name, pe.admit_provider_id, pe.admit_provider_name, " & _
							"pe.supervisor_provider_id, '', pe.rendering_provider_id, pe.facility_location_id, pe.fqhc_enc_ind, " & _
							"td.source_type, 'N', 0, per.last_name, per.first_name, per.middle_name, pe.enc_status, 'Accounts Receivable', " & IIf(MITAREXFinancialRptsGlobals.gcODBC.DBMS = GalraNo.Epm.Components.Odbc.DBMSList.Oracle, "to_char(to_date(tr.closing_date, 'YYYYMMDD'),'MONTH' ) || ' '|| left(tr.closing_date,4)", "datename(mm, tr.closing_date) " & MITAREXFinancialRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFinancialRptsGlobals.gcODBC.GetDBConcat() & " left(tr.closing_date,4)") & ", " & _
						"left(tr.closing_date,6), " & _
						"per.uds_homeless_status_id, per.uds_migrant_worker_status_id, per.uds_language_barrier_id, per.uds_primary_med_coverage_id, " & _
						"per.ethnicity_id, per.uds_tribal_affiliation_id, per.uds_blood_quantum_id, per.uds_school_hlth_ctr_id, per.uds_pub_hsng_pri_care_id, " & _
						"per.uds_veteran_status, per.uds_consent_to_treat_ind, '<Unapplied>', '<Unapplied>', '<Unapplied>', per.uds_decendancy_id, per.uds_ihs_elig_status_id, per.uds_tribal_class_id, " & _
						"per.uds_consent_to_treat_date, per.community_code_id, per.primary_dental_prov_id, pe.uds_homeless_status_id, " & _
						"pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, per.person_id "

		If MITAREXFinancialRptsGlobals.gcODBC.DBMS = GalraNo.Epm.Components.Odbc.DBMSList.SQLServer Then
			sSql1 = sSql1 & "FROM trans_detail td (nolock), transactions tr (nolock), patient_encounter pe (nolock), person per (nolock) "
		Else
			sSql1 = sSql1 & "FROM trans_detail td, transactions tr, patient_encounter pe, person per "
		End If

		sSql1 = sSql1 & "WHERE pe.practice_id = tr.practice_id " & _
						"and pe.enc_id = tr.source_id " & _
						"and pe.person_id = per.person_id " & _
						"and tr.source_type = 'V' " & _
						"and tr.type = '" & Replace(sType, "'", "''") & "' " & _
						"and tr.trans_id = td.trans_id " & _
						"AND tr.practice_id = td.practice_id " & _
						"and td.system_charge_code IN ('" & gcTransMisc.mmApplVisCredit & "', '" & gcTransMisc.mmApplAccCredit & "', '" & gcTransMisc.mmUnappPay & "', " & _
						"'" & gcTransMisc.mmUnappAdj & "', '" & gcTransMisc.mmCredit & "', '" & gcTransMisc.mmDebit & "', '" & gcTransMisc.mmETCredOffset & "' ) "

		' This tests for null on the same column the insurance builder joins on. As a result, the
		' two statements built with the same sType and bPrimPayer never insert the same detail
		' row.
		If bPrimPayer Then
			sSql1 = sSql1 & "and (pe.cob1_payer_id is null) "
		Else
			sSql1 = sSql1 & "and (tr.payer_id is null) "
		End If

		sSql1 = sSql1 & "and tr.post_ind = 'Y' "

		Return sSql1
	End Function

End Module
