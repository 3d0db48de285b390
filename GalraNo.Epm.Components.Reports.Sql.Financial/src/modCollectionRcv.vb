' Builds the SQL for an accounts-receivable collection report. Each function returns one INSERT
' INTO ... SELECT statement that loads posted transactions into a temporary table named by the
' caller, and none of them runs SQL itself. The two unapplied builders read only transactions and
' trans_detail, limited to a fixed set of system charge codes. The patient and insurance builders
' also join charges, encounters and person rows, then group the result. All builders share the
' DBMS switch on gcODBC (Oracle month formatting, SQL Server nolock hints) and use GetTypeName for
' the type_name labels.
Imports GalraNo.Epm.Components.Odbc

Partial Module modCollectionRcv

    ''' <summary>
    ''' Maps a one-letter transaction type to the label stored in type_name. Only "C", "A" and "R"
    ''' have labels of their own, so every other value, including an empty string, returns
    ''' "Charges". For example, GetTypeName("R") gives "Refunds" and GetTypeName("D") gives
    ''' "Charges". Callers pass both literals and their own sType, and the ByRef parameter is only
    ''' read here.
    ''' </summary>
    Private Function GetTypeName(ByRef sType As Object) As String
        'Map transaction type to its display name

        If sType = "C" Then
            GetTypeName = "Payments"
        ElseIf sType = "A" Then
            GetTypeName = "Adjustments"
        ElseIf sType = "R" Then
            GetTypeName = "Refunds"
        Else
            ' A charge type needs no case of its own because it takes this fallback. The SQL CASE
            ' expressions in the unapplied builders have no such fallback and write an empty name
            ' instead.
            GetTypeName = "Charges"
        End If


    End Function
    ''' <summary>
    ''' Returns an INSERT ... SELECT of unapplied credit detail from posted transactions whose
    ''' source_type is 'A' or 'B' and whose type equals sType. These rows carry no encounter, charge
    ''' or person detail. So provider, financial class and payer get '&lt;Unapplied&gt;', and the
    ''' other provider names get empty strings. sTempTable, sAmtField and sAmt are spliced in
    ''' verbatim. sAmtField must name exactly one column, and sAmt must be a single SQL expression
    ''' for that column. Only sType is quote-escaped.
    ''' </summary>
    Private Function GetPatientNonEncUnapplied(ByVal sType As String, ByVal sTempTable As String, ByVal sAmtField As String, ByVal sAmt As String) As String
        'Build Patient Unapplied Non ENC

        Dim sSQL As String

        ' The insert list is positional: each column pairs with the SELECT item in the same place.
        ' Adding or moving a column means editing both lists in step.
        sSQL = "INSERT INTO " & sTempTable & _
                            " (practice_id, source_id, source_type, type_name, unnapplied_amt, " & sAmtField & ", " & _
                             "prov_last_name, financial_class_desc, payer_name, refer_provider_name, admit_provider_name, consult1_provider_name, consult2_provider_name, supervisor_provider_name, person_id, detail_type, " & _
                             "outsource_ind, charge_age, status, section_name, month_name, " & _
                             "month_sort) "
        ' The CASE labels each row by its own tr.type, using GetTypeName for 'C', 'A' and 'R'; any
        ' other type gets an empty type_name. unnapplied_amt adds paid_amt and adj_amt with nulls
        ' counted as 0, so paid 25 with a null adjustment gives 25. status is fixed at 'X',
        ' outsource_ind at 'N' and charge_age at 0. month_name is closing_date's month name, a
        ' space and its first four characters. month_sort keeps the first six characters, the year
        ' and month of a YYYYMMDD value, so it sorts in date order as text.
        sSQL = sSQL & "SELECT tr.practice_id, tr.source_id, tr.source_type, case when tr.type = 'C' then '" & GetTypeName("C") & "' when tr.type = 'A' then '" & GetTypeName("A") & "' when tr.type = 'R' then '" & GetTypeName("R") & "' else '' end, " & _
                    "isNull(td.paid_amt,0) + isNull(td.adj_amt,0), " & sAmt & ", '<Unapplied>', '<Unapplied>', '<Unapplied>', " & _
                    "'', '', '', '', '', tr.person_id, td.source_type, 'N', 0, 'X', 'Accounts Receivable', " & _
                    IIf(gcODBC.DBMS = DBMSList.Oracle, "to_char(to_date(tr.closing_date, 'YYYYMMDD'),'MONTH' ) || ' '|| left(tr.closing_date,4)", "datename(mm, tr.closing_date) " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " left(tr.closing_date,4)") & _
                    ", left(tr.closing_date,6) "
        'PAT ADJ, IFF AND NON-IFF Have NO ENC, ONLY TRAN - Also No Payments without ENC
        If gcODBC.DBMS = DBMSList.SQL_Server Then
            ' On SQL Server both tables get nolock hints, so the read does not wait on row locks.
            ' Other DBMSs get the same tables without hints.
            sSQL = sSQL & "FROM transactions tr (nolock), trans_detail td (nolock) "
        Else
            sSQL = sSQL & "FROM transactions tr, trans_detail td "
        End If
        ' Only posted rows (post_ind 'Y') count. Single quotes in sType are doubled so the value
        ' stays inside its literal; "C" becomes tr.type = 'C'. Detail rows match on both trans_id
        ' and practice_id. They must also carry one of the gcTransMisc system charge codes, each
        ' written as a quoted literal, and detail with any other code is left out.
        sSQL = sSQL & "WHERE tr.post_ind = 'Y' " & _
            "AND tr.source_type IN ('A','B') " & _
                "AND tr.type = '" & Replace(sType, "'", "''") & "' " & _
                "AND tr.trans_id = td.trans_id " & _
                "AND tr.practice_id = td.practice_id " & _
                "AND td.system_charge_code IN ('" & gcTransMisc.mmApplVisCredit & "', '" & gcTransMisc.mmApplAccCredit & "', '" & gcTransMisc.mmUnappPay & "', " & "'" & gcTransMisc.mmUnappAdj & "', '" & gcTransMisc.mmCredit & "', '" & gcTransMisc.mmDebit & "', " & _
                "'" & gcTransMisc.mmETCredOffset & "' ) "

        'DO PAT TRANSACTIONS HIST & CURR
        GetPatientNonEncUnapplied = sSQL

    End Function
    ''' <summary>
    ''' Builds the same unapplied-credit INSERT as GetPatientNonEncUnapplied, with the same columns,
    ''' placeholders and month handling. The only difference is that it selects transactions whose
    ''' source_type is 'I'.
    ''' </summary>
    Private Function GetPatientInvoiceUnapplied(ByVal sType As String, ByVal sTempTable As String, ByVal sAmtField As String, ByVal sAmt As String) As String
        'Build Patient Unapplied Invoice

        Dim sSQL As String

        ' As in the non-encounter builder, sAmtField names one column, filled by sAmt in the
        ' matching SELECT position.
        sSQL = "INSERT INTO " & sTempTable & _
                            " (practice_id, source_id, source_type, type_name, unnapplied_amt, " & sAmtField & ", " & _
                             "prov_last_name, financial_class_desc, payer_name, refer_provider_name, admit_provider_name, consult1_provider_name, consult2_provider_name, supervisor_provider_name, person_id, detail_type, " & _
                             "outsource_ind, charge_age, status, section_name, month_name, " & _
                             "month_sort) "
        ' Types other than 'C', 'A' and 'R' again get an empty type_name here, not the "Charges"
        ' fallback from GetTypeName.
        sSQL = sSQL & "SELECT tr.practice_id, tr.source_id, tr.source_type, case when tr.type = 'C' then '" & GetTypeName("C") & "' when tr.type = 'A' then '" & GetTypeName("A") & "' when tr.type = 'R' then '" & GetTypeName("R") & "' else '' end, " & _
                    "isNull(td.paid_amt,0) + isNull(td.adj_amt,0), " & sAmt & ", '<Unapplied>', '<Unapplied>', '<Unapplied>', " & _
                    "'', '', '', '', '', tr.person_id, td.source_type, 'N', 0, 'X', 'Accounts Receivable', " & _
                    IIf(gcODBC.DBMS = DBMSList.Oracle, "to_char(to_date(tr.closing_date, 'YYYYMMDD'),'MONTH' ) || ' '|| left(tr.closing_date,4)", "datename(mm, tr.closing_date) " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " left(tr.closing_date,4)") & _
                    ", left(tr.closing_date,6) "
        'PAT Payment & Invoice Unapplied
        If gcODBC.DBMS = DBMSList.SQL_Server Then
            sSQL = sSQL & "FROM transactions tr (nolock), trans_detail td (nolock) "
        Else
            sSQL = sSQL & "FROM transactions tr, trans_detail td "
        End If
        ' Apart from source_type 'I', the filter is the same as the non-encounter builder: posted
        ' rows only, sType escaped, and the same list of system charge codes.
        sSQL = sSQL & "WHERE tr.post_ind = 'Y' " & _
            "AND tr.source_type IN ('I') " & _
                "AND tr.type = '" & Replace(sType, "'", "''") & "' " & _
                "AND tr.trans_id = td.trans_id " & _
                "AND tr.practice_id = td.practice_id " & _
                "AND td.system_charge_code IN ('" & gcTransMisc.mmApplVisCredit & "', '" & gcTransMisc.mmApplAccCredit & "', '" & gcTransMisc.mmUnappPay & "', " & "'" & gcTransMisc.mmUnappAdj & "', '" & gcTransMisc.mmCredit & "', '" & gcTransMisc.mmDebit & "', " & _
                "'" & gcTransMisc.mmETCredOffset & "' ) "

        'DO PAT TRANSACTIONS HIST & CURR
        GetPatientInvoiceUnapplied = sSQL

    End Function
    ''' <summary>
    ''' Returns an INSERT ... SELECT of patient-source ('P') posted transactions of type sType,
    ''' linked to their charge, encounter and person rows and grouped. sAmt is the only selected
    ''' value left out of the GROUP BY, apart from constants and the marked charge_age expression,
    ''' so it must be an aggregate. sAmtField names the one column it fills. bPrimPayer chooses
    ''' which missing payer qualifies a row. The returned text still holds ~ marks and ^1/^2 tokens,
    ''' so it is not valid SQL until the caller replaces them.
    ''' </summary>
    Private Function GetPatientTransactionSQL(ByRef sType As String, ByRef sTempTable As String, ByRef bPrimPayer As Boolean, ByRef sAmtField As String, ByRef sAmt As String) As String
        'Build SQL for Pat Charges, Adjustments, and Refunds

        Dim sSQL As String

        'Repeated Calling SQL
        sSQL = "INSERT INTO " & sTempTable & " (practice_id, location_id, source_id, source_type, rendering_id, " & sAmtField & ", " & _
            "status, place_of_service, begin_date_of_service, patient_type_id, service_item_lib_id, service_item_id, person_id, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, " & _
            "icd9cm_code_desc_3, icd9cm_code_desc_4, detail_type, chg_refer_provider_id, chg_refer_provider_name, outsource_ind, outsource_date, outsource_agency_id, midlevel_id, " & _
            "refer_provider_name, consult1_provider_name, refer_provider_id, consult1_provider_id, consult2_provider_id, consult2_provider_name, admit_provider_id, admit_provider_name, " & _
            "supervisor_provider_id, supervisor_provider_name, enc_rendering_id, facility_location_id, fqhc_enc_ind, last_name, first_name, middle_name, date_of_birth, patient_age, city, zip, " & _
            "country_id, sex, address_line_1, address_line_2, state, county_id, person_nbr, " & _
            "section_name, type_name, charge_age, month_name, month_sort, uds_homeless_status_id, " & _
            "uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, " & _
            "ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, " & _
            "uds_consent_to_treat_ind, uds_descendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, enc_homeless_status_id, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt) "
        ' The next append adds sAmt and then the encounter detail. patient_age receives
        ' per.date_of_birth as it is, and supervisor_provider_name gets an empty string. type_name
        ' is the GetTypeName label for sType, so 'A' gives 'Adjustments' on every row. The
        ' charge_age day difference has ^1 and ^2 as operands. Both it and the month_name
        ' expression are wrapped in ~ marks. On non-Oracle databases the month name is joined with
        ' '+'.
        sSQL = sSQL & "SELECT c.practice_id, c.location_id, tr.source_id, tr.source_type, c.rendering_id, "

        'Add Amount and Encounter Detail
        sSQL = sSQL & sAmt & _
            ", c.status, c.place_of_service, begin_date_of_service, pe.patient_type_id, c.service_item_lib_id, c.service_item_id, c.person_id, c.icd9cm_code_id, " & _
            "c.icd9cm_code_id_2, c.icd9cm_code_id_3, c.icd9cm_code_id_4, c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, td.source_type, " & _
            "c.referring_id, c.referring_name, c.outsource_ind, c.outsource_date, td.outsource_agency_id, c.midlevel_id, pe.refer_provider_name, pe.consult1_provider_name, " & _
            "pe.refer_provider_id, pe.consult1_provider_id, pe.consult2_provider_id, pe.consult2_provider_name, pe.admit_provider_id, pe.admit_provider_name, " & _
            "pe.supervisor_provider_id, '', pe.rendering_provider_id, pe.facility_location_id, pe.fqhc_enc_ind, per.last_name, per.first_name, per.middle_name, per.date_of_birth, " & _
            "per.date_of_birth, per.city, per.zip, per.country_id, per.sex, per.address_line_1, per.address_line_2, per.state, per.county_id, per.person_nbr, " & _
            "'Accounts Receivable', '" & GetTypeName(sType) & "',~ " & gcODBC.GetDBDateDiff("dd", "^1", "^2", "") & "~,~ " & IIf(gcODBC.DBMS = DBMSList.Oracle, "to_char(to_date(c.closing_date, 'YYYYMMDD'),'MONTH' ) || ' '|| left(c.closing_date,4)", _
                      "datename(mm, c.closing_date) + ' ' + left(c.closing_date,4)") & _
            "~, left(c.closing_date,6), "
        ' The UDS and encounter-rate values close the SELECT in the same order as the insert list.
        ' per.uds_decendancy_id fills the uds_descendancy_id column.
        sSQL = sSQL & "per.uds_homeless_status_id, per.uds_migrant_worker_status_id, per.uds_language_barrier_id, per.uds_primary_med_coverage_id, per.ethnicity_id, per.uds_tribal_affiliation_id, per.uds_blood_quantum_id, per.uds_school_hlth_ctr_id, per.uds_pub_hsng_pri_care_id, per.uds_veteran_status, per.uds_consent_to_treat_ind, per.uds_decendancy_id, per.uds_ihs_elig_status_id, per.uds_tribal_class_id, per.uds_consent_to_treat_date, per.community_code_id, per.primary_dental_prov_id, pe.uds_homeless_status_id, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt  "

        ' Five tables are joined with comma joins. On SQL Server each one gets nolock so the read
        ' does not wait on locks.
        If gcODBC.DBMS = DBMSList.SQL_Server Then
            sSQL = sSQL & "FROM charges c (nolock), trans_detail td (nolock), transactions tr (nolock), patient_encounter pe (nolock), person per (nolock) "

        Else
            sSQL = sSQL & "FROM charges c, trans_detail td, transactions tr, patient_encounter pe, person per "
        End If
        ' The join chain runs from charges to trans_detail by charge_id and practice_id, then to
        ' transactions by trans_id and practice_id, and links the charge to its person. Only
        ' patient-source ('P') transactions of the escaped sType are kept.
        sSQL = sSQL & "WHERE c.charge_id = td.charge_id " & _
            "AND c.practice_id = td.practice_id " & _
            "AND c.person_id = per.person_id " & _
            "AND td.trans_id = tr.trans_id " & _
            "AND td.practice_id = tr.practice_id " & _
            "AND tr.type = '" & Replace(sType, "'", "''") & "' " & _
            "AND tr.source = 'P' "

        'Determine if Primary or Inactive Payers
        If bPrimPayer Then
            ' With bPrimPayer set, a row qualifies only when its encounter has no cob1_payer_id.
            sSQL = sSQL & "AND pe.cob1_payer_id is null "
        Else
            ' Otherwise, a row qualifies only when the transaction itself carries no payer_id,
            ' whatever the encounter holds.
            sSQL = sSQL & "AND tr.payer_id is null "
        End If

        ' The encounter is reached through trans_detail: td.source_id must equal pe.enc_id in the
        ' same practice. Detail rows that match no encounter drop out.
        sSQL = sSQL & "AND tr.post_ind = 'Y' " & _
        "AND td.source_id = pe.enc_id " & _
        "AND td.practice_id = pe.practice_id "

        'Add Group by
        sSQL = sSQL & "GROUP BY c.practice_id, c.location_id, tr.source_id, tr.source_type, c.rendering_id, "
        ' GROUP BY repeats every non-aggregate column, including per.date_of_birth twice because
        ' it is selected twice. It also groups on td.source_id and c.closing_date, since
        ' month_name and month_sort are derived from closing_date. As a result, rows from
        ' different encounters or closing dates stay separate even when their shown columns match.
        sSQL = sSQL & "c.status, c.place_of_service, begin_date_of_service, pe.patient_type_id, c.service_item_lib_id, c.service_item_id, c.person_id, c.icd9cm_code_id, " & _
            "c.icd9cm_code_id_2, c.icd9cm_code_id_3, c.icd9cm_code_id_4, c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, td.source_id, td.source_type, " & _
            "c.referring_id, c.referring_name, c.outsource_ind, c.outsource_date, td.outsource_agency_id, c.midlevel_id, pe.refer_provider_name, pe.consult1_provider_name, " & _
            "pe.refer_provider_id, pe.consult1_provider_id, pe.consult2_provider_id, pe.consult2_provider_name, pe.admit_provider_id, pe.admit_provider_name, " & _
            "pe.supervisor_provider_id, pe.rendering_provider_id, pe.facility_location_id, pe.fqhc_enc_ind, per.last_name, per.first_name, per.middle_name, per.date_of_birth, " & _
            "per.date_of_birth, per.city, per.zip, per.country_id, per.sex, per.address_line_1, per.address_line_2, per.state, per.county_id, per.person_nbr, c.closing_date, per.uds_homeless_status_id, per.uds_migrant_worker_status_id, per.uds_language_barrier_id, per.uds_primary_med_coverage_id, " & _
            " per.ethnicity_id, per.uds_tribal_affiliation_id, per.uds_blood_quantum_id, per.uds_school_hlth_ctr_id, per.uds_pub_hsng_pri_care_id, per.uds_veteran_status, per.uds_consent_to_treat_ind, per.uds_decendancy_id, per.uds_ihs_elig_status_id, per.uds_tribal_class_id, per.uds_consent_to_treat_date, per.community_code_id, per.primary_dental_prov_id, pe.uds_homeless_status_id, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt  "

        GetPatientTransactionSQL = sSQL

    End Function
    ''' <summary>
    ''' Insurance counterpart of GetPatientTransactionSQL. It joins payer_mstr, adds financial_class
    ''' and payer_id, and keeps transactions of every source, not only 'P'. sAmtField must name two
    ''' columns, because sAmt is split into a 'T' amount and a 'P' amount. bPrimPayer decides
    ''' whether the payer is the encounter's cob1_payer_id or the transaction's payer_id. The same
    ''' choice appears in the SELECT, the join and the GROUP BY, and these must stay in step. The ~
    ''' and ^1/^2 markers are again left for the caller.
    ''' </summary>
    Private Function GetInsuranceTransactionSQL(ByRef sType As String, ByRef sTempTable As String, ByRef bPrimPayer As Boolean, ByRef sAmtField As String, ByRef sAmt As String) As String
        'Build SQL for Ins Charges and Adjustments

        Dim sSQL As String

        'Repeated Calling SQL
        sSQL = "INSERT INTO " & sTempTable & " (practice_id, location_id, source_id, source_type, rendering_id, financial_class, payer_id, " & sAmtField & ", " & _
            "status, place_of_service, begin_date_of_service, patient_type_id, service_item_lib_id, service_item_id, person_id, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, icd9cm_code_desc, " & _
            "icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, detail_type, chg_refer_provider_id, chg_refer_provider_name, outsource_ind, outsource_date, outsource_agency_id, midlevel_id, " & _
            "refer_provider_name, consult1_provider_name, refer_provider_id, consult1_provider_id, consult2_provider_id, consult2_provider_name, admit_provider_id, admit_provider_name, " & _
            "supervisor_provider_id, supervisor_provider_name, enc_rendering_id, facility_location_id, fqhc_enc_ind, last_name, first_name, middle_name, date_of_birth, patient_age, city, zip, " & _
            "country_id, sex, address_line_1, address_line_2, state, county_id, person_nbr, " & _
            "section_name, type_name, charge_age, month_name, month_sort, uds_homeless_status_id, " & _
            "uds_migrant_worker_status_id, uds_language_barrier_id, uds_primary_med_coverage_id, " & _
            "ethnicity_id, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_school_hlth_ctr_id, uds_pub_hsng_pri_care_id, uds_veteran_status, " & _
            "uds_consent_to_treat_ind, uds_descendancy_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_consent_to_treat_date, community_code_id, primary_dental_prov_id, enc_homeless_status_id, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt) "
        ' pm.financial_class comes from the payer row matched in the WHERE clause, so it follows
        ' the bPrimPayer choice too.
        sSQL = sSQL & "SELECT c.practice_id, c.location_id, tr.source_id, tr.source_type, c.rendering_id, pm.financial_class, "

        'Add Primary or Inactive Payers
        If bPrimPayer Then
            ' This choice must match the payer_mstr join and the GROUP BY entry below. Otherwise
            ' the SELECT would name a column that is not grouped.
            sSQL = sSQL & "pe.cob1_payer_id, "
        Else
            sSQL = sSQL & "tr.payer_id, "
        End If

        'Add Amounts and Encounter Detail
        sSQL = sSQL & "case when tr.source = 'T' then " & sAmt & " else 0 end, case when tr.source = 'P' then " & sAmt & " else 0 end, " & _
            "c.status, c.place_of_service, begin_date_of_service, pe.patient_type_id, c.service_item_lib_id, c.service_item_id, c.person_id, c.icd9cm_code_id, c.icd9cm_code_id_2, c.icd9cm_code_id_3, " & _
            "c.icd9cm_code_id_4, c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, td.source_type, c.referring_id, c.referring_name, c.outsource_ind, " & _
            "c.outsource_date, td.outsource_agency_id, c.midlevel_id, pe.refer_provider_name, pe.consult1_provider_name, pe.refer_provider_id, pe.consult1_provider_id, " & _
            "pe.consult2_provider_id, pe.consult2_provider_name, pe.admit_provider_id, pe.admit_provider_name, pe.supervisor_provider_id, '', pe.rendering_provider_id, " & _
            "pe.facility_location_id, pe.fqhc_enc_ind, per.last_name, per.first_name, per.middle_name, per.date_of_birth, per.date_of_birth, per.city, per.zip, per.country_id, per.sex, " & _
            "per.address_line_1, per.address_line_2, per.state, per.county_id, per.person_nbr, 'Accounts Receivable', '" & GetTypeName(sType) & "',~ " & gcODBC.GetDBDateDiff("dd", "^1", "^2", "") & "~,~ " & IIf(gcODBC.DBMS = DBMSList.Oracle, "to_char(to_date(c.closing_date, 'YYYYMMDD'),'MONTH' ) || ' '|| left(c.closing_date,4)", _
                    "datename(mm, c.closing_date) + ' ' + left(c.closing_date,4)") & _
                      "~, left(c.closing_date,6), "
        ' The append before this writes sAmt twice through CASE on tr.source. If sAmtField were
        ' "x_amt, y_amt", a 'T' row puts its amount in x_amt and 0 in y_amt, and a 'P' row does
        ' the reverse. Any other source gives 0 in both. sAmt must still be an aggregate, because
        ' only tr.source, not the amount, is grouped.
        sSQL = sSQL & "per.uds_homeless_status_id, per.uds_migrant_worker_status_id, per.uds_language_barrier_id, per.uds_primary_med_coverage_id, per.ethnicity_id, per.uds_tribal_affiliation_id, per.uds_blood_quantum_id, per.uds_school_hlth_ctr_id, per.uds_pub_hsng_pri_care_id, per.uds_veteran_status, per.uds_consent_to_treat_ind, per.uds_decendancy_id, per.uds_ihs_elig_status_id, per.uds_tribal_class_id, per.uds_consent_to_treat_date, per.community_code_id, per.primary_dental_prov_id, pe.uds_homeless_status_id, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt  "

        If gcODBC.DBMS = DBMSList.SQL_Server Then
            ' Six tables are joined here. payer_mstr supplies the financial class, and SQL Server
            ' again gets nolock on each table.
            sSQL = sSQL & "FROM charges c (nolock), trans_detail td (nolock), transactions tr (nolock), payer_mstr pm (nolock), patient_encounter pe (nolock), person per (nolock) "

        Else
            sSQL = sSQL & "FROM charges c, trans_detail td, transactions tr, payer_mstr pm, patient_encounter pe, person per "
        End If
        ' There is no tr.source filter here, unlike the patient builder. Rows of every source
        ' pass, and the CASE decides where their amounts go.
        sSQL = sSQL & "WHERE c.charge_id = td.charge_id " & _
            "AND c.practice_id = td.practice_id " & _
            "AND c.person_id = per.person_id " & _
            "AND td.trans_id = tr.trans_id " & _
            "AND td.practice_id = tr.practice_id " & _
            "AND tr.type = '" & Replace(sType, "'", "''") & "' "

        'Determine if Primary or Inactive Payers
        If bPrimPayer Then
            ' payer_mstr is inner-joined on cob1_payer_id, so an encounter with no cob1 payer
            ' yields no row. These are exactly the rows the patient builder keeps in this mode.
            sSQL = sSQL & "AND pe.cob1_payer_id = pm.payer_id "
        Else
            ' In the same way, transactions without a payer_id drop out here, which is the
            ' opposite of the patient builder's null test.
            sSQL = sSQL & "AND tr.payer_id = pm.payer_id "
        End If

        ' The encounter link through td.source_id and practice_id is the same as in the patient
        ' builder.
        sSQL = sSQL & "AND tr.post_ind = 'Y' " & _
            "AND td.source_id = pe.enc_id " & _
            "AND td.practice_id = pe.practice_id "

        'Add Group by
        sSQL = sSQL & "GROUP BY c.practice_id, c.location_id, tr.source_id, tr.source_type, c.rendering_id, pm.financial_class, "

        'Add Primary or Inactive Payers
        If bPrimPayer Then
            ' This must name the same payer column chosen for the SELECT above.
            sSQL = sSQL & "pe.cob1_payer_id, "
        Else
            sSQL = sSQL & "tr.payer_id, "
        End If

        ' tr.source is grouped because the amount CASE reads it. A charge with both 'T' and 'P'
        ' transactions therefore yields two rows, one per source, each with one amount column
        ' filled.
        sSQL = sSQL & "tr.source, c.status, c.place_of_service, begin_date_of_service, pe.patient_type_id, c.service_item_lib_id, c.service_item_id, c.person_id, c.icd9cm_code_id, c.icd9cm_code_id_2, c.icd9cm_code_id_3, " & _
            "c.icd9cm_code_id_4, c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, td.source_id, td.source_type, c.referring_id, c.referring_name, c.outsource_ind, " & _
            "c.outsource_date, td.outsource_agency_id, c.midlevel_id, pe.refer_provider_name, pe.consult1_provider_name, pe.refer_provider_id, pe.consult1_provider_id, " & _
            "pe.consult2_provider_id, pe.consult2_provider_name, pe.admit_provider_id, pe.admit_provider_name, pe.supervisor_provider_id, pe.rendering_provider_id, pe.facility_location_id, " & _
            "pe.fqhc_enc_ind, per.last_name, per.first_name, per.middle_name, per.date_of_birth, per.date_of_birth, per.city, per.zip, per.country_id, per.sex, per.address_line_1, per.address_line_2, " & _
            "per.state, per.county_id, per.person_nbr, c.closing_date, per.uds_homeless_status_id, per.uds_migrant_worker_status_id, per.uds_language_barrier_id, per.uds_primary_med_coverage_id, " & _
            "per.ethnicity_id, per.uds_tribal_affiliation_id, per.uds_blood_quantum_id, per.uds_school_hlth_ctr_id, per.uds_pub_hsng_pri_care_id, per.uds_veteran_status, per.uds_consent_to_treat_ind, per.uds_decendancy_id, per.uds_ihs_elig_status_id, per.uds_tribal_class_id, per.uds_consent_to_treat_date, per.community_code_id, per.primary_dental_prov_id, pe.uds_homeless_status_id, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt  "

        GetInsuranceTransactionSQL = sSQL

    End Function


End Module
