Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.App

''' <summary>
''' The statement forms that the line-item transaction reports (payments, adjustments, refunds) repeat
''' for their steps: an update of the report's work table from one look-up, and a provider's name as
''' "LAST, FIRST MIDDLE", both in the forms that modActDtl writes out step by step.
''' </summary>
Friend Module modLineItemTransSql

    ''' <summary>UPDATE sTbl SET sSet FROM sFrom WHERE sWhere; the assignments of sSet are separated by "~".</summary>
    Friend Function LineItemUpdate(ByVal sTbl As String, ByVal sSet As String, ByVal sFrom As String, ByVal sWhere As String) As String
        Return gcODBC.OracleUpdateStatementConversion("UPDATE " & sTbl & " SET " & sSet & " FROM " & sFrom & " WHERE " & sWhere, "~")
    End Function

    ''' <summary>The name of the person or provider of alias sAlias (its sPrefix names) as LAST, FIRST MIDDLE.</summary>
    Friend Function LineItemName(ByVal sAlias As String, Optional ByVal sPrefix As String = "") As String
        Return "isnull(" & sAlias & "." & sPrefix & "last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(" & sAlias & "." & sPrefix & "first_name,'') " &
               gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(" & sAlias & "." & sPrefix & "middle_name,'')"
    End Function

    ''' <summary>A description from mstr_lists of list type sType for the id column sIdCol of sTbl into sDescCol.</summary>
    Friend Function LineItemListDesc(ByVal sTbl As String, ByVal sDescCol As String, ByVal sIdCol As String, ByVal sType As String) As String
        Return LineItemUpdate(sTbl, sDescCol & " = ml.mstr_list_item_desc", "mstr_lists ml",
                              sTbl & "." & sIdCol & " = ml.mstr_list_item_id and ml.mstr_list_type = '" & sType & "'")
    End Function

    ''' <summary>The line item's sliding fee adjustment (its schedule's description, the family size and income it was made for and its discount).</summary>
    Friend Function LineItemSlidingFee(ByVal sTbl As String) As String
        Return LineItemUpdate(sTbl, "hist_family_size_nbr = sfa.family_size_nbr~ hist_family_income = sfa.family_income~ percentage_discount = sfa.percentage_discount~ " &
            "sliding_fee_sched_dtl_desc = sfs.description",
            "sliding_fee_adjustment_log sfa LEFT OUTER JOIN sliding_fee_sch_dtl_descs sfs ON (sfa.sliding_fee_id = sfs.sliding_fee_id and sfa.sliding_fee_detail_id = sfs.sliding_fee_detail_id)",
            sTbl & ".charge_id = sfa.charge_id and sfa.sliding_fee_action = 'O'")
    End Function

    ''' <summary>The patient's family size and income in force on the date of service.</summary>
    Friend Function LineItemFamily(ByVal sTbl As String) As String
        Return LineItemUpdate(sTbl, "family_size_nbr = afi.family_size_nbr~ family_income = afi.family_income~ refused_to_report_ind = afi.refused_to_report_ind",
            "patient pat, practice_person_family_info afi", "pat.practice_id = " & sTbl & ".practice_id and pat.person_id = " & sTbl & ".person_id and afi.practice_id = pat.practice_id and " &
            "afi.person_id = pat.person_id and " & sTbl & ".begin_date_of_service between afi.eff_date and afi.exp_date")
    End Function

    ''' <summary>
    ''' The step of this report that the payments report numbers iStep: the adjustments report puts a step of
    ''' its own before each of the numbers of aiShift (its sliding fee and family steps and one more), so each
    ''' one reached moves the later steps up by one.
    ''' </summary>
    Friend Function Stp(ByVal iStep As Integer, ByVal aiShift() As Short) As Short
        Dim iShift As Short
        Stp = CShort(iStep)
        For Each iShift In aiShift
            If iStep >= iShift Then Stp += 1S
        Next
    End Function

    ''' <summary>
    ''' Renumbers the steps that SetupLineItemTrans built in the payments report's numbering to a report that
    ''' numbers them otherwise (iSteps the last): aiMoves holds pairs of the payments report's number and the
    ''' report's own (0: no column of the report names it, and it goes); a step of no pair keeps its number, and
    ''' one that the payments report leaves empty has nothing to move.
    ''' </summary>
    Friend Sub MoveLineItemSteps(ByVal iSteps As Short, ByVal aiMoves() As Short)
        Dim i As Short
        Dim aiTo() As Short
        Dim acSteps() As MITAREXTransTSType = gacTransTS
        Dim ayTypes() As Byte = gayFilterSQLType

        ReDim aiTo(UBound(acSteps))
        For i = 1 To UBound(acSteps)
            aiTo(i) = i
        Next i
        For i = 0 To CShort(UBound(aiMoves) - 1) Step 2
            aiTo(aiMoves(i)) = aiMoves(i + 1)
        Next i

        ReDim gacTransTS(iSteps)
        ReDim gayFilterSQLType(iSteps)
        For i = 1 To iSteps
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = Union_All_Only
        Next i
        For i = 1 To UBound(acSteps)
            If aiTo(i) > 0 And acSteps(i).Sql <> vbNullString Then
                gacTransTS(aiTo(i)) = acSteps(i)
                gayFilterSQLType(aiTo(i)) = ayTypes(i)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' A line item transaction report (sType 'C' payments, 'A' adjustments): one row per line item
    ''' (trans_detail) of each transaction of the type, its amount sAmtCol; the temp tables of its list tabs
    ''' (the code tab iCodeTab), the numbered steps that its columns name in their SQLStatement (iSteps the
    ''' last; numbered as the payments report numbers them, moved by aiShift), its filter fields and the final
    ''' select. sExtraCols declares the work table's columns that only the report's own steps fill; sAmtExpr is
    ''' the line item's amount where it is not trans_detail's column of that name; sAlias the work table's alias
    ''' in the final select (the columns that name it, as "fin.name", and the list tabs on the filled table).
    ''' </summary>
    Friend Sub SetupLineItemTrans(ByVal sType As String, ByVal sAmtCol As String, ByVal iCodeTab As Short, ByVal iSteps As Short, ByVal aiShift() As Short, ByVal sExtraCols As String, Optional ByVal sAmtExpr As String = "", Optional ByVal sAlias As String = "f")
        Dim i As Short
        Dim sSQL As String
        Dim sToday As String = gcODBC.DBGetDateTime("YYYYMMDD")
        Dim sTbl As String = gcReportMisc.GetRptTempTableName("TS")
        Dim sAttendTbl As String = gcReportMisc.GetRptTempTableName("AP")
        Dim sPracTbl As String = gcReportMisc.GetRptTempTableName("PR")
        Dim sFinClsTbl As String = gcReportMisc.GetRptTempTableName("FC")
        Dim sLocTbl As String = gcReportMisc.GetRptTempTableName("LO")
        Dim sPayCodeTbl As String = gcReportMisc.GetRptTempTableName("TR")
        Dim sPatTypeTbl As String = gcReportMisc.GetRptTempTableName("PT")
        Dim sPayerTbl As String = gcReportMisc.GetRptTempTableName("PY")
        Dim sReferTbl As String = gcReportMisc.GetRptTempTableName("RF")

        gacTempTbls = Nothing
        ReDim gacTempTbls(9)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
            gacTempTbls(i).TempTblAll = True
        Next i
        gacTempTbls(1).TempTblName = sTbl
        gacTempTbls(1).TempTblType = BelraVo.TT_TEMP
        gacTempTbls(2).TempTblName = sAttendTbl
        gacTempTbls(2).TempTblType = BelraVo.TT_RENDERING_PROVIDER
        gacTempTbls(3).TempTblName = sPracTbl
        gacTempTbls(3).TempTblType = BelraVo.TT_PRACTICE
        gacTempTbls(3).TempTblAll = False
        gacTempTbls(4).TempTblName = sFinClsTbl
        gacTempTbls(4).TempTblType = BelraVo.TT_FINANCIAL_CLASS
        gacTempTbls(5).TempTblName = sLocTbl
        gacTempTbls(5).TempTblType = BelraVo.TT_LOCATION
        gacTempTbls(6).TempTblName = sPayCodeTbl
        gacTempTbls(6).TempTblType = iCodeTab
        gacTempTbls(7).TempTblName = sPatTypeTbl
        gacTempTbls(7).TempTblType = BelraVo.TT_PATIENT_TYPE
        gacTempTbls(8).TempTblName = sPayerTbl
        gacTempTbls(8).TempTblType = TempTableType.Payers
        gacTempTbls(9).TempTblName = sReferTbl
        gacTempTbls(9).TempTblType = BelraVo.TT_REFERRING_PROVIDER

        ' The steps are numbered as the columns of NGSetupPayments2 name them (136 the last); a step no
        ' column names runs on every report, one that only columns name runs when one of them is shown
        ' or filtered.
        gacTransTS = Nothing
        ReDim gacTransTS(iSteps)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(iSteps)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = Union_All_Only
        Next i

        '1. The work table.
        gacTransTS(Stp(1, aiShift)).Sql = gcODBC.CreateTempTableConversion(sTbl, Nothing) &
            " (practice_id char(4) not null, practice_name varchar(40) null, section_name varchar(40) null, trans_id uniqueidentifier null, charge_id uniqueidentifier null, " &
            "source_id uniqueidentifier null, source_type char(1) null, source_type_desc varchar(30) null, source_nbr numeric null, enc_nbr numeric null, enc_status char(1) null, " &
            "location_id uniqueidentifier null, location_name varchar(40) null, location_subgrouping1_id uniqueidentifier null, location_subgrouping2_id uniqueidentifier null, " &
            "location_subgrouping1_desc varchar(100) null, location_subgrouping2_desc varchar(100) null, post_date char(8) null, post_ind char(1) null, closing_date char(8) null, " &
            "override_closing_date char(8) null, batch_date char(8) null, batch_nbr char(4) null, batch_description varchar(80) null, ent_batch_nbr char(4) null, ent_batch_date char(8) null, " &
            "trans_batch_category_id uniqueidentifier null, trans_batch_category varchar(100) null, tracking_desc_40 varchar(80) null, transaction_notes varchar(8000) null, " &
            "person_id uniqueidentifier null, guar_id uniqueidentifier null, name varchar(150) null, person_nbr char(12) null, address_line_1 varchar(55) null, address_line_2 varchar(55) null, city varchar(35) null, " &
            "state char(3) null, zip char(9) null, country_id uniqueidentifier null, county_id uniqueidentifier null, county_desc varchar(100) null, sex char(1) null, sex_desc varchar(30) null, " &
            "date_of_birth char(8) null, patient_age char(8) null, patient_age_unformatted integer null, patient_age_in_months integer null, patient_age_dos_unformatted integer null, " &
            "patient_age_in_months_on_dos integer null, med_rec_nbr char(12) null, insured_person_id uniqueidentifier null, insured_last_name varchar(60) null, " &
            "insured_first_name varchar(60) null, insured_middle_name varchar(25) null, patient_type_id uniqueidentifier null, patient_type_desc varchar(100) null, " &
            "case_id uniqueidentifier null, case_num varchar(20) null, case_desc varchar(100) null, case_sts varchar(30) null, case_emp_id uniqueidentifier null, case_emp_name varchar(60) null, " &
            "charge_amt money null, approved_amt money null, allowed_amt money null, tran_date datetime null, tran_code_id uniqueidentifier null, source char(1) null, " &
            "cc_vendor_nbr varchar(50) null, cc_vendor_processor_name varchar(50) null, merchant_id varchar(50) null, " & sAmtCol & " money null, trans_status char(1) null, " &
            "trans_status_desc varchar(30) null, reason_codes varchar(255) null, deductible_amt money null, begin_date_of_service char(8) null, cpt4_code_id varchar(20) null, " &
            "cpt4_description varchar(255) null, service_item_lib_id uniqueidentifier null, library_desc_50 varchar(50) null, service_item_id varchar(20) null, " &
            "service_item_description varchar(255) null, cob1_amt money null, cob2_amt money null, cob3_amt money null, pat_amt money null, baddebt_amt money null, " &
            "self_less_baddebt_amt money null, unit_price money null, quantity numeric(19,2) null, poverty_pct numeric null, poverty_cat varchar(20) null, " &
            "rvu1 float null, rvu1_total float null, rvu2 float null, rvu2_total float null, rvu3 float null, rvu3_total float null, rvu4 float null, rvu4_total float null, " &
            "rvu5 float null, rvu5_total float null, rvu6 float null, rvu6_total float null, rvu7 float null, rvu7_total float null, rvu8 float null, rvu8_total float null, " &
            "icd9cm_code_id varchar(10) null, icd9cm_code_id_2 varchar(10) null, icd9cm_code_id_3 varchar(10) null, icd9cm_code_id_4 varchar(10) null, " &
            "icd9cm_code_desc varchar(255) null, icd9cm_code_desc_2 varchar(255) null, icd9cm_code_desc_3 varchar(255) null, icd9cm_code_desc_4 varchar(255) null, " &
            "icd_type varchar(2) null, icd_type_2 varchar(2) null, icd_type_3 varchar(2) null, icd_type_4 varchar(2) null, diag1_riskadj_ind char(1) null, " &
            "diag2_riskadj_ind char(1) null, diag3_riskadj_ind char(1) null, diag4_riskadj_ind char(1) null, diag_cat varchar(1000) null, diag_cat_2 varchar(1000) null, " &
            "diag_cat_3 varchar(1000) null, diag_cat_4 varchar(1000) null, diagnosis_subgroup1_id uniqueidentifier null, diagnosis_subgroup2_id uniqueidentifier null, " &
            "diagnosis_subgroup1_id_2 uniqueidentifier null, diagnosis_subgroup2_id_2 uniqueidentifier null, diagnosis_subgroup1_id_3 uniqueidentifier null, " &
            "diagnosis_subgroup2_id_3 uniqueidentifier null, diagnosis_subgroup1_id_4 uniqueidentifier null, diagnosis_subgroup2_id_4 uniqueidentifier null, " &
            "diagnosis_subgroup1 varchar(100) null, diagnosis_subgroup2 varchar(100) null, diagnosis_subgroup1_2 varchar(100) null, diagnosis_subgroup2_2 varchar(100) null, " &
            "diagnosis_subgroup1_3 varchar(100) null, diagnosis_subgroup2_3 varchar(100) null, diagnosis_subgroup1_4 varchar(100) null, diagnosis_subgroup2_4 varchar(100) null, " &
            "department uniqueidentifier null, department_desc varchar(100) null, modality uniqueidentifier null, modality_desc varchar(100) null, component uniqueidentifier null, " &
            "component_desc varchar(100) null, place_of_service varchar(2) null, place_of_service_desc varchar(100) null, revenue_code varchar(4) null, aftercare_days integer null, " &
            "payer_id uniqueidentifier null, person_payer_id uniqueidentifier null, payer_name varchar(40) null, financial_class uniqueidentifier null, financial_class_desc varchar(100) null, " &
            "contracted_payer_ind char(1) null, rendering_provider_id uniqueidentifier null, attend_first_name varchar(25) null, attend_middle_name varchar(25) null, " &
            "attend_last_name varchar(25) null, provider_subgrp1_id uniqueidentifier null, provider_subgrp2_id uniqueidentifier null, provider_subgrp1_desc varchar(100) null, " &
            "provider_subgrp2_desc varchar(100) null, enc_rendering_id uniqueidentifier null, enc_rendering_name varchar(78) null, midlevel_id uniqueidentifier null, " &
            "mid_first_name varchar(25) null, mid_middle_name varchar(25) null, mid_last_name varchar(25) null, admit_provider_id uniqueidentifier null, admit_provider_name varchar(78) null, " &
            "consult1_provider_id uniqueidentifier null, consult1_provider_name varchar(78) null, consult2_provider_id uniqueidentifier null, consult2_provider_name varchar(78) null, " &
            "refer_provider_id uniqueidentifier null, refer_name varchar(78) null, chg_referring_id uniqueidentifier null, chg_refer_name varchar(78) null, " &
            "supervisor_provider_id uniqueidentifier null, supervisor_provider_name varchar(78) null, facility_location_id uniqueidentifier null, facility_name varchar(40) null, " &
            "invoice_desc_1 varchar(80) null, invoice_desc_2 varchar(80) null, final_bill_date char(8) null, last_bill_date char(8) null, fqhc_enc_ind char(1) null, " &
            "ch_notes varchar(255) null, revenue_description varchar(80) null, value_code varchar(20) null, occur_code varchar(20) null, outsource_ind char(1) null, " &
            "outsource_date char(8) null, outsource_agency_id uniqueidentifier null, outsource_agency_desc varchar(40) null, agency_id uniqueidentifier null, agency_description varchar(40) null, " &
            "ud_demo1_id uniqueidentifier null, ud_demo1 varchar(100) null, ud_demo2_id uniqueidentifier null, ud_demo2 varchar(100) null, ud_demo3_id uniqueidentifier null, ud_demo3 varchar(100) null, " &
            "ud_demo4_id uniqueidentifier null, ud_demo4 varchar(100) null, ud_demo5_id uniqueidentifier null, ud_demo5 varchar(100) null, ud_demo6_id uniqueidentifier null, ud_demo6 varchar(100) null, " &
            "ud_demo7_id uniqueidentifier null, ud_demo7 varchar(100) null, ud_demo8_id uniqueidentifier null, ud_demo8 varchar(100) null, ud_demo9_id uniqueidentifier null, ud_demo9 varchar(100) null, " &
            "ud_demo10_id uniqueidentifier null, ud_demo10 varchar(100) null, ud_demo11_id uniqueidentifier null, ud_demo11 varchar(100) null, ud_demo12_id uniqueidentifier null, ud_demo12 varchar(100) null, " &
            "ud_demo13_id uniqueidentifier null, ud_demo13 varchar(100) null, ud_demo14_id uniqueidentifier null, ud_demo14 varchar(100) null, " &
            "aneth_base_unit int null, aneth_start_time char(4) null, aneth_stop_time char(4) null, aneth_total_time char(4) null, aneth_alt_code char(10) null, " &
            "pat_prov_name_1 varchar(75) null, pat_prov_name_2 varchar(75) null, pat_prov_name_3 varchar(75) null, pat_prov_name_4 varchar(75) null, pat_prov_name_5 varchar(75) null, " &
            "pat_prov_name_6 varchar(75) null, pat_prov_name_7 varchar(75) null, pat_prov_name_8 varchar(75) null, pat_prov_name_9 varchar(75) null, pat_prov_name_10 varchar(75) null, " &
            "pat_prov_name_11 varchar(75) null, pat_prov_name_12 varchar(75) null, enc_date datetime null, mrkt_plan_id uniqueidentifier null, mrkt_plan uniqueidentifier null, " &
            "marketing_desc varchar(40) null, marketing_plan_desc varchar(100) null, mrkt_source_id uniqueidentifier null, mrkt_source_type integer null, mrkt_comments varchar(255) null, " &
            "mrkt_details varchar(255) null, create_timestamp datetime null, created_by int null, modify_timestamp datetime null, modified_by int null, " &
            "ins1_name varchar(40) null, ins1_address1 varchar(55) null, ins1_address2 varchar(55) null, ins1_city varchar(35) null, ins1_state char(3) null, ins1_zip char(9) null, " &
            "ins1_contact varchar(80) null, ins1_contact_phone varchar(10) null, ins1_contact_ext varchar(5) null, ins1_contact_fax varchar(10) null, " &
            "ins2_name varchar(40) null, ins2_address1 varchar(55) null, ins2_address2 varchar(55) null, ins2_city varchar(35) null, ins2_state char(3) null, ins2_zip char(9) null, " &
            "ins2_contact varchar(80) null, ins2_contact_phone varchar(10) null, ins2_contact_ext varchar(5) null, ins2_contact_fax varchar(10) null, sec_payer_ind char(1) null, " &
            "ins3_name varchar(40) null, ins3_address1 varchar(55) null, ins3_address2 varchar(55) null, ins3_city varchar(35) null, ins3_state char(3) null, ins3_zip char(9) null, " &
            "ins3_contact varchar(80) null, ins3_contact_phone varchar(10) null, ins3_contact_ext varchar(5) null, ins3_contact_fax varchar(10) null, ter_payer_ind char(1) null, " &
            "uds_homeless_status_id uniqueidentifier null, uds_homeless_status_desc varchar(100) null, uds_migrant_worker_status_id uniqueidentifier null, uds_migrant_worker_status_desc varchar(100) null, " &
            "uds_language_barrier_id uniqueidentifier null, uds_language_barrier_desc varchar(100) null, uds_primary_med_coverage_id uniqueidentifier null, uds_primary_med_coverage_desc varchar(100) null, " &
            "race_desc varchar(255) null, ethnicity_id uniqueidentifier null, ethnicity_desc varchar(100) null, uds_tribal_affiliation_id uniqueidentifier null, uds_tribal_affiliation_desc varchar(100) null, " &
            "uds_blood_quantum_id uniqueidentifier null, uds_blood_quantum_desc varchar(100) null, uds_school_hlth_ctr_id uniqueidentifier null, uds_school_hlth_ctr_desc varchar(100) null, " &
            "uds_pub_hsng_pri_care_id uniqueidentifier null, uds_pub_hsng_pri_care_desc varchar(100) null, uds_veteran_status char(1) null, uds_veteran_status_desc varchar(100) null, " &
            "uds_consent_to_treat_ind char(1) null, uds_consent_to_treat_date char(8) null, uds_descendancy_id uniqueidentifier null, uds_descendancy_desc varchar(100) null, " &
            "uds_ihs_elig_status_id uniqueidentifier null, uds_ihs_elig_status_desc varchar(100) null, uds_tribal_class_id uniqueidentifier null, uds_tribal_class_desc varchar(100) null, " &
            "community_code_id uniqueidentifier null, community_code_desc varchar(100) null, enc_homeless_status_id uniqueidentifier null, enc_homeless_status_desc varchar(100) null, " &
            "primary_dental_prov_id uniqueidentifier null, primary_dental_prov_name varchar(75) null, prim_enc_rate_sim varchar(13) null, prim_enc_rate_amt numeric(19,2) null, " &
            "sec_enc_rate_sim varchar(13) null, sec_enc_rate_amt numeric(19,2) null, ter_enc_rate_sim varchar(13) null, ter_enc_rate_amt numeric(19,2) null" & sExtraCols & ")" &
            gcODBC.CreateTempTableOnCommitPreserveRows()

        '2 to 5. The payments' line items: posted (2 with a payer, 3 without) and unposted (4 with a payer,
        ' 5 without), with the encounter's guarantor (whose household the poverty step, 103, reads); the filter
        ' fields add their conditions to these four.
        Dim sCols As String = "practice_id, trans_id, charge_id, source_id, source_type, post_date, post_ind, closing_date, override_closing_date, batch_date, batch_nbr, " &
            "tracking_desc_40, transaction_notes, person_id, insured_person_id, approved_amt, allowed_amt, tran_date, tran_code_id, source, " & sAmtCol & ", trans_status, reason_codes, " &
            "deductible_amt, create_timestamp, created_by, modify_timestamp, modified_by, charge_amt, begin_date_of_service, cpt4_code_id, service_item_lib_id, service_item_id, " &
            "cob1_amt, cob2_amt, cob3_amt, pat_amt, unit_price, quantity, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, " &
            "icd9cm_code_desc_3, icd9cm_code_desc_4, invoice_desc_1, invoice_desc_2, ch_notes, revenue_description, value_code, occur_code, outsource_ind, outsource_date, " &
            "outsource_agency_id, location_id, rendering_provider_id, midlevel_id, chg_referring_id, place_of_service, batch_description, ent_batch_nbr, ent_batch_date, trans_batch_category_id, guar_id"
        Dim sSelect As String = "SELECT td.practice_id, td.trans_id, td.charge_id, td.source_id, td.source_type, t.post_date, td.post_ind, t.closing_date, t.override_closing_date, t.batch_date, t.batch_nbr, " &
            "t.tracking_desc_40, t.transaction_notes, t.person_id, t.insured_person_id, t.approved_amt, td.allowed_amt, t.tran_date, t.tran_code_id, t.source, " & IIf(sAmtExpr = "", "td." & sAmtCol, sAmtExpr).ToString() & ", td.trans_status, td.reason_codes_display_only, " &
            "td.deduct_amt, t.create_timestamp, t.created_by, t.modify_timestamp, t.modified_by, c.amt, c.begin_date_of_service, c.cpt4_code_id, c.service_item_lib_id, c.service_item_id, " &
            "c.cob1_amt, c.cob2_amt, c.cob3_amt, c.pat_amt, c.unit_price, c.quantity, c.icd9cm_code_id, c.icd9cm_code_id_2, c.icd9cm_code_id_3, c.icd9cm_code_id_4, c.icd9cm_code_desc, c.icd9cm_code_desc_2, " &
            "c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, c.invoice_desc_1, c.invoice_desc_2, c.note, c.revenue_description, c.value_code, c.occur_code, c.outsource_ind, c.outsource_date, " &
            "c.outsource_agency_id, c.location_id, c.rendering_id, c.midlevel_id, c.referring_id, c.place_of_service, b.description, b.ent_batch_nbr, b.ent_batch_date, b.trans_batch_category_id, " &
            "(SELECT pg.guar_id FROM patient_encounter pg WHERE td.source_type = 'V' and pg.enc_id = td.source_id)"
        Dim sFrom As String = " FROM trans_detail td JOIN transactions t ON td.trans_id = t.trans_id " &
            "LEFT OUTER JOIN charges c ON td.charge_id = c.charge_id " &
            "LEFT OUTER JOIN batches b ON t.batch_nbr = b.batch_nbr and t.batch_date = b.batch_date and t.practice_id = b.practice_id "
        For i = 2 To 5
            sSQL = "INSERT INTO " & sTbl & " (" & sCols & IIf(i Mod 2 = 0, ", payer_id, person_payer_id, financial_class, contracted_payer_ind) ", ") ").ToString() &
                sSelect & IIf(i Mod 2 = 0, ", pm.payer_id, t.person_payer_id, pm.financial_class, pm.contracted_payer_ind", "").ToString() & sFrom &
                IIf(i Mod 2 = 0, "JOIN payer_mstr pm ON t.payer_id = pm.payer_id ", "").ToString() &
                "WHERE t.type = '" & sType & "' and td.post_ind = '" & IIf(i < 4, "Y", "N").ToString() & "'" & IIf(i Mod 2 = 0, "", " and t.payer_id is null").ToString()
            gacTransTS(Stp(i, aiShift)).Sql = sSQL
        Next i

        '6. The practice's name; 7. the batch category's description.
        gacTransTS(Stp(6, aiShift)).Sql = LineItemUpdate(sTbl, "practice_name = pr.practice_name", "practice pr", sTbl & ".practice_id = pr.practice_id")
        gacTransTS(Stp(7, aiShift)).Sql = LineItemListDesc(sTbl, "trans_batch_category", "trans_batch_category_id", "trans_batch_category")

        '12. The patient (name, address, age, sex, record number and the UDS ids).
        gacTransTS(Stp(12, aiShift)).Sql = LineItemUpdate(sTbl, "name = " & LineItemName("per") & "~ address_line_1 = per.address_line_1~ address_line_2 = per.address_line_2~ " &
            "city = per.city~ state = per.state~ zip = per.zip~ country_id = per.country_id~ county_id = per.county_id~ sex = per.sex~ date_of_birth = per.date_of_birth~ " &
            "patient_age = per.date_of_birth~ person_nbr = LTRIM(RTRIM(per.person_nbr))~ med_rec_nbr = pat.med_rec_nbr~ " &
            "patient_age_unformatted = DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN ((MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate()))) THEN 1 ELSE 0 END~ " &
            "patient_age_dos_unformatted = DATEDIFF(YY, per.date_of_birth, begin_date_of_service) - CASE WHEN ((MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(begin_date_of_service)*100 + DAY(begin_date_of_service))) THEN 1 ELSE 0 END~ " &
            "patient_age_in_months = DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ELSE 0 END~ " &
            "patient_age_in_months_on_dos = DATEDIFF(MM, per.date_of_birth, begin_date_of_service) - CASE WHEN (DAY(per.date_of_birth) > DAY(begin_date_of_service)) THEN 1 ELSE 0 END~ " &
            "uds_homeless_status_id = per.uds_homeless_status_id~ uds_migrant_worker_status_id = per.uds_migrant_worker_status_id~ uds_language_barrier_id = per.uds_language_barrier_id~ " &
            "uds_primary_med_coverage_id = per.uds_primary_med_coverage_id~ ethnicity_id = per.ethnicity_id~ uds_tribal_affiliation_id = per.uds_tribal_affiliation_id~ " &
            "uds_blood_quantum_id = per.uds_blood_quantum_id~ uds_school_hlth_ctr_id = per.uds_school_hlth_ctr_id~ uds_pub_hsng_pri_care_id = per.uds_pub_hsng_pri_care_id~ " &
            "uds_veteran_status = per.uds_veteran_status~ uds_consent_to_treat_ind = per.uds_consent_to_treat_ind~ uds_consent_to_treat_date = per.uds_consent_to_treat_date~ " &
            "uds_descendancy_id = per.uds_decendancy_id~ uds_ihs_elig_status_id = per.uds_ihs_elig_status_id~ uds_tribal_class_id = per.uds_tribal_class_id~ " &
            "community_code_id = per.community_code_id~ primary_dental_prov_id = per.primary_dental_prov_id",
            "person per, patient pat", sTbl & ".person_id = per.person_id and per.person_id = pat.person_id and pat.practice_id = " & sTbl & ".practice_id")

        '13. The insured; 14. the payer's financial class.
        gacTransTS(Stp(13, aiShift)).Sql = LineItemUpdate(sTbl, "insured_first_name = per.first_name~ insured_middle_name = per.middle_name~ insured_last_name = per.last_name", "person per", sTbl & ".insured_person_id = per.person_id")
        gacTransTS(Stp(14, aiShift)).Sql = LineItemListDesc(sTbl, "financial_class_desc", "financial_class", "fin_class")

        '15. The encounter.
        gacTransTS(Stp(15, aiShift)).Sql = LineItemUpdate(sTbl, "enc_nbr = pe.enc_nbr~ patient_type_id = pe.patient_type_id~ case_id = pe.casemgt_case_id~ admit_provider_id = pe.admit_provider_id~ " &
            "admit_provider_name = pe.admit_provider_name~ consult1_provider_id = pe.consult1_provider_id~ consult1_provider_name = pe.consult1_provider_name~ " &
            "consult2_provider_id = pe.consult2_provider_id~ consult2_provider_name = pe.consult2_provider_name~ refer_provider_id = pe.refer_provider_id~ refer_name = pe.refer_provider_name~ " &
            "supervisor_provider_id = pe.supervisor_provider_id~ enc_rendering_id = pe.rendering_provider_id~ final_bill_date = pe.final_bill_date~ last_bill_date = pe.last_bill_date~ " &
            "fqhc_enc_ind = pe.fqhc_enc_ind~ facility_location_id = pe.facility_location_id~ enc_homeless_status_id = pe.uds_homeless_status_id~ agency_id = pe.agency_id~ " &
            "mrkt_plan_id = pe.mrkt_plan_id~ mrkt_source_id = pe.mrkt_source_id~ mrkt_source_type = pe.mrkt_source_type~ mrkt_comments = pe.mrkt_comments~ mrkt_details = pe.mrkt_details~ " &
            "enc_date = pe.billable_timestamp~ enc_status = pe.enc_status~ prim_enc_rate_sim = pe.prim_enc_rate_sim~ prim_enc_rate_amt = pe.prim_enc_rate_amt~ " &
            "sec_enc_rate_sim = pe.sec_enc_rate_sim~ sec_enc_rate_amt = pe.sec_enc_rate_amt~ ter_enc_rate_sim = pe.ter_enc_rate_sim~ ter_enc_rate_amt = pe.ter_enc_rate_amt",
            "patient_encounter pe", sTbl & ".practice_id = pe.practice_id and " & sTbl & ".source_id = pe.enc_id and " & sTbl & ".source_type = 'V'")

        '16 to 22. The encounter's (and the charge's referring) providers by name.
        gacTransTS(Stp(16, aiShift)).Sql = LineItemUpdate(sTbl, "admit_provider_name = " & LineItemName("pm"), "provider_mstr pm", sTbl & ".admit_provider_id = pm.provider_id")
        gacTransTS(Stp(17, aiShift)).Sql = LineItemUpdate(sTbl, "consult2_provider_name = " & LineItemName("pm"), "provider_mstr pm", sTbl & ".consult2_provider_id = pm.provider_id")
        gacTransTS(Stp(18, aiShift)).Sql = LineItemUpdate(sTbl, "refer_name = " & LineItemName("pm"), "provider_mstr pm", sTbl & ".refer_provider_id = pm.provider_id")
        gacTransTS(Stp(19, aiShift)).Sql = LineItemUpdate(sTbl, "chg_refer_name = " & LineItemName("pm"), "provider_mstr pm", sTbl & ".chg_referring_id = pm.provider_id")
        gacTransTS(Stp(20, aiShift)).Sql = LineItemUpdate(sTbl, "consult1_provider_name = " & LineItemName("pm"), "provider_mstr pm", sTbl & ".consult1_provider_id = pm.provider_id")
        gacTransTS(Stp(21, aiShift)).Sql = LineItemUpdate(sTbl, "supervisor_provider_name = " & LineItemName("pm"), "provider_mstr pm", sTbl & ".supervisor_provider_id = pm.provider_id")
        gacTransTS(Stp(22, aiShift)).Sql = LineItemUpdate(sTbl, "enc_rendering_name = " & LineItemName("pm"), "provider_mstr pm", sTbl & ".enc_rendering_id = pm.provider_id")

        '23. The payer's name; 25. the self-pay payer's description for payments without a payer.
        gacTransTS(Stp(23, aiShift)).Sql = LineItemUpdate(sTbl, "payer_name = pm.payer_name", "payer_mstr pm", sTbl & ".payer_id = pm.payer_id")
        sSQL = gcODBC.DBCheckSingleQuotes(CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EmpSelfPayerDesc, False)))
        gacTransTS(Stp(25, aiShift)).Sql = "UPDATE " & sTbl & " SET financial_class_desc = '" & sSQL & "', payer_name = '" & sSQL & "' WHERE payer_id is null"

        '26 to 29. The source's number and name: the encounter's patient (26), the invoice's guarantor as a
        ' person (27) or an employer (28), the account's guarantor (29).
        gacTransTS(Stp(26, aiShift)).Sql = LineItemUpdate(sTbl, "source_nbr = pe.enc_nbr", "patient_encounter pe", sTbl & ".source_id = pe.enc_id and " & sTbl & ".source_type = 'V'")
        gacTransTS(Stp(27, aiShift)).Sql = LineItemUpdate(sTbl, "source_nbr = inv.invoice_nbr~ name = " & LineItemName("per") & "~ address_line_1 = per.address_line_1~ address_line_2 = per.address_line_2~ " &
            "city = per.city~ state = per.state~ zip = per.zip~ country_id = per.country_id~ county_id = per.county_id", "invoices inv, accounts ac, person per",
            sTbl & ".source_type = 'I' and " & sTbl & ".source_id = inv.invoice_id and inv.practice_id = ac.practice_id and inv.acct_id = ac.acct_id and ac.guar_type = 'P' and ac.guar_id = per.person_id")
        gacTransTS(Stp(28, aiShift)).Sql = LineItemUpdate(sTbl, "source_nbr = inv.invoice_nbr~ name = emp.name~ address_line_1 = emp.address_line_1~ address_line_2 = emp.address_line_2~ " &
            "city = emp.city~ state = emp.state~ zip = emp.zip~ country_id = emp.country_id~ county_id = emp.county_id", "invoices inv, accounts ac, employer_mstr emp",
            sTbl & ".source_type = 'I' and " & sTbl & ".source_id = inv.invoice_id and inv.practice_id = ac.practice_id and inv.acct_id = ac.acct_id and ac.guar_type = 'E' and ac.guar_id = emp.employer_id")
        gacTransTS(Stp(29, aiShift)).Sql = LineItemUpdate(sTbl, "source_nbr = ac.acct_nbr~ name = isnull(emp.name, " & LineItemName("per") & ")~ address_line_1 = isnull(emp.address_line_1, per.address_line_1)~ " &
            "address_line_2 = isnull(emp.address_line_2, per.address_line_2)~ city = isnull(emp.city, per.city)~ state = isnull(emp.state, per.state)~ zip = isnull(emp.zip, per.zip)~ " &
            "county_id = per.county_id",
            "accounts ac LEFT OUTER JOIN person per ON (ac.guar_type = 'P' and ac.guar_id = per.person_id) LEFT OUTER JOIN employer_mstr emp ON (ac.guar_type = 'E' and ac.guar_id = emp.employer_id)",
            sTbl & ".source_type in ('A','B') and " & sTbl & ".practice_id = ac.practice_id and " & sTbl & ".source_id = ac.acct_id")

        '30. The rendering provider (the charge's); 31. the source type; 32. the line item's status.
        gacTransTS(Stp(30, aiShift)).Sql = LineItemUpdate(sTbl, "attend_first_name = pm.first_name~ attend_middle_name = pm.middle_name~ attend_last_name = pm.last_name~ " &
            "provider_subgrp1_id = pm.provider_subgrouping1_id~ provider_subgrp2_id = pm.provider_subgrouping2_id", "provider_mstr pm", sTbl & ".rendering_provider_id = pm.provider_id")
        gacTransTS(Stp(31, aiShift)).Sql = LineItemUpdate(sTbl, "source_type_desc = ct.description", "code_tables ct", sTbl & ".source_type = ct.code and ct.code_type = 'sys_source'")
        gacTransTS(Stp(32, aiShift)).Sql = LineItemUpdate(sTbl, "trans_status_desc = ct.description", "code_tables ct", sTbl & ".trans_status = ct.code and ct.code_type = 'sys_td_status'")

        '33. The service item (the version in force on the date of service), 34 to 36 its component,
        ' department and modality; 37 the place of service; 38 the additional provider.
        gacTransTS(Stp(33, aiShift)).Sql = LineItemUpdate(sTbl, "department = sim.department~ component = sim.component~ modality = sim.modality~ revenue_code = sim.revenue_code~ " &
            "aftercare_days = sim.aftercare_days~ service_item_description = sim.description", "service_item_mstr sim",
            sTbl & ".service_item_id = sim.service_item_id and " & sTbl & ".service_item_lib_id = sim.service_item_lib_id and begin_date_of_service between sim.eff_date and sim.exp_date")
        gacTransTS(Stp(34, aiShift)).Sql = LineItemUpdate(sTbl, "component_desc = ct.description", "code_tables ct", sTbl & ".component = ct.code and ct.code_type = 'sys_component'")
        gacTransTS(Stp(35, aiShift)).Sql = LineItemListDesc(sTbl, "department_desc", "department", "department")
        gacTransTS(Stp(36, aiShift)).Sql = LineItemListDesc(sTbl, "modality_desc", "modality", "modality")
        gacTransTS(Stp(37, aiShift)).Sql = LineItemUpdate(sTbl, "place_of_service_desc = ct.description", "code_tables ct", sTbl & ".place_of_service = ct.code and ct.code_type = 'place_serv'")
        gacTransTS(Stp(38, aiShift)).Sql = LineItemUpdate(sTbl, "mid_first_name = pm.first_name~ mid_middle_name = pm.middle_name~ mid_last_name = pm.last_name", "provider_mstr pm", sTbl & ".midlevel_id = pm.provider_id")

        '39. The CPT4 code; 40. the service item library; 41. the sex; 42, 43. the provider subgroups.
        gacTransTS(Stp(39, aiShift)).Sql = LineItemUpdate(sTbl, "cpt4_description = cpt.description", "cpt4_code_mstr cpt", sTbl & ".cpt4_code_id = cpt.cpt4_code_id")
        gacTransTS(Stp(40, aiShift)).Sql = LineItemUpdate(sTbl, "library_desc_50 = lm.description", "library_mstr lm", sTbl & ".service_item_lib_id = lm.library_id")
        gacTransTS(Stp(41, aiShift)).Sql = LineItemUpdate(sTbl, "sex_desc = ct.description", "code_tables ct", sTbl & ".sex = ct.code and ct.code_type = 'sex'")
        gacTransTS(Stp(42, aiShift)).Sql = LineItemListDesc(sTbl, "provider_subgrp1_desc", "provider_subgrp1_id", "provider_subgrouping")
        gacTransTS(Stp(43, aiShift)).Sql = LineItemListDesc(sTbl, "provider_subgrp2_desc", "provider_subgrp2_id", "provider_subgrouping")

        '44. The patient's user-defined demographics; 45 to 54 (and 111 to 114) their descriptions.
        sSQL = ""
        For i = 1 To 14
            sSQL = sSQL & IIf(i > 1, "~ ", "").ToString() & "ud_demo" & i & "_id = pu.ud_demo" & i & "_id"
        Next i
        gacTransTS(Stp(44, aiShift)).Sql = LineItemUpdate(sTbl, sSQL, "person_ud pu", sTbl & ".person_id = pu.person_id")
        For i = 1 To 14
            gacTransTS(Stp(IIf(i <= 10, 44 + i, 100 + i), aiShift)).Sql = LineItemListDesc(sTbl, "ud_demo" & i, "ud_demo" & i & "_id", "ud_demo" & i)
        Next i

        '55, 56. The bad debt of the line item, and the self-pay balance less it.
        gacTransTS(Stp(55, aiShift)).Sql = "UPDATE " & sTbl & " SET baddebt_amt = (SELECT sum(isnull(td2.adj_amt,0)) FROM trans_detail td2, transactions t2, tran_code_mstr tc " &
            "WHERE td2.charge_id = " & sTbl & ".charge_id and td2.trans_id = t2.trans_id and t2.tran_code_id = tc.tran_code_id and tc.bad_debt_only_ind = 'Y' and td2.post_ind = 'Y')"
        gacTransTS(Stp(56, aiShift)).Sql = "UPDATE " & sTbl & " SET self_less_baddebt_amt = isnull(pat_amt,0) - isnull(baddebt_amt,0)"

        '57. The anesthesia times of the charge.
        gacTransTS(Stp(57, aiShift)).Sql = LineItemUpdate(sTbl, "aneth_base_unit = c.base_unit~ aneth_start_time = c.start_time~ aneth_stop_time = c.stop_time~ aneth_total_time = c.total_time~ aneth_alt_code = c.alt_code",
                                            "charges c", sTbl & ".charge_id = c.charge_id")

        '58. The location (60, 63 its subgroups); 59 the patient type; 61 the facility; 62 the agencies;
        ' 64 the county.
        gacTransTS(Stp(58, aiShift)).Sql = LineItemUpdate(sTbl, "location_name = l.location_name~ location_subgrouping1_id = l.location_subgrouping1_id~ location_subgrouping2_id = l.location_subgrouping2_id",
                                            "location_mstr l", sTbl & ".location_id = l.location_id")
        gacTransTS(Stp(59, aiShift)).Sql = LineItemListDesc(sTbl, "patient_type_desc", "patient_type_id", "pat_type")
        gacTransTS(Stp(60, aiShift)).Sql = LineItemListDesc(sTbl, "location_subgrouping1_desc", "location_subgrouping1_id", "location_subgrouping")
        gacTransTS(Stp(61, aiShift)).Sql = LineItemUpdate(sTbl, "facility_name = l.location_name", "location_mstr l", sTbl & ".facility_location_id = l.location_id")
        gacTransTS(Stp(62, aiShift)).Sql = "UPDATE " & sTbl & " SET outsource_agency_desc = (SELECT a.description FROM agency_mstr a WHERE " & sTbl & ".outsource_agency_id = a.agency_id), " &
            "agency_description = (SELECT a.description FROM agency_mstr a WHERE " & sTbl & ".agency_id = a.agency_id)"
        gacTransTS(Stp(63, aiShift)).Sql = LineItemListDesc(sTbl, "location_subgrouping2_desc", "location_subgrouping2_id", "location_subgrouping")
        gacTransTS(Stp(64, aiShift)).Sql = LineItemListDesc(sTbl, "county_desc", "county_id", "county")

        '65. The RVUs of the service item, each and times the quantity.
        sSQL = ""
        For i = 1 To 8
            sSQL = sSQL & IIf(i > 1, "~ ", "").ToString() & "rvu" & i & " = isnull(sim.rvu" & i & ",0)~ rvu" & i & "_total = isnull(sim.rvu" & i & ",0) * quantity"
        Next i
        gacTransTS(Stp(65, aiShift)).Sql = LineItemUpdate(sTbl, sSQL, "service_item_mstr sim", sTbl & ".service_item_id = sim.service_item_id and " & sTbl & ".service_item_lib_id = sim.service_item_lib_id and " &
                                            sTbl & ".begin_date_of_service >= sim.eff_date and " & sTbl & ".begin_date_of_service <= sim.exp_date")

        '66 to 77. The patient's providers by their number, in force on the date of service.
        For i = 1 To 12
            gacTransTS(Stp(65 + i, aiShift)).Sql = "UPDATE " & sTbl & " SET pat_prov_name_" & i & " = (SELECT distinct pm.description FROM patient_provider pp, provider_mstr pm WHERE " &
                sTbl & ".person_id = pp.person_id and " & sTbl & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = " & i & " and ((" &
                sTbl & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" & gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" &
                sTbl & ".begin_date_of_service >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        Next i

        '78. The marketing plan's name; 79 its type; 80 to 82 the referral source by its kind.
        gacTransTS(Stp(78, aiShift)).Sql = LineItemUpdate(sTbl, "marketing_desc = mm.description~ mrkt_plan = mm.mrkt_plan", "marketing_mstr mm", sTbl & ".practice_id = mm.practice_id and " & sTbl & ".mrkt_plan_id = mm.plan_id")
        gacTransTS(Stp(79, aiShift)).Sql = LineItemListDesc(sTbl, "marketing_plan_desc", "mrkt_plan", "mrkt_plan")
        gacTransTS(Stp(80, aiShift)).Sql = LineItemUpdate(sTbl, "mrkt_comments = " & LineItemName("pm"), "provider_mstr pm", sTbl & ".mrkt_source_id = pm.provider_id and " & sTbl & ".mrkt_source_type = 0")
        gacTransTS(Stp(81, aiShift)).Sql = LineItemUpdate(sTbl, "mrkt_comments = " & LineItemName("per"), "person per", sTbl & ".mrkt_source_id = per.person_id and " & sTbl & ".mrkt_source_type = 1")
        gacTransTS(Stp(82, aiShift)).Sql = LineItemUpdate(sTbl, "mrkt_comments = lm.location_name", "location_mstr lm", sTbl & ".mrkt_source_id = lm.location_id and " & sTbl & ".mrkt_source_type = 3")

        '83 to 86. Each diagnosis's type and risk adjustment flag.
        For i = 1 To 4
            sSQL = IIf(i = 1, "", "_" & i).ToString()
            gacTransTS(Stp(82 + i, aiShift)).Sql = LineItemUpdate(sTbl, "diag" & i & "_riskadj_ind = icd.risk_adjust_code_ind~ icd_type" & sSQL & " = icd.icd_type", "icd9cm_code_mstr icd",
                                                    sTbl & ".icd9cm_code_id" & sSQL & " = icd.icd9cm_code_id")
        Next i

        '87. The encounter's case; 88. the case's employer.
        gacTransTS(Stp(87, aiShift)).Sql = LineItemUpdate(sTbl, "case_num = pc.case_num~ case_desc = pc.case_desc~ case_sts = pc.case_status~ case_emp_id = pc.employer_id", "patient_case pc", sTbl & ".case_id = pc.casemgt_case_id")
        gacTransTS(Stp(88, aiShift)).Sql = LineItemUpdate(sTbl, "case_emp_name = emp.name", "employer_mstr emp", sTbl & ".case_emp_id = emp.employer_id")

        '89 to 91. The encounter's primary, secondary and tertiary payers.
        For i = 1 To 3
            sSQL = "ins" & i & "_"
            gacTransTS(Stp(88 + i, aiShift)).Sql = LineItemUpdate(sTbl, sSQL & "name = pp.payer_name~ " & sSQL & "address1 = pp.address_line_1~ " & sSQL & "address2 = pp.address_line_2~ " &
                sSQL & "city = pp.city~ " & sSQL & "state = pp.state~ " & sSQL & "zip = pp.zip~ " & sSQL & "contact = " & LineItemName("pp", "contact_") & "~ " &
                sSQL & "contact_phone = pp.contact_phone~ " & sSQL & "contact_ext = pp.contact_phone_ext~ " & sSQL & "contact_fax = pp.contact_fax" &
                IIf(i = 1, "", "~ " & IIf(i = 2, "sec", "ter").ToString() & "_payer_ind = pm.contracted_payer_ind").ToString(),
                "encounter_payer ep, person_payer pp, payer_mstr pm", sTbl & ".source_id = ep.enc_id and " & sTbl & ".source_type = 'V' and ep.cob = " & i &
                " and ep.person_payer_id = pp.person_payer_id and ep.payer_id = pm.payer_id")
        Next i

        '92 to 102, 104 to 107. The UDS descriptions of the patient.
        Dim asUds(,) As String = {{"92", "uds_homeless_status", "uds_homeless_status"}, {"93", "uds_migrant_worker_status", "uds_migrant_worker_status"},
            {"94", "uds_language_barrier", "uds_language_barrier"}, {"95", "uds_primary_med_coverage", "uds_primary_med_coverage"},
            {"97", "ethnicity", "ethnicity"}, {"98", "uds_tribal_affiliation", "uds_tribal_affiliation"}, {"99", "uds_blood_quantum", "uds_blood_quantum"},
            {"100", "uds_school_hlth_ctr", "uds_school_hlth_ctr"}, {"101", "uds_pub_hsng_pri_care", "uds_pub_hsng_pri_care"},
            {"104", "uds_descendancy", "uds_descendancy"}, {"105", "uds_ihs_elig_status", "uds_ihs_elig_status"}, {"106", "uds_tribal_class", "uds_tribal_class"},
            {"107", "community_code", "community_code"}, {"108", "enc_homeless_status", "uds_homeless_status"}}
        For i = 0 To CShort(UBound(asUds, 1))
            gacTransTS(Stp(CInt(asUds(i, 0)), aiShift)).Sql = LineItemListDesc(sTbl, asUds(i, 1) & "_desc", asUds(i, 1) & "_id", asUds(i, 2))
        Next i
        gacTransTS(Stp(96, aiShift)).Sql = "UPDATE " & sTbl & " SET race_desc = dbo.fn_get_person_race(" & sTbl & ".person_id)"
        gacTransTS(Stp(102, aiShift)).Sql = LineItemUpdate(sTbl, "uds_veteran_status_desc = ct.description", "code_tables ct", sTbl & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status'")
        gacTransTS(Stp(103, aiShift)).Sql = gcODBC.OracleUpdateStatementConversion(BuildPovertyPctSQL(sTbl), "~")
        gacTransTS(Stp(109, aiShift)).Sql = LineItemUpdate(sTbl, "primary_dental_prov_name = pm.description", "provider_mstr pm", sTbl & ".primary_dental_prov_id = pm.provider_id")

        '110. The card payment's response number.
        gacTransTS(Stp(110, aiShift)).Sql = LineItemUpdate(sTbl, "cc_vendor_nbr = cc.cc_vendor_nbr~ cc_vendor_processor_name = cc.cc_vendor_processor_name~ merchant_id = cc.merchant_id",
                                             "etransactions cc", sTbl & ".trans_id = cc.trans_id")

        '116. The section: the encounter's status as accounts receivable, bad debt or in progress.
        gacTransTS(Stp(116, aiShift)).Sql = "UPDATE " & sTbl & " SET section_name = CASE WHEN enc_status = 'A' THEN 'Bad Debt' WHEN enc_status = 'I' THEN 'In Progress' ELSE 'Accounts Receivable' END"

        '121 to 128. Each diagnosis's subgroups, and 133 to 136 its categories.
        For i = 1 To 4
            sSQL = IIf(i = 1, "", "_" & i).ToString()
            gacTransTS(Stp(120 + i, aiShift)).Sql = LineItemUpdate(sTbl, "diagnosis_subgroup1_id" & sSQL & " = dcm.diagnosis_subgroup1_id~ diagnosis_subgroup1" & sSQL & " = ml.mstr_list_item_desc",
                "diagnosis_code_mstr dcm JOIN practice_misc pmi ON pmi.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id LEFT OUTER JOIN mstr_lists ml ON (ml.mstr_list_item_id = dcm.diagnosis_subgroup1_id and ml.mstr_list_type = 'diagnosis_subgrouping')",
                sTbl & ".icd9cm_code_id" & sSQL & " = dcm.diagnosis_code_id and pmi.practice_id = " & sTbl & ".practice_id")
            gacTransTS(Stp(124 + i, aiShift)).Sql = LineItemUpdate(sTbl, "diagnosis_subgroup2_id" & sSQL & " = dcm.diagnosis_subgroup2_id~ diagnosis_subgroup2" & sSQL & " = ml.mstr_list_item_desc",
                "diagnosis_code_mstr dcm JOIN practice_misc pmi ON pmi.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id LEFT OUTER JOIN mstr_lists ml ON (ml.mstr_list_item_id = dcm.diagnosis_subgroup2_id and ml.mstr_list_type = 'diagnosis_subgrouping')",
                sTbl & ".icd9cm_code_id" & sSQL & " = dcm.diagnosis_code_id and pmi.practice_id = " & sTbl & ".practice_id")
            gacTransTS(Stp(132 + i, aiShift)).Sql = LineItemUpdate(sTbl, "diag_cat" & sSQL & " = ml.mstr_list_item_desc",
                "diagnosis_code_mstr dcm JOIN practice_misc pmi ON pmi.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id JOIN mstr_lists ml ON (ml.mstr_list_item_id = dcm.diagnosis_category_id and ml.mstr_list_type = 'diagnosis_category')",
                sTbl & ".icd9cm_code_id" & sSQL & " = dcm.diagnosis_code_id and pmi.practice_id = " & sTbl & ".practice_id")
        Next i

        SetupLineItemTransFilterFields(sToday, iCodeTab, sPayCodeTbl, sPracTbl, sFinClsTbl, sPayerTbl, sPatTypeTbl, sLocTbl, sAttendTbl, sReferTbl, sAlias)

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTbl & " " & sAlias & " LEFT OUTER JOIN code_tables c ON (" & sAlias & ".source = c.code and c.code_type = 'sys_trsrc') " &
                "LEFT OUTER JOIN tran_code_mstr tr ON " & sAlias & ".tran_code_id = tr.tran_code_id " &
                "LEFT OUTER JOIN user_mstr um ON " & sAlias & ".created_by = um.user_id " &
                "LEFT OUTER JOIN user_mstr um2 ON " & sAlias & ".modified_by = um2.user_id "
            .Columns = Replace("practice_name, section_name, location_name, location_subgrouping1_desc, location_subgrouping2_desc, post_date, closing_date, override_closing_date, batch_date, batch_nbr, " &
                "batch_description, tracking_desc_40, transaction_notes, source_nbr, enc_nbr, source_type_desc, f.name, f.person_nbr, f.address_line_1, f.address_line_2, f.city, f.state, f.zip, " &
                "f.country_id, f.county_desc, sex_desc, date_of_birth, patient_age, patient_age_unformatted, patient_age_in_months, patient_age_dos_unformatted, patient_age_in_months_on_dos, " &
                "med_rec_nbr, insured_last_name, insured_first_name, insured_middle_name, patient_type_desc, case_num, case_desc, case_sts, case_emp_name, charge_amt, approved_amt, allowed_amt, " &
                "tran_date, tr.description, cc_vendor_nbr, " & sAmtCol & ", trans_status_desc, reason_codes, deductible_amt, c.description, begin_date_of_service, cpt4_code_id, cpt4_description, " &
                "library_desc_50, service_item_id, service_item_description, cob1_amt, cob2_amt, cob3_amt, pat_amt, baddebt_amt, self_less_baddebt_amt, unit_price, quantity, poverty_pct, poverty_cat, " &
                "rvu1, rvu1_total, rvu2, rvu2_total, rvu3, rvu3_total, rvu4, rvu4_total, rvu5, rvu5_total, rvu6, rvu6_total, rvu7, rvu7_total, rvu8, rvu8_total, diag_cat, diag_cat_2, diag_cat_3, " &
                "diag_cat_4, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, diagnosis_subgroup1, " &
                "diagnosis_subgroup2, diagnosis_subgroup1_2, diagnosis_subgroup2_2, diagnosis_subgroup1_3, diagnosis_subgroup2_3, diagnosis_subgroup1_4, diagnosis_subgroup2_4, icd_type, icd_type_2, " &
                "icd_type_3, icd_type_4, department_desc, modality_desc, component_desc, place_of_service_desc, revenue_code, aftercare_days, payer_name, financial_class_desc, attend_last_name, " &
                "attend_first_name, attend_middle_name, enc_rendering_name, provider_subgrp1_desc, provider_subgrp2_desc, mid_last_name, mid_first_name, mid_middle_name, admit_provider_name, " &
                "consult1_provider_name, consult2_provider_name, refer_name, chg_refer_name, supervisor_provider_name, facility_name, invoice_desc_1, invoice_desc_2, final_bill_date, last_bill_date, " &
                "fqhc_enc_ind, ch_notes, revenue_description, value_code, occur_code, outsource_ind, outsource_date, outsource_agency_desc, agency_description, ud_demo1, ud_demo2, ud_demo3, " &
                "ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10, ud_demo11, ud_demo12, ud_demo13, ud_demo14, aneth_base_unit, aneth_start_time, aneth_stop_time, " &
                "aneth_total_time, aneth_alt_code, pat_prov_name_1, pat_prov_name_2, pat_prov_name_3, pat_prov_name_4, pat_prov_name_5, pat_prov_name_6, pat_prov_name_7, pat_prov_name_8, " &
                "pat_prov_name_9, pat_prov_name_10, pat_prov_name_11, pat_prov_name_12, marketing_desc, marketing_plan_desc, mrkt_comments, mrkt_details, diag1_riskadj_ind, diag2_riskadj_ind, " &
                "diag3_riskadj_ind, diag4_riskadj_ind, f.create_timestamp, um.last_name, um.first_name, um.mi, f.modify_timestamp, um2.last_name, um2.first_name, um2.mi, f.practice_id, source_type, " &
                "source_id, person_id, ins1_name, ins1_address1, ins1_address2, ins1_city, ins1_state, ins1_zip, ins1_contact, ins1_contact_phone, ins1_contact_ext, ins1_contact_fax, " &
                "contracted_payer_ind, ins2_name, ins2_address1, ins2_address2, ins2_city, ins2_state, ins2_zip, ins2_contact, ins2_contact_phone, ins2_contact_ext, ins2_contact_fax, sec_payer_ind, " &
                "ins3_name, ins3_address1, ins3_address2, ins3_city, ins3_state, ins3_zip, ins3_contact, ins3_contact_phone, ins3_contact_ext, ins3_contact_fax, ter_payer_ind, " &
                "uds_homeless_status_desc, uds_migrant_worker_status_desc, uds_language_barrier_desc, uds_primary_med_coverage_desc, race_desc, ethnicity_desc, uds_tribal_affiliation_desc, " &
                "uds_blood_quantum_desc, uds_school_hlth_ctr_desc, uds_pub_hsng_pri_care_desc, uds_veteran_status_desc, uds_descendancy_desc, uds_ihs_elig_status_desc, uds_tribal_class_desc, " &
                "community_code_desc, uds_consent_to_treat_ind, uds_consent_to_treat_date, enc_homeless_status_desc, primary_dental_prov_name, ent_batch_nbr, ent_batch_date, prim_enc_rate_sim, " &
                "prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, cc_vendor_processor_name, merchant_id, trans_batch_category, f.location_id", " f.", " " & sAlias & ".")
            .Where = vbNullString
            ' SortOrder 1 to 5: Prac Name, Loc Name, Post Date, Bt Dt, Bt Nbr.
            .OrderBy = "order by practice_name, location_name, post_date, batch_date, batch_nbr"
        End With

    End Sub

    ''' <summary>
    ''' The line item transactions' filter fields: the post, process and transaction dates, the source types and the
    ''' unposted option on the line item inserts (2 to 5); the transaction code, practice, financial class
    ''' and payer tabs on the same inserts; the patient type, location, rendering and referring
    ''' provider tabs on the filled work table (sAlias).
    ''' </summary>
    Private Sub SetupLineItemTransFilterFields(ByVal sToday As String, ByVal iCodeTab As Short, ByVal sPayCodeTbl As String, ByVal sPracTbl As String, ByVal sFinClsTbl As String,
                                            ByVal sPayerTbl As String, ByVal sPatTypeTbl As String, ByVal sLocTbl As String, ByVal sAttendTbl As String, ByVal sReferTbl As String, ByVal sAlias As String)
        Dim iStep As Short
        Dim n As Short = 0

        gacFilterFields = Nothing
        ReDim gacFilterFields(29)
        For iStep = 1 To UBound(gacFilterFields)
            gacFilterFields(iStep) = New MITAREXRptFilterFields
        Next iStep

        For iStep = 2 To 5
            ' The post and process dates for the posted line items; the transaction date for all four.
            If iStep < 4 Then
                n += 1
                SetLineItemDateFilter(gacFilterFields(n), " t.post_date ", "Post Date", iStep, sToday, True)
                n += 1
                SetLineItemDateFilter(gacFilterFields(n), " t.closing_date ", "Process Date", iStep, sToday, False)
            End If
            n += 1
            SetLineItemDateFilter(gacFilterFields(n), " t.tran_date ", "Tran Date", iStep, sToday, False)
            n += 1
            With gacFilterFields(n)
                .SQLInfo = " and td.source_type in"
                .DataType = MITAREXRptFilterFields.DT_STRING
                .DefaultData = "('V','I','A','B')"
                .CaptionInfo = "Transaction Type"
                .SQLStatement = iStep
            End With
            n += 1
            SetLineItemTabFilter(gacFilterFields(n), iCodeTab, iStep, "AND t.tran_code_id = " & sPayCodeTbl & ".tran_code_id")
            n += 1
            SetLineItemTabFilter(gacFilterFields(n), BelraVo.TT_PRACTICE, iStep, "AND td.practice_id = " & sPracTbl & ".practice_id")
            ' pm, the payer master, is joined by the inserts with a payer only.
            If iStep Mod 2 = 0 Then
                n += 1
                SetLineItemTabFilter(gacFilterFields(n), BelraVo.TT_FINANCIAL_CLASS, iStep, "AND pm.financial_class = " & sFinClsTbl & ".fin_class_id")
                n += 1
                SetLineItemTabFilter(gacFilterFields(n), TempTableType.Payers, iStep, "AND pm.payer_id = " & sPayerTbl & ".payer_id")
            End If
        Next iStep

        n += 1
        With gacFilterFields(n)
            .DataType = MITAREXRptFilterFields.DT_INCLUDE_UNPOSTED
            .DefaultData = "('N')"
            .CaptionInfo = "Unposted Transactions"
        End With
        n += 1
        SetLineItemTabFilter(gacFilterFields(n), BelraVo.TT_PATIENT_TYPE, BOTH_SQL, "AND " & sAlias & ".patient_type_id = " & sPatTypeTbl & ".pat_type_id ")
        n += 1
        SetLineItemTabFilter(gacFilterFields(n), BelraVo.TT_LOCATION, BOTH_SQL, "AND " & sAlias & ".location_id = " & sLocTbl & ".location_id ")
        n += 1
        SetLineItemTabFilter(gacFilterFields(n), BelraVo.TT_RENDERING_PROVIDER, BOTH_SQL, "AND " & sAlias & ".rendering_provider_id = " & sAttendTbl & ".provider_id ")
        n += 1
        SetLineItemTabFilter(gacFilterFields(n), BelraVo.TT_REFERRING_PROVIDER, BOTH_SQL, "AND " & sAlias & ".refer_provider_id = " & sReferTbl & ".provider_id ")
    End Sub

    Private Sub SetLineItemDateFilter(ByVal oField As MITAREXRptFilterFields, ByVal sColumn As String, ByVal sCaption As String, ByVal iStep As Short, ByVal sToday As String, ByVal bInclude As Boolean)
        With oField
            .SQLInfo = sColumn
            .DataType = MITAREXRptFilterFields.DT_DATETIME
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sToday & "' and '" & sToday & "'"
            .CaptionInfo = sCaption
            .SQLStatement = iStep
            .DateType = MITAREXRptFilterFields.DT_POSTING_DATE
            .IncludeFilter = bInclude
        End With
    End Sub

    Private Sub SetLineItemTabFilter(ByVal oField As MITAREXRptFilterFields, ByVal iTabType As Short, ByVal iStep As Short, ByVal sJoin As String)
        With oField
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = CStr(iTabType)
            .SQLStatement = iStep
            .TempTableSQL = sJoin
            .IncludeFilter = True
        End With
    End Sub

End Module
