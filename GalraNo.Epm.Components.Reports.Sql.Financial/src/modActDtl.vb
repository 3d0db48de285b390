' Builds INSERT...SELECT statements that copy posted transaction detail rows into the single table
' named by msFinTmpTbl, without running them. Five builders split the rows by whether they link to
' a charge, to an encounter or to neither, and by whether the transaction has a payer. Each
' builder copies td.paid_amt into amt when sType is "C" and td.adj_amt otherwise, filters t.type
' to sType, and labels the row with a section_name. Each string ends inside its WHERE clause with
' a trailing space, so more conditions can be concatenated onto it.
Imports GalraNo.Epm.Components.Reports.Functions.DRFunctions

Partial Module modActDtl
    ''' <summary>
    ''' Private module-level strings that every part of this partial module can read and set. Of
    ''' these, the builders below read only msFinTmpTbl.
    ''' </summary>
    Private msPracTmpTbl As String
    Private msLocTmpTbl As String
    Private msAttendTmpTbl As String
    Private msReferTmpTbl As String
    Private msFinClsTmpTbl As String
    Private msPayerTmpTbl As String
    Private msDiagTmpTbl As String
    Private msCrtTmpTbl As String
    ''' <summary>
    ''' Target table of every INSERT built here. It is concatenated without quoting or brackets, so
    ''' it must hold a usable table name before any Get...SQL function is called.
    ''' </summary>
    Private msFinTmpTbl As String
    Private msPatProv As String
    Private msSIMTmpTbl As String
    Private msSlidingFeeTmpTbl As String
    Private msPayerSecTmpTbl As String
    Private msPayerTertTmpTbl As String
    Private msDiagSubGroup1TmpTbl As String
    Private msDiagSubGroup2TmpTbl As String
    Private msDiagCatTmpTbl As String

    ''' <summary>
    ''' Builds the insert for charge-linked detail rows whose transaction has a payer and whose
    ''' charge came from an encounter. It joins charges, trans_detail, transactions, payer_mstr and
    ''' patient_encounter so that charge, payer and encounter columns land in one row. Rows with no
    ''' payer are handled by GetSelfTransactionSQL instead.
    ''' </summary>
    Private Function GetInsuranceTransactionSQL(ByVal sType As String) As String
        Dim sSQL As String

        ' The SELECT fills these columns by position, not by name. Adding, removing or reordering
        ' a column here needs the matching change in the SELECT, or values shift into the wrong
        ' columns.
        sSQL = "INSERT into " & msFinTmpTbl & "(practice_id, charge_id, location_id, source_id, rendering_provider_id, quantity, amt, charge_amt, insured_person_id, payer_id, person_payer_id, financial_class, source_type, service_item_lib_id, service_item_id, place_of_service, unit_price, person_id, deductible_amt, reason_codes, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, detail_id, detail_type, type, tran_code_id, create_timestamp, created_by, modify_timestamp, modified_by, closing_date, post_date, tran_date, override_closing_date, begin_date_of_service, end_date_of_service, source, batch_date, batch_nbr, tracking_desc_40, invoice_desc_1, invoice_desc_2, trans_status, revenue_description, value_code, occur_code, override_ind, modifier_1, modifier_2, modifier_3, modifier_4, midlevel_id, link_id, narrative, quadrant, tooth, surface, surface_desc, form, chg_referring_id, chg_referring_name, cpt4_code_id, cob1_amt, cob2_amt, cob3_amt, pat_amt, note, status, approved_amt, billed_amt, allowed_amt, aneth_base_unit, aneth_start_time, aneth_stop_time, aneth_total_time, aneth_alt_code, outsource_ind, outsource_date, outsource_agency_id, batch_description, refer_provider_name, consult1_provider_name, refer_provider_id, consult1_provider_id, consult2_provider_id, consult2_provider_name, admit_provider_id, admit_provider_name, supervisor_provider_id, enc_rendering_id, source_nbr, enc_nbr, patient_type_id, guar_id, guar_type, onset_date, onset_time, fqhc_enc_ind, cob1_payer_id, cob1_insured_person_id, ent_batch_nbr, ent_batch_date, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, transaction_notes, contracted_payer_ind,trans_batch_category_id,section_name) "
        ' The IIf picks the amount column from sType: "C" yields td.paid_amt, and any other value,
        ' such as "A", yields td.adj_amt. pe.enc_nbr is selected twice, filling both source_nbr
        ' and enc_nbr. c.rendering_id fills rendering_provider_id, while pe.rendering_provider_id
        ' fills enc_rendering_id.
        sSQL = sSQL & "SELECT t.practice_id, c.charge_id, c.location_id, t.source_id, " & "c.rendering_id, c.quantity, " & IIf(sType = "C", "td.paid_amt", "td.adj_amt") & ", c.amt, t.insured_person_id, t.payer_id, t.person_payer_id, pm.financial_class, t.source_type, " & "c.service_item_lib_id, c.service_item_id, " & "isnull(c.place_of_service,'') as place_of_service, c.unit_price, c.person_id, " & "td.deduct_amt, td.reason_codes_display_only, " & "c.icd9cm_code_id, c.icd9cm_code_id_2, c.icd9cm_code_id_3, c.icd9cm_code_id_4, " & "c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, " & "td.source_id, td.source_type, t.type, t.tran_code_id, t.create_timestamp, t.created_by, t.modify_timestamp, t.modified_by, " & "t.closing_date, t.post_date, t.tran_date, t.override_closing_date, c.begin_date_of_service, c.end_date_of_service, " & "t.source, t.batch_date, t.batch_nbr, t.tracking_desc_40, c.invoice_desc_1, c.invoice_desc_2, td.trans_status, " & "c.revenue_description, c.value_code, c.occur_code, c.override_ind, c.modifier_1, c.modifier_2, c.modifier_3, c.modifier_4, " & "c.midlevel_id, c.link_id, c.narrative, c.quadrant, c.tooth, c.surface,  c.surface_description, c.form, c.referring_id, " & "c.referring_name, c.cpt4_code_id, c.cob1_amt, c.cob2_amt, c.cob3_amt, c.pat_amt, td.note, c.status, " & "t.approved_amt, t.billed_amt, td.allowed_amt, c.base_unit, c.start_time, c.stop_time, c.total_time, c.alt_code, " & "c.outsource_ind, c.outsource_date, td.outsource_agency_id, b.description, " & "pe.refer_provider_name, pe.consult1_provider_name, pe.refer_provider_id, " & "pe.consult1_provider_id, pe.consult2_provider_id, pe.consult2_provider_name, pe.admit_provider_id, pe.admit_provider_name, pe.supervisor_provider_id, " & "pe.rendering_provider_id, pe.enc_nbr, pe.enc_nbr, pe.patient_type_id, pe.guar_id, pe.guar_type, pe.onset_date, pe.onset_time, pe.fqhc_enc_ind, " & "pe.cob1_payer_id, pe.cob1_insured_person_id, b.ent_batch_nbr, b.ent_batch_date, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, t.transaction_notes, pm.contracted_payer_ind,b.trans_batch_category_id, " & _
              "CASE WHEN c.status in ('B','U','H','R') THEN 'Accounts Receivable' WHEN c.status = 'A' THEN 'Bad Debt' WHEN c.status = 'I' THEN 'In Progress'  ELSE 'Accounts Receivable' END "
        ' Comma-listed tables are inner-joined through the WHERE clause. Batches is an outer join,
        ' so a transaction with no matching batch is still copied, with NULL batch description,
        ' ent_batch_nbr, ent_batch_date and trans_batch_category_id.
        sSQL = sSQL & "FROM transactions t left outer join batches b ON t.batch_nbr = b.batch_nbr and t.batch_date = b.batch_date and t.practice_id = b.practice_id, charges c, trans_detail td, payer_mstr pm, patient_encounter pe left outer join accounts ac ON pe.practice_id = ac.practice_id and pe.guar_id = ac.guar_id and pe.guar_type = ac.guar_type "
        ' The c.source_type = 'V' test plus the c.source_id = pe.enc_id match keeps only charges
        ' tied to an encounter. The t.payer_id = pm.payer_id match drops transactions with a NULL
        ' payer. Replace doubles any apostrophe in sType, so a value such as O'X becomes the
        ' literal 'O''X'.
        sSQL = sSQL & " WHERE c.practice_id = td.practice_id and c.charge_id = td.charge_id and c.practice_id = pe.practice_id and c.source_id = pe.enc_id and c.source_type = 'V' and td.trans_id = t.trans_id and td.practice_id = t.practice_id and t.post_ind = 'Y' and t.type = '" & Replace(sType, "'", "''") & "' and t.payer_id = pm.payer_id "

        Return sSQL
    End Function
    ''' <summary>
    ''' Builds the insert for unapplied detail rows on encounter transactions that carry a payer. No
    ''' charge is joined, so location and provider data come from patient_encounter rather than from
    ''' a charge.
    ''' </summary>
    Private Function GetEncounterInsuranceUnappliedSQL(ByVal sType As String, ByVal sUnapplied As String) As String
        Dim sSQL As String

        sSQL = "INSERT into " & msFinTmpTbl & "(practice_id, location_id, source_id, amt, insured_person_id, payer_id, person_payer_id, financial_class, source_type, person_id, deductible_amt, type, tran_code_id, create_timestamp, created_by, modify_timestamp, modified_by, closing_date, post_date, tran_date, override_closing_date, tracking_desc_40, source, batch_date, batch_nbr, trans_status, reason_codes, note, detail_id, detail_type, approved_amt, billed_amt, allowed_amt,facility_location_id, batch_description, outsource_ind, refer_provider_name, consult1_provider_name, refer_provider_id, consult1_provider_id, consult2_provider_id, consult2_provider_name, admit_provider_id, admit_provider_name, supervisor_provider_id, enc_rendering_id, source_nbr, enc_nbr, patient_type_id, guar_id, guar_type, onset_date, onset_time, fqhc_enc_ind, cob1_payer_id, cob1_insured_person_id, ent_batch_nbr, ent_batch_date, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, transaction_notes, contracted_payer_ind,trans_batch_category_id,section_name) "
        ' Same amount rule as the charge builders: "C" copies td.paid_amt, anything else copies
        ' td.adj_amt. outsource_ind is the fixed literal 'N' because there is no charge to read it
        ' from. The CASE tests pe.enc_status, so an encounter with status 'A' is filed under 'Bad
        ' Debt' for every unapplied row on it.
        sSQL = sSQL & "SELECT t.practice_id, pe.location_id, t.source_id, " _
         & IIf(sType = "C", "td.paid_amt", "td.adj_amt") _
         & ", t.insured_person_id, t.payer_id, t.person_payer_id, financial_class, t.source_type, t.person_id, " _
         & "td.deduct_amt, t.type, t.tran_code_id, " _
         & "t.create_timestamp, t.created_by, t.modify_timestamp, t.modified_by, t.closing_date, " _
         & "t.post_date, t.tran_date, t.override_closing_date, t.tracking_desc_40, source, t.batch_date, t.batch_nbr, " _
         & "td.trans_status, td.reason_codes_display_only, td.note, td.source_id, td.source_type, t.approved_amt, t.billed_amt, td.allowed_amt,pe.facility_location_id, b.description, 'N', " _
         & "pe.refer_provider_name, pe.consult1_provider_name, pe.refer_provider_id, " _
         & "pe.consult1_provider_id, pe.consult2_provider_id, pe.consult2_provider_name, pe.admit_provider_id, pe.admit_provider_name, pe.supervisor_provider_id, " _
         & "pe.rendering_provider_id, pe.enc_nbr, pe.enc_nbr, pe.patient_type_id, pe.guar_id, pe.guar_type, pe.onset_date, pe.onset_time, pe.fqhc_enc_ind, " _
         & "pe.cob1_payer_id, pe.cob1_insured_person_id, b.ent_batch_nbr, b.ent_batch_date, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, " _
         & "pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, t.transaction_notes, pm.contracted_payer_ind,b.trans_batch_category_id , " & _
                    "CASE WHEN pe.enc_status in ('B','U','H','R') THEN 'Accounts Receivable' WHEN pe.enc_status = 'A' THEN 'Bad Debt' WHEN pe.enc_status = 'I' THEN 'In Progress'  ELSE 'Accounts Receivable' END "
        ' payer_mstr is inner-joined through the WHERE clause, so payer-level fields such as
        ' contracted_payer_ind are always present on these rows.
        sSQL = sSQL & "FROM trans_detail td, transactions t left outer join batches b ON t.batch_nbr = b.batch_nbr and t.batch_date = b.batch_date and t.practice_id = b.practice_id, patient_encounter pe left outer join accounts ac ON pe.practice_id = ac.practice_id and pe.guar_id = ac.guar_id and pe.guar_type = ac.guar_type, payer_mstr pm "
        ' sUnapplied is pasted in as-is after IN, so the caller must pass a complete parenthesised
        ' SQL list, for example ('X','Y'). The encounter is matched through t.source_id, and only
        ' transactions with source_type 'V' qualify.
        sSQL = sSQL & "WHERE pe.practice_id = t.practice_id AND pe.enc_id = t.source_id and td.trans_id = t.trans_id and td.practice_id = t.practice_id and td.system_charge_code IN " & sUnapplied & " and t.post_ind = 'Y' and t.type = '" & Replace(sType, "'", "''") & "' and t.source_type = 'V' and t.payer_id = pm.payer_id "

        Return sSQL
    End Function
    ''' <summary>
    ''' Self-pay counterpart of GetEncounterInsuranceUnappliedSQL. It covers unapplied detail rows
    ''' on encounter transactions that have no payer.
    ''' </summary>
    Private Function GetEncounterSelfUnappliedSQL(ByVal sType As String, ByVal sUnapplied As String) As String
        Dim sSQL As String

        ' Payer columns are absent from this list: insured_person_id, payer_id, person_payer_id,
        ' financial_class and contracted_payer_ind. The inserted rows therefore leave them at
        ' whatever the target table supplies when a column is not given.
        sSQL = "INSERT into " & msFinTmpTbl & "(practice_id, location_id, source_id, amt, source_type, person_id, deductible_amt, type, tran_code_id, create_timestamp, created_by, modify_timestamp, modified_by, closing_date, post_date, tran_date, override_closing_date, tracking_desc_40, source, batch_date, batch_nbr, trans_status, reason_codes, note, detail_id, detail_type, approved_amt, billed_amt, allowed_amt,facility_location_id, batch_description, outsource_ind, refer_provider_name, consult1_provider_name, refer_provider_id, consult1_provider_id, consult2_provider_id, consult2_provider_name, admit_provider_id, admit_provider_name, supervisor_provider_id, enc_rendering_id, source_nbr, enc_nbr, patient_type_id, guar_id, guar_type, onset_date, onset_time, fqhc_enc_ind, cob1_payer_id, cob1_insured_person_id, ent_batch_nbr, ent_batch_date, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, transaction_notes,trans_batch_category_id,section_name) "
        sSQL = sSQL & "SELECT t.practice_id, pe.location_id, t.source_id, " _
         & IIf(sType = "C", "td.paid_amt", "td.adj_amt") _
         & ", t.source_type, t.person_id, " _
         & "td.deduct_amt, t.type, t.tran_code_id, " _
         & "t.create_timestamp, t.created_by, t.modify_timestamp, t.modified_by, t.closing_date, " _
         & "t.post_date, t.tran_date, t.override_closing_date, t.tracking_desc_40, source, t.batch_date, t.batch_nbr, " _
         & "td.trans_status, td.reason_codes_display_only, td.note, td.source_id, td.source_type, t.approved_amt, t.billed_amt, td.allowed_amt,pe.facility_location_id, b.description, 'N', " _
         & "pe.refer_provider_name, pe.consult1_provider_name, pe.refer_provider_id, " _
         & "pe.consult1_provider_id, pe.consult2_provider_id, pe.consult2_provider_name, pe.admit_provider_id, pe.admit_provider_name, pe.supervisor_provider_id, " _
         & "pe.rendering_provider_id, pe.enc_nbr, pe.enc_nbr, pe.patient_type_id, pe.guar_id, pe.guar_type, pe.onset_date, pe.onset_time, pe.fqhc_enc_ind, " _
         & "pe.cob1_payer_id, pe.cob1_insured_person_id, b.ent_batch_nbr, b.ent_batch_date, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, " _
         & "pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, t.transaction_notes,b.trans_batch_category_id , " & _
                    "CASE WHEN pe.enc_status in ('B','U','H','R') THEN 'Accounts Receivable' WHEN pe.enc_status = 'A' THEN 'Bad Debt' WHEN pe.enc_status = 'I' THEN 'In Progress'  ELSE 'Accounts Receivable' END  "
        ' payer_mstr is not joined here. Joining it would drop every row, since these rows have no
        ' payer.
        sSQL = sSQL & "FROM trans_detail td, transactions t left outer join batches b ON t.batch_nbr = b.batch_nbr and t.batch_date = b.batch_date and t.practice_id = b.practice_id, patient_encounter pe  left outer join accounts ac ON pe.practice_id = ac.practice_id and pe.guar_id = ac.guar_id and pe.guar_type = ac.guar_type "
        ' t.payer_id is null is the exact opposite of the payer match in
        ' GetEncounterInsuranceUnappliedSQL. With the same sType and sUnapplied, each qualifying
        ' encounter row goes to one of the two builders, never to both.
        sSQL = sSQL & "WHERE pe.practice_id = t.practice_id AND pe.enc_id = t.source_id and td.trans_id = t.trans_id and td.practice_id = t.practice_id and td.system_charge_code IN " & sUnapplied & " and t.post_ind = 'Y' and t.type = '" & Replace(sType, "'", "''") & "' and t.source_type = 'V' and (t.payer_id is null) "

        Return sSQL
    End Function
    ''' <summary>
    ''' Builds the insert for unapplied detail rows on transactions not tied to an encounter.
    ''' Neither ByRef argument is reassigned, so the caller's variables come back unchanged.
    ''' </summary>
    Private Function GetNonEncounterUnappliedSQL(ByRef sType As String, ByRef sUnapplied As String) As String
        Dim sSQL As String

        ' No location, provider or encounter columns appear here, because this query joins no
        ' encounter or charge table.
        sSQL = "INSERT into " & msFinTmpTbl & "(practice_id, source_id, amt, source_type, financial_class_desc, payer_name, person_id, deductible_amt, type, tran_code_id, create_timestamp, created_by, modify_timestamp, modified_by, closing_date, post_date, tran_date, override_closing_date, tracking_desc_40, source, batch_date, batch_nbr, trans_status, reason_codes, note, detail_id, detail_type, approved_amt, billed_amt, allowed_amt, batch_description, outsource_ind, ent_batch_nbr, ent_batch_date, transaction_notes,trans_batch_category_id,section_name) "
        ' With no payer table joined, financial_class_desc and payer_name are both filled with the
        ' literal '<Unapplied>'. section_name is always 'Accounts Receivable', because there is no
        ' charge or encounter status to test.
        sSQL = sSQL & "SELECT t.practice_id, t.source_id, " _
         & IIf(sType = "C", "td.paid_amt", "td.adj_amt") _
         & ", t.source_type, '<Unapplied>', '<Unapplied>', t.person_id, " _
         & "td.deduct_amt, type, tran_code_id, " _
         & "t.create_timestamp, t.created_by, t.modify_timestamp, t.modified_by, t.closing_date, " _
         & "t.post_date, t.tran_date, t.override_closing_date, t.tracking_desc_40, source, t.batch_date, t.batch_nbr, " _
         & "td.trans_status, td.reason_codes_display_only, td.note, td.source_id, td.source_type, t.approved_amt, t.billed_amt, td.allowed_amt, b.description, 'N', b.ent_batch_nbr, b.ent_batch_date, t.transaction_notes,b.trans_batch_category_id,'Accounts Receivable' "
        ' Only trans_detail, transactions and the optional batch are read, so rows need no match
        ' in any encounter, charge or payer table.
        sSQL = sSQL & "FROM trans_detail td, transactions t left outer join batches b ON t.batch_nbr = b.batch_nbr and t.batch_date = b.batch_date and t.practice_id = b.practice_id "
        ' There is no payer filter, so both payer and self-pay rows are copied. Under SQL
        ' comparison rules, source_type <> 'V' is not true for a NULL source_type, so such
        ' transactions are left out.
        sSQL = sSQL & "WHERE td.trans_id = t.trans_id and td.practice_id = t.practice_id and td.system_charge_code IN " & sUnapplied & " and t.post_ind = 'Y' and t.type = '" & Replace(sType, "'", "''") & "' and t.source_type <> 'V' "

        Return sSQL
    End Function
    ''' <summary>
    ''' Builds the insert for charge-linked detail rows whose transaction has no payer. It is the
    ''' self-pay side of GetInsuranceTransactionSQL, and it also takes sType ByRef without
    ''' reassigning it.
    ''' </summary>
    Private Function GetSelfTransactionSQL(ByRef sType As String) As String
        Dim sSQL As String

        ' Payer and encounter columns are left out of this list, so the rows inserted here carry
        ' none of the encounter provider, guarantor or rate fields that the insurance builder
        ' fills.
        sSQL = "INSERT into " & msFinTmpTbl & "(practice_id, charge_id, location_id, source_id, rendering_provider_id, quantity, amt, charge_amt, source_type, service_item_lib_id, service_item_id, place_of_service, unit_price, person_id, deductible_amt, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, detail_id, detail_type, type, tran_code_id, create_timestamp, created_by, modify_timestamp, modified_by, closing_date, post_date, tran_date, override_closing_date, begin_date_of_service, end_date_of_service, tracking_desc_40, invoice_desc_1, invoice_desc_2, trans_status, revenue_description, value_code, occur_code, override_ind, modifier_1, modifier_2, modifier_3, modifier_4, midlevel_id, link_id, narrative, quadrant, tooth, surface,  surface_desc, form, chg_referring_id, chg_referring_name, source, batch_date, batch_nbr, reason_codes, cpt4_code_id, cob1_amt, cob2_amt, cob3_amt, pat_amt, note, status, approved_amt, billed_amt, allowed_amt, aneth_base_unit, aneth_start_time, aneth_stop_time, aneth_total_time, aneth_alt_code, outsource_ind, outsource_date, outsource_agency_id, batch_description, ent_batch_nbr, ent_batch_date, transaction_notes,trans_batch_category_id,section_name) "
        ' Same positional mapping and amount rule as GetInsuranceTransactionSQL: "C" copies
        ' td.paid_amt, any other type copies td.adj_amt.
        sSQL = sSQL & "SELECT t.practice_id, c.charge_id, c.location_id, t.source_id, " & "c.rendering_id, c.quantity, " & IIf(sType = "C", "td.paid_amt", "td.adj_amt") & ", c.amt, t.source_type, " & "c.service_item_lib_id, c.service_item_id, " & "isnull(c.place_of_service,'') as place_of_service, c.unit_price, c.person_id, " & "td.deduct_amt, " & "c.icd9cm_code_id, c.icd9cm_code_id_2, c.icd9cm_code_id_3, c.icd9cm_code_id_4, " & "c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, " & "td.source_id, td.source_type, t.type, t.tran_code_id, t.create_timestamp, t.created_by, t.modify_timestamp, t.modified_by, " & "t.closing_date, t.post_date, t.tran_date, t.override_closing_date, c.begin_date_of_service, c.end_date_of_service, " & "t.tracking_desc_40, c.invoice_desc_1, c.invoice_desc_2, td.trans_status, " & "c.revenue_description, c.value_code, c.occur_code, c.override_ind, c.modifier_1, c.modifier_2, c.modifier_3, c.modifier_4, " & "c.midlevel_id, c.link_id, c.narrative, c.quadrant, c.tooth, c.surface, c.surface_description, c.form, c.referring_id, c.referring_name, " & "t.source, t.batch_date, t.batch_nbr, td.reason_codes_display_only, " & "c.cpt4_code_id, c.cob1_amt, c.cob2_amt, c.cob3_amt, c.pat_amt, td.note, c.status, " & "t.approved_amt, t.billed_amt, td.allowed_amt, c.base_unit, c.start_time, c.stop_time, c.total_time, c.alt_code, c.outsource_ind, c.outsource_date, td.outsource_agency_id, b.description, b.ent_batch_nbr, b.ent_batch_date, t.transaction_notes,b.trans_batch_category_id, " & _
              "CASE WHEN c.status in ('B','U','H','R') THEN 'Accounts Receivable' WHEN c.status = 'A' THEN 'Bad Debt' WHEN c.status = 'I' THEN 'In Progress'  ELSE 'Accounts Receivable' END "
        ' patient_encounter and payer_mstr are not joined. A charge therefore needs only matching
        ' trans_detail and transaction rows to be copied.
        sSQL = sSQL & "FROM transactions t left outer join batches b ON t.batch_nbr = b.batch_nbr and t.batch_date = b.batch_date and t.practice_id = b.practice_id, charges c , trans_detail td "
        ' Unlike the insurance builder, this query has no c.source_type = 'V' test and no
        ' encounter match. Payer-less charges of any source type are included, so the two builders
        ' are not exact complements of each other.
        sSQL = sSQL & " WHERE c.practice_id = td.practice_id and c.charge_id = td.charge_id and td.practice_id = t.practice_id and td.trans_id = t.trans_id and t.post_ind = 'Y' and t.type = '" & Replace(sType, "'", "''") & "' and (t.payer_id is null) "

        Return sSQL
    End Function
End Module
