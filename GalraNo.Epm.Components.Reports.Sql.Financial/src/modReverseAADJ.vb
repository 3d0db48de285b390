' Builds the SQL and the column layout for the reverse adjustment listing and stores them in
' shared globals; nothing here runs a statement. The one public routine names a temporary table
' and gives it a CREATE statement. It then adds an INSERT...SELECT that copies the charges keyed
' by the caller's table, followed by a long run of UPDATE statements that fill in names and
' descriptions. Each statement goes into its own numbered gacTransTS slot. gcTrans is then set to
' select from the temp table in a fixed order, and gacColumns is filled with captions, filters,
' totals and formats. Many columns point back by number to the slots that populate them, so slot
' numbers and column settings have to stay in step.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables

Module modReverseAADJ
    '**************************************************************************************************************
    '*	Modules:			   	modReverseAADJ	                                                                  *
    '*	                                                                      							  *
    '*	Descriptions:			Module level that has all of the code to create sql for the Reverse  			  *
    '*                          Adjustment Listing report                                                         *
    '*                                                                                                            *
    '*	Returns:				N/A																				  *
    '**************************************************************************************************************
    '**************************************************************************************************************
    '* Name:					NGSetupReverseAADJ																  *
    '*																											  *
    '* Description:				Sets up the global gacColumns, gcTrans, gacTransTS, and gacTempTbls			  *
    '*          			    variables																		  *
    '*																											  *
    '* Returns:					N/A																				  *
    '*************************************************************************************************************
    Public Sub NGSetupReverseAADJ(ByRef sTableName As String)
        Dim lRow As Short
        ' lRow only drives the setup loops. lCol is the running column index: each column block
        ' writes into gacColumns(lCol), and the increment after the block moves the next block to
        ' the next slot.
        Dim lCol As Short
        Dim sExtension As String

        ' simReportMisc is used only to fetch the RVU caption labels. The RVU column blocks later
        ' read vSIMLabels(1) through vSIMLabels(8), so the returned array needs an upper bound of
        ' at least 8. A shorter array raises an out-of-range error at those reads, and that error
        ' is routed to L1.
        Dim simReportMisc As New MITAREXFinancialRpts
        Dim vSIMLabels As String()

        ' Every statement from here on is covered by this handler. A failure jumps to L1, which
        ' reports the error and then joins the normal exit at L0. Globals already assigned before
        ' the failure keep whatever partial contents they had.
        On Error GoTo L1

        'Populate some of the SIM practice level Amt fields with labels 
        vSIMLabels = simReportMisc.GetSIMPracticeRVULabels()

        ' ReDim without Preserve discards any earlier contents and leaves one usable entry at
        ' index 1. Like every global array in this routine, it is used 1-based: index 0 is
        ' allocated but never assigned.
        ReDim gacTempTbls(1)
        For lRow = 1 To UBound(gacTempTbls)
            gacTempTbls(lRow) = New BelraVo
        Next lRow


        'Set up the TempTables
        Dim sTempTable1 As String
        ' The name comes from gcReportMisc using the "CH" key and is fetched only once. The same
        ' string is then embedded in every CREATE, INSERT and UPDATE text below and in
        ' gcTrans.Table, so all statements address the same table.
        sTempTable1 = gcReportMisc.GetRptTempTableName("CH")

        ' The one temp table entry records the generated name, type 1 and TempTblAll = True. These
        ' values are stored exactly as written; this routine does nothing else with them.
        With gacTempTbls(1)
            .TempTblName = sTempTable1
            .TempTblType = 1
            .TempTblAll = True
        End With

        'Setup for filter
        ReDim gacTransTS(82)
        ReDim gayFilterSQLType(82)
        For lRow = 1 To UBound(gacTransTS)
            gacTransTS(lRow) = New MITAREXTransTSType
            gayFilterSQLType(lRow) = 1
        Next lRow

        'SetUpdates
        Dim sCmd As String

        'CREATE TABLE Command
        sCmd = gcODBC.CreateTempTableConversion(sTempTable1, Nothing) & " (" & _
            "practice_id char(4) not null, " & _
            "practice_name varchar(40) null, " & _
            "location_id uniqueidentifier null, " & _
            "source_id uniqueidentifier not null, " & _
            "enc_nbr numeric null, " & _
            "begin_date_of_service char(8) null, " & _
            "person_id uniqueidentifier null, " & _
            "name varchar(150) null, " & _
            "service_item_lib_id uniqueidentifier null, " & _
            "service_item_id char(12) null, " & _
            "service_item_description varchar(80) null, " & _
            "cpt4_code_id char(13) null, " & _
            "cpt4_description varchar(50) null, " & _
            "icd9cm_code_id varchar(10) null, " & _
            "icd9cm_code_id_2 varchar(10) null, " & _
            "icd9cm_code_id_3 varchar(10) null, " & _
            "icd9cm_code_id_4 varchar(10) null, "
        ' The column list is too long for one expression, so it is appended in pieces. Each piece
        ' must end with a trailing comma so that the first column of the next piece is separated
        ' from the last column of the one before.
        sCmd = sCmd & _
            "insured_person_id uniqueidentifier null, " & _
            "admit_provider_id uniqueidentifier null, " & _
            "admit_provider_name varchar(78) null, " & _
            "consult1_provider_id uniqueidentifier null, " & _
            "consult1_provider_name varchar(78) null, " & _
            "consult2_provider_id uniqueidentifier null, " & _
            "consult2_provider_name varchar(78) null, " & _
            "supervisor_provider_id uniqueidentifier null, " & _
            "supervisor_provider_name varchar(78) null, " & _
            "quantity smallint null, " & _
            "extended_amt numeric(19,2) null, " & _
            "override_amount numeric(19,2) null, " & _
            "place_of_service char(2) null, " & _
            "place_of_service_desc varchar(200) null, " & _
            "attend_phys_name varchar(78) null, " & _
            "rendering_provider_id uniqueidentifier null, " & _
            "refer_provider_id uniqueidentifier null, " & _
            "department uniqueidentifier null, " & _
            "department_desc varchar(100) null, " & _
            "modality uniqueidentifier null, " & _
            "modality_desc varchar(100) null, " & _
            "component char(1) null, " & _
            "component_desc varchar(100) null, " & _
            "revenue_code char(4) null, " & _
            "rvu1 float null, " & _
            "rvu1_total float null, " & _
            "rvu2 float null, " & _
            "rvu2_total float null, " & _
            "rvu3 float null, " & _
            "rvu3_total float null, " & _
            "rvu4 float null, " & _
            "rvu4_total float null, " & _
            "rvu5 float null, " & _
            "rvu5_total float null, " & _
            "rvu6 float null, " & _
            "rvu6_total float null, " & _
            "rvu7 float null, " & _
            "rvu7_total float null, " & _
            "rvu8 float null, " & _
            "rvu8_total float null, " & _
            "aftercare_days integer null, " & _
            "payer_id uniqueidentifier null, " & _
            "person_payer_id uniqueidentifier null, " & _
            "payer_name varchar(40) null, " & _
            "financial_class uniqueidentifier null, " & _
            "financial_class_desc varchar(100) null, " & _
            "refer_provider_name varchar(78) null, " & _
            "status char(1) null, " & _
            "status_desc varchar(30) null, " & _
            "create_timestamp datetime null, " & _
            "created_by int not null, " & _
            "modified_by int not null, " & _
            "created_by_desc varchar(40) null, " & _
            "modify_timestamp datetime null, " & _
            "modified_by_desc varchar(40) null, " & _
            "closing_date char(8) null, " & _
            "patient_type_id uniqueidentifier null, " & _
            "patient_type_desc varchar(100) null, " & _
            "end_date_of_service char(8) null, " & _
            "midlevel_id uniqueidentifier null, " & _
            "unit_price numeric(19,2) null, " & _
            "override_ind char(1) null, " & _
            "modifier_1 char(2) null, " & _
            "modifier_2 char(2) null, "
        ' This piece holds the patient demographic columns: address, birth date, age, sex and
        ' phones. None of them is set by the INSERT; they stay null until the person update in
        ' slot 3 runs.
        sCmd = sCmd & _
            "modifier_3 char(2) null, " & _
            "modifier_4 char(2) null, " & _
            "notes varchar(255) null, " & _
            "link_id uniqueidentifier null, " & _
            "mid_last_name varchar(25) NULL, " & _
            "mid_first_name varchar(25) NULL, " & _
            "mid_middle_name varchar(25) NULL, " & _
            "icd9cm_code_desc varchar(255) null, " & _
            "icd9cm_code_desc_2 varchar(255) null, " & _
            "icd9cm_code_desc_3 varchar(255) null, " & _
            "address_line_1 varchar(55) null, " & _
            "address_line_2 varchar(55) null, " & _
            "icd9cm_code_desc_4 varchar(255) null, " & _
            "date_of_birth char(8) null, " & _
            "patient_age char(8) null, " & _
            "city varchar(35) null, " & _
            "state char(3) null, " & _
            "zip char(9) null, " & _
            "country_id uniqueidentifier null, " & _
            "sex char(1) null, " & _
            "sex_desc varchar(30) null, " & _
            "seq_nbr smallint null, " & _
            "batch_info varchar(40) null, " & _
            "override_closing_date char(8) null, " & _
            "phone char(10) null, " & _
            "day_phone char(10) null, "
        ' This piece holds the lookup descriptions, the user-defined demographic pairs (an id plus
        ' its text), the dental and anesthesia fields, location data, and the guar_* columns. The
        ' guar_* columns are filled either from a person row or from an employer row, depending on
        ' guar_type.
        sCmd = sCmd & _
            "revenue_description varchar(80) null, " & _
            "value_code char(2) null, " & _
            "occur_code char(2) null, " & _
            "narrative varchar(255) null, " & _
            "provider_subgrp1_id uniqueidentifier null, " & _
            "provider_subgrp1_desc varchar(100) null, " & _
            "provider_subgrp2_id uniqueidentifier null, " & _
            "provider_subgrp2_desc varchar(100) null, " & _
            "patient_status_id uniqueidentifier null, " & _
            "patient_status_desc varchar(40), " & _
            "patient_status_rsn_chng_id uniqueidentifier null, " & _
            "patient_status_reason_desc varchar(100) null, " & _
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
            "quadrant char(2) null, " & _
            "tooth char(2) null, " & _
            "surface varchar(12) null, " & _
            "form char(4) null, " & _
            "quad_desc varchar(30) null, " & _
            "tooth_desc varchar(30) null, " & _
            "surface_description varchar(200) null, " & _
            "form_desc varchar(30) null, " & _
            "aneth_base_unit int null, " & _
            "aneth_start_time char(4) null, " & _
            "aneth_stop_time char(4) null, " & _
            "aneth_total_time char(4) null, " & _
            "aneth_alt_code char(9) null, " & _
            "charge_id uniqueidentifier not null, " & _
            "source char(1) null, " & _
            "chg_referring_id uniqueidentifier null, " & _
            "chg_referring_name varchar(78) null, " & _
            "location_name varchar(40) null, " & _
            "location_subgrouping1_id uniqueidentifier null, " & _
            "location_subgrouping2_id uniqueidentifier null, " & _
            "location_subgrouping1_desc varchar(100) null, " & _
            "location_subgrouping2_desc varchar(100) null," & _
            "facility_location_id uniqueidentifier null, " & _
            "facility_name varchar(40) null, " & _
            "outsource_date char(8) null, " & _
            "outsource_ind char(1) null, " & _
            "outsource_agency_id uniqueidentifier, " & _
            "outsource_agency_desc varchar(40) null, " & _
            "guar_id uniqueidentifier, " & _
            "guar_type char(1) null, " & _
            "guar_name varchar(150) null, " & _
            "guar_phone char(10) null, " & _
            "guar_day_phone char(10) null, " & _
            "guar_address_line_1 varchar(55) null, " & _
            "guar_address_line_2 varchar(55) null, " & _
            "guar_date_of_birth char(8) null, " & _
            "guar_age char(8) null, " & _
            "guar_city varchar(35) null, " & _
            "guar_state char(3) null, " & _
            "guar_zip char(9) null, " & _
            "guar_country_id uniqueidentifier null, " & _
            "guar_sex char(1) null, " & _
            "email_address varchar(80) null, " & _
            "relation_desc varchar(200) null, " & _
            "source_type char(1) null, " & _
            "cob1_amt numeric(19,2) null, " & _
            "cob2_amt numeric(19,2) null, " & _
            "cob3_amt numeric(19,2) null, " & _
            "pat_amt numeric(19,2) null, " & _
            "med_rec_nbr char(12) null, " & _
            "diag1_riskadj_ind char(1) null, " & _
            "diag2_riskadj_ind char(1) null, " & _
            "diag3_riskadj_ind char(1) null, " & _
            "diag4_riskadj_ind char(1) null, " & _
            "ssn char(9) null, "
        ' The last piece carries the UDS demographic pairs, the computed age integers and the two
        ' adjustment amounts. It closes the column list with ")" before the preserve-rows suffix
        ' is appended, so any new column must go before that closing parenthesis.
        sCmd = sCmd & _
            "uds_homeless_status_id uniqueidentifier null, " & _
            "uds_homeless_status_desc varchar(100) null, " & _
            "uds_migrant_worker_status_id uniqueidentifier null, " & _
            "uds_migrant_worker_status_desc varchar(100) null, " & _
            "uds_language_barrier_id uniqueidentifier null, " & _
            "uds_language_barrier_desc varchar(100) null, " & _
            "uds_primary_med_coverage_id uniqueidentifier null, " & _
            "uds_primary_med_coverage_desc varchar(100) null, " & _
            "race_desc varchar(255), " & _
            "ethnicity_id uniqueidentifier null, " & _
            "ethnicity_desc varchar(100) null, " & _
            "uds_tribal_affiliation_id uniqueidentifier null, " & _
            "uds_tribal_affiliation_desc varchar(100) null, " & _
            "uds_blood_quantum_id uniqueidentifier null, " & _
            "uds_blood_quantum_desc varchar(100) null, " & _
            "uds_school_hlth_ctr_id uniqueidentifier null, " & _
            "uds_school_hlth_ctr_desc varchar(100), " & _
            "uds_pub_hsng_pri_care_id uniqueidentifier null, " & _
            "uds_pub_hsng_pri_care_desc varchar(100) null, " & _
            "uds_veteran_status char(1) null, " & _
            "uds_veteran_status_desc varchar(100) null, " & _
            "uds_consent_to_treat_ind char(1) null, " & _
            "patient_age_unformatted integer null, " & _
            "patient_age_dos_unformatted integer null, " & _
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
            "orig_aadj_amt numeric(19,2) null, " & _
            "new_aadj_amt numeric(19,2) null," & _
            "patient_age_in_months integer null," & _
            "patient_age_in_months_on_dos integer null)" & _
            gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Slot 1 holds the CREATE statement. Every later slot reads or writes the temp table, so
        ' slot 1 has to run before all of them.
        gacTransTS(1).Sql = sCmd


        'INSERT INTO Command
        sCmd = "INSERT into " & sTempTable1 & _
              "(" & _
              "practice_id, " & _
              "location_id, " & _
              "source_id, " & _
              "enc_nbr, " & _
              "begin_date_of_service, " & _
              "person_id, " & _
              "service_item_lib_id, " & _
              "service_item_id, " & _
              "cpt4_code_id, " & _
              "icd9cm_code_id, " & _
              "icd9cm_code_id_2, " & _
              "icd9cm_code_id_3, " & _
              "icd9cm_code_id_4, " & _
              "icd9cm_code_desc, " & _
              "icd9cm_code_desc_2, " & _
              "icd9cm_code_desc_3, " & _
              "icd9cm_code_desc_4, " & _
              "quantity, " & _
              "extended_amt, " & _
              "place_of_service, " & _
              "payer_id, " & _
              "insured_person_id, " & _
              "person_payer_id, " & _
              "financial_class, " & _
              "rendering_provider_id, " & _
              "admit_provider_id, " & _
              "admit_provider_name, " & _
              "refer_provider_id, " & _
              "refer_provider_name, " & _
              "consult1_provider_id, " & _
              "consult1_provider_name, " & _
              "consult2_provider_id, " & _
              "consult2_provider_name, " & _
              "status, " & _
              "create_timestamp, " & _
              "created_by, " & _
              "modify_timestamp, " & _
              "modified_by, " & _
              "closing_date, " & _
              "patient_type_id, " & _
              "end_date_of_service, " & _
              "modifier_1, " & _
              "modifier_2, " & _
              "modifier_3, " & _
              "modifier_4, " & _
              "midlevel_id, " & _
              "notes, " & _
              "unit_price, " & _
              "override_ind, " & _
              "link_id, " & _
              "practice_name, " & _
              "supervisor_provider_id, " & _
              "seq_nbr, " & _
              "override_closing_date, " & _
              "batch_info," & _
              "revenue_description, " & _
              "value_code, " & _
              "occur_code, " & _
              "narrative, " & _
              "quadrant, " & _
              "tooth, " & _
              "surface, " & _
              "surface_description, " & _
              "form, " & _
              "charge_id, " & _
              "source, " & _
              "chg_referring_id, " & _
              "chg_referring_name, " & _
              "facility_location_id, " & _
              "outsource_date, " & _
              "outsource_ind, " & _
              "outsource_agency_id, " & _
              "guar_id, " & _
              "guar_type, " & _
              "cob1_amt, " &
              "cob2_amt, " &
              "cob3_amt, " &
              "pat_amt, " &
              "source_type, " & _
              "enc_homeless_status_id, " & _
              "orig_aadj_amt, " & _
              "new_aadj_amt" & _
              ") "
        ' Encounter values come from pe, and the payer fields are taken from the encounter's cob1
        ' slot. A null charge amount becomes 0 through isnull, so summed amount columns treat it
        ' as zero. The literal 'T' is stored in source on every inserted row. Columns with no
        ' alias, such as admit_provider_id or orig_aadj_amt, have to exist in exactly one joined
        ' table, or the database rejects the statement as ambiguous.
        sCmd = sCmd & _
              "SELECT c.practice_id, " & _
              "c.location_id, " & _
              "c.source_id, " & _
              "pe.enc_nbr, " & _
              "c.begin_date_of_service, " & _
              "c.person_id, " & _
              "c.service_item_lib_id, " & _
              "c.service_item_id, " & _
              "c.cpt4_code_id, " & _
              "c.icd9cm_code_id, " & _
              "c.icd9cm_code_id_2, " & _
              "c.icd9cm_code_id_3, " & _
              "c.icd9cm_code_id_4, " & _
              "c.icd9cm_code_desc, " & _
              "c.icd9cm_code_desc_2, " & _
              "c.icd9cm_code_desc_3, " & _
              "c.icd9cm_code_desc_4, " & _
              "c.quantity, " & _
              "isnull(c.Amt,0), " & _
              "c.place_of_service, " & _
              "pe.cob1_payer_id, " & _
              "pe.cob1_insured_person_id, " & _
              "pe.cob1_person_payer_id, " & _
              "p.financial_class, " & _
              "c.rendering_id, " & _
              "admit_provider_id, " & _
              "admit_provider_name, " & _
              "pe.refer_provider_id, " & _
              "pe.refer_provider_name, " & _
              "pe.consult1_provider_id, " & _
              "pe.consult1_provider_name, " & _
              "consult2_provider_id, " & _
              "consult2_provider_name, " & _
              "c.status, " & _
              "c.create_timestamp, " & _
              "c.created_by, " & _
              "c.modify_timestamp, " & _
              "c.modified_by, " & _
              "c.closing_date, " & _
              "pe.patient_type_id, " & _
              "c.end_date_of_service, " & _
              "c.modifier_1, " & _
              "c.modifier_2, " & _
              "c.modifier_3, " & _
              "c.modifier_4, " & _
              "c.midlevel_id, " & _
              "c.note, " & _
              "c.unit_price, " & _
              "c.override_ind, " & _
              "c.link_id, " & _
              "pm.practice_name, " & _
              "supervisor_provider_id, " & _
              "c.seq_nbr, " & _
              "c.override_closing_date, " & _
              "c.batch_info, " & _
              "c.revenue_description, " & _
              "c.value_code, " & _
              "c.occur_code, " & _
              "c.narrative, " & _
              "quadrant, " & _
              "tooth, " & _
              "surface, " & _
              "surface_description, " & _
              "form, " & _
              "c.charge_id, " & _
              "'T', " & _
              "c.referring_id, " & _
              "c.referring_name," & _
              "pe.facility_location_id, " & _
              "outsource_date, " & _
              "outsource_ind, " & _
              "outsource_agency_id, " & _
              "pe.guar_id, " & _
              "pe.guar_type, " & _
              "c.cob1_amt, " &
              "c.cob2_amt, " &
              "c.cob3_amt, " &
              "c.pat_amt, " &
              "c.source_type, " & _
              "pe.uds_homeless_status_id, " & _
              "orig_aadj_amt, " & _
              "new_aadj_amt "
        ' The caller's table (sTableName, aliased t) supplies the charge_id values to list; this
        ' routine does not change it. The inner joins drop any charge that has no matching
        ' encounter or practice row. The outer join keeps charges whose cob1 payer has no
        ' payer_mstr row, and for those financial_class stays null. A charge_id that appears twice
        ' in the caller's table is inserted twice.
        sCmd = sCmd & _
              "FROM " & sTableName & " t " & _
              "INNER JOIN charges c " & _
              "ON t.charge_id = c.charge_id  " & _
              "INNER JOIN patient_encounter pe " & _
              "ON c.source_id = pe.enc_id  " & _
              "LEFT OUTER JOIN payer_mstr p " & _
              "ON pe.cob1_payer_id = p.payer_id  " & _
              "INNER JOIN practice pm " & _
              "ON c.practice_id = pm.practice_id "


        ' Slot 2 fills the table that slot 1 creates. Every later update changes only rows that
        ' this INSERT produced.
        gacTransTS(2).Sql = sCmd


        'UPDATE PERSON
        sCmd = "UPDATE " & sTempTable1 & " "
        ' The year ages on SQL Server take the count of year boundaries crossed and subtract 1
        ' when the birthday, keyed as month*100+day, falls later in the year than the reference
        ' date. For example, 24 boundaries with birthday key 1215 and reference key 601 gives 23.
        ' The Oracle branch uses FLOOR(MONTHS_BETWEEN/12) instead. The month ages subtract 1 when
        ' the birth day is later than the reference day, so 30 month boundaries, birth day 20 and
        ' reference day 5 give 29. The DOS variants use begin_date_of_service as the reference
        ' date.
        sCmd = sCmd & "SET name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(per.middle_name,'')~ " & _
                "date_of_birth = per.date_of_birth~ " & _
                "patient_age = per.date_of_birth~ " & _
                "address_line_1 = per.address_line_1~ " & _
                "address_line_2 = per.address_line_2~ " & _
                "city = per.city~ " & _
                "state= per.state~ " & _
                "zip = per.zip~ " & _
                "country_id = per.country_id~ " & _
                "sex = per.sex~ " & _
                "phone = per.home_phone~ " & _
                "day_phone = per.day_phone~ " & _
                "med_rec_nbr = pat.med_rec_nbr~ " & _
                "ssn = per.ssn~ " & _
                "uds_homeless_status_id = per.uds_homeless_status_id~ " & _
                "uds_migrant_worker_status_id = per.uds_migrant_worker_status_id~  " & _
                "uds_language_barrier_id = per.uds_language_barrier_id~ " & _
                "uds_primary_med_coverage_id = per.uds_primary_med_coverage_id~  " & _
                "ethnicity_id = per.ethnicity_id~ " & _
                "uds_tribal_affiliation_id = per.uds_tribal_affiliation_id~ " & _
                "uds_blood_quantum_id = per.uds_blood_quantum_id~ " & _
                "uds_school_hlth_ctr_id = per.uds_school_hlth_ctr_id~ " & _
                "uds_pub_hsng_pri_care_id = per.uds_pub_hsng_pri_care_id~ " & _
                "uds_veteran_status = per.uds_veteran_status~ " & _
                "uds_consent_to_treat_ind = per.uds_consent_to_treat_ind~ " & _
                "patient_age_unformatted = " & IIf(gcODBC.DBMS = DBMSList.Oracle, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") & "~ " & _
                "patient_age_dos_unformatted = " & _
                IIf(gcODBC.DBMS = DBMSList.Oracle, "TO_CHAR(FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, begin_date_of_service) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(begin_date_of_service)*100 + DAY(begin_date_of_service)) ) THEN 1 ELSE 0 END") & "~ " & _
                "uds_descendancy_id = per.uds_decendancy_id~ " & _
                "uds_ihs_elig_status_id = per.uds_ihs_elig_status_id~ " & _
                "uds_tribal_class_id = per.uds_tribal_class_id~ " & _
                "uds_consent_to_treat_date = per.uds_consent_to_treat_date~ " & _
                "community_code_id = per.community_code_id~ " & _
                "primary_dental_prov_id = per.primary_dental_prov_id~  " & _
                "Patient_age_in_months  =" & IIf(gcODBC.DBMS = DBMSList.Oracle, "FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END") & " " & _
                "~ patient_age_in_months_on_dos=" & IIf(gcODBC.DBMS = DBMSList.Oracle, "FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, begin_date_of_service) - CASE WHEN (DAY(per.date_of_birth) > DAY(begin_date_of_service)) THEN 1 ElSE 0 END") & "  " & " "

        ' person and patient are comma-joined sources tied together by the WHERE below. Joining
        ' patient on practice_id means med_rec_nbr comes from the patient record that belongs to
        ' the row's practice. patient_age and date_of_birth both receive the raw birth date; the
        ' Pat Age column formats it later.
        sCmd = sCmd & "FROM person per, patient pat "
        ' In this UPDATE...FROM form, only temp rows that meet every join condition are changed. A
        ' person who has no patient row for the row's practice keeps null demographics, including
        ' the name.
        sCmd = sCmd & "WHERE " & sTempTable1 & ".person_id = per.person_id and " & sTempTable1 & ".practice_id = pat.practice_id and per.person_id = pat.person_id"

        ' The SET items here are separated by "~" instead of commas. This keeps the separator
        ' apart from the commas inside isnull(), DATEDIFF() and MONTHS_BETWEEN() arguments, and
        ' the same character is passed to the conversion helper. Adding an assignment to this
        ' statement means adding a "~" separator too.
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(3).Sql = sCmd


        'UPDATE PERSON for guardian
        sCmd = "UPDATE " & sTempTable1 & " "
        ' The name is built as last, ", ", first, " ", middle, each wrapped in isnull so that one
        ' null part does not null the whole string. For example, last 'A', first 'B' and a null
        ' middle give 'A, B '. The concatenation operator comes from GetDBConcat, so the same text
        ' fits whichever DBMS is in use.
        sCmd = sCmd & "SET guar_name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(per.middle_name,'')~ " &
                "guar_date_of_birth = per.date_of_birth~ " & _
                "guar_age = per.date_of_birth~ " & _
               "guar_address_line_1 = per.address_line_1~ " & _
                "guar_address_line_2 = per.address_line_2~ " & _
                "guar_city = per.city~ " & _
                "guar_state= per.state~ " & _
                "guar_zip = per.zip~ " & _
                "guar_country_id = per.country_id~ " & _
                "guar_sex = per.sex~ " & _
                "guar_phone = per.home_phone~ " & _
                "guar_day_phone = per.day_phone "

        sCmd = sCmd & "FROM person per "
        ' Only rows with guar_type 'P' take guarantor data from person; employer guarantors are
        ' handled by slot 5. Rows with any other guar_type keep null guar_* columns. guar_age
        ' receives the raw birth date, the same way patient_age does.
        sCmd = sCmd & "WHERE " & sTempTable1 & ".guar_id = per.person_id and guar_type = 'P'"

        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")

        gacTransTS(4).Sql = sCmd


        'UPDATE EMPLOYER FOR GUARANTOR
        sCmd = "UPDATE " & sTempTable1 & " "
        ' Employer guarantors fill only name, address, country and phone. Birth date, age, sex and
        ' day phone stay null for these rows.
        sCmd = sCmd & "SET guar_name = emp.name, " & _
                "guar_address_line_1 = emp.address_line_1, " & _
                "guar_address_line_2 = emp.address_line_2, " & _
                "guar_city = emp.city, " & _
                "guar_state = emp.state, " & _
                "guar_zip = emp.zip, " & _
                "guar_country_id = emp.country_id, " & _
                "guar_phone = emp.phone "

        sCmd = sCmd & "FROM employer_mstr emp "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".guar_id = emp.employer_id and guar_type = 'E'"

        ' The employer assignments contain no commas of their own, so "," can serve as the
        ' separator handed to the conversion helper, unlike the "~" used where function arguments
        ' are present.
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, ",")

        gacTransTS(5).Sql = sCmd


        'UPDATE CPT4 TABLE
        sCmd = "UPDATE " & sTempTable1 & " "
        ' This is a correlated scalar subquery with no outer WHERE, so every temp row is
        ' rewritten. A row with no matching code gets NULL, and a code that matches more than one
        ' master row makes the database raise an error. The other "= (select ...)" updates in this
        ' routine follow the same rules.
        sCmd = sCmd & "SET cpt4_description = (select cp.description "
        sCmd = sCmd & "FROM cpt4_code_mstr cp "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".cpt4_code_id = cp.cpt4_code_id)"

        gacTransTS(6).Sql = sCmd


        'UPDATE RELATIONSHIP --for p
        sCmd = "UPDATE " & sTempTable1 & " "
        ' The temp row's person must be the related person of a person_relationship row whose own
        ' person is the row's guarantor. The code is translated through code_tables type
        ' 'relation'. More than one relationship row for the same pair fails the scalar subquery.
        sCmd = sCmd & "SET relation_desc = (SELECT ct.description FROM person_relationship pr, code_tables ct WHERE " & sTempTable1 & ".person_id = pr.related_person_id AND " & sTempTable1 & ".guar_id = pr.person_id AND pr.relation_code = ct.code and ct.code_type = 'relation')"
        gacTransTS(7).Sql = sCmd
        ' 'SELF' overwrites whatever slot 7 set wherever the guarantor is the patient. If slots
        ' run in index order, this slot has to stay after slot 7, or slot 7 would turn those rows
        ' back to NULL or a looked-up description.
        sCmd = "UPDATE " & sTempTable1 & " SET relation_desc = 'SELF' WHERE guar_id = person_id "
        gacTransTS(8).Sql = sCmd


        'UPDATE PAYER TABLE
        sCmd = "UPDATE " & sTempTable1 & " "
        ' The payer name is read from person_payer through the cob1 person_payer_id that the
        ' INSERT copied. Rows with a null person_payer_id get NULL here.
        sCmd = sCmd & "SET payer_name = (select pp.payer_name FROM person_payer pp WHERE " & sTempTable1 & ".person_payer_id = pp.person_payer_id)"
        gacTransTS(9).Sql = sCmd


        'UPDATE MSTR_LIST TABLE
        sCmd = "UPDATE " & sTempTable1 & " "
        ' The financial class text comes from mstr_lists type 'fin_class', keyed by the
        ' financial_class value that the payer_mstr outer join supplied.
        sCmd = sCmd & "SET financial_class_desc = (select ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class') "
        gacTransTS(10).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " "
        ' Rows with no cob1 payer get the enterprise PATIENT_PAYER_NAME preference in both
        ' payer_name and financial_class_desc. The text goes through DBCheckSingleQuotes before it
        ' is placed inside quotes. If slots run in index order, this one has to follow slots 9 and
        ' 10, whose subqueries rewrite these same rows to NULL.
        sCmd = sCmd & "SET payer_name = '" & gcODBC.DBCheckSingleQuotes(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_PAYER_NAME, False)) & "', financial_class_desc = '" & gcODBC.DBCheckSingleQuotes(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PATIENT_PAYER_NAME, False)) & "' WHERE " & sTempTable1 & ".payer_id is null"
        gacTransTS(11).Sql = sCmd


        'UPDATE PRACTICE PROVIDER for rendering
        sCmd = "UPDATE " & sTempTable1 & " "
        ' The rendering provider's name goes into attend_phys_name, and its two subgroup ids are
        ' stored as well. Slots 31 and 32 later translate those ids into descriptions, so this
        ' update has to run before them.
        sCmd = sCmd & "SET attend_phys_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'')~ " & _
            "provider_subgrp1_id = pm.provider_subgrouping1_id~ " & _
            "provider_subgrp2_id = pm.provider_subgrouping2_id "

        sCmd = sCmd & "From provider_mstr pm "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".rendering_provider_id = pm.provider_id "

        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(12).Sql = sCmd


        'UPDATE PRACTICE PROVIDER for ENCOUNTER referring
        sCmd = "UPDATE " & sTempTable1 & " "
        ' This overwrites the refer_provider_name that the INSERT copied from the encounter. Every
        ' row is rewritten, so a row whose refer_provider_id is null or has no provider_mstr match
        ' ends with NULL, even if the encounter carried a name.
        sCmd = sCmd & "SET refer_provider_name = (select isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') "
        sCmd = sCmd & "From provider_mstr pm "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".refer_provider_id = pm.provider_id and refer_provider_id is not null)"

        gacTransTS(13).Sql = sCmd


        'UPDATE PRACTICE PROVIDER for CHARGE referring
        sCmd = "UPDATE " & sTempTable1 & " "
        ' The charge-level referring name copied from charges is rebuilt here from provider_mstr
        ' using chg_referring_id. The same every-row rewrite applies: no matching provider means
        ' NULL.
        sCmd = sCmd & "SET chg_referring_name = (select isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') "
        sCmd = sCmd & "From provider_mstr pm "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".chg_referring_id = pm.provider_id and chg_referring_id is not null)"

        gacTransTS(14).Sql = sCmd


        'UPDATE PLACE OF SERVICE DESCRIPTION
        sCmd = "UPDATE " & sTempTable1 & " "
        ' Slot 25 holds the same place-of-service lookup, and the Place Of Serv column names both
        ' slots 15 and 25.
        sCmd = sCmd & "SET place_of_service_desc = (select ct.description "
        sCmd = sCmd & "FROM code_tables ct "
        sCmd = sCmd & "WHERE ct.code_type = 'place_serv' and " & sTempTable1 & ".place_of_service = ct.code)"
        gacTransTS(15).Sql = sCmd


        'UPDATE STATUS DESCRIPTION
        sCmd = "UPDATE " & sTempTable1 & " "
        ' The status code is translated through code_tables type 'sys_vstat'. The unqualified
        ' status inside the subquery resolves to the temp table's column, because code_tables has
        ' no status column in this query.
        sCmd = sCmd & "SET status_desc = (select ct.description "
        sCmd = sCmd & "FROM code_tables ct "
        sCmd = sCmd & "WHERE status = ct.code and ct.code_type = 'sys_vstat')"
        gacTransTS(16).Sql = sCmd


        'UPDATE USER LAST NAME
        sCmd = "UPDATE " & sTempTable1 & " "
        ' The creator's display name is last, ", ", first, " ", middle initial (mi) from
        ' user_mstr, matched on the created_by user id that the INSERT copied.
        sCmd = sCmd & "SET created_by_desc = (select isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'') "
        sCmd = sCmd & "FROM user_mstr um "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".created_by = um.user_id)"
        gacTransTS(17).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " "
        ' This mirrors slot 17 for the last modifier, using modified_by. It feeds the Modified By
        ' column through slot 18.
        sCmd = sCmd & "SET modified_by_desc = (select isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'') "
        sCmd = sCmd & "FROM user_mstr um "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".modified_by = um.user_id)"

        gacTransTS(18).Sql = sCmd


        'UPDATE SIM FOR CPT
        ' The join uses service_item_id instead of the CPT code.
        sCmd = "UPDATE " & sTempTable1 & " "
        ' The SIM row must match both the service item id and its library. Each rvuN_total is rvuN
        ' multiplied by quantity, with a null rvu treated as 0. For example, rvu1 1.5 and quantity
        ' 3 give a total of 4.5. A null quantity still gives a null total. department, component
        ' and modality set here feed slots 26 to 28.
        sCmd = sCmd & "SET department = sim.department~ " & _
                "component = sim.component~ " & _
                "modality = sim.modality~ " & _
                "revenue_code = sim.revenue_code~ " & _
                "rvu1 = isnull(sim.rvu1,0)~ " & _
                "rvu1_total = isnull(sim.rvu1,0) * quantity~ " & _
                "rvu2 = isnull(sim.rvu2,0)~ " & _
                "rvu2_total = isnull(sim.rvu2,0) * quantity~ " & _
                "rvu3 = isnull(sim.rvu3,0)~ " & _
                "rvu3_total = isnull(sim.rvu3,0) * quantity~ " & _
                "rvu4 = isnull(sim.rvu4,0)~ " & _
                "rvu4_total = isnull(sim.rvu4,0) * quantity~ " & _
                "rvu5 = isnull(sim.rvu5,0)~ " & _
                "rvu5_total = isnull(sim.rvu5,0) * quantity~ " & _
                "rvu6 = isnull(sim.rvu6,0)~ " & _
                "rvu6_total = isnull(sim.rvu6,0) * quantity~ " & _
                "rvu7 = isnull(sim.rvu7,0)~ " & _
                "rvu7_total = isnull(sim.rvu7,0) * quantity~ " & _
                "rvu8 = isnull(sim.rvu8,0)~ " & _
                "rvu8_total = isnull(sim.rvu8,0) * quantity~ " & _
                "aftercare_days = sim.aftercare_days~ " & _
                "service_item_description = sim.description "
        sCmd = sCmd & "From service_item_mstr sim "
        ' begin_date_of_service must fall inside the SIM row's eff_date..exp_date window, with
        ' both ends inclusive. Rows with no SIM entry in that window keep null RVUs, department
        ' and description.
        sCmd = sCmd & "WHERE " & sTempTable1 & ".service_item_id = sim.service_item_id and " & sTempTable1 & ".service_item_lib_id = sim.service_item_lib_id and " & sTempTable1 & ".begin_date_of_service >= sim.eff_date and " & sTempTable1 & ".begin_date_of_service <= sim.exp_date "

        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(19).Sql = sCmd


        'UPDATE PRACTICE PROVIDER for ENCOUNTER admitting
        sCmd = "UPDATE " & sTempTable1 & " " & _
                "SET admit_provider_name = (select isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & _
                "FROM provider_mstr pm WHERE " & sTempTable1 & ".admit_provider_id = pm.provider_id and admit_provider_id is not null)"

        gacTransTS(20).Sql = sCmd


        'UPDATE PRACTICE PROVIDER for ENCOUNTER consult1
        sCmd = "UPDATE " & sTempTable1 & " " & _
                "SET consult1_provider_name = (select isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & _
                "FROM provider_mstr pm WHERE " & sTempTable1 & ".consult1_provider_id = pm.provider_id and consult1_provider_id is not null)"

        gacTransTS(21).Sql = sCmd


        'UPDATE PRACTICE PROVIDER for ENCOUNTER consult2
        sCmd = "UPDATE " & sTempTable1 & " " & _
                "SET consult2_provider_name = (select isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & _
                "FROM provider_mstr pm WHERE " & sTempTable1 & ".consult2_provider_id = pm.provider_id and consult2_provider_id is not null)"

        gacTransTS(22).Sql = sCmd


        'UPDATE PRACTICE PROVIDER for CHARGE supervisor
        sCmd = "UPDATE " & sTempTable1 & " " & _
                "SET supervisor_provider_name = (select isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & _
                "FROM provider_mstr pm WHERE " & sTempTable1 & ".supervisor_provider_id = pm.provider_id and supervisor_provider_id is not null)"

        gacTransTS(23).Sql = sCmd


        'UPDATE MSTR_LIST TABLE
        sCmd = "UPDATE " & sTempTable1 & " "
        ' The patient type text comes from mstr_lists type 'pat_type', keyed by the encounter's
        ' patient_type_id.
        sCmd = sCmd & "SET patient_type_desc = (select ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml "
        sCmd = sCmd & "WHERE patient_type_id = ml.mstr_list_item_id and ml.mstr_list_type = 'pat_type')"
        gacTransTS(24).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " " & _
            "SET place_of_service_desc = (select ct.description FROM code_tables ct WHERE " & sTempTable1 & ".place_of_service = ct.code and ct.code_type = 'place_serv') "
        gacTransTS(25).Sql = sCmd


        ' component is set only by slot 19, so this description depends on that slot having run
        ' first. The text comes from code_tables type 'sys_component'.
        sCmd = "UPDATE " & sTempTable1 & " " & _
            "SET component_desc = (select ct.description FROM code_tables ct WHERE " & sTempTable1 & ".component = ct.code and ct.code_type = 'sys_component') "
        gacTransTS(26).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " "
        ' department is also set by slot 19, and its text comes from mstr_lists type 'department'.
        sCmd = sCmd & "SET department_desc = (select ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".department = ml.mstr_list_item_id and ml.mstr_list_type = 'department')"

        gacTransTS(27).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " "
        ' modality is also set by slot 19, and its text comes from mstr_lists type 'modality'.
        sCmd = sCmd & "SET modality_desc = (select ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".modality = ml.mstr_list_item_id and ml.mstr_list_type = 'modality')"


        gacTransTS(28).Sql = sCmd


        'UPDATE PRACTICE PROVIDER for mid level
        sCmd = "UPDATE " & sTempTable1 & " "
        ' The mid-level provider's name parts are stored separately. The Addtl Prov column later
        ' reads all three, listing them in one order for filtering and another for display.
        sCmd = sCmd & "SET mid_first_name = pm.first_name, mid_middle_name = pm.middle_name, mid_last_name = pm.last_name "
        sCmd = sCmd & "FROM provider_mstr pm "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".midlevel_id = pm.provider_id "

        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, ",")
        gacTransTS(29).Sql = sCmd


        ' sex is filled by slot 3, so the gender description is only right once that slot has run.
        ' The text comes from code_tables type 'sex'.
        sCmd = "UPDATE " & sTempTable1 & " " & _
            "SET sex_desc = (select ct.description FROM code_tables ct WHERE " & sTempTable1 & ".sex = ct.code and ct.code_type = 'sex') "
        gacTransTS(30).Sql = sCmd


        ' This translates the subgroup id that slot 12 took from the rendering provider, using
        ' mstr_lists type 'provider_subgrouping'.
        sCmd = "UPDATE " & sTempTable1 & " " & _
            "SET provider_subgrp1_desc = (select ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".provider_subgrp1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping') "
        gacTransTS(31).Sql = sCmd


        ' This is the second rendering-provider subgroup, taken from the same list type as slot
        ' 31.
        sCmd = "UPDATE " & sTempTable1 & " " & _
           "SET provider_subgrp2_desc = (select ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".provider_subgrp2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping') "
        gacTransTS(32).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " "
        ' Both status ids come from patient_status, matched on practice and person. Slots 34 and
        ' 35 translate them, so this slot has to run first.
        sCmd = sCmd & "SET patient_status_id = ps.patient_status_id, patient_status_rsn_chng_id = ps.patient_status_rsn_chng_id FROM patient_status ps WHERE " & sTempTable1 & ".practice_id = ps.practice_id AND " & sTempTable1 & ".person_id = ps.person_id"
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, ",")
        gacTransTS(33).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " "
        ' The status description is practice-specific: patient_status_mstr is matched on both
        ' practice_id and patient_status_id.
        sCmd = sCmd & "SET patient_status_desc = (select psm.description FROM patient_status_mstr psm WHERE " & sTempTable1 & ".practice_id = psm.practice_id AND " & sTempTable1 & ".patient_status_id = psm.patient_status_id)"
        gacTransTS(34).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " "
        ' The reason text comes from mstr_lists type 'pat_status_chng_reason', keyed by the reason
        ' id from slot 33.
        sCmd = sCmd & "SET patient_status_reason_desc = (select ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".patient_status_rsn_chng_id = ml.mstr_list_item_id AND mstr_list_type = 'pat_status_chng_reason')"
        gacTransTS(35).Sql = sCmd


        ' All fourteen user-defined demographic ids are copied from person_ud in one join. Slots
        ' 37 to 46 and 77 to 80 translate them. Persons with no person_ud row keep null ids, and
        ' therefore null descriptions.
        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".ud_demo1_id = pu.ud_demo1_id, " & sTempTable1 & ".ud_demo2_id = pu.ud_demo2_id, " & sTempTable1 & ".ud_demo3_id = pu.ud_demo3_id, " & sTempTable1 & ".ud_demo4_id = pu.ud_demo4_id, " & sTempTable1 & ".ud_demo5_id = pu.ud_demo5_id, " & sTempTable1 & ".ud_demo6_id = pu.ud_demo6_id, " & sTempTable1 & ".ud_demo7_id = pu.ud_demo7_id, " & sTempTable1 & ".ud_demo8_id = pu.ud_demo8_id, " & sTempTable1 & ".ud_demo9_id = pu.ud_demo9_id, " & sTempTable1 & ".ud_demo10_id = pu.ud_demo10_id, " &
                                sTempTable1 & ".ud_demo11_id = pu.ud_demo11_id, " & sTempTable1 & ".ud_demo12_id = pu.ud_demo12_id, " & sTempTable1 & ".ud_demo13_id = pu.ud_demo13_id, " & sTempTable1 & ".ud_demo14_id = pu.ud_demo14_id "
        sCmd = sCmd & "FROM person_ud pu "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".person_id = pu.person_id"

        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, ",")
        gacTransTS(36).Sql = sCmd


        ' Each user-defined description is scoped to the row's enterprise. The practice join
        ' supplies enterprise_id, which must equal the mstr_lists enterprise_id, and the list type
        ' names the demographic number. Slots 37 to 46 repeat this pattern for ud_demo1 to
        ' ud_demo10.
        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".ud_demo1 = (select ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml, practice p "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".ud_demo1_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo1' and " & sTempTable1 & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(37).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".ud_demo2 = (select ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml, practice p "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".ud_demo2_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo2' and " & sTempTable1 & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(38).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".ud_demo3 = (select ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml, practice p "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".ud_demo3_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo3' and " & sTempTable1 & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(39).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".ud_demo4 = (select ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml, practice p "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".ud_demo4_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo4' and " & sTempTable1 & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(40).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".ud_demo5 = (select ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml, practice p "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".ud_demo5_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo5' and " & sTempTable1 & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(41).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".ud_demo6 = (select ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml, practice p "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".ud_demo6_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo6' and " & sTempTable1 & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(42).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".ud_demo7 = (select ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml, practice p "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".ud_demo7_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo7' and " & sTempTable1 & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(43).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".ud_demo8 = (select ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml, practice p "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".ud_demo8_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo8' and " & sTempTable1 & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(44).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".ud_demo9 = (select ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml, practice p "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".ud_demo9_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo9' and " & sTempTable1 & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(45).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".ud_demo10 = (select ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml, practice p "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".ud_demo10_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo10' and " & sTempTable1 & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(46).Sql = sCmd


        ' The quadrant text comes from code_tables type 'quadrant'.
        sCmd = "UPDATE " & sTempTable1 & " " & _
                   "SET quad_desc = (select ct.description FROM code_tables ct WHERE " & sTempTable1 & ".quadrant = ct.code and ct.code_type = 'quadrant') "
        gacTransTS(47).Sql = sCmd


        ' The tooth code is translated through code_tables type 'tooth'.
        sCmd = "UPDATE " & sTempTable1 & " " & _
            "SET tooth_desc = (select ct.description FROM code_tables ct WHERE " & sTempTable1 & ".tooth = ct.code and ct.code_type = 'tooth') "
        gacTransTS(48).Sql = sCmd


        ' The form code is translated through code_tables type 'sys_forms'.
        sCmd = "UPDATE " & sTempTable1 & " " & _
            "SET form_desc = (select ct.description FROM code_tables ct WHERE " & sTempTable1 & ".form = ct.code and ct.code_type = 'sys_forms') "
        gacTransTS(49).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " "
        ' The anesthesia fields are read again from charges, matched on both source_id and
        ' charge_id, because the INSERT did not copy them.
        sCmd = sCmd & "SET aneth_base_unit = c.base_unit, " & _
        "aneth_start_time = c.start_time, " & _
        "aneth_stop_time = c.stop_time, " & _
        "aneth_total_time = c.total_time, " & _
        "aneth_alt_code = c.alt_code "
        sCmd = sCmd & "FROM charges c "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".source_id = c.source_id AND " & sTempTable1 & ".charge_id = c.charge_id "

        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, ",")
        gacTransTS(50).Sql = sCmd


        ' The location name and its two subgroup ids are filled here. Slots 53 and 54 turn those
        ' ids into descriptions.
        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".location_name = l.location_name, " & sTempTable1 & ".location_subgrouping1_id = l.location_subgrouping1_id, " & sTempTable1 & ".location_subgrouping2_id = l.location_subgrouping2_id "
        sCmd = sCmd & "FROM location_mstr l "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".location_id = l.location_id "

        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, ",")
        gacTransTS(51).Sql = sCmd


        ' GetUpdateForFacility builds the facility statement for this temp table. Like the other
        ' multi-assignment updates, it is converted using "~" as the separator.
        sCmd = GetUpdateForFacility(sTempTable1)
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(52).Sql = sCmd


        ' The first location subgroup description comes from mstr_lists type
        ' 'location_subgrouping', keyed by the id from slot 51.
        sCmd = "UPDATE " & sTempTable1 & " SET location_subgrouping1_desc = (select ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".location_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping') "
        gacTransTS(53).Sql = sCmd

        ' The second location subgroup uses the same list type, keyed by location_subgrouping2_id.
        sCmd = "UPDATE " & sTempTable1 & " SET location_subgrouping2_desc = (select ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".location_subgrouping2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping')"
        gacTransTS(54).Sql = sCmd


        ' MMH-349 Added update command for Outsource Agency Description
        sCmd = "UPDATE " & sTempTable1 & " SET outsource_agency_desc = (select a.description "
        sCmd = sCmd & "FROM agency_mstr a "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".outsource_agency_id = a.agency_id )"
        gacTransTS(55).Sql = sCmd

        'CCO-136 ICD10_OPS
        sCmd = "UPDATE " & sTempTable1 & " SET diag1_riskadj_ind = risk_adjust_code_ind FROM icd9cm_code_mstr WHERE " & sTempTable1 & ".icd9cm_code_id = icd9cm_code_mstr.icd9cm_code_id"
        gacTransTS(56).Sql = sCmd
        sCmd = "UPDATE " & sTempTable1 & " SET diag2_riskadj_ind = risk_adjust_code_ind FROM icd9cm_code_mstr WHERE " & sTempTable1 & ".icd9cm_code_id_2 = icd9cm_code_mstr.icd9cm_code_id"
        gacTransTS(57).Sql = sCmd
        sCmd = "UPDATE " & sTempTable1 & " SET diag3_riskadj_ind = risk_adjust_code_ind FROM icd9cm_code_mstr WHERE " & sTempTable1 & ".icd9cm_code_id_3 = icd9cm_code_mstr.icd9cm_code_id"
        gacTransTS(58).Sql = sCmd
        sCmd = "UPDATE " & sTempTable1 & " SET diag4_riskadj_ind = risk_adjust_code_ind FROM icd9cm_code_mstr WHERE " & sTempTable1 & ".icd9cm_code_id_4 = icd9cm_code_mstr.icd9cm_code_id"
        gacTransTS(59).Sql = sCmd


        ' From here on, the descriptions use the UPDATE...FROM join form, so only rows with a
        ' matching list item change and the rest stay null. Each statement has a single
        ' assignment, so the "~" passed to the converter separates nothing.
        sCmd = "UPDATE " & sTempTable1 & " " & _
           "SET uds_homeless_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".uds_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(60).Sql = sCmd

        sCmd = "UPDATE " & sTempTable1 & " " & _
           "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".uds_migrant_worker_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_migrant_worker_status' "
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(61).Sql = sCmd

        sCmd = "UPDATE " & sTempTable1 & " " & _
           "SET uds_language_barrier_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".uds_language_barrier_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_language_barrier' "
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(62).Sql = sCmd

        ' The payer name stands in as the primary medical coverage description, keyed by the UDS
        ' coverage id from slot 3.
        sCmd = "UPDATE " & sTempTable1 & " " & _
           "SET uds_primary_med_coverage_desc = pm.payer_name "
        ' When the SET_UP_DEFAULTS_PAYERS preference is on, only payers attached to the current
        ' practice (gcMisc.PracticeID) through practice_mstr_files type 'PY' qualify. Both
        ' branches skip payers whose delete_ind is 'Y'.
        If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.SET_UP_DEFAULTS_PAYERS, False) Then
            sCmd = sCmd & "FROM payer_mstr pm, practice_mstr_files pmf "
            sCmd = sCmd & "where pmf.practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and pmf.mstr_file_type = 'PY' and pmf.mstr_file_id = pm.payer_id and (delete_ind IS NULL or delete_ind <> 'Y') and " & sTempTable1 & ".uds_primary_med_coverage_id = pm.payer_id "
        Else
            sCmd = sCmd & "FROM payer_mstr pm "
            sCmd = sCmd & "where (delete_ind IS NULL or delete_ind <> 'Y') and " & sTempTable1 & ".uds_primary_med_coverage_id = pm.payer_id "
        End If
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(63).Sql = sCmd

        ' race_desc is produced per row by the database function fn_get_person_race. This is the
        ' only description here that does not come from a list or code table join.
        sCmd = "UPDATE " & sTempTable1 & " " & _
           "SET race_desc = dbo.fn_get_person_race(" & sTempTable1 & ".person_id)"
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(64).Sql = sCmd

        ' The ethnicity text comes from mstr_lists type 'ethnicity', keyed by the ethnicity_id
        ' that slot 3 copied from person.
        sCmd = "UPDATE " & sTempTable1 & " " & _
         "SET ethnicity_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".ethnicity_id = ml.mstr_list_item_id and ml.mstr_list_type = 'ethnicity' "
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(65).Sql = sCmd

        sCmd = "UPDATE " & sTempTable1 & " " & _
        "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".uds_tribal_affiliation_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_affiliation' "
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(66).Sql = sCmd

        sCmd = "UPDATE " & sTempTable1 & " " & _
           "SET uds_blood_quantum_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".uds_blood_quantum_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_blood_quantum' "
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(67).Sql = sCmd

        sCmd = "UPDATE " & sTempTable1 & " " & _
           "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_school_hlth_ctr' "
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(68).Sql = sCmd

        sCmd = "UPDATE " & sTempTable1 & " " & _
           "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(69).Sql = sCmd

        ' The veteran status is a code, not an id, so it is translated through code_tables type
        ' 'uds_veteran_status' rather than mstr_lists.
        sCmd = "UPDATE " & sTempTable1 & " " & _
           "SET uds_veteran_status_desc = ct.description FROM code_tables ct WHERE " & sTempTable1 & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status' "
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(70).Sql = sCmd

        ' The list type is spelled 'uds_decendancy'. It matches against the id that slot 3 copied
        ' from per.uds_decendancy_id.
        sCmd = "UPDATE " & sTempTable1 & " " & _
           "SET uds_descendancy_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".uds_descendancy_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_decendancy' "
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(71).Sql = sCmd

        sCmd = "UPDATE " & sTempTable1 & " " & _
                  "SET uds_ihs_elig_status_desc = ml.mstr_list_item_desc  FROM mstr_lists ml WHERE " & sTempTable1 & ".uds_ihs_elig_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ihs_elig_status' "
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(72).Sql = sCmd

        sCmd = "UPDATE " & sTempTable1 & " " & _
               "SET uds_tribal_class_desc = ml.mstr_list_item_desc  FROM mstr_lists ml WHERE " & sTempTable1 & ".uds_tribal_class_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_classification' "
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(73).Sql = sCmd


        sCmd = "UPDATE " & sTempTable1 & " " & _
            "SET community_code_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".community_code_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_community_code' "
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(74).Sql = sCmd


        ' The encounter-level homeless status shares the 'uds_homeless_status' list with the
        ' person-level status in slot 60. Its id comes from the encounter, copied by the INSERT.
        sCmd = "UPDATE " & sTempTable1 & " " & _
            "SET enc_homeless_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTable1 & ".enc_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(75).Sql = sCmd

        ' The dental provider's display text is provider_mstr.description, not the
        ' last/first/middle concatenation used for the other providers.
        sCmd = "UPDATE " & sTempTable1 & " " & _
           "SET primary_dental_prov_name = pm.description FROM provider_mstr pm WHERE " & sTempTable1 & ".primary_dental_prov_id = pm.provider_id and " & sTempTable1 & ".primary_dental_prov_id is not null "
        sCmd = gcODBC.OracleUpdateStatementConversion(sCmd, "~")
        gacTransTS(76).Sql = sCmd

        ' ud_demo11 to ud_demo14 use the join form instead of a scalar subquery. Since the
        ' descriptions start null, rows without a match end null either way. Each converted
        ' statement is stored directly into slots 77 to 80.
        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".ud_demo11 = ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml, practice p "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".ud_demo11_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo11' and " & sTempTable1 & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(77).Sql = gcODBC.OracleUpdateStatementConversion(sCmd, "~")


        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".ud_demo12 = ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml, practice p "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".ud_demo12_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo12' and " & sTempTable1 & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(78).Sql = gcODBC.OracleUpdateStatementConversion(sCmd, "~")


        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".ud_demo13 = ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml, practice p "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".ud_demo13_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo13' and " & sTempTable1 & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(79).Sql = gcODBC.OracleUpdateStatementConversion(sCmd, "~")

        sCmd = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".ud_demo14 = ml.mstr_list_item_desc "
        sCmd = sCmd & "FROM mstr_lists ml, practice p "
        sCmd = sCmd & "WHERE " & sTempTable1 & ".ud_demo14_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo14' and " & sTempTable1 & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(80).Sql = gcODBC.OracleUpdateStatementConversion(sCmd, "~")


        ' A new MITAREXTransType replaces any earlier gcTrans, and Init runs before any property
        ' is set. The final select reads only the temp table, under the alias f.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempTable1 & " f"
            ' The prefix f. appears on exactly the names whose column definitions use an
            ' f.-prefixed FilterColumn, such as f.closing_date and f.name. This keeps the selected
            ' name and the filter name spelled the same way.
            .Columns = "practice_name, " & _
                      "location_name, " & _
                      "location_subgrouping1_desc, " & _
                      "location_subgrouping2_desc, " & _
                      "enc_nbr, " & _
                      "begin_date_of_service, " & _
                      "end_date_of_service, " & _
                      "f.closing_date, " & _
                      "override_closing_date, " & _
                      "f.name, " & _
                      "f.address_line_1, " & _
                      "f.address_line_2, " & _
                      "f.city, " & _
                      "f.state, " & _
                      "f.zip, " & _
                      "f.country_id, " & _
                      "sex_desc, " & _
                      "ssn, " & _
                      "date_of_birth, " & _
                      "patient_age, " & _
                      "patient_age_unformatted, " & _
                      "patient_age_dos_unformatted, " & _
                      "med_rec_nbr, " & _
                      "phone, " & _
                      "day_phone, " & _
                      "guar_name, " & _
                      "guar_address_line_1, " & _
                      "guar_address_line_2, " & _
                      "guar_city, " & _
                      "guar_state, " & _
                      "guar_zip, " & _
                      "guar_country_id, " & _
                      "guar_sex, " & _
                      "guar_date_of_birth, " & _
                      "guar_age, " & _
                      "guar_phone, " & _
                      "guar_day_phone, " & _
                      "relation_desc, " & _
                      "patient_type_desc, " & _
                      "service_item_id, " & _
                      "service_item_description, " & _
                      "cpt4_code_id, " & _
                      "cpt4_description, " & _
                      "modifier_1, " & _
                      "modifier_2, " & _
                      "modifier_3, " & _
                      "modifier_4, " & _
                      "narrative, " & _
                      "icd9cm_code_id, " & _
                      "icd9cm_code_id_2, " & _
                      "icd9cm_code_id_3, " & _
                      "icd9cm_code_id_4, "
            ' The amount columns follow the descriptions: extended_amt, the cob amounts, the
            ' patient amount and the two adjustment amounts, which the column setup later
            ' subtotals.
            .Columns = .Columns & _
                      "icd9cm_code_desc, " & _
                      "icd9cm_code_desc_2, " & _
                      "icd9cm_code_desc_3, " & _
                      "icd9cm_code_desc_4, " & _
                      "notes, " & _
                      "override_ind, " & _
                      "unit_price, " & _
                       "extended_amt, " & _
                       "quantity, " & _
                       "cob1_amt, " & _
                       "cob2_amt, " & _
                       "cob3_amt, " & _
                       "pat_amt, " & _
                       "orig_aadj_amt, " & _
                       "new_aadj_amt, " & _
                      "quad_desc, " & _
                      "tooth_desc, " & _
                      "surface_description, " & _
                      "form_desc, " & _
                      "rvu1, " & _
                      "rvu1_total, " & _
                      "rvu2, " & _
                      "rvu2_total, " & _
                      "rvu3, " & _
                      "rvu3_total, " & _
                      "rvu4, " & _
                      "rvu4_total, " & _
                      "rvu5, " & _
                      "rvu5_total, " & _
                      "rvu6, " & _
                      "rvu6_total, " & _
                      "rvu7, " & _
                      "rvu7_total, " & _
                      "rvu8, " & _
                      "rvu8_total, " & _
                      "department_desc, " & _
                      "modality_desc, " & _
                      "component_desc, " & _
                      "place_of_service_desc, " & _
                      "revenue_code, " & _
                      "aftercare_days, " & _
                      "payer_name, " & _
                      "financial_class_desc, " & _
                      "attend_phys_name, " & _
                      "provider_subgrp1_desc, " & _
                      "provider_subgrp2_desc, " & _
                      "mid_first_name, " & _
                      "mid_middle_name, " & _
                      "mid_last_name, " & _
                      "admit_provider_name, " & _
                      "consult1_provider_name, " & _
                      "consult2_provider_name, " & _
                      "refer_provider_name, " & _
                      "chg_referring_name, " & _
                      "supervisor_provider_name, " & _
                      "facility_name, " & _
                      "status, " & _
                      "status_desc, " & _
                      "seq_nbr, " & _
                      "batch_info, " & _
                      "revenue_description, " & _
                      "value_code, " & _
                      "occur_code, " & _
                      "patient_status_desc, " & _
                      "patient_status_reason_desc, " & _
                      "outsource_ind, " & _
                      "outsource_date, " & _
                      "outsource_agency_desc, " & _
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
                      "aneth_base_unit, " & _
                      "aneth_start_time, " & _
                      "aneth_stop_time, " & _
                      "aneth_total_time, " & _
                      "aneth_alt_code, " & _
                      "f.create_timestamp, " & _
                      "f.created_by_desc, " & _
                      "f.modify_timestamp, " & _
                      "f.modified_by_desc, " & _
                     "source_type, " & _
                     "f.practice_id, " & _
                     "person_id, " & _
                     "source_id, "
            ' The four risk indicators set by slots 56 to 59 are appended as a separate piece.
            .Columns = .Columns & "diag1_riskadj_ind, diag2_riskadj_ind, diag3_riskadj_ind, diag4_riskadj_ind, "
            ' The hidden identifiers (practice_id, person_id, source_id) come before this UDS
            ' piece. The last piece ends without a trailing comma, so any new column added after
            ' it must bring its own separator.
            .Columns = .Columns & _
                     "uds_homeless_status_desc, " & _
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
                      "patient_age_in_months, " & _
                      "patient_age_in_months_on_dos "


            ' No fixed WHERE is set at this point. The ORDER BY keys match SortOrder 1 to 4 on the
            ' Prac Name, Loc Name, E/I and Sv It columns.
            .Where = Nothing
            .OrderBy = "order by practice_name, location_name, enc_nbr, service_item_id"
        End With

        'SETUP Column
        ReDim gacColumns(167)
        For lRow = 1 To UBound(gacColumns)
            gacColumns(lRow) = New MITAREXReportColumns
            gacColumns(lRow).FilterType = FilterTypeText
        Next lRow

        ' Columns fill from slot 1 upward in the order written here, and each block writes
        ' gacColumns(lCol) before moving on.
        lCol = 1

        'Prac Name
        With gacColumns(lCol)
            ' Practice name is the first sort key and breaks pages. It is the only column given
            ' FilterTypeFromColumn apart from Pat Age.
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = ColumnTypePracName
            .PageBreak = True
            .ColumnAlias = ColumnEnumPracName
            .FilterType = FilterTypeFromColumn
        End With
        lCol = lCol + 1

        'Loc Name
        With gacColumns(lCol)
            ' Location name is the second sort key and also breaks pages, so each
            ' practice/location pair starts a new page.
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = ColumnTypeLocName
            .PageBreak = True
            .ColumnAlias = ColumnEnumLocName
        End With
        lCol = lCol + 1

        'Loc Sub Grp 1 Name
        With gacColumns(lCol)
            ' The caption comes from MMGetLocationSubGrp1Name. SQLStatement "53" is the gacTransTS
            ' slot that fills location_subgrouping1_desc.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .SQLStatement = "53"
            .ColumnAlias = ColumnEnumLocSubGrp1Name
        End With
        lCol = lCol + 1

        'Loc Sub Grp 2 Name
        With gacColumns(lCol)
            ' The same scheme applies to the second location subgroup, which is filled by slot 54.
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = "54"
            .ColumnAlias = ColumnEnumLocSubGrp2Name
        End With
        lCol = lCol + 1

        'E/I
        With gacColumns(lCol)
            ' The encounter number is the third sort key and is filtered as a range. The twelve
            ' '#' placeholders format it as a plain integer without separators.
            .ColumnName = "E/I"
            .ColumnWidth = 36
            .ColumnAlign = ColumnAlignRight
            .FilterColumn = "enc_nbr"
            .SortOrder = 3
            .ColumnAlias = ColumnEnumEncounterNbr
            .FilterType = FilterTypeIDRangeText
            .ColumnFormat = "############"
        End With
        lCol = lCol + 1

        'Dt of Svc
        With gacColumns(lCol)
            ' The service dates are stored as char(8) text. FORMATCOLLABEL_DATE handles display
            ' and FilterTypeDate handles filtering.
            .ColumnName = "Dt of Svc"
            .ColumnWidth = 58
            .FilterColumn = "begin_date_of_service"
            .FormatCol = FORMATCOLLABEL_DATE
            .ColumnAlias = CustomColumnAliases.CA_BeginDateofService
            .FilterType = FilterTypeDate
        End With
        lCol = lCol + 1

        'End Dt of Svc
        With gacColumns(lCol)
            .ColumnName = "End Dt of Svc"
            .ColumnWidth = 0
            .FilterColumn = "end_date_of_service"
            .FormatCol = FORMATCOLLABEL_DATE
            .ColumnAlias = CustomColumnAliases.CA_EndDateOfService
            .FilterType = FilterTypeDate
        End With
        lCol = lCol + 1

        'Proc Dt
        With gacColumns(lCol)
            .ColumnName = "Proc Dt"
            .ColumnWidth = 0
            ' The filter name keeps the f. prefix so that it matches the select list in gcTrans.
            .FilterColumn = "f.closing_date"
            .FormatCol = FORMATCOLLABEL_DATE
            .ColumnAlias = ColumnEnumClosingDate
            .FilterType = FilterTypeDate
        End With
        lCol = lCol + 1

        'Ovr Proc Dt
        With gacColumns(lCol)
            .ColumnName = "Ovr Proc Dt"
            .ColumnWidth = 0
            .FilterType = FilterTypeDate
            .FilterColumn = "override_closing_date"
            .FormatCol = FORMATCOLLABEL_DATE
            .ColumnAlias = ColumnEnumOverrideClosingDate
        End With
        lCol = lCol + 1

        'Pat Name
        With gacColumns(lCol)
            ' The name shown is the last, first, middle string that slot 3 builds.
            .ColumnName = "Pat Name"
            .ColumnWidth = 106
            .FilterColumn = "f.name"
            .ColumnAlias = ColumnEnumPatientName
        End With
        lCol = lCol + 1

        'Addr 1
        With gacColumns(lCol)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "f.address_line_1"
            .ColumnAlias = ColumnEnumAddress1
        End With
        lCol = lCol + 1

        'Addr 2
        With gacColumns(lCol)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "f.address_line_2"
            .ColumnAlias = ColumnEnumAddress2
        End With
        lCol = lCol + 1

        'City
        With gacColumns(lCol)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "f.city"
            .FilterType = FilterTypeText
            .ColumnAlias = CustomColumnAliases.CA_City
        End With
        lCol = lCol + 1

        'State
        With gacColumns(lCol)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "f.state"
            .ColumnAlias = CustomColumnAliases.CA_State
        End With
        lCol = lCol + 1

        'Zip
        With gacColumns(lCol)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            ' Two columns are named here, zip and country, and FormatCol 75 is applied to the
            ' pair. The Guar Zip column uses the same arrangement.
            .FilterColumn = "f.zip, f.country_id"
            .FilterType = FilterTypeText
            .FormatCol = 75
            .ColumnAlias = CustomColumnAliases.CA_Zip
        End With
        lCol = lCol + 1

        'Gender Desc
        With gacColumns(lCol)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "sex_desc"
            .FilterType = FilterTypeText
            ' Slot 30 fills sex_desc.
            .SQLStatement = "30"
            .ColumnAlias = ColumnEnumGenderDesc
        End With
        lCol = lCol + 1

        'SSN
        With gacColumns(lCol)
            .ColumnName = "SSN"
            .ColumnWidth = 0
            .FilterColumn = "ssn"
            .ColumnAlias = ColumnEnumSSN
            .FormatCol = 7
        End With
        lCol = lCol + 1

        'Pat Age
        With gacColumns(lCol)
            ' patient_age holds the raw birth date. The display age comes from FORMATCOLLABEL_AGE,
            ' and the filter type is taken from the column itself.
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "patient_age"
            .FormatCol = FORMATCOLLABEL_AGE
            .ColumnAlias = CustomColumnAliases.CA_PatAge
            .FilterType = FilterTypeFromColumn
        End With
        lCol = lCol + 1

        'Pat Age In Years 
        With gacColumns(lCol)
            ' The integer ages computed in slot 3 are filtered as numeric ranges and
            ' right-aligned. This block uses today's date and the DOS blocks use the service date.
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted" 'Patient_age_in_years
            .FilterType = FilterTypeIDRangeText
            .ColumnAlign = ColumnAlignRight
            .ColumnAlias = CA_PatientAgeUnformatted_in_years
        End With
        lCol = lCol + 1

        'Pat Age In Months
        With gacColumns(lCol)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = FilterTypeIDRangeText
            .ColumnAlign = ColumnAlignRight
            .ColumnAlias = CA_PatientAgeInMonths
        End With
        lCol = lCol + 1

        'Pat Age In Years(DOS)
        With gacColumns(lCol)
            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_dos_unformatted" 'Patient_age_in_years
            .FilterType = FilterTypeIDRangeText
            .ColumnAlign = ColumnAlignRight
            .ColumnAlias = CustomColumnAliases.CA_PatAgeDOSyrs
        End With
        lCol = lCol + 1

        'Pat Age In Months(DOS)
        With gacColumns(lCol)
            .ColumnName = "Pat Age in Months (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months_on_dos"  'Patient_age_in_months_on_DOS 
            .FilterType = FilterTypeIDRangeText
            .ColumnAlign = ColumnAlignRight
            .ColumnAlias = CA_PatientAgeInMonthsOnDOS
        End With
        lCol = lCol + 1

        'Md Rc
        With gacColumns(lCol)
            ' The medical record number comes from the practice-specific patient row joined in
            ' slot 3.
            .ColumnName = "Md Rc"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            .FormatCol = 87
            .ColumnAlias = ColumnEnumMedRecNbr
        End With
        lCol = lCol + 1

        'Phone
        With gacColumns(lCol)
            ' FormatCol 5 is shared by every phone column here, both patient and guarantor.
            .ColumnName = "Phone"
            .ColumnWidth = 0
            .FilterColumn = "phone"
            .FormatCol = 5
            .ColumnAlias = ColumnEnumPhone
        End With
        lCol = lCol + 1

        'Day Phone
        With gacColumns(lCol)
            .ColumnName = "Day Phone"
            .ColumnWidth = 0
            .FilterColumn = "day_phone"
            .FormatCol = 5
            .ColumnAlias = ColumnEnumDayPhone
        End With
        lCol = lCol + 1

        'Guar Name
        With gacColumns(lCol)
            ' The guarantor name comes from slot 4 for guar_type 'P' or from slot 5 for 'E'.
            .ColumnName = "Guar Name"
            .ColumnWidth = 106
            .FilterColumn = "guar_name"
            .ColumnAlias = ColumnEnumGuarantorName
        End With
        lCol = lCol + 1

        'Guar Addr 1
        With gacColumns(lCol)
            .ColumnName = "Guar Addr 1"
            .ColumnWidth = 93
            .FilterColumn = "guar_address_line_1"
            .ColumnAlias = ColumnEnumGuarAddressLine1
        End With
        lCol = lCol + 1

        'Guar Addr 2
        With gacColumns(lCol)
            .ColumnName = "Guar Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "guar_address_line_2"
            .ColumnAlias = ColumnEnumGuarAddressLine2
        End With
        lCol = lCol + 1

        'Guar City
        With gacColumns(lCol)
            .ColumnName = "Guar City"
            .ColumnWidth = 93
            .FilterColumn = "guar_city"
            .FilterType = FilterTypeText
            .ColumnAlias = CustomColumnAliases.CA_GuarCity
        End With
        lCol = lCol + 1

        'Guar State
        With gacColumns(lCol)
            .ColumnName = "Guar State"
            .ColumnWidth = 60
            .FilterColumn = "guar_state"
            .ColumnAlias = ColumnEnumGuarState
        End With
        lCol = lCol + 1

        'Guar Zip
        With gacColumns(lCol)
            .ColumnName = "Guar Zip"
            .ColumnWidth = 60
            .FilterColumn = "guar_zip, guar_country_id"
            .FilterType = FilterTypeText
            .FormatCol = 75
            .ColumnAlias = CustomColumnAliases.CA_GuarantorZip
        End With
        lCol = lCol + 1

        'Guar Gender Desc
        With gacColumns(lCol)
            .ColumnName = "Guar Gender Desc"
            .ColumnWidth = 0
            ' This column reads the raw guar_sex code that slot 4 copies from person.
            .FilterColumn = "guar_sex"
            .FilterType = FilterTypeText
            .ColumnAlias = ColumnEnumGuarGenderDesc
        End With
        lCol = lCol + 1

        'Guar Birth Dt
        With gacColumns(lCol)
            .ColumnName = "Guar Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "guar_date_of_birth"
            .FormatCol = FORMATCOLLABEL_DATE
            .ColumnAlias = ColumnEnumGuarBirthDate
        End With
        lCol = lCol + 1

        'Guar Pat Age
        With gacColumns(lCol)
            ' Like Pat Age, this column holds a birth date and relies on FORMATCOLLABEL_AGE for
            ' display.
            .ColumnName = "Guar Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "guar_age"
            .FormatCol = FORMATCOLLABEL_AGE
            .ColumnAlias = CustomColumnAliases.CA_GuarPatAge
        End With
        lCol = lCol + 1

        'Guar Phone
        With gacColumns(lCol)
            .ColumnName = "Guar Phone"
            .ColumnWidth = 80
            .FilterColumn = "guar_phone"
            .FormatCol = 5
            .ColumnAlias = ColumnEnumGuarantorPhone
        End With
        lCol = lCol + 1

        'Guar Day Phone
        With gacColumns(lCol)
            .ColumnName = "Guar Day Phone"
            .ColumnWidth = 0
            .FilterColumn = "guar_day_phone"
            .FormatCol = 5
            .ColumnAlias = ColumnEnumGuarDayPhone
        End With
        lCol = lCol + 1

        'Relation
        With gacColumns(lCol)
            .ColumnName = "Relation"
            .ColumnWidth = 0
            .FilterColumn = "relation_desc"
            ' Two slots feed this column: 7 looks up the relationship and 8 stamps 'SELF'.
            .SQLStatement = "7,8"
            .ColumnAlias = ColumnEnumRelationship
        End With
        lCol = lCol + 1

        'Pat Type
        With gacColumns(lCol)
            .ColumnName = "Pat Type"
            .ColumnWidth = 0
            .FilterColumn = "patient_type_desc"
            ' Slot 24 fills patient_type_desc.
            .SQLStatement = "24"
            .ColumnAlias = ColumnEnumPatientType
            ' This increment sits inside the With block. With captured gacColumns(lCol) on entry,
            ' so the block's settings still go to Pat Type, and the next block moves on to the
            ' next slot.
            lCol = lCol + 1
        End With

        'Sv It
        With gacColumns(lCol)
            .ColumnName = "Sv It"
            .ColumnWidth = 36
            .FilterColumn = "service_item_id"
            ' Service item id is the fourth and last sort key in gcTrans.OrderBy.
            .SortOrder = 4
            .ColumnAlias = ColumnEnumServiceItemID
        End With
        lCol = lCol + 1

        'Sv It Desc
        With gacColumns(lCol)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 80
            .FilterColumn = "service_item_description"
            .ColumnAlias = ColumnEnumServiceItemDesc
        End With
        lCol = lCol + 1

        'CPT4
        With gacColumns(lCol)
            .ColumnName = "CPT4"
            .ColumnWidth = 0
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = CustomColumnAliases.CA_CPT
        End With
        lCol = lCol + 1

        'CPT4 Desc
        With gacColumns(lCol)
            .ColumnName = "CPT4 Desc"
            .ColumnWidth = 0
            .FilterColumn = "cpt4_description"
            ' Slot 6 fills the CPT4 description.
            .SQLStatement = "6"
            .ColumnAlias = ColumnEnumCPT4Desc
        End With
        lCol = lCol + 1

        'Mod 1
        With gacColumns(lCol)
            .ColumnName = "Mod 1"
            .ColumnWidth = 0
            .FilterColumn = "modifier_1"
            .ColumnAlias = ColumnEnumModifier1
        End With
        lCol = lCol + 1

        'Mod 2
        With gacColumns(lCol)
            .ColumnName = "Mod 2"
            .ColumnWidth = 0
            .FilterColumn = "modifier_2"
            .ColumnAlias = ColumnEnumModifier2
        End With
        lCol = lCol + 1

        'Mod 3
        With gacColumns(lCol)
            .ColumnName = "Mod 3"
            .ColumnWidth = 0
            .FilterColumn = "modifier_3"
            .ColumnAlias = ColumnEnumModifier3
        End With
        lCol = lCol + 1

        'Mod 4
        With gacColumns(lCol)
            .ColumnName = "Mod 4"
            .ColumnWidth = 0
            .FilterColumn = "modifier_4"
            .ColumnAlias = ColumnEnumModifier4
        End With
        lCol = lCol + 1

        'Narrative
        With gacColumns(lCol)
            .ColumnName = "Narrative"
            .ColumnWidth = 0
            .FilterColumn = "narrative"
            .ColumnAlias = CustomColumnAliases.CA_Narrative
        End With
        lCol = lCol + 1

        'Diag 1
        With gacColumns(lCol)
            .ColumnName = "Diag 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id"
            .ColumnAlias = ColumnEnumDiag1
        End With
        lCol = lCol + 1

        'Diag 2
        With gacColumns(lCol)
            .ColumnName = "Diag 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_2"
            .ColumnAlias = ColumnEnumDiag2
        End With
        lCol = lCol + 1

        'Diag 3
        With gacColumns(lCol)
            .ColumnName = "Diag 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_3"
            .ColumnAlias = ColumnEnumDiag3
        End With
        lCol = lCol + 1

        'Diag 4
        With gacColumns(lCol)
            .ColumnName = "Diag 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_4"
            .ColumnAlias = ColumnEnumDiag4
        End With
        lCol = lCol + 1

        'Diag Desc 1
        With gacColumns(lCol)
            .ColumnName = "Diag Desc 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc"
            .ColumnAlias = CustomColumnAliases.CA_DiagDesc1
        End With
        lCol = lCol + 1

        'Diag Desc 2
        With gacColumns(lCol)
            .ColumnName = "Diag Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_2"
            .ColumnAlias = CustomColumnAliases.CA_DiagDesc2
        End With
        lCol = lCol + 1

        'Diag Desc 3
        With gacColumns(lCol)
            .ColumnName = "Diag Desc 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_3"
            .ColumnAlias = CustomColumnAliases.CA_DiagDesc3
        End With
        lCol = lCol + 1

        'Diag Desc 4
        With gacColumns(lCol)
            .ColumnName = "Diag Desc 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_4"
            .ColumnAlias = CustomColumnAliases.CA_DiagDesc4
        End With
        lCol = lCol + 1

        'Notes
        With gacColumns(lCol)
            .ColumnName = "Notes"
            .ColumnWidth = 0
            .FilterColumn = "notes"
            .ColumnAlias = CustomColumnAliases.CA_Notes
        End With
        lCol = lCol + 1

        'Ovr
        With gacColumns(lCol)
            .ColumnName = "Ovr"
            .ColumnWidth = 0
            .FilterColumn = "override_ind"
            ' FormatCol 45 is used for every single-character indicator column: override,
            ' outsource, risk adjust and consent to treat.
            .FormatCol = 45
            .ColumnAlias = CustomColumnAliases.CA_Override_Ind
        End With

        lCol = lCol + 1

        'Unit Price
        With gacColumns(lCol)
            .ColumnName = "Unit Price"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .FilterType = FilterTypeCurrency
            .FilterColumn = "unit_price"
            .ColumnAlias = ColumnEnumUnitPrice
        End With

        lCol = lCol + 1

        'Chg Amt
        With gacColumns(lCol)
            ' The charge amount is summed for both subtotals and the report total. Because the
            ' INSERT applies isnull, a charge with no amount adds 0.
            .ColumnName = "Chg Amt"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterColumn = "extended_amt"
            .FilterType = FilterTypeCurrency
            .ColumnAlias = ColumnEnumExtendedAmt

        End With

        lCol = lCol + 1

        'Count
        With gacColumns(lCol)
            ' Quantity is summed like an amount and filtered as a numeric range.
            .ColumnName = "Count"
            .ColumnWidth = 27
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterType = FilterTypeIDRangeText
            .FilterColumn = "quantity"
            .ColumnAlias = ColumnEnumQuantity
        End With

        lCol = lCol + 1

        'Ins1 Amt
        With gacColumns(lCol)
            ' The first insurer amount is copied from c.cob1_amt. It is subtotalled and totalled
            ' the same way as the charge amount.
            .ColumnName = "Ins1 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterType = FilterTypeCurrency
            .FilterColumn = "cob1_amt"
            .ColumnAlias = ColumnEnumCob1Amt
        End With
        lCol = lCol + 1

        'Ins2 Amt
        With gacColumns(lCol)
            .ColumnName = "Ins2 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterType = FilterTypeCurrency
            .FilterColumn = "cob2_amt"
            .ColumnAlias = ColumnEnumCob2Amt
        End With
        lCol = lCol + 1

        'Ins3 Amt
        With gacColumns(lCol)
            .ColumnName = "Ins3 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterType = FilterTypeCurrency
            .FilterColumn = "cob3_amt"
            .ColumnAlias = ColumnEnumCob3Amt
        End With
        lCol = lCol + 1

        'Pat Amt
        With gacColumns(lCol)
            .ColumnName = "Pat Amt"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterType = FilterTypeCurrency
            .FilterColumn = "pat_amt"
            .ColumnAlias = ColumnEnumPatAmt
        End With
        lCol = lCol + 1

        'Orig Adj Amt
        With gacColumns(lCol)
            ' The two adjustment amounts are totalled side by side, and each is filtered as
            ' currency.
            .ColumnName = "Orig Adj Amt"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterType = FilterTypeCurrency
            .FilterColumn = "orig_aadj_amt"
            .ColumnAlias = CA_OrigAAdjAmt
        End With
        lCol = lCol + 1

        'New Adj Amt
        With gacColumns(lCol)
            .ColumnName = "New Adj Amt"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterType = FilterTypeCurrency
            .FilterColumn = "new_aadj_amt"
            .ColumnAlias = CA_NewAAdjAmt
        End With
        lCol = lCol + 1


        'Quad
        With gacColumns(lCol)
            .ColumnName = "Quad"
            .ColumnWidth = 0
            .FilterColumn = "quad_desc"
            .SQLStatement = "47"
            .ColumnAlias = ColumnEnumQuad
        End With
        lCol = lCol + 1

        'Tooth
        With gacColumns(lCol)
            .ColumnName = "Tooth"
            .ColumnWidth = 0
            .FilterColumn = "tooth_desc"
            .SQLStatement = "48"
            .ColumnAlias = ColumnEnumTooth
        End With
        lCol = lCol + 1

        'Surface
        With gacColumns(lCol)
            .ColumnName = "Surface"
            .ColumnWidth = 0
            .FilterColumn = "surface_description"
            .ColumnAlias = ColumnEnumSurface
        End With
        lCol = lCol + 1

        'Form
        With gacColumns(lCol)
            .ColumnName = "Form"
            .ColumnWidth = 0
            .FilterColumn = "form_desc"
            .SQLStatement = "49"
            .ColumnAlias = ColumnEnumForm
        End With
        lCol = lCol + 1

        'RVU 1
        With gacColumns(lCol)
            ' A missing SIM label (Nothing or zero-length, which VB string comparison treats the
            ' same) falls back to the fixed caption "RVU 1".
            .ColumnName = IIf(vSIMLabels(1) <> Nothing, vSIMLabels(1), "RVU 1")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .FilterColumn = "rvu1"
            .ColumnFormat = "#.#0"
            .ColumnAlias = ColumnEnumRVU1
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1

        'RVU Total 1
        With gacColumns(lCol)
            ' The total column reuses the same label with " Total" appended. Read as a .NET custom
            ' format, "#,##0.00;-#,##0.00" shows 1234.5 as 1,234.50 and -1234.5 as -1,234.50.
            .ColumnName = IIf(vSIMLabels(1) <> Nothing, vSIMLabels(1) & " Total", "RVU Total 1")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterColumn = "rvu1_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = ColumnEnumRVUTotal1
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1


        'RVU 2
        With gacColumns(lCol)
            ' This pairs label 2 with rvu2, following the same caption fallback as RVU 1.
            .ColumnName = IIf(vSIMLabels(2) <> Nothing, vSIMLabels(2), "RVU 2")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .FilterColumn = "rvu2"
            .ColumnFormat = "#.#0"
            .ColumnAlias = ColumnEnumRVU2
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1

        'RVU Total 2
        With gacColumns(lCol)
            .ColumnName = IIf(vSIMLabels(2) <> Nothing, vSIMLabels(2) & " Total", "RVU Total 2")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterColumn = "rvu2_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = ColumnEnumRVUTotal2
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1


        'RVU 3
        With gacColumns(lCol)
            .ColumnName = IIf(vSIMLabels(3) <> Nothing, vSIMLabels(3), "RVU 3")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .FilterColumn = "rvu3"
            .ColumnFormat = "#.#0"
            .ColumnAlias = ColumnEnumRVU3
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1

        'RVU Total 3
        With gacColumns(lCol)
            .ColumnName = IIf(vSIMLabels(3) <> Nothing, vSIMLabels(3) & " Total", "RVU Total 3")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterColumn = "rvu3_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = ColumnEnumRVUTotal3
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1

        'RVU 4
        With gacColumns(lCol)
            ' RVU 4 uses label index 4. Every RVU pair reads the label array at its own number, up
            ' to 8.
            .ColumnName = IIf(vSIMLabels(4) <> Nothing, vSIMLabels(4), "RVU 4")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .FilterColumn = "rvu4"
            .ColumnFormat = "#.#0"
            .ColumnAlias = ColumnEnumRVU4
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1


        'RVU Total 4
        With gacColumns(lCol)
            .ColumnName = IIf(vSIMLabels(4) <> Nothing, vSIMLabels(4) & " Total", "RVU Total 4")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterColumn = "rvu4_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = ColumnEnumRVUTotal4
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1

        'RVU 5
        With gacColumns(lCol)
            .ColumnName = IIf(vSIMLabels(5) <> Nothing, vSIMLabels(5), "RVU 5")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .FilterColumn = "rvu5"
            .ColumnFormat = "#.#0"
            .ColumnAlias = ColumnEnumRVU5
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1

        'RVU Total 5
        With gacColumns(lCol)
            .ColumnName = IIf(vSIMLabels(5) <> Nothing, vSIMLabels(5) & " Total", "RVU Total 5")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterColumn = "rvu5_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = ColumnEnumRVUTotal5
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1

        'RVU 6
        With gacColumns(lCol)
            .ColumnName = IIf(vSIMLabels(6) <> Nothing, vSIMLabels(6), "RVU 6")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .FilterColumn = "rvu6"
            .ColumnFormat = "#.#0"
            .ColumnAlias = ColumnEnumRVU6
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1

        'RVU Total 6
        With gacColumns(lCol)
            .ColumnName = IIf(vSIMLabels(6) <> Nothing, vSIMLabels(6) & " Total", "RVU Total 6")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterColumn = "rvu6_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = ColumnEnumRVUTotal6
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1

        'RVU 7
        With gacColumns(lCol)
            .ColumnName = IIf(vSIMLabels(7) <> Nothing, vSIMLabels(7), "RVU 7")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .FilterColumn = "rvu7"
            .ColumnFormat = "#.#0"
            .ColumnAlias = ColumnEnumRVU7
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1

        'RVU Total 7
        With gacColumns(lCol)
            .ColumnName = IIf(vSIMLabels(7) <> Nothing, vSIMLabels(7) & " Total", "RVU Total 7")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterColumn = "rvu7_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = ColumnEnumRVUTotal7
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1


        'RVU 8
        With gacColumns(lCol)
            ' RVU 8 reads vSIMLabels(8), the highest index the label array must hold.
            .ColumnName = IIf(vSIMLabels(8) <> Nothing, vSIMLabels(8), "RVU 8")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .FilterColumn = "rvu8"
            .ColumnFormat = "#.#0"
            .ColumnAlias = ColumnEnumRVU8
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1

        'RVU Total 8
        With gacColumns(lCol)
            .ColumnName = IIf(vSIMLabels(8) <> Nothing, vSIMLabels(8) & " Total", "RVU Total 8")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignRight
            .SubTotal = True
            .SubTotalType = SumColumn
            .ReportTotal = True
            .ReportTotalType = SumColumn
            .FilterColumn = "rvu8_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = ColumnEnumRVUTotal8
            .FilterType = FilterTypeNumeric
        End With
        lCol = lCol + 1

        'Department
        With gacColumns(lCol)
            .ColumnName = "Department"
            .ColumnWidth = 0
            .FilterColumn = "department_desc"
            ' The SQLStatement numbers on this and the next blocks (27, 28, 26, 15 and 25) match
            ' the slots that fill each description.
            .SQLStatement = "27"
            .ColumnAlias = ColumnEnumDepartment
        End With
        lCol = lCol + 1

        'Modality
        With gacColumns(lCol)
            .ColumnName = "Modality"
            .ColumnWidth = 0
            .FilterColumn = "modality_desc"
            .SQLStatement = "28"
            .ColumnAlias = ColumnEnumModality
        End With
        lCol = lCol + 1

        'Component
        With gacColumns(lCol)
            .ColumnName = "Component"
            .ColumnWidth = 0
            .FilterColumn = "component_desc"
            .SQLStatement = "26"
            .ColumnAlias = ColumnEnumComponent
        End With
        lCol = lCol + 1

        'Place Of Serv
        With gacColumns(lCol)
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_desc"
            .SQLStatement = "15,25"
            .ColumnAlias = ColumnEnumPlaceOfService
        End With
        lCol = lCol + 1

        'Rv Cd
        With gacColumns(lCol)
            .ColumnName = "Rv Cd"
            .ColumnWidth = 0
            .FilterColumn = "revenue_code"
            .ColumnAlias = ColumnEnumRevenueCode
        End With
        lCol = lCol + 1

        'Aft Care
        With gacColumns(lCol)
            .ColumnName = "Aft Care"
            .ColumnWidth = 0
            .FilterColumn = "aftercare_days"
            .ColumnAlign = ColumnAlignRight
            .ColumnAlias = ColumnEnumAfterCareDays
            .FilterType = FilterTypeIDRangeText
        End With
        lCol = lCol + 1

        'Payer Name
        With gacColumns(lCol)
            .ColumnName = "Payer Name"
            .ColumnWidth = 0
            .FilterColumn = "payer_name"
            ' Slot 9 holds the payer name lookup.
            .SQLStatement = "9"
            .ColumnAlias = ColumnEnumPayerName
        End With
        lCol = lCol + 1

        'Fin Class
        With gacColumns(lCol)
            .ColumnName = "Fin Class"
            .ColumnWidth = 0
            .FilterColumn = "financial_class_desc"
            .SQLStatement = "10"
            .ColumnAlias = ColumnEnumFinancialClass
        End With
        lCol = lCol + 1

        'Rendering
        With gacColumns(lCol)
            .ColumnName = "Rendering"
            .ColumnWidth = 0
            .FilterColumn = "attend_phys_name"
            .ColumnAlias = ColumnEnumAttendingPhysName
        End With
        lCol = lCol + 1

        'Prov Sub 1
        With gacColumns(lCol)
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .SQLStatement = "31"
            .ColumnAlias = CustomColumnAliases.CA_ProviderSubGrp1
        End With
        lCol = lCol + 1

        'Prov Sub 2
        With gacColumns(lCol)
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .SQLStatement = "32"
            .ColumnAlias = CustomColumnAliases.CA_ProviderSubGrp2
        End With
        lCol = lCol + 1


        'Addtl Prov
        With gacColumns(lCol)
            ' The caption comes from the practice preference ADDITIONAL_PROVIDER_DESCRIPTION,
            ' falling back to "Addtl Prov". The filter lists the name as last, first, middle,
            ' while SQLColumn lists it as first, middle, last.
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.ADDITIONAL_PROVIDER_DESCRIPTION, False) <> Nothing, gcODBC.GetPracticePref(PreferenceKeyID.ADDITIONAL_PROVIDER_DESCRIPTION, False), "Addtl Prov")
            .ColumnWidth = 0
            .FilterColumn = "mid_last_name, mid_first_name, mid_middle_name"
            .SQLColumn = "mid_first_name, mid_middle_name, mid_last_name"
            .FormatCol = 16
            .SQLStatement = "29"
            .ColumnAlias = ColumnEnumMidName
        End With
        lCol = lCol + 1

        'Admitting
        With gacColumns(lCol)
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "admit_provider_name"
            ' The provider name columns from here to Supervisor each point to the slot that
            ' rebuilds their name: 20, 21, 22, 13, 14 and 23.
            .SQLStatement = "20"
            .ColumnAlias = ColumnEnumAdmitProviderName
        End With
        lCol = lCol + 1

        'Fst Consult
        With gacColumns(lCol)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult1_provider_name"
            .SQLStatement = "21"
            .ColumnAlias = ColumnEnumConsultProviderName
        End With
        lCol = lCol + 1

        'Sec Consult
        With gacColumns(lCol)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult2_provider_name"
            .SQLStatement = "22"
            .ColumnAlias = ColumnEnumConsult2ProviderName
        End With
        lCol = lCol + 1

        'Referring 
        With gacColumns(lCol)
            .ColumnName = "Referring"
            .ColumnWidth = 0
            .FilterColumn = "refer_provider_name"
            .SQLStatement = "13"
            .ColumnAlias = ColumnEnumReferProviderName
        End With
        lCol = lCol + 1

        'Chg Referring
        With gacColumns(lCol)
            .ColumnName = "Chg Referring"
            .ColumnWidth = 0
            .FilterColumn = "chg_referring_name"
            .SQLStatement = "14"
            .ColumnAlias = ColumnEnumChgReferringName
        End With
        lCol = lCol + 1

        'Supervisor
        With gacColumns(lCol)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "supervisor_provider_name"
            .SQLStatement = "23"
            .ColumnAlias = ColumnEnumSupProviderName
        End With
        lCol = lCol + 1

        'Facility
        With gacColumns(lCol)
            .ColumnName = "Facility"
            .ColumnWidth = 0
            ' The facility name is filled by slot 52 through GetUpdateForFacility.
            .FilterColumn = "facility_name"
            .ColumnAlias = CustomColumnAliases.CA_FacilityID
        End With
        lCol = lCol + 1

        'Sts
        With gacColumns(lCol)
            .ColumnName = "Sts"
            .ColumnWidth = 0
            .FilterColumn = "status"
            .ColumnAlias = ColumnEnumStatus
        End With
        lCol = lCol + 1

        'Status
        With gacColumns(lCol)
            .ColumnName = "Status"
            .ColumnWidth = 0
            .FilterColumn = "status_desc"
            ' Slot 16 fills status_desc; the Sts column just before shows the raw code.
            .SQLStatement = "16"
            .ColumnAlias = ColumnEnumStatusDesc
        End With
        lCol = lCol + 1

        'Seq#
        With gacColumns(lCol)
            .ColumnName = "Seq#"
            .ColumnWidth = 0
            .FilterColumn = "seq_nbr"
            .ColumnAlias = ColumnEnumSeq
            .FilterType = FilterTypeIDRangeText
        End With
        lCol = lCol + 1

        'Bt Info
        With gacColumns(lCol)
            .ColumnName = "Bt Info"
            .ColumnWidth = 0
            .FilterColumn = "batch_info"
            .ColumnAlias = ColumnEnumBatchInfo
        End With
        lCol = lCol + 1

        'RV Desc
        With gacColumns(lCol)
            .ColumnName = "RV Desc"
            .ColumnWidth = 0
            .FilterColumn = "revenue_description"
            .ColumnAlias = ColumnEnumRevDesc
        End With
        lCol = lCol + 1

        'Value Code
        With gacColumns(lCol)
            .ColumnName = "Value Code"
            .ColumnWidth = 0
            .FilterColumn = "value_code"
            .ColumnAlias = ColumnEnumValueCode
        End With
        lCol = lCol + 1

        'Occur Code
        With gacColumns(lCol)
            .ColumnName = "Occur Code"
            .ColumnWidth = 0
            .FilterColumn = "occur_code"
            .ColumnAlias = ColumnEnumOccurCode
        End With
        lCol = lCol + 1

        'Pat Sts
        With gacColumns(lCol)
            .ColumnName = "Pat Sts"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_desc"
            ' Slots 34 and 35 fill the patient status description and reason.
            .SQLStatement = "34"
            .ColumnAlias = ColumnEnumPatientStatusDesc
        End With
        lCol = lCol + 1

        'Pat Sts Rsn
        With gacColumns(lCol)
            .ColumnName = "Pat Sts Rsn"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_reason_desc"
            .SQLStatement = "35"
            .ColumnAlias = ColumnEnumPatientStatusReasonDesc
        End With
        lCol = lCol + 1

        'Out
        With gacColumns(lCol)
            .ColumnName = "Out"
            .ColumnWidth = 0
            .FilterColumn = "outsource_ind"
            .FormatCol = 45
            .ColumnAlias = ColumnEnumOutsourceInd
        End With
        lCol = lCol + 1

        'Out Dt
        With gacColumns(lCol)
            .ColumnName = "Out Dt"
            .ColumnWidth = 0
            .FilterColumn = "outsource_date"
            .FormatCol = FORMATCOLLABEL_DATE
            .ColumnAlias = ColumnEnumOutsourceDate
            .FilterType = FilterTypeDate
        End With
        lCol = lCol + 1

        'Out Agency
        With gacColumns(lCol)
            .ColumnName = "Out Agency"
            .ColumnWidth = 0
            .FilterColumn = "outsource_agency_desc"
            .SQLStatement = "55"
            .ColumnAlias = ColumnEnumOutsourceAgencyId
        End With
        lCol = lCol + 1

        'Ud_demo1
        With gacColumns(lCol)
            ' When the enterprise has a label for this demographic, the caption uses it and the
            ' width is 0. Otherwise the caption is the raw column name and the width is -1. The
            ' same pattern runs through ud_demo10.
            sExtension = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO1_DESC, False) 'PPP-1549
            .ColumnName = IIf(sExtension <> Nothing, sExtension, "ud_demo1")
            .ColumnWidth = IIf(sExtension <> Nothing, 0, CShort(-1))
            .FilterColumn = "ud_demo1"
            .SQLStatement = "37"
            .ColumnAlias = ColumnEnumUDdemo1Desc
        End With
        lCol = lCol + 1

        'Ud_demo2
        With gacColumns(lCol)
            sExtension = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO2_DESC, False) 'PPP-1549
            .ColumnName = IIf(sExtension <> Nothing, sExtension, "ud_demo2")
            .ColumnWidth = IIf(sExtension <> Nothing, 0, CShort(-1))
            .FilterColumn = "ud_demo2"
            .SQLStatement = "38"
            .ColumnAlias = ColumnEnumUDdemo2Desc
        End With
        lCol = lCol + 1

        'Ud_demo3
        With gacColumns(lCol)
            sExtension = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO3_DESC, False) 'PPP-1549
            .ColumnName = IIf(sExtension <> Nothing, sExtension, "ud_demo3")
            .ColumnWidth = IIf(sExtension <> Nothing, 0, CShort(-1))
            .FilterColumn = "ud_demo3"
            .SQLStatement = "39"
            .ColumnAlias = ColumnEnumUDdemo3Desc
        End With
        lCol = lCol + 1

        'Ud_demo4
        With gacColumns(lCol)
            sExtension = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO4_DESC, False) 'PPP-1549
            .ColumnName = IIf(sExtension <> Nothing, sExtension, "ud_demo4")
            .ColumnWidth = IIf(sExtension <> Nothing, 0, CShort(-1))
            .FilterColumn = "ud_demo4"
            .SQLStatement = "40"
            .ColumnAlias = ColumnEnumUDdemo4Desc
        End With
        lCol = lCol + 1

        'Ud_demo5
        'PPP-1549
        With gacColumns(lCol)
            sExtension = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO5_DESC, False)
            .ColumnName = IIf(sExtension <> Nothing, sExtension, "ud_demo5")
            .ColumnWidth = IIf(sExtension <> Nothing, 0, CShort(-1))
            .FilterColumn = "ud_demo5"
            .SQLStatement = "41"
            .ColumnAlias = ColumnEnumUDdemo5Desc
        End With
        lCol = lCol + 1

        'Ud_demo6
        'PPP-1549
        With gacColumns(lCol)
            sExtension = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO6_DESC, False)
            .ColumnName = IIf(sExtension <> Nothing, sExtension, "ud_demo6")
            .ColumnWidth = IIf(sExtension <> Nothing, 0, CShort(-1))
            .FilterColumn = "ud_demo6"
            .SQLStatement = "42"
            .ColumnAlias = ColumnEnumUDdemo6Desc
        End With
        lCol = lCol + 1

        'Ud_demo7
        'PPP-1549
        With gacColumns(lCol)
            sExtension = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO7_DESC, False)
            .ColumnName = IIf(sExtension <> Nothing, sExtension, "ud_demo7")
            .ColumnWidth = IIf(sExtension <> Nothing, 0, CShort(-1))
            .FilterColumn = "ud_demo7"
            .SQLStatement = "43"
            .ColumnAlias = ColumnEnumUDdemo7Desc
        End With
        lCol = lCol + 1

        'Ud_demo8
        With gacColumns(lCol)
            sExtension = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO8_DESC, False) 'PPP-1549
            .ColumnName = IIf(sExtension <> Nothing, sExtension, "ud_demo8")
            .ColumnWidth = IIf(sExtension <> Nothing, 0, CShort(-1))
            .FilterColumn = "ud_demo8"
            .SQLStatement = "44"
            .ColumnAlias = ColumnEnumUDdemo8Desc
        End With
        lCol = lCol + 1

        'Ud_demo9
        ' PPP-1549
        With gacColumns(lCol)
            sExtension = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO9_DESC, False)
            .ColumnName = IIf(sExtension <> Nothing, sExtension, "ud_demo9")
            .ColumnWidth = IIf(sExtension <> Nothing, 0, CShort(-1))
            .FilterColumn = "ud_demo9"
            .SQLStatement = "45"
            .ColumnAlias = ColumnEnumUDdemo9Desc
        End With
        lCol = lCol + 1

        'Ud_demo10
        With gacColumns(lCol)
            sExtension = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO10_DESC, False) 'PPP-1549
            .ColumnName = IIf(sExtension <> Nothing, sExtension, "ud_demo10")
            .ColumnWidth = IIf(sExtension <> Nothing, 0, CShort(-1))
            .FilterColumn = "ud_demo10"
            .SQLStatement = "46"
            .ColumnAlias = ColumnEnumUDdemo10Desc
        End With

        lCol = lCol + 1

        'Ud_demo11
        With gacColumns(lCol)
            sExtension = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO11_DESC, False)
            ' From ud_demo11 onward, the label is trimmed before the test, so a label made only of
            ' spaces counts as absent. The blocks for 1 to 10 have no such trim.
            .ColumnName = IIf(Trim(sExtension) <> Nothing, sExtension, "ud_demo11")
            .ColumnWidth = IIf(Trim(sExtension) <> Nothing, 0, CShort(-1))
            .FilterColumn = "ud_demo11"
            ' Slots 77 to 80 fill ud_demo11 to ud_demo14.
            .SQLStatement = "77"
            .ColumnAlias = CA_ud_demo11_desc
        End With
        lCol = lCol + 1

        'Ud_demo12
        With gacColumns(lCol)
            sExtension = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO12_DESC, False)
            .ColumnName = IIf(Trim(sExtension) <> Nothing, sExtension, "ud_demo12")
            .ColumnWidth = IIf(Trim(sExtension) <> Nothing, 0, CShort(-1))
            .FilterColumn = "ud_demo12"
            .SQLStatement = "78"
            .ColumnAlias = CA_ud_demo12_desc
        End With
        lCol = lCol + 1

        'Ud_demo13
        With gacColumns(lCol)
            sExtension = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO13_DESC, False)
            .ColumnName = IIf(Trim(sExtension) <> Nothing, sExtension, "ud_demo13")
            .ColumnWidth = IIf(Trim(sExtension) <> Nothing, 0, CShort(-1))
            .FilterColumn = "ud_demo13"
            .SQLStatement = "79"
            .ColumnAlias = CA_ud_demo13_desc
        End With
        lCol = lCol + 1

        'Ud_demo14
        With gacColumns(lCol)
            sExtension = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO14_DESC, False)
            .ColumnName = IIf(Trim(sExtension) <> Nothing, sExtension, "ud_demo14")
            .ColumnWidth = IIf(Trim(sExtension) <> Nothing, 0, CShort(-1))
            .FilterColumn = "ud_demo14"
            .SQLStatement = "80"
            .ColumnAlias = CA_ud_demo14_desc
        End With
        lCol = lCol + 1

        'Base Unit
        With gacColumns(lCol)
            .ColumnName = "Base Unit"
            .ColumnWidth = 0
            .FilterColumn = "aneth_base_unit"
            .ColumnAlias = CustomColumnAliases.CA_Base_Unit
        End With

        lCol = lCol + 1

        'Beg Tm
        With gacColumns(lCol)
            .ColumnName = "Beg Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_start_time"
            .ColumnAlias = CustomColumnAliases.CA_Start_Time
        End With

        lCol = lCol + 1

        'End Tm
        With gacColumns(lCol)
            .ColumnName = "End Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_stop_time"
            .ColumnAlias = CustomColumnAliases.CA_Stop_Time
        End With

        lCol = lCol + 1

        'Tot Tm
        With gacColumns(lCol)
            .ColumnName = "Tot Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_total_time"
            .FilterType = FilterTypeNumeric
            .ColumnAlias = CustomColumnAliases.CA_Aneth_Total_Time
        End With

        lCol = lCol + 1

        'Anesthesia Alt Code
        With gacColumns(lCol)
            .ColumnName = "Anesthesia Alt Code"
            .ColumnWidth = 0
            .FilterColumn = "aneth_alt_code"
            .ColumnAlias = CustomColumnAliases.CA_Aneth_Alt_Code
        End With

        lCol = lCol + 1


        'Crt Dt
        With gacColumns(lCol)
            ' The created and modified timestamps use date-time formatting and filtering rather
            ' than the plain date type.
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "f.create_timestamp"
            .FormatCol = FORMATCOLLABEL_DATETIME
            .ColumnAlias = ColumnEnumCreateTimestamp
            .FilterType = FilterTypeDateTime
        End With
        lCol = lCol + 1

        'Created By
        With gacColumns(lCol)
            .ColumnName = "Created By"
            .ColumnWidth = 0
            .FilterColumn = "f.created_by_desc"
            ' Slots 17 and 18 hold the user-name lookups for Created By and Modified By.
            .SQLStatement = "17"
            .ColumnAlias = ColumnEnumCreatedBy
        End With
        lCol = lCol + 1

        'Mod Dt
        With gacColumns(lCol)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "f.modify_timestamp"
            .FormatCol = FORMATCOLLABEL_DATETIME
            .ColumnAlias = ColumnEnumModifyTimestamp
            .FilterType = FilterTypeDateTime
        End With
        lCol = lCol + 1

        'Modified By
        With gacColumns(lCol)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "f.modified_by_desc"
            .SQLStatement = "18"
            .ColumnAlias = ColumnEnumMdByUserId
        End With
        lCol = lCol + 1

        'Source Type
        With gacColumns(lCol)
            .ColumnName = "Source Type"
            ' The hidden identifier columns from here on have width -1 and their own column types;
            ' the source id column is also a drill column.
            .ColumnWidth = -1
            .ColumnType = ColumnTypeSourceType
            .FilterColumn = "source_type"
            .ColumnAlias = CustomColumnAliases.CA_SourceType
        End With
        lCol = lCol + 1

        'Prac ID 
        With gacColumns(lCol)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .ColumnType = ColumnTypePracID
            .FilterColumn = "f.practice_id"
            .ColumnAlias = ColumnEnumPracticeID
        End With
        lCol = lCol + 1

        'PersonID'g2666
        With gacColumns(lCol)
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            .ColumnType = ColumnTypePatientID
            .FilterColumn = "person_id"
            .ColumnAlias = ColumnEnumPatientID
        End With
        lCol = lCol + 1

        'SourceID (Hidden)
        With gacColumns(lCol)
            .ColumnName = "SourceID (Hidden)"
            .ColumnWidth = -1
            .DrillColumn = True
            .ColumnType = ColumnTypeSourceId
            .FilterColumn = "source_id"
            ' This increment is also inside the With block, so ColumnAlias still goes to the
            ' SourceID slot captured on entry, and Diag1 Rsk Ind then takes the next slot.
            lCol = lCol + 1
            .ColumnAlias = ColumnEnumSourceID
        End With

        'Diag1 Rsk Ind
        With gacColumns(lCol)
            .ColumnName = "Diag1 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag1_riskadj_ind"
            ' Each risk indicator column points to the slot that sets it, 56 through 59.
            .ColumnAlias = CustomEnumColumnAliases.Diag1Rskind
            .FormatCol = 45
            .SQLStatement = "56"
        End With
        lCol = lCol + 1

        'Diag2 Rsk Ind
        With gacColumns(lCol)
            .ColumnName = "Diag2 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag2_riskadj_ind"
            .ColumnAlias = CustomEnumColumnAliases.Diag2Rskind
            .FormatCol = 45
            .SQLStatement = "57"
        End With
        lCol = lCol + 1

        'Diag3 Rsk Ind
        With gacColumns(lCol)
            .ColumnName = "Diag3 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag3_riskadj_ind"
            .ColumnAlias = CustomEnumColumnAliases.Diag3Rskind
            .FormatCol = 45
            .SQLStatement = "58"
        End With
        lCol = lCol + 1

        'Diag4 Rsk Ind
        With gacColumns(lCol)
            .ColumnName = "Diag4 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag4_riskadj_ind"
            .ColumnAlias = CustomEnumColumnAliases.Diag4Rskind
            .FormatCol = 45
            .SQLStatement = "59"
        End With
        lCol = lCol + 1

        'UDS Homeless Status
        With gacColumns(lCol)
            ' Each UDS column reads UDS_LABELS_ARE_CHANGED twice, once for the caption and once
            ' for the width. When it is true, the caption is friendly and the width is 0;
            ' otherwise the caption is the raw column name and the width is -1.
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Homeless Status", "uds_homeless_status_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = ColumnAlignLeft
            .SQLStatement = "60"
            .ColumnAlias = CA_UDShomelessStatus
        End With
        lCol = lCol + 1

        'UDS_Migrant worker status
        With gacColumns(lCol)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Migrant Worker", "uds_migrant_worker_status_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = ColumnAlignLeft
            .SQLStatement = "61"
            .ColumnAlias = CustomColumnAliases.CA_UDSMigrantWorkerStatus
        End With
        lCol = lCol + 1

        'UDS_language barrier 
        With gacColumns(lCol)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Language Barrier", "uds_language_barrier_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = ColumnAlignLeft
            .SQLStatement = "62"
            .ColumnAlias = CustomColumnAliases.CA_UDSLanguageBarrier
        End With
        lCol = lCol + 1

        'UDS_primary_med_coverage_off 
        With gacColumns(lCol)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Primary Medical", "uds_primary_med_coverage_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = ColumnAlignLeft
            .SQLStatement = "63"
            .ColumnAlias = CustomColumnAliases.CA_UDSPrimaryMedicalCoverage
        End With
        lCol = lCol + 1

        'Race
        With gacColumns(lCol)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Race", "race_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "race_desc"
            .ColumnAlign = ColumnAlignLeft
            .SQLStatement = "64"
            .ColumnAlias = CustomEnumColumnAliases.Race
        End With
        lCol = lCol + 1

        'Ethnicity
        With gacColumns(lCol)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Ethnicity", "ethnicity_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "ethnicity_desc"
            .ColumnAlign = ColumnAlignLeft
            .SQLStatement = "65"
            .ColumnAlias = CustomEnumColumnAliases.Ethnicity
        End With
        lCol = lCol + 1


        'UDS_Tribal Affiliation
        With gacColumns(lCol)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = ColumnAlignLeft
            .SQLStatement = "66"
            .ColumnAlias = CustomEnumColumnAliases.TribalAffiliation
        End With
        lCol = lCol + 1

        'UDS_Blood Quantum
        With gacColumns(lCol)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Blood Quantum", "uds_blood_quantum_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = ColumnAlignLeft
            .SQLStatement = "67"
            .ColumnAlias = CustomEnumColumnAliases.UDSBloodQuantum
        End With
        lCol = lCol + 1

        'UDS_Local Education Agency also called School-based Health Center (SBHC).
        With gacColumns(lCol)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = ColumnAlignLeft
            .SQLStatement = "68"
            .ColumnAlias = CustomEnumColumnAliases.LocalEDUAgency
        End With
        lCol = lCol + 1

        'UDS_Public Housing Primary Care
        With gacColumns(lCol)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = ColumnAlignLeft
            .SQLStatement = "69"
            .ColumnAlias = CustomEnumColumnAliases.UDSPublicHousing
        End With
        lCol = lCol + 1

        'UDS_Veteran status
        With gacColumns(lCol)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = ColumnAlignLeft
            .SQLStatement = "70"
            .ColumnAlias = CustomEnumColumnAliases.VeteranStatus
        End With
        lCol = lCol + 1

        'UDS_Descendancy
        With gacColumns(lCol)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Descendancy", "uds_descendancy_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlign = ColumnAlignLeft
            ' CStr(71) produces the same text as "71", pointing to slot 71.
            .SQLStatement = CStr(71)
            .ColumnAlias = CustomEnumColumnAliases.UDSDescendancy
        End With
        lCol = lCol + 1

        'UDS_IHS Eligibility Status
        With gacColumns(lCol)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlign = ColumnAlignLeft
            .SQLStatement = CStr(72)
            .ColumnAlias = CustomEnumColumnAliases.UDSIHSEligStatus
        End With
        lCol = lCol + 1

        'UDS_Tribal Classification
        With gacColumns(lCol)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Classfication/Beneficiary", "uds_tribal_class_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlign = ColumnAlignLeft
            .SQLStatement = CStr(73)
            .ColumnAlias = CustomEnumColumnAliases.UDSTribalClass
        End With
        lCol = lCol + 1

        'CCO-659 Community code
        With gacColumns(lCol)
            ' This caption is fixed and the width is always 0, whatever the UDS label preference
            ' says.
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignLeft
            .FilterColumn = "community_code_desc"
            .SQLStatement = CStr(74)
            .ColumnAlias = CustomEnumColumnAliases.UDSCommunityCode
        End With

        lCol = lCol + 1

        'UDS_Consent To Treat Ind
        With gacColumns(lCol)
            ' There is no SQLStatement here because slot 3 copies the indicator directly from
            ' person.
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "uds_consent_to_treat_ind"
            .FormatCol = 45
            .ColumnAlias = CustomEnumColumnAliases.UDSConsentTotreatInd
        End With
        lCol = lCol + 1

        'CCO-659 UDS_Consent To Treat Date --->Moved here since sequence is different in CCO
        With gacColumns(lCol)
            ' The consent date is char(8) text, copied by slot 3 and shown and filtered as a date.
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Consent To Treat Date", "uds_consent_to_treat_date")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "uds_consent_to_treat_date"
            .FormatCol = FORMATCOLLABEL_DATE
            .FilterType = FilterTypeDate
            .ColumnAlias = CustomEnumColumnAliases.UDSConsentTotreatDate
        End With

        lCol = lCol + 1

        'CCO-659 ENC_homeless_status_desc
        With gacColumns(lCol)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Enc Homeless Status", "enc_homeless_status_desc")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnAlign = ColumnAlignLeft
            .SQLStatement = "15,75"
            .ColumnAlias = CustomEnumColumnAliases.EncHomelessStatusCode
        End With
        lCol = lCol + 1

        'UDS_primary Dental prov name
        With gacColumns(lCol)
            ' Slot 76 fills the dental provider name.
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), "Prim Dental Prov Name", "primary_dental_prov_name")
            .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_LABELS_ARE_CHANGED, False)), 0, CShort(-1))
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlign = ColumnAlignLeft
            .SQLStatement = CStr(76)
            .ColumnAlias = CustomEnumColumnAliases.UDSPrimaryDentalProvName
        End With
        ' After this increment, lCol points one past the last configured column.
        lCol = lCol + 1
' The normal path falls through to L0 as well, so both the success path and the error path call
' gcMisc.ReRaiseError before leaving.
L0:

        gcMisc.ReRaiseError()
        Exit Sub

' The error is reported with Err plus the module and routine names, then control jumps back to L0
' so that the error path also ends through ReRaiseError.
L1:

        gcMisc.MMErrorMsg(Err, "modReverseAADJ", "NGSetupReverseAADJ")
        GoTo L0

    End Sub

End Module
