' Builds the query plan and column layout for a charge report and stores them in shared global
' arrays. Slot 1 defines a temporary table, slot 2 copies the charges named by a caller-supplied
' table into it, and slots 3 through 80 run UPDATE statements that turn ids into names and
' descriptions from master, code and list tables. Many updates read id columns that an earlier
' slot writes, so the slot order is part of the logic. Report columns refer back to these slots by
' number through SQLStatement. Their FilterColumn names must match the temp table's columns and
' the f alias of the final select. Database differences are handled by choosing Oracle or
' non-Oracle date expressions and by passing most UPDATE statements through
' OracleUpdateStatementConversion.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables

''' <summary>
''' The module declares no fields. Everything the setup produces goes into the shared globals
''' gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans and gacColumns, so a second call replaces
''' what an earlier call built.
''' </summary>
Module modOutsource
    ''' <summary>
    ''' sTableName must name a table or view that has a charge_id column. It is pasted as written
    ''' into the FROM clause of slot 2 under alias t, so it has to be a valid table reference for
    ''' the active database. It is passed ByRef but never assigned here. Every global array is
    ''' re-dimensioned without Preserve, so each call starts from empty arrays.
    ''' </summary>
    Public Sub NGSetupOutsource(ByRef sTableName As String)
        ' **************************************************************
        ' * FUNCTION: NGSetupOutsource                                 *
        ' *                                                            *
        ' * Purpose: To Setup the tables and columns for the report.   *
        ' *          Also, establish the Transaction types (queries).  *
        ' **************************************************************

        Dim CPTRvuLabels(8) As String
        ' Serves as the loop counter for the array setup and then as the running position in
        ' gacColumns. Int16 tops out at 32767, far above the 165 column slots.
        Dim nIndex As Int16
        ' This object is used only to fetch the eight RVU heading labels just below. Nothing else
        ' in the routine reads it.
        Dim gclsSIMReports As New MITAREXFinancialRpts
        Dim sSql As String
        ' Holds the generated temp table name. Every statement embeds it, both as the UPDATE
        ' target and as the qualifier inside correlated subqueries and join conditions.
        Dim sChargeTTN As String
        ' Reused as scratch space for each user-defined demographic heading preference that is
        ' read in the column section.
        Dim sPracticeName As String

        ' Any runtime error after this point jumps to NotExpectedError, which reports the error
        ' and then re-raises it. Globals already rebuilt before the failure keep their partly
        ' filled state.
        On Error GoTo NotExpectedError

        ' Replaces the local array with the one returned. Indexes 1 through 8 are read when the
        ' RVU headings are built, so a returned array with an upper bound below 8 raises an index
        ' error there, which the error trap handles. An empty entry makes that column fall back to
        ' a generic "RVU n" heading.
        CPTRvuLabels = gclsSIMReports.GetSIMPracticeRVULabels

        'Re-dimension the arrays to the correct size
        ReDim gacTempTbls(1)
        ' ReDim to 1 creates elements 0 and 1, but only element 1 is given an object. Element 0
        ' stays Nothing, because these arrays are used 1-based throughout.
        For nIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(nIndex) = New BelraVo
        Next
        ' The name returned for the "CH" prefix becomes the single temp table that all 80
        ' statements and the final select work on.
        sChargeTTN = gcReportMisc.GetRptTempTableName("CH")
        ' The only temp-table descriptor this report registers. It carries the generated name and
        ' marks the table with type All and TempTblAll set to True.
        With gacTempTbls(1)
            .TempTblName = sChargeTTN
            .TempTblType = eTempTblType.All
            .TempTblAll = True
        End With
        ' There are 82 one-based statement slots, and slots 1 through 80 receive SQL below. Column
        ' definitions refer to slots by number in SQLStatement strings such as "53" or "7,8".
        ' Inserting a statement in the middle would therefore shift every later slot and require
        ' those strings to be renumbered.
        ReDim gacTransTS(82)
        ReDim gayFilterSQLType(82)
        ' Each slot gets a fresh transaction object, and the parallel gayFilterSQLType entry is
        ' set to WhereSQL. Entry n of one array describes entry n of the other, so both arrays
        ' must keep the same upper bound.
        For nIndex = 1 To UBound(gacTransTS)
            gacTransTS(nIndex) = New MITAREXTransTSType
            gayFilterSQLType(nIndex) = eSQL.WhereSQL
        Next

        'Create temp table
        sSql = gcODBC.CreateTempTableConversion(sChargeTTN, Nothing) & " (" & _
            "practice_id char(4) not null, " & _
            "practice_name varchar(40) null, " & _
            "location_id uniqueidentifier null, " &
            "source_id uniqueidentifier not null, " &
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
            "icd9cm_code_id_4 varchar(10) null, " & _
            "insured_person_id uniqueidentifier null, " & _
            "admit_provider_id uniqueidentifier null, " & _
            "admit_provider_name varchar(78) null, " & _
            "consult1_provider_id uniqueidentifier null, " & _
            "consult1_provider_name varchar(78) null, " & _
            "consult2_provider_id uniqueidentifier null, " & _
            "consult2_provider_name varchar(78) null, " & _
            "supervisor_provider_id uniqueidentifier null, " &
            "supervisor_provider_name varchar(78) null, " & _
            "quantity smallint null, " & _
            "extended_amt numeric(19,2) null, " & _
            "override_amount numeric(19,2) null, " & _
            "place_of_service char(2) null, " & _
            "place_of_service_desc varchar(200) null, " & _
            "attend_phys_name varchar(78) null, " & _
            "rendering_provider_id uniqueidentifier null, " & _
            "refer_provider_id uniqueidentifier null, " &
            "department uniqueidentifier null, department_desc varchar(100) null, " &
            "modality uniqueidentifier null, modality_desc varchar(100) null, " &
            "component char(1) null, component_desc varchar(100) null, " &
            "revenue_code char(4) null, " &
            "rvu1 float null, rvu1_total float null, " &
            "rvu2 float null, rvu2_total float null, " &
            "rvu3 float null, rvu3_total float null, " &
            "rvu4 float null, rvu4_total float null, " &
            "rvu5 float null, rvu5_total float null, " &
            "rvu6 float null, rvu6_total float null, " &
            "rvu7 float null, rvu7_total float null, " &
            "rvu8 float null, rvu8_total float null, " &
            "aftercare_days integer null, " &
            "payer_id uniqueidentifier null, " &
            "person_payer_id uniqueidentifier null, " & _
            "payer_name varchar(40) null, " & _
            "financial_class uniqueidentifier null, financial_class_desc varchar(100) null, " & _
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
            "patient_type_id uniqueidentifier null, patient_type_desc varchar(100) null, " & _
            "end_date_of_service char(8) null, " & _
            "midlevel_id uniqueidentifier null, " & _
            "unit_price numeric(19,2) null, " & _
            "override_ind char(1) null, " & _
            "modifier_1 char(2) null, " & _
            "modifier_2 char(2) null, " & _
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
            "date_of_birth char(8) null, " &
            "patient_age char(8) null, " &
            "city varchar(35) null, " &
            "state char(3) null, " &
            "zip char(9) null, " &
            "country_id uniqueidentifier null, " &
            "sex char(1) null, " &
            "sex_desc varchar(30) null, " &
            "seq_nbr smallint null, " &
            "batch_info varchar(40) null, " &
            "override_closing_date char(8) null, " &
            "phone char(10) null, " &
            "day_phone char(10) null, " &
            "revenue_description varchar(80) null, " &
            "value_code char(2) null, " &
            "occur_code char(2) null, " &
            "narrative varchar(255) null, " &
            "provider_subgrp1_id uniqueidentifier null, " &
            "provider_subgrp1_desc varchar(100) null, " &
            "provider_subgrp2_id uniqueidentifier null, " &
            "provider_subgrp2_desc varchar(100) null, " &
            "patient_status_id uniqueidentifier null, " &
            "patient_status_desc varchar(40), " &
            "patient_status_rsn_chng_id uniqueidentifier null, " &
            "patient_status_reason_desc varchar(100) null, " &
            "ud_demo1_id uniqueidentifier null, " &
            "ud_demo1 char(100) null, " &
            "ud_demo2_id uniqueidentifier null, " &
            "ud_demo2 char(100) null, " &
            "ud_demo3_id uniqueidentifier null, " &
            "ud_demo3 char(100) null, " &
            "ud_demo4_id uniqueidentifier null, " &
            "ud_demo4 char(100) null, " &
            "ud_demo5_id uniqueidentifier null, " &
            "ud_demo5 char(100) null, " &
            "ud_demo6_id uniqueidentifier null, " &
            "ud_demo6 char(100) null, " &
            "ud_demo7_id uniqueidentifier null, " &
            "ud_demo7 char(100) null, " &
            "ud_demo8_id uniqueidentifier null, " &
            "ud_demo8 char(100) null, " &
            "ud_demo9_id uniqueidentifier null, " &
            "ud_demo9 char(100) null, " &
            "ud_demo10_id uniqueidentifier null, " &
            "ud_demo10 char(100) null, " &
            "ud_demo11_id uniqueidentifier null, " &
            "ud_demo11 char(100) null, " &
            "ud_demo12_id uniqueidentifier null, " &
            "ud_demo12 char(100) null, " &
            "ud_demo13_id uniqueidentifier null, " &
            "ud_demo13 char(100) null, " &
            "ud_demo14_id uniqueidentifier null, " &
            "ud_demo14 char(100) null, " &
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
            "email_address varchar(80) null, " &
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
            "ssn char(9) null, " & _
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
            "patient_age_unformatted integer null, " &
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
            "enc_homeless_status_desc varchar(100) null, " &
            "primary_dental_prov_id uniqueidentifier null, " & _
            "primary_dental_prov_name varchar(75) null, " &
            "patient_age_in_months integer null," &
            "patient_age_in_months_on_dos integer null" &
            " )" & gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Slot 1 creates the temp table. The two gcODBC helper calls supply the database-dependent
        ' start and end of the CREATE statement around the column list. Dates are held as
        ' eight-character text, which the Oracle branches later parse with 'yyyymmdd'. The columns
        ' practice_id, source_id, charge_id, created_by and modified_by are declared not null, so
        ' slot 2 must always supply them. Most other columns start null and are filled by later
        ' slots. A new column appears in the report only if it is also added to gcTrans.Columns
        ' and given a gacColumns entry.
        gacTransTS(1).Sql = sSql

        'Add trans src data to the temp table
        sSql = "INSERT into " +
            sChargeTTN +
            "(practice_id, " +
            "location_id, " +
            "source_id, " +
            "enc_nbr, " +
            "begin_date_of_service, person_id, " +
            "service_item_lib_id, " +
            "service_item_id, " +
            "cpt4_code_id, " +
            "icd9cm_code_id, " +
            "icd9cm_code_id_2, " +
            "icd9cm_code_id_3, " +
            "icd9cm_code_id_4, " +
            "icd9cm_code_desc, " +
            "icd9cm_code_desc_2, " +
            "icd9cm_code_desc_3, " +
            "icd9cm_code_desc_4, " +
            "quantity, " +
            "extended_amt, " +
            "place_of_service, " +
            "payer_id, " +
            "insured_person_id, " +
            "person_payer_id, " +
            "financial_class, " +
            "rendering_provider_id, " +
            "admit_provider_id, " +
            "admit_provider_name, " +
            "refer_provider_id, " +
            "refer_provider_name, " +
            "consult1_provider_id, " +
            "consult1_provider_name, " +
            "consult2_provider_id, " +
            "consult2_provider_name, " +
            "status, " +
            "create_timestamp, " +
            "created_by, " +
            "modify_timestamp, " +
            "modified_by, " +
            "closing_date, " +
            "patient_type_id, " +
            "end_date_of_service, " +
            "modifier_1, " +
            "modifier_2, " +
            "modifier_3, " +
            "modifier_4, " +
            "midlevel_id, " +
            "notes, " +
            "unit_price, " +
            "override_ind, " +
            "link_id, " +
            "practice_name, " +
            "supervisor_provider_id, " +
            "seq_nbr, " +
            "override_closing_date, " +
            "batch_info," +
            "revenue_description, " +
            "value_code, " +
            "occur_code, " +
            "narrative, " &
            "quadrant, " & _
            "tooth, " & _
            "surface, " & _
            "surface_description, " & _
            "form, " & _
            "charge_id, " & _
            "source, " +
            "chg_referring_id, " +
            "chg_referring_name, " +
            "facility_location_id, " +
            "outsource_date, " +
            "outsource_ind, " +
            "outsource_agency_id, " +
            "guar_id, " +
            "guar_type, " +
            "cob1_amt, " +
            "cob2_amt, " +
            "cob3_amt, " +
            "pat_amt, " +
            "source_type, " +
            "enc_homeless_status_id " +
            ") " +
            "SELECT " +
            "c.practice_id, " +
            "c.location_id, " +
            "c.source_id, " +
            "pe.enc_nbr, " +
            "c.begin_date_of_service, " +
            "c.person_id, " +
            "c.service_item_lib_id, " +
            "c.service_item_id, " +
            "c.cpt4_code_id, " +
            "c.icd9cm_code_id, " +
            "c.icd9cm_code_id_2, " +
            "c.icd9cm_code_id_3, " +
            "c.icd9cm_code_id_4, " +
            "c.icd9cm_code_desc, " +
            "c.icd9cm_code_desc_2, " +
            "c.icd9cm_code_desc_3, " +
            "c.icd9cm_code_desc_4, " +
            "c.quantity, " +
            "isnull(c.Amt,0), " +
            "c.place_of_service, " +
            "pe.cob1_payer_id, " +
            "pe.cob1_insured_person_id, " +
            "pe.cob1_person_payer_id, " +
            "p.financial_class, " +
            "c.rendering_id, " +
            "admit_provider_id, " +
            "admit_provider_name, " +
            "pe.refer_provider_id, " +
            "pe.refer_provider_name, " +
            "pe.consult1_provider_id, " +
            "pe.consult1_provider_name, " +
            "consult2_provider_id, " +
            "consult2_provider_name, " +
            "c.status, " +
            "c.create_timestamp, " +
            "c.created_by, " +
            "c.modify_timestamp, " +
            "c.modified_by, " +
            "c.closing_date, " +
            "pe.patient_type_id, " +
            "c.end_date_of_service, " +
            "c.modifier_1, " +
            "c.modifier_2, " +
            "c.modifier_3, " +
            "c.modifier_4, " +
            "c.midlevel_id, " +
            "c.note, " +
            "c.unit_price, " +
            "c.override_ind, " +
            "c.link_id, " +
            "pm.practice_name, " +
            "supervisor_provider_id, " +
            "c.seq_nbr, " +
            "c.override_closing_date, " +
            "c.batch_info, " +
            "c.revenue_description, " +
            "c.value_code, " +
            "c.occur_code, " +
            "c.narrative, " +
            "quadrant, " & _
            "tooth, " & _
            "surface, " & _
            "surface_description, " & _
            "form, " & _
            "c.charge_id, " & _
            "'T', " + _
            "c.referring_id, " + _
            "c.referring_name," + _
            "pe.facility_location_id, " + _
            "outsource_date, " + _
            "outsource_ind, " + _
            "outsource_agency_id, " + _
            "pe.guar_id, " + _
            "pe.guar_type, " + _
            "c.cob1_amt, " + _
            "c.cob2_amt, " + _
            "c.cob3_amt, " + _
            "c.pat_amt, " + _
            "c.source_type, " + _
            "pe.uds_homeless_status_id " +
            "FROM " + _
            sTableName + " t INNER JOIN charges c ON t.charge_id = c.charge_id " + _
            " INNER JOIN patient_encounter pe ON c.source_id = pe.enc_id " + _
            " LEFT OUTER JOIN payer_mstr p ON pe.cob1_payer_id = p.payer_id " + _
            " INNER JOIN practice pm ON c.practice_id = pm.practice_id "

        ' Slot 2 adds one row for each charge listed in sTableName that also has an encounter
        ' (source_id equal to enc_id) and a practice row; the inner joins drop charges that lack
        ' either. The payer join is a left join, so a charge whose encounter has no first COB
        ' payer keeps its row with null payer_id and financial_class. Slot 11 later labels those
        ' rows. A null Amt becomes 0 so the money totals still add up. The source column gets the
        ' constant 'T'. Payer, insured person and person-payer all come from the encounter's cob1
        ' fields.
        gacTransTS(2).Sql = sSql

        ' Slot 3 copies patient demographics from person and patient. The patient row must match
        ' on both practice_id and person_id, so a person without a patient row in the charge's
        ' practice gets none of these fields. The name is built as "last, first middle", with
        ' isnull turning each missing part into '' so one null part does not null the whole name.
        ' For example, last Lee, first Ann and a null middle give "Lee, Ann " with a trailing
        ' space. patient_age receives the raw birth date, not a number.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET name = isnull(per.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(per.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(per.middle_name,'')~ " & _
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
            "uds_homeless_status_id = per.uds_homeless_status_id~ " &
            "uds_migrant_worker_status_id = per.uds_migrant_worker_status_id~  " &
            "uds_language_barrier_id = per.uds_language_barrier_id~ " &
            "uds_primary_med_coverage_id = per.uds_primary_med_coverage_id~  " &
            "ethnicity_id = per.ethnicity_id~ " & _
            "uds_tribal_affiliation_id = per.uds_tribal_affiliation_id~ " & _
            "uds_blood_quantum_id = per.uds_blood_quantum_id~ " & _
            "uds_school_hlth_ctr_id = per.uds_school_hlth_ctr_id~ " & _
            "uds_pub_hsng_pri_care_id = per.uds_pub_hsng_pri_care_id~ " & _
            "uds_veteran_status = per.uds_veteran_status~ " & _
            "uds_consent_to_treat_ind = per.uds_consent_to_treat_ind~ " +
            "patient_age_unformatted = " & IIf(gcODBC.DBMS = DBMSList.ORACLE11G, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") & "~ " +
            "patient_age_dos_unformatted = " & IIf(gcODBC.DBMS = DBMSList.ORACLE11G, "TO_CHAR(FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, begin_date_of_service) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(begin_date_of_service)*100 + DAY(begin_date_of_service)) ) THEN 1 ELSE 0 END") & "~ " +
            "uds_descendancy_id = per.uds_decendancy_id~ " + _
            "uds_ihs_elig_status_id = per.uds_ihs_elig_status_id~ " + _
            "uds_tribal_class_id = per.uds_tribal_class_id~ " + _
            "uds_consent_to_treat_date = per.uds_consent_to_treat_date~ " + _
            "community_code_id = per.community_code_id~ " + _
            "primary_dental_prov_id = per.primary_dental_prov_id~ " + _
            " Patient_age_in_months  =" & IIf(gcODBC.DBMS = DBMSList.ORACLE11G, "FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END") & " " + _
            "~ " + _
            "patient_age_in_months_on_dos=" & IIf(gcODBC.DBMS = DBMSList.ORACLE11G, "FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, begin_date_of_service) - CASE WHEN (DAY(per.date_of_birth) > DAY(begin_date_of_service)) THEN 1 ElSE 0 END") & "  " + _
            " " +
            "FROM person per, patient pat " & _
            "WHERE " & sChargeTTN & ".person_id = per.person_id and " & sChargeTTN & ".practice_id = pat.practice_id and per.person_id = pat.person_id"
        ' The SET list here separates assignments with ~ instead of commas, because several
        ' expressions contain commas of their own (isnull, DATEDIFF and MONTHS_BETWEEN arguments).
        ' The statement and this separator are passed to OracleUpdateStatementConversion.
        ' Statements whose assignments contain no inner commas pass "," instead. Keep the ~
        ' between assignments when adding one to this list.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        ' How the age columns are computed. For years, the non-Oracle branch counts calendar year
        ' boundaries and then subtracts 1 when the birthday's month*100+day is later than today's.
        ' For a birth date of 20000615 and today 2024-03-10, that gives 24 boundaries; 615 is
        ' greater than 310, so the age is 23. The Oracle branch floors MONTHS_BETWEEN/12, about
        ' 284.8/12, which is also 23. For months, DATEDIFF(MM) is reduced by 1 when the birth
        ' day-of-month exceeds today's. A birth date of 2023-01-20 checked on 2023-03-10 gives
        ' 2-1=1. The _dos variants measure to begin_date_of_service, which slot 2 has already
        ' written.
        gacTransTS(3).Sql = sSql

        ' Slot 4 fills the guarantor fields only for rows whose guar_type is 'P', reading the
        ' person named by guar_id. It uses the same "last, first middle" name format as the
        ' patient. guar_age, like patient_age, receives the raw birth date.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET guar_name = isnull(per.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(per.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(per.middle_name,'')~ " & _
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
            "guar_day_phone = per.day_phone " & _
            "FROM person per " & _
            "WHERE " & sChargeTTN & ".guar_id = per.person_id and guar_type = 'P'"
        ' Uses the ~ separator, because the name expression contains commas inside its isnull
        ' calls.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(4).Sql = sSql

        ' Slot 5 handles guarantors with guar_type 'E' from employer_mstr. The employer table
        ' supplies no birth date, sex or day phone, so those guarantor columns stay null for
        ' employer guarantors. Guarantor types other than 'P' and 'E' are filled by neither slot.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET guar_name = emp.name, " &
            "guar_address_line_1 = emp.address_line_1, " &
            "guar_address_line_2 = emp.address_line_2, " &
            "guar_city = emp.city, " &
            "guar_state = emp.state, " &
            "guar_zip = emp.zip, " &
            "guar_country_id = emp.country_id, " &
            "guar_phone = emp.phone " &
            "FROM employer_mstr emp " &
            "WHERE " & sChargeTTN & ".guar_id = emp.employer_id and guar_type = 'E'"
        ' None of these assignments contains an inner comma, so a plain "," is passed as the
        ' separator.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, ",")

        gacTransTS(5).Sql = sSql

        ' Slot 6 uses a correlated scalar subquery. Every temp row is updated, and a row whose
        ' code has no master entry gets null. Each subquery of this form must return at most one
        ' row per temp row; a second match makes the database reject the statement when it runs.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET cpt4_description = (select cp.description " &
            "FROM cpt4_code_mstr cp " &
            "WHERE " & sChargeTTN & ".cpt4_code_id = cp.cpt4_code_id)"
        gacTransTS(6).Sql = sSql

        ' Slot 7 finds how the patient relates to the guarantor. It looks for a
        ' person_relationship row whose person_id is the guarantor and whose related_person_id is
        ' the patient, then takes its description from code_tables under code type 'relation'.
        ' When no such row exists, the value is null.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET relation_desc = (" &
            "SELECT ct.description " &
            "FROM person_relationship pr, code_tables ct " &
            "WHERE " & sChargeTTN & ".person_id = pr.related_person_id AND " &
            sChargeTTN & ".guar_id = pr.person_id AND " &
            "pr.relation_code = ct.code and ct.code_type = 'relation')"
        gacTransTS(7).Sql = sSql

        ' Slot 8 must run after slot 7. Slot 7 updates every row, including those where the
        ' patient is the guarantor, and would replace 'SELF' with null because no relationship row
        ' exists for them. The Relation column lists both slots as "7,8".
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET relation_desc = 'SELF' " &
            "WHERE guar_id = person_id "
        gacTransTS(8).Sql = sSql

        ' Slot 9 gets the payer name through the person-payer id that slot 2 copied from the
        ' encounter's first COB fields. A null id leaves the name null.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET payer_name = (select pp.payer_name " &
            "FROM person_payer pp " &
            "WHERE " & sChargeTTN & ".person_payer_id = pp.person_payer_id)"
        gacTransTS(9).Sql = sSql

        ' Slot 10 gets the financial class description from mstr_lists entries of type
        ' 'fin_class'. It uses the financial_class that slot 2 read from the left-joined payer.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET financial_class_desc = (select ml.mstr_list_item_desc " &
            "FROM mstr_lists ml " &
            "WHERE " & sChargeTTN & ".financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class') "
        gacTransTS(10).Sql = sSql

        ' Slot 11 writes the text of enterprise preference 4037 into both payer_name and
        ' financial_class_desc for rows without a payer. It must follow slots 9 and 10, which set
        ' those columns to null for such rows. The preference value goes through
        ' DBCheckSingleQuotes before being placed inside the quoted literal.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET payer_name = '" & gcODBC.DBCheckSingleQuotes(gcODBC.GetEnterprisePref(4037, False)) & "', financial_class_desc = '" & gcODBC.DBCheckSingleQuotes(gcODBC.GetEnterprisePref(4037, False)) & "' " & _
            "WHERE " & sChargeTTN & ".payer_id is null"
        gacTransTS(11).Sql = sSql

        ' Slot 12 fills the rendering provider's name and two subgrouping ids. Slots 31 and 32
        ' later turn those ids into descriptions. In this join form, a row whose rendering
        ' provider is missing from provider_mstr is not touched. The subquery form used by the
        ' next slots behaves differently.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET attend_phys_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'')~ provider_subgrp1_id = pm.provider_subgrouping1_id~ provider_subgrp2_id = pm.provider_subgrouping2_id "
        sSql = sSql & "From provider_mstr pm " & _
            "WHERE " & sChargeTTN & ".rendering_provider_id = pm.provider_id "
        ' The name expression contains commas inside isnull, so the assignments are separated with
        ' ~.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(12).Sql = sSql

        ' Slot 13 uses the subquery form, so every row is updated. Rows with a null or unknown
        ' refer_provider_id get null, which replaces the encounter's referring name that slot 2
        ' copied. Rows with a known provider get that provider's "last, first middle" name.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET refer_provider_name = (select isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') "
        sSql = sSql & "From provider_mstr pm " & _
            "WHERE " & sChargeTTN & ".refer_provider_id = pm.provider_id and refer_provider_id is not null)"
        gacTransTS(13).Sql = sSql

        ' Slot 14 works like slot 13 for the charge-level referring provider. It replaces the
        ' referring name that slot 2 copied from the charge; rows with no id or no provider_mstr
        ' match become null.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET chg_referring_name = (select isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') "
        sSql = sSql & "From provider_mstr pm " & _
            "WHERE " & sChargeTTN & ".chg_referring_id = pm.provider_id and chg_referring_id is not null)"
        gacTransTS(14).Sql = sSql

        ' Slot 15 looks up the place-of-service description under code type 'place_serv'. Slot 25
        ' repeats the same lookup, and the Place Of Serv column lists both as "15,25".
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET place_of_service_desc = (select ct.description " & _
            "FROM code_tables ct " & _
            "WHERE ct.code_type = 'place_serv' and " & sChargeTTN & ".place_of_service = ct.code)"
        gacTransTS(15).Sql = sSql

        ' Slot 16 takes the charge status description from code_tables under code type
        ' 'sys_vstat'.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET status_desc = (select ct.description " & _
            "FROM code_tables ct " & _
            "WHERE status = ct.code and ct.code_type = 'sys_vstat')"
        gacTransTS(16).Sql = sSql

        ' Slot 17 resolves the creating user's id through user_mstr. It uses the mi column as the
        ' third name part, giving "last, first mi".
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET created_by_desc = (select isnull(um.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') "
        sSql = sSql & "FROM user_mstr um " & _
            "WHERE " & sChargeTTN & ".created_by = um.user_id)"
        gacTransTS(17).Sql = sSql

        ' Slot 18 applies the same user_mstr lookup to modified_by, so the "Modified By" column
        ' shows the editing user's name rather than the numeric id.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET modified_by_desc = (select isnull(um.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') "
        sSql = sSql & "FROM user_mstr um " & _
            "WHERE " & sChargeTTN & ".modified_by = um.user_id)"
        gacTransTS(18).Sql = sSql

        ' Slot 19 copies service item master data that was in effect on the date of service. It
        ' matches item id, library id, and eff_date <= begin_date_of_service <= exp_date, with
        ' both bounds inclusive. A charge with no master row in effect keeps null department,
        ' modality, component and RVU values, so slots 26 to 28 then produce null descriptions.
        ' Each RVU total is the rate times quantity: rvu1 1.5 with quantity 3 gives 4.5, and a
        ' null rate counts as 0.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET department = sim.department~ " & _
            "component = sim.component~ " & _
            "modality = sim.modality~ " & _
            "revenue_code = sim.revenue_code~ " & _
            "rvu1 = isnull(sim.rvu1,0)~ " & _
            "rvu1_total = isnull(sim.rvu1,0) * quantity~ " &
            "rvu2 = isnull(sim.rvu2,0)~ " & _
            "rvu2_total = isnull(sim.rvu2,0) * quantity~ " & _
            "rvu3 = isnull(sim.rvu3,0)~ " & _
            "rvu3_total = isnull(sim.rvu3,0) * quantity~ " & _
            "rvu4 = isnull(sim.rvu4,0)~ " &
            "rvu4_total = isnull(sim.rvu4,0) * quantity~ " & _
            "rvu5 = isnull(sim.rvu5,0)~ " &
            "rvu5_total = isnull(sim.rvu5,0) * quantity~ " & _
            "rvu6 = isnull(sim.rvu6,0)~ " &
            "rvu6_total = isnull(sim.rvu6,0) * quantity~ " & _
            "rvu7 = isnull(sim.rvu7,0)~ " &
            "rvu7_total = isnull(sim.rvu7,0) * quantity~ " & _
            "rvu8 = isnull(sim.rvu8,0)~ " &
            "rvu8_total = isnull(sim.rvu8,0) * quantity~ " & _
            "aftercare_days = sim.aftercare_days~ " & _
            "service_item_description = sim.description "

        ' The date range uses text columns of the temp table. Only master rows whose effective
        ' window covers the first service date qualify, and end_date_of_service plays no part in
        ' the match.
        sSql = sSql & "From service_item_mstr sim " & _
            "WHERE " & sChargeTTN & ".service_item_id = sim.service_item_id and " & sChargeTTN & ".service_item_lib_id = sim.service_item_lib_id and " & sChargeTTN & ".begin_date_of_service >= sim.eff_date and " & sChargeTTN & ".begin_date_of_service <= sim.exp_date "
        ' Converted with ~ because each total and rate expression contains an isnull with an inner
        ' comma.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(19).Sql = sSql

        ' Slot 20 replaces the admitting name that slot 2 copied. Rows whose admit_provider_id is
        ' null or has no provider_mstr match end up with null, because the subquery form updates
        ' every row.
        sSql = "UPDATE " & sChargeTTN & " SET admit_provider_name = (select isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') "
        sSql = sSql & "FROM provider_mstr pm " & _
            "WHERE " & sChargeTTN & ".admit_provider_id = pm.provider_id and admit_provider_id is not null)"
        gacTransTS(20).Sql = sSql

        ' Slot 21 follows the same subquery pattern for the first consultant. It overwrites the
        ' name that slot 2 inserted and sets it to null wherever consult1_provider_id is null or
        ' unmatched.
        sSql = "UPDATE " & sChargeTTN & " SET consult1_provider_name = (select isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') "
        sSql = sSql & "FROM provider_mstr pm " & _
            "WHERE " & sChargeTTN & ".consult1_provider_id = pm.provider_id and consult1_provider_id is not null)"
        gacTransTS(21).Sql = sSql

        ' Slot 22 does the same for the second consultant, overwriting the copied name and leaving
        ' null where the id is missing or unmatched.
        sSql = "UPDATE " & sChargeTTN & " SET consult2_provider_name = (select isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') "
        sSql = sSql & "FROM provider_mstr pm " & _
            "WHERE " & sChargeTTN & ".consult2_provider_id = pm.provider_id and consult2_provider_id is not null)"
        gacTransTS(22).Sql = sSql

        ' Slot 23 is the only place supervisor_provider_name is written, because slot 2 copies
        ' only the supervisor id. Rows without a matching supervisor keep null.
        sSql = "UPDATE " & sChargeTTN + " " +
            "SET supervisor_provider_name = (" +
            "select isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " " +
            "isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " " +
            "isnull(pm.middle_name,'') " +
            "FROM provider_mstr pm " +
            "WHERE " & sChargeTTN & ".supervisor_provider_id = pm.provider_id and " +
            "supervisor_provider_id is not null" +
            ")"
        gacTransTS(23).Sql = sSql

        ' Slot 24 turns the encounter's patient type id, copied in slot 2, into its mstr_lists
        ' description under type 'pat_type'.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET patient_type_desc = (select ml.mstr_list_item_desc " &
            "FROM mstr_lists ml " &
            "WHERE patient_type_id = ml.mstr_list_item_id and ml.mstr_list_type = 'pat_type')"
        gacTransTS(24).Sql = sSql

        ' Slot 25 repeats slot 15's place-of-service lookup. Any change to that lookup has to be
        ' made in both slots, because the column lists both.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET place_of_service_desc = (select ct.description " +
            "FROM code_tables ct " +
            "WHERE " & sChargeTTN & ".place_of_service = ct.code and ct.code_type = 'place_serv') "
        gacTransTS(25).Sql = sSql

        ' Slot 26 depends on slot 19, which copies the component code from the service item
        ' master. The description comes from code type 'sys_component'.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET component_desc = (select ct.description FROM code_tables ct WHERE " & sChargeTTN & ".component = ct.code and ct.code_type = 'sys_component') "
        gacTransTS(26).Sql = sSql

        ' Slot 27 depends on the department id that slot 19 writes. The description comes from
        ' mstr_lists of type 'department'.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET department_desc = (select ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & sChargeTTN & ".department = ml.mstr_list_item_id and ml.mstr_list_type = 'department')"
        gacTransTS(27).Sql = sSql

        ' Slot 28 depends on the modality id that slot 19 writes. The description comes from
        ' mstr_lists of type 'modality'.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET modality_desc = (select ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & sChargeTTN & ".modality = ml.mstr_list_item_id and ml.mstr_list_type = 'modality')"
        gacTransTS(28).Sql = sSql

        ' Slot 29 stores the additional provider's first, middle and last names in separate
        ' columns. The report column for this provider later combines them through FilterColumn
        ' and SQLColumn. Rows whose midlevel_id has no match keep null names.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET mid_first_name = pm.first_name, " & _
            "mid_middle_name = pm.middle_name, " & _
            "mid_last_name = pm.last_name " & _
            "FROM provider_mstr pm " & _
            "WHERE " & sChargeTTN & ".midlevel_id = pm.provider_id "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, ",")

        gacTransTS(29).Sql = sSql

        ' Slot 30 reads the sex code that slot 3 copied from person and looks up its description
        ' under code type 'sex'.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET sex_desc = (select ct.description FROM code_tables ct WHERE " & sChargeTTN & ".sex = ct.code and ct.code_type = 'sex') "
        gacTransTS(30).Sql = sSql

        ' Slot 31 relies on slot 12 having copied the rendering provider's subgrouping ids. Both
        ' subgroup slots read the same list type, 'provider_subgrouping'.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET provider_subgrp1_desc = (select ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sChargeTTN & ".provider_subgrp1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping') "
        gacTransTS(31).Sql = sSql

        ' Slot 32 resolves the second rendering-provider subgrouping id from slot 12 against the
        ' same 'provider_subgrouping' list.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET provider_subgrp2_desc = (select ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sChargeTTN & ".provider_subgrp2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping') "
        gacTransTS(32).Sql = sSql

        ' Slot 33 copies the patient status id and the reason-for-change id for the row's practice
        ' and person. Slots 34 and 35 read these ids, so they must run afterwards.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET patient_status_id = ps.patient_status_id, " & _
            "patient_status_rsn_chng_id = ps.patient_status_rsn_chng_id " & _
            "FROM patient_status ps " & _
            "WHERE " & sChargeTTN & ".practice_id = ps.practice_id AND " & sChargeTTN & ".person_id = ps.person_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, ",")

        gacTransTS(33).Sql = sSql

        ' Slot 34 scopes patient_status_mstr to the row's practice as well as the status id. The
        ' same status id under another practice does not match.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET patient_status_desc = (select psm.description FROM patient_status_mstr psm WHERE " & sChargeTTN & ".practice_id = psm.practice_id AND " & sChargeTTN & ".patient_status_id = psm.patient_status_id)"
        gacTransTS(34).Sql = sSql

        ' Slot 35 resolves the status-change reason from slot 33 against mstr_lists type
        ' 'pat_status_chng_reason'.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET patient_status_reason_desc = (select ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sChargeTTN & ".patient_status_rsn_chng_id = ml.mstr_list_item_id AND mstr_list_type = 'pat_status_chng_reason')"

        gacTransTS(35).Sql = sSql

        ' Slot 36 copies all fourteen user-defined demographic ids for the person from person_ud.
        ' Slots 37 to 46 and 77 to 80 turn these ids into descriptions, so they must run after
        ' this slot. Persons with no person_ud row keep null ids.
        sSql = "UPDATE " & sChargeTTN & " SET " & sChargeTTN & ".ud_demo1_id = pu.ud_demo1_id, " &
            sChargeTTN & ".ud_demo2_id = pu.ud_demo2_id, " &
            sChargeTTN & ".ud_demo3_id = pu.ud_demo3_id, " &
            sChargeTTN & ".ud_demo4_id = pu.ud_demo4_id, " &
            sChargeTTN & ".ud_demo5_id = pu.ud_demo5_id, " &
            sChargeTTN & ".ud_demo6_id = pu.ud_demo6_id, " &
            sChargeTTN & ".ud_demo7_id = pu.ud_demo7_id, " &
            sChargeTTN & ".ud_demo8_id = pu.ud_demo8_id, " &
            sChargeTTN & ".ud_demo9_id = pu.ud_demo9_id, " &
            sChargeTTN & ".ud_demo10_id = pu.ud_demo10_id, " &
            sChargeTTN & ".ud_demo11_id = pu.ud_demo11_id, " &
            sChargeTTN & ".ud_demo12_id = pu.ud_demo12_id, " &
            sChargeTTN & ".ud_demo13_id = pu.ud_demo13_id, " &
            sChargeTTN & ".ud_demo14_id = pu.ud_demo14_id " &
            "FROM person_ud pu " &
            "WHERE " + sChargeTTN + ".person_id = pu.person_id"
        ' The assignments contain no inner commas, so "," is the separator handed to the
        ' conversion.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, ",")
        gacTransTS(36).Sql = sSql

        ' Slots 37 to 46 fill ud_demo1 through ud_demo10. Each accepts only list entries that
        ' belong to the enterprise owning the row's practice, reached through
        ' practice.enterprise_id. The same item id listed under another enterprise therefore does
        ' not match. These use the subquery form, so unmatched rows become null.
        sSql = "UPDATE " & sChargeTTN & " SET " & sChargeTTN & ".ud_demo1 = (select ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml, practice p " & _
            "WHERE " & sChargeTTN & ".ud_demo1_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo1' and " & sChargeTTN & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(37).Sql = sSql

        sSql = "UPDATE " & sChargeTTN & " SET " & sChargeTTN & ".ud_demo2 = (select ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml, practice p " & _
            "WHERE " & sChargeTTN & ".ud_demo2_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo2' and " & sChargeTTN & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(38).Sql = sSql

        sSql = "UPDATE " & sChargeTTN & " SET " & sChargeTTN & ".ud_demo3 = (select ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml, practice p " & _
            "WHERE " & sChargeTTN & ".ud_demo3_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo3' and " & sChargeTTN & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(39).Sql = sSql

        sSql = "UPDATE " & sChargeTTN & " SET " & sChargeTTN & ".ud_demo4 = (select ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml, practice p " & _
            "WHERE " & sChargeTTN & ".ud_demo4_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo4' and " & sChargeTTN & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(40).Sql = sSql

        sSql = "UPDATE " & sChargeTTN & " SET " & sChargeTTN & ".ud_demo5 = (select ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml, practice p " & _
            "WHERE " & sChargeTTN & ".ud_demo5_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo5' and " & sChargeTTN & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(41).Sql = sSql

        sSql = "UPDATE " & sChargeTTN & " SET " & sChargeTTN & ".ud_demo6 = (select ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml, practice p " & _
            "WHERE " & sChargeTTN & ".ud_demo6_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo6' and " & sChargeTTN & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(42).Sql = sSql

        sSql = "UPDATE " & sChargeTTN & " SET " & sChargeTTN & ".ud_demo7 = (select ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml, practice p " & _
            "WHERE " & sChargeTTN & ".ud_demo7_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo7' and " & sChargeTTN & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(43).Sql = sSql

        sSql = "UPDATE " & sChargeTTN & " SET " & sChargeTTN & ".ud_demo8 = (select ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml, practice p " & _
            "WHERE " & sChargeTTN & ".ud_demo8_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo8' and " & sChargeTTN & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(44).Sql = sSql

        sSql = "UPDATE " & sChargeTTN & " SET " & sChargeTTN & ".ud_demo9 = (select ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml, practice p " & _
            "WHERE " & sChargeTTN & ".ud_demo9_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo9' and " & sChargeTTN & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(45).Sql = sSql

        sSql = "UPDATE " & sChargeTTN & " SET " & sChargeTTN & ".ud_demo10 = (select ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml, practice p " & _
            "WHERE " & sChargeTTN & ".ud_demo10_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo10' and " & sChargeTTN & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id)"
        gacTransTS(46).Sql = sSql

        ' Slot 47 turns the quadrant code, copied in slot 2, into its description under code type
        ' 'quadrant'.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET quad_desc = (select ct.description FROM code_tables ct WHERE " & sChargeTTN & ".quadrant = ct.code and ct.code_type = 'quadrant') "
        gacTransTS(47).Sql = sSql

        ' Slot 48 turns the tooth code, copied in slot 2, into its description under code type
        ' 'tooth'.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET tooth_desc = (select ct.description FROM code_tables ct WHERE " & sChargeTTN & ".tooth = ct.code and ct.code_type = 'tooth') "
        gacTransTS(48).Sql = sSql

        ' Slot 49 resolves the form code under code type 'sys_forms'. The temp column and the code
        ' both come from the charge through slot 2.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET form_desc = (select ct.description FROM code_tables ct WHERE " & sChargeTTN & ".form = ct.code and ct.code_type = 'sys_forms') "
        gacTransTS(49).Sql = sSql

        ' Slot 50 reads the anesthesia fields from the same charge row that slot 2 copied,
        ' matching on both source_id and charge_id. Charges without anesthesia data keep null
        ' values.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET aneth_base_unit = c.base_unit, " & _
            "aneth_start_time = c.start_time, " & _
            "aneth_stop_time = c.stop_time, " & _
            "aneth_total_time = c.total_time, " & _
            "aneth_alt_code = c.alt_code " & _
            "FROM charges c " & _
            "WHERE " & sChargeTTN & ".source_id = c.source_id AND " & _
            sChargeTTN & ".charge_id = c.charge_id "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, ",")
        gacTransTS(50).Sql = sSql

        ' Slot 51 copies the location name and two subgrouping ids from location_mstr. Slots 53
        ' and 54 turn those ids into descriptions, so they must run afterwards.
        sSql = "UPDATE " & sChargeTTN & " SET " +
            sChargeTTN & ".location_name = l.location_name, " +
            sChargeTTN & ".location_subgrouping1_id = l.location_subgrouping1_id, " +
            sChargeTTN & ".location_subgrouping2_id = l.location_subgrouping2_id " +
            "FROM location_mstr l " +
            "WHERE " & sChargeTTN & ".location_id = l.location_id "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, ",")
        gacTransTS(51).Sql = sSql

        ' GetUpdateForFacility builds slot 52's statement from the temp table name alone. The
        ' result is converted with the ~ separator like the other multi-assignment updates.
        sSql = GetUpdateForFacility(sChargeTTN)
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(52).Sql = sSql

        ' Slot 53 depends on the subgrouping id from slot 51. Both location subgroup slots read
        ' the list type 'location_subgrouping'.
        sSql = "UPDATE " & sChargeTTN & " SET location_subgrouping1_desc = (select ml.mstr_list_item_desc " &
            "FROM mstr_lists ml " &
            "WHERE " & sChargeTTN & ".location_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping') "
        gacTransTS(53).Sql = sSql

        sSql = "UPDATE " & sChargeTTN & " SET location_subgrouping2_desc = (select ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & sChargeTTN & ".location_subgrouping2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping')"
        gacTransTS(54).Sql = sSql

        ' Slot 55 resolves the outsource agency id that slot 2 copied from the charge into the
        ' agency_mstr description. Charges without an agency get null.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET outsource_agency_desc = (select a.description " & _
            "FROM agency_mstr a " & _
            "WHERE " & sChargeTTN & ".outsource_agency_id = a.agency_id )"
        gacTransTS(55).Sql = sSql

        ' Slots 56 to 59 copy the risk-adjustment flag of each of the four diagnosis codes from
        ' icd9cm_code_mstr, one slot per diagnosis position. Positions with no code or no master
        ' entry keep null.
        sSql = "UPDATE " & sChargeTTN & " SET diag1_riskadj_ind = risk_adjust_code_ind FROM icd9cm_code_mstr WHERE " & sChargeTTN & ".icd9cm_code_id = icd9cm_code_mstr.icd9cm_code_id"
        gacTransTS(56).Sql = sSql

        sSql = "UPDATE " & sChargeTTN & " SET diag2_riskadj_ind = risk_adjust_code_ind FROM icd9cm_code_mstr WHERE " & sChargeTTN & ".icd9cm_code_id_2 = icd9cm_code_mstr.icd9cm_code_id"
        gacTransTS(57).Sql = sSql

        sSql = "UPDATE " & sChargeTTN & " SET diag3_riskadj_ind = risk_adjust_code_ind FROM icd9cm_code_mstr WHERE " & sChargeTTN & ".icd9cm_code_id_3 = icd9cm_code_mstr.icd9cm_code_id"
        gacTransTS(58).Sql = sSql

        sSql = "UPDATE " & sChargeTTN & " SET diag4_riskadj_ind = risk_adjust_code_ind FROM icd9cm_code_mstr WHERE " & sChargeTTN & ".icd9cm_code_id_4 = icd9cm_code_mstr.icd9cm_code_id"
        gacTransTS(59).Sql = sSql

        ' Slots 60 to 62 and 65 to 74 read the UDS ids that slot 3 copied from person. Slot 60 and
        ' slot 75 use the same list type 'uds_homeless_status', but slot 60 reads the person's id
        ' while slot 75 reads the encounter's id from slot 2.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET uds_homeless_status_desc = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml " &
            "WHERE " & sChargeTTN & ".uds_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(60).Sql = sSql

        ' Slot 61 describes the person-level migrant worker status using mstr_lists type
        ' 'uds_migrant_worker_status'.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml " &
            "WHERE " & sChargeTTN & ".uds_migrant_worker_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_migrant_worker_status' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(61).Sql = sSql

        ' Slot 62 describes the person-level language barrier id from slot 3 using type
        ' 'uds_language_barrier'.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET uds_language_barrier_desc = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml " &
            "WHERE " & sChargeTTN & ".uds_language_barrier_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_language_barrier' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(62).Sql = sSql

        ' Slot 63 takes the primary medical coverage description from payer_mstr.payer_name, not
        ' from mstr_lists. The temp column stores a payer id copied from person in slot 3.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET uds_primary_med_coverage_desc = pm.payer_name "
        ' When enterprise preference 4020 is true-valued, the payer must also be listed among the
        ' practice's master files with type 'PY'. The practice tested is gcMisc.PracticeID, a
        ' single value embedded as a quoted literal, not each row's practice_id. In both branches
        ' a payer whose delete_ind is 'Y' is skipped, while a null delete_ind counts as not
        ' deleted.
        If gcODBC.GetEnterprisePref(4020, False) Then
            sSql = sSql & "FROM payer_mstr pm, practice_mstr_files pmf " & _
                "where pmf.practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and pmf.mstr_file_type = 'PY' and pmf.mstr_file_id = pm.payer_id and (delete_ind IS NULL or delete_ind <> 'Y') and " & sChargeTTN & ".uds_primary_med_coverage_id = pm.payer_id "
        Else
            sSql = sSql & "FROM payer_mstr pm " & _
                "where (delete_ind IS NULL or delete_ind <> 'Y') and " & sChargeTTN & ".uds_primary_med_coverage_id = pm.payer_id "
        End If

        ' The statement has a single assignment but is still sent through the conversion with the
        ' ~ separator.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(63).Sql = sSql

        ' Slot 64 calls the database function dbo.fn_get_person_race once for each temp row,
        ' passing the row's person_id. Every row is updated with whatever the function returns.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET race_desc = dbo.fn_get_person_race(" & sChargeTTN & ".person_id)"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(64).Sql = sSql

        ' Slot 65 describes the ethnicity id from slot 3 using mstr_lists type 'ethnicity'.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET ethnicity_desc = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml " &
            "WHERE " & sChargeTTN & ".ethnicity_id = ml.mstr_list_item_id and ml.mstr_list_type = 'ethnicity' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(65).Sql = sSql

        ' Slot 66 resolves the tribal affiliation id against list type 'uds_tribal_affiliation'.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml " &
            "WHERE " & sChargeTTN & ".uds_tribal_affiliation_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_affiliation' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(66).Sql = sSql

        ' Slot 67 resolves the blood quantum id against list type 'uds_blood_quantum'.
        sSql = "UPDATE " & sChargeTTN & " " &
            "SET uds_blood_quantum_desc = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml " &
            "WHERE " & sChargeTTN & ".uds_blood_quantum_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_blood_quantum' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(67).Sql = sSql

        ' Slot 68 resolves the school health centre id against list type 'uds_school_hlth_ctr'.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & sChargeTTN & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_school_hlth_ctr' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(68).Sql = sSql

        ' Slot 69 resolves the public housing primary care id against list type
        ' 'uds_pub_hsng_pri_care'.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & sChargeTTN & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(69).Sql = sSql

        ' Slot 70 reads the veteran status code from code_tables instead of mstr_lists, because
        ' slot 3 stores it as a one-character code rather than an id.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET uds_veteran_status_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & sChargeTTN & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(70).Sql = sSql

        ' Slot 71 uses the list type 'uds_decendancy', and slot 3 reads per.uds_decendancy_id,
        ' while the temp columns are spelled uds_descendancy. Keep each spelling as it is, because
        ' each must match the name it refers to.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET uds_descendancy_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & sChargeTTN & ".uds_descendancy_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_decendancy' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(71).Sql = sSql

        ' Slot 72 resolves the IHS eligibility id against list type 'uds_ihs_elig_status'.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET uds_ihs_elig_status_desc = ml.mstr_list_item_desc  " & _
            "FROM mstr_lists ml " & _
            "WHERE " & sChargeTTN & ".uds_ihs_elig_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ihs_elig_status' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(72).Sql = sSql

        ' Slot 73 looks up list type 'uds_tribal_classification', while the temp columns use the
        ' shorter tribal_class.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET uds_tribal_class_desc = ml.mstr_list_item_desc  " & _
            "FROM mstr_lists ml " & _
            "WHERE " & sChargeTTN & ".uds_tribal_class_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_classification' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(73).Sql = sSql

        ' Slot 74 resolves the community code id from slot 3 against list type
        ' 'uds_community_code'.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET community_code_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & sChargeTTN & ".community_code_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_community_code' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(74).Sql = sSql

        ' Slot 75 describes the encounter-level homeless status that slot 2 copied from the
        ' encounter. It is separate from the person-level value handled in slot 60.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET enc_homeless_status_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & sChargeTTN & ".enc_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(75).Sql = sSql

        ' Slot 76 uses provider_mstr.description as the dental provider's name, rather than the
        ' last-first-middle format used for the other providers.
        sSql = "UPDATE " & sChargeTTN & " " & _
            "SET primary_dental_prov_name = pm.description " & _
            "FROM provider_mstr pm " & _
            "WHERE " & sChargeTTN & ".primary_dental_prov_id = pm.provider_id and " & sChargeTTN & ".primary_dental_prov_id is not null "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(76).Sql = sSql

        ' Slots 77 to 80 fill ud_demo11 through ud_demo14 with a join-style update instead of the
        ' subquery form of slots 37 to 46. Unmatched rows are left untouched; since these columns
        ' start null, the outcome matches. The same enterprise restriction applies.
        sSql = "UPDATE " & sChargeTTN & " SET " & sChargeTTN & ".ud_demo11 = ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml, practice p " &
            "WHERE " & sChargeTTN & ".ud_demo11_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo11' and " &
            sChargeTTN & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(77).Sql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        sSql = "UPDATE " & sChargeTTN & " SET " & sChargeTTN & ".ud_demo12 = ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml, practice p " & _
            "WHERE " & sChargeTTN & ".ud_demo12_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo12' and " & sChargeTTN & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(78).Sql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        sSql = "UPDATE " & sChargeTTN & " SET " & sChargeTTN & ".ud_demo13 = ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml, practice p " & _
            "WHERE " & sChargeTTN & ".ud_demo13_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo13' and " & sChargeTTN & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(79).Sql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        sSql = "UPDATE " & sChargeTTN & " SET " & sChargeTTN & ".ud_demo14 = ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml, practice p " & _
            "WHERE " & sChargeTTN & ".ud_demo14_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo14' and " & sChargeTTN & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(80).Sql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        'Clear out the transaction table
        gcTrans = New MITAREXTransType

        ' Sets up the final select on the fully decorated temp table under alias f. Every
        ' FilterColumn that carries an f. prefix depends on this alias. A column used by a report
        ' column must also appear in this column list. No where clause is set here. The order by
        ' uses the same four columns as the SortOrder 1 to 4 entries below.
        With gcTrans
            .Init()
            'Run the query
            .Trans = "select"
            'from where the data will come
            .Table = sChargeTTN & " f"
            'show columns
            .Columns = _
                "practice_name, location_name, location_subgrouping1_desc, location_subgrouping2_desc, enc_nbr, begin_date_of_service, end_date_of_service, f.closing_date, override_closing_date, f.name, " & _
                "f.address_line_1, f.address_line_2, f.city, f.state, f.zip, f.country_id, sex_desc, ssn, date_of_birth, patient_age, patient_age_unformatted, patient_age_dos_unformatted, med_rec_nbr, phone, day_phone, " & _
                "guar_name, guar_address_line_1, guar_address_line_2, guar_city, guar_state, guar_zip, guar_country_id, guar_sex, guar_date_of_birth, guar_age, guar_phone, guar_day_phone, " & _
                "relation_desc, patient_type_desc, service_item_id, service_item_description, cpt4_code_id, cpt4_description, modifier_1, modifier_2, modifier_3, modifier_4, narrative, " & _
                "icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, " & _
                "icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, notes, override_ind, unit_price, extended_amt, quantity, " & _
                "cob1_amt, cob2_amt, cob3_amt, pat_amt, quad_desc, tooth_desc, surface_description, form_desc, " & _
                "rvu1, rvu1_total, rvu2, rvu2_total, rvu3, rvu3_total, rvu4, rvu4_total, rvu5, rvu5_total, rvu6, rvu6_total, rvu7, rvu7_total, rvu8, rvu8_total, " & _
                "department_desc, modality_desc, component_desc, place_of_service_desc, revenue_code, aftercare_days, " & _
                "payer_name, financial_class_desc, attend_phys_name, provider_subgrp1_desc, provider_subgrp2_desc, " & _
                "mid_first_name, mid_middle_name, mid_last_name, admit_provider_name, consult1_provider_name, consult2_provider_name, " & _
                "refer_provider_name, chg_referring_name, supervisor_provider_name, facility_name, status, status_desc, seq_nbr, batch_info, revenue_description, value_code, occur_code, patient_status_desc, " & _
                "patient_status_reason_desc, outsource_ind, outsource_date, outsource_agency_desc, " & _
                "ud_demo1, ud_demo2, ud_demo3, ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10, ud_demo11, ud_demo12, ud_demo13, ud_demo14, " &
                "aneth_base_unit, aneth_start_time, aneth_stop_time, aneth_total_time, aneth_alt_code, " & _
                "f.create_timestamp, f.created_by_desc, f.modify_timestamp, f.modified_by_desc, source_type, " & _
                "f.practice_id, person_id, source_id, " & _
                "diag1_riskadj_ind, diag2_riskadj_ind, diag3_riskadj_ind, diag4_riskadj_ind, " & _
                "uds_homeless_status_desc, uds_migrant_worker_status_desc, uds_language_barrier_desc, uds_primary_med_coverage_desc, " & _
                "race_desc, ethnicity_desc, uds_tribal_affiliation_desc, uds_blood_quantum_desc, uds_school_hlth_ctr_desc, " & _
                "uds_pub_hsng_pri_care_desc, uds_veteran_status_desc, uds_consent_to_treat_ind, uds_descendancy_desc, uds_ihs_elig_status_desc, uds_tribal_class_desc, " & _
                "uds_consent_to_treat_date, community_code_desc, primary_dental_prov_name, enc_homeless_status_desc, " +
                "patient_age_in_months,patient_age_in_months_on_dos "

            'Set where clause
            .Where = Nothing
            'Set order by if any
            .OrderBy = "order by practice_name, location_name, enc_nbr, service_item_id"
        End With

        'Set up report columns
        ReDim gacColumns(165)
        ' Every one of the 165 slots gets a column object and the Distinct filter type by default.
        ' The entries below override the filter type only where they set FilterType. The display
        ' order follows the order of the With blocks, because nIndex only moves forward.
        For nIndex = 1 To UBound(gacColumns)
            gacColumns(nIndex) = New MITAREXReportColumns

            gacColumns(nIndex).FilterType = eFilterFieldType.Distinct
        Next

        ' Practice is the first sort level and breaks pages. Its filter type is changed from the
        ' default Distinct to Balance.
        nIndex = 1
        With gacColumns(nIndex)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = eColType.Left
            .PageBreak = True
            .ColumnAlias = eColAlias.practice
            .FilterType = eFilterFieldType.Balance
        End With
        nIndex += 1

        ' Location is the second sort level and also breaks pages, so each practice and location
        ' pair starts a new page.
        With gacColumns(nIndex)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = eColType.Right
            .PageBreak = True
            .ColumnAlias = eColAlias.Loc_Name
        End With
        nIndex += 1

        With gacColumns(nIndex)
            ' The heading comes from MMGetLocationSubGrp1Name, and SQLStatement "53" points at the
            ' slot that fills this description.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .SQLStatement = "53"
            .ColumnAlias = eColAlias.Loc_Subgroup1_desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            ' The heading comes from MMGetLocationSubGrp2Name, and the column is tied to slot 54,
            ' which describes the second location subgrouping id.
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = "54"
            .ColumnAlias = eColAlias.Loc_Subgroup2_desc
        End With
        nIndex += 1

        ' Encounter number is the third sort level. It is right-aligned with a digits-only format
        ' and uses a numeric filter instead of a distinct-value list.
        With gacColumns(nIndex)
            .ColumnName = "E/I"
            .ColumnWidth = 36
            .ColumnAlign = eAlign.Right
            .FilterColumn = "enc_nbr"
            .SortOrder = 3
            .ColumnAlias = eColAlias.enc_nbr
            .FilterType = eFilterFieldType.Number
            .ColumnFormat = "############"
        End With
        nIndex += 1

        ' Date columns hold eight-character text in the temp table. The Date format and the
        ' DateRange filter work on that text.
        With gacColumns(nIndex)
            .ColumnName = "Dt of Svc"
            .ColumnWidth = 58
            .FilterColumn = "begin_date_of_service"
            .FormatCol = eFormatCol.Date
            .ColumnAlias = eColAlias.begin_date_of_service
            .FilterType = eFilterFieldType.DateRange
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "End Dt of Svc"
            .ColumnWidth = 0
            .FilterColumn = "end_date_of_service"
            .FormatCol = eFormatCol.Date
            .ColumnAlias = eColAlias.end_date_of_service
            .FilterType = eFilterFieldType.DateRange
        End With
        nIndex += 1

        ' The filter column carries the f. prefix of the final select's alias.
        With gacColumns(nIndex)
            .ColumnName = "Proc Dt"
            .ColumnWidth = 0
            .FilterColumn = "f.closing_date"
            .FormatCol = eFormatCol.Date
            .ColumnAlias = eColAlias.closing_date
            .FilterType = eFilterFieldType.DateRange
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Ovr Proc Dt"
            .ColumnWidth = 0
            .FilterType = eFilterFieldType.DateRange
            .FilterColumn = "override_closing_date"
            .FormatCol = eFormatCol.Date
            .ColumnAlias = eColAlias.override_closing_date
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Pat Name"
            .ColumnWidth = 106
            .FilterColumn = "f.name"
            .ColumnAlias = eColAlias.Patient_Name
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "f.address_line_1"
            .ColumnAlias = eColAlias.address1
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "f.address_line_2"
            .ColumnAlias = eColAlias.address2
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "f.city"
            .FilterType = eFilterFieldType.Distinct
            .ColumnAlias = eColAlias.City
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "f.state"
            .ColumnAlias = eColAlias.State
        End With
        nIndex += 1

        ' The filter covers both zip and country id, so the Zip format can take the country into
        ' account.
        With gacColumns(nIndex)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            .FilterColumn = "f.zip, f.country_id"
            .FilterType = eFilterFieldType.Distinct
            .FormatCol = eFormatCol.Zip
            .ColumnAlias = eColAlias.zip
        End With
        nIndex += 1

        ' Slot 30 supplies the description shown here. The raw sex code is not a report column.
        With gacColumns(nIndex)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "sex_desc"
            .FilterType = eFilterFieldType.Distinct
            .SQLStatement = "30"
            .ColumnAlias = eColAlias.Pat_Gen
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "SSN"
            .ColumnWidth = 0
            .FilterColumn = "ssn"
            .ColumnAlias = eColAlias.SSN
            .FormatCol = eFormatCol.SSN
        End With
        nIndex += 1

        ' The data is the raw birth date copied in slot 3, and the PatAge format is applied to it.
        ' The filter is Balance instead of a date range.
        With gacColumns(nIndex)
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "patient_age"
            .FormatCol = eFormatCol.PatAge
            .ColumnAlias = eColAlias.Pat_Age
            .FilterType = eFilterFieldType.Balance
        End With
        nIndex += 1

        ' Slot 3 computes this whole-year age. It uses a numeric filter, unlike the date-based Pat
        ' Age column.
        With gacColumns(nIndex)
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted"
            .FilterType = eFilterFieldType.Number
            .ColumnAlign = eAlign.Right
            .ColumnAlias = eColAlias.Pat_Age_unformatted
        End With
        nIndex += 1

        ' Shows the months-since-birth number from slot 3's month formula. A child born on the
        ' 20th and seen on the 10th two months later counts 1.
        With gacColumns(nIndex)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = eFilterFieldType.Number
            .ColumnAlign = eAlign.Right
            .ColumnAlias = eColAlias.Pat_Age_in_months
        End With
        nIndex += 1

        ' The same whole-year calculation as the column before, but measured to the first date of
        ' service instead of to today.
        With gacColumns(nIndex)
            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_dos_unformatted"
            .FilterType = eFilterFieldType.Number
            .ColumnAlign = eAlign.Right
            .ColumnAlias = eColAlias.Pat_Age_dos_unformatted
        End With
        nIndex += 1

        ' The month count measured to the first date of service instead of to today.
        With gacColumns(nIndex)
            .ColumnName = "Pat Age in Months (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months_on_dos"
            .FilterType = eFilterFieldType.Number
            .ColumnAlign = eAlign.Right
            .ColumnAlias = eColAlias.Pat_Age_in_months_on_dos
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Md Rc"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            .FormatCol = eFormatCol.AcctNumber
            .ColumnAlias = eColAlias.Med_Rec_Nbr
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Phone"
            .ColumnWidth = 0
            .FilterColumn = "phone"
            .FormatCol = eFormatCol.PhoneNbr
            .ColumnAlias = eColAlias.Phone
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Day Phone"
            .ColumnWidth = 0
            .FilterColumn = "day_phone"
            .FormatCol = eFormatCol.PhoneNbr
            .ColumnAlias = eColAlias.Day_Phone
        End With
        nIndex += 1

        ' The guarantor columns show values from slot 4 or slot 5, depending on guar_type.
        With gacColumns(nIndex)
            .ColumnName = "Guar Name"
            .ColumnWidth = 106
            .FilterColumn = "guar_name"
            .ColumnAlias = eColAlias.guar_name
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Guar Addr 1"
            .ColumnWidth = 93
            .FilterColumn = "guar_address_line_1"
            .ColumnAlias = eColAlias.Guar_Address1
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Guar Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "guar_address_line_2"
            .ColumnAlias = eColAlias.Guar_add2
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Guar City"
            .ColumnWidth = 93
            .FilterColumn = "guar_city"
            .FilterType = eFilterFieldType.Distinct
            .ColumnAlias = eColAlias.Guar_city
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Guar State"
            .ColumnWidth = 60
            .FilterColumn = "guar_state"
            .ColumnAlias = eColAlias.Guar_State
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Guar Zip"
            .ColumnWidth = 60
            .FilterColumn = "guar_zip, guar_country_id"
            .FilterType = eFilterFieldType.Distinct
            .FormatCol = eFormatCol.Zip
            .ColumnAlias = eColAlias.Guar_zip
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Guar Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "guar_sex"
            .FilterType = eFilterFieldType.Distinct
            .ColumnAlias = eColAlias.Guar_Gender
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Guar Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "guar_date_of_birth"
            .FormatCol = eFormatCol.Date
            .ColumnAlias = eColAlias.Guar_birth_dt
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Guar Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "guar_age"
            .FormatCol = eFormatCol.PatAge
            .ColumnAlias = eColAlias.Guar_Pat_Age
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Guar Phone"
            .ColumnWidth = 80
            .FilterColumn = "guar_phone"
            .FormatCol = eFormatCol.PhoneNbr
            .ColumnAlias = eColAlias.Guar_phone
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Guar Day Phone"
            .ColumnWidth = 0
            .FilterColumn = "guar_day_phone"
            .FormatCol = eFormatCol.PhoneNbr
            .ColumnAlias = eColAlias.Guar_Day_Phone
        End With
        nIndex += 1

        ' SQLStatement lists both slots, because slot 8 overrides slot 7 for self-guaranteed rows.
        With gacColumns(nIndex)
            .ColumnName = "Relation"
            .ColumnWidth = 0
            .FilterColumn = "relation_desc"
            .SQLStatement = "7,8"
            .ColumnAlias = eColAlias.Relation
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Pat Type"
            .ColumnWidth = 0
            .FilterColumn = "patient_type_desc"
            .SQLStatement = "24"
            .ColumnAlias = eColAlias.Pat_Type
        End With
        nIndex += 1

        ' Service item id is the fourth and last sort level.
        With gacColumns(nIndex)
            .ColumnName = "Sv It"
            .ColumnWidth = 36
            .FilterColumn = "service_item_id"
            .SortOrder = 4
            .ColumnAlias = eColAlias.Service_Item_Id
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 80
            .FilterColumn = "service_item_description"
            .ColumnAlias = eColAlias.Service_Item_Desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "CPT4"
            .ColumnWidth = 0
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = eColAlias.CPT4
        End With
        nIndex += 1

        ' Slot 6 supplies this description from cpt4_code_mstr.
        With gacColumns(nIndex)
            .ColumnName = "CPT4 Desc"
            .ColumnWidth = 0
            .FilterColumn = "cpt4_description"
            .SQLStatement = "6"
            .ColumnAlias = eColAlias.CPT4_Desciption
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Mod 1"
            .ColumnWidth = 0
            .FilterColumn = "modifier_1"
            .ColumnAlias = eColAlias.Mod1
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Mod 2"
            .ColumnWidth = 0
            .FilterColumn = "modifier_2"
            .ColumnAlias = eColAlias.Mod2
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Mod 3"
            .ColumnWidth = 0
            .FilterColumn = "modifier_3"
            .ColumnAlias = eColAlias.Mod3
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Mod 4"
            .ColumnWidth = 0
            .FilterColumn = "modifier_4"
            .ColumnAlias = eColAlias.Mod4
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Narrative"
            .ColumnWidth = 0
            .FilterColumn = "narrative"
            .ColumnAlias = eColAlias.Narrative
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Diag 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id"
            .ColumnAlias = eColAlias.DX1
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Diag 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_2"
            .ColumnAlias = eColAlias.DX2
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Diag 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_3"
            .ColumnAlias = eColAlias.DX3
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Diag 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_4"
            .ColumnAlias = eColAlias.DX4
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Diag Desc 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc"
            .ColumnAlias = eColAlias.DX1Desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Diag Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_2"
            .ColumnAlias = eColAlias.DX2Desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Diag Desc 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_3"
            .ColumnAlias = eColAlias.DX3Desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Diag Desc 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_4"
            .ColumnAlias = eColAlias.DX4Desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Notes"
            .ColumnWidth = 0
            .FilterColumn = "notes"
            .ColumnAlias = eColAlias.notes
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Ovr"
            .ColumnWidth = 0
            .FilterColumn = "override_ind"
            .FormatCol = eFormatCol.YN
            .ColumnAlias = eColAlias.OvrInd
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Unit Price"
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .FilterType = eFilterFieldType.MoneyRange
            .FilterColumn = "unit_price"
            .ColumnAlias = eColAlias.Unit_Price
        End With
        nIndex += 1

        ' Charge amount carries subtotals and a report total. Slot 2 turns a null amount into 0,
        ' so every row contributes to these sums.
        With gacColumns(nIndex)
            .ColumnName = "Chg Amt"
            .ColumnWidth = 66
            .ColumnAlign = eAlign.Right
            .SubTotal = True
            .SubTotalType = e_SubTotalType.SubTotal
            .ReportTotal = True
            .ReportTotalType = eSubTotalType.ReportTotal
            .FilterColumn = "extended_amt"
            .FilterType = eFilterFieldType.MoneyRange
            .ColumnAlias = eColAlias.Chg_Amt
        End With
        nIndex += 1

        ' The count column sums quantity, not the number of rows. A single charge with quantity 3
        ' adds 3.
        With gacColumns(nIndex)
            .ColumnName = "Count"
            .ColumnWidth = 27
            .ColumnAlign = eAlign.Right
            .SubTotal = True
            .SubTotalType = e_SubTotalType.SubTotal
            .ReportTotal = True
            .ReportTotalType = eSubTotalType.ReportTotal
            .FilterType = eFilterFieldType.Number
            .FilterColumn = "quantity"
            .ColumnAlias = eColAlias.Count
        End With
        nIndex += 1

        ' The three insurance amounts and the patient amount are copied straight from the charge
        ' in slot 2, and each carries subtotals and a report total.
        With gacColumns(nIndex)
            .ColumnName = "Ins1 Amt"
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .SubTotal = True
            .SubTotalType = e_SubTotalType.SubTotal
            .ReportTotal = True
            .ReportTotalType = eSubTotalType.ReportTotal
            .FilterType = eFilterFieldType.MoneyRange
            .FilterColumn = "cob1_amt"
            .ColumnAlias = eColAlias.Ins1_Amt
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = "Ins2 Amt"
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .SubTotal = True
            .SubTotalType = e_SubTotalType.SubTotal
            .ReportTotal = True
            .ReportTotalType = eSubTotalType.ReportTotal
            .FilterType = eFilterFieldType.MoneyRange
            .FilterColumn = "cob2_amt"
            .ColumnAlias = eColAlias.Ins2_Amt
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = "Ins3 Amt"
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .SubTotal = True
            .SubTotalType = e_SubTotalType.SubTotal
            .ReportTotal = True
            .ReportTotalType = eSubTotalType.ReportTotal
            .FilterType = eFilterFieldType.MoneyRange
            .FilterColumn = "cob3_amt"
            .ColumnAlias = eColAlias.Ins3_Amt
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = "Pat Amt"
            .ColumnWidth = 66
            .ColumnAlign = eAlign.Right
            .SubTotal = True
            .SubTotalType = e_SubTotalType.SubTotal
            .ReportTotal = True
            .ReportTotalType = eSubTotalType.ReportTotal
            .FilterType = eFilterFieldType.MoneyRange
            .FilterColumn = "pat_amt"
            .ColumnAlias = eColAlias.Pt_Amt
        End With
        nIndex = nIndex + 1

        ' Slots 47 and 48 fill quadrant and tooth. The surface description has no slot, because
        ' slot 2 copies it directly.
        With gacColumns(nIndex)
            .ColumnName = "Quad"
            .ColumnWidth = 0
            .FilterColumn = "quad_desc"
            .SQLStatement = "47"
            .ColumnAlias = eColAlias.Quad
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Tooth"
            .ColumnWidth = 0
            .FilterColumn = "tooth_desc"
            .SQLStatement = "48"
            .ColumnAlias = eColAlias.Tooth
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Surface"
            .ColumnWidth = 0
            .FilterColumn = "surface_description"
            .ColumnAlias = eColAlias.Surface
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Form"
            .ColumnWidth = 0
            .FilterColumn = "form_desc"
            .SQLStatement = "49"
            .ColumnAlias = eColAlias.Form
        End With
        nIndex += 1

        ' An RVU heading uses the label returned for that position when it is not empty. With a
        ' label "Work", the pair reads "Work" and "Work Total"; with an empty label it reads "RVU
        ' 1" and "RVU Total 1".
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(1) <> vbNullString, CPTRvuLabels(1), "RVU 1")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .FilterColumn = "rvu1"
            ' The per-unit rate has a plain format and no totals. Its paired total column uses
            ' thousands separators, an explicit negative section, and subtotals.
            .ColumnFormat = "#.#0"
            .ColumnAlias = eColAlias.rvu1
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex = nIndex + 1
        ' Only the total columns are summed. A subtotal is the sum of each row's rate times
        ' quantity from slot 19.
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(1) <> vbNullString, CPTRvuLabels(1) & " Total", "RVU Total 1")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .SubTotal = True
            .SubTotalType = e_SubTotalType.SubTotal
            .ReportTotal = True
            .ReportTotalType = eSubTotalType.ReportTotal
            .FilterColumn = "rvu1_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = eColAlias.rvu1_total
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(2) <> vbNullString, CPTRvuLabels(2), "RVU 2")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .FilterColumn = "rvu2"
            .ColumnFormat = "#.#0"
            .ColumnAlias = eColAlias.rvu2
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(2) <> vbNullString, CPTRvuLabels(2) & " Total", "RVU Total 2")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .SubTotal = True
            .SubTotalType = e_SubTotalType.SubTotal
            .ReportTotal = True
            .ReportTotalType = eSubTotalType.ReportTotal
            .FilterColumn = "rvu2_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = eColAlias.rvu2_total
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(3) <> vbNullString, CPTRvuLabels(3), "RVU 3")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .FilterColumn = "rvu3"
            .ColumnFormat = "#.#0"
            .ColumnAlias = eColAlias.rvu3
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(3) <> vbNullString, CPTRvuLabels(3) & " Total", "RVU Total 3")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .SubTotal = True
            .SubTotalType = e_SubTotalType.SubTotal
            .ReportTotal = True
            .ReportTotalType = eSubTotalType.ReportTotal
            .FilterColumn = "rvu3_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = eColAlias.rvu3_total
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(4) <> vbNullString, CPTRvuLabels(4), "RVU 4")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .FilterColumn = "rvu4"
            .ColumnFormat = "#.#0"
            .ColumnAlias = eColAlias.rvu4
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(4) <> vbNullString, CPTRvuLabels(4) & " Total", "RVU Total 4")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .SubTotal = True
            .SubTotalType = e_SubTotalType.SubTotal
            .ReportTotal = True
            .ReportTotalType = eSubTotalType.ReportTotal
            .FilterColumn = "rvu4_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = eColAlias.rvu4_total
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(5) <> vbNullString, CPTRvuLabels(5), "RVU 5")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .FilterColumn = "rvu5"
            .ColumnFormat = "#.#0"
            .ColumnAlias = eColAlias.rvu5
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(5) <> vbNullString, CPTRvuLabels(5) & " Total", "RVU Total 5")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .SubTotal = True
            .SubTotalType = e_SubTotalType.SubTotal
            .ReportTotal = True
            .ReportTotalType = eSubTotalType.ReportTotal
            .FilterColumn = "rvu5_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = eColAlias.rvu5_total
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(6) <> vbNullString, CPTRvuLabels(6), "RVU 6")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .FilterColumn = "rvu6"
            .ColumnFormat = "#.#0"
            .ColumnAlias = eColAlias.rvu6
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(6) <> vbNullString, CPTRvuLabels(6) & " Total", "RVU Total 6")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .SubTotal = True
            .SubTotalType = e_SubTotalType.SubTotal
            .ReportTotal = True
            .ReportTotalType = eSubTotalType.ReportTotal
            .FilterColumn = "rvu6_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = eColAlias.rvu6_total
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(7) <> vbNullString, CPTRvuLabels(7), "RVU 7")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .FilterColumn = "rvu7"
            .ColumnFormat = "#.#0"
            .ColumnAlias = eColAlias.rvu7
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(7) <> vbNullString, CPTRvuLabels(7) & " Total", "RVU Total 7")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .SubTotal = True
            .SubTotalType = e_SubTotalType.SubTotal
            .ReportTotal = True
            .ReportTotalType = eSubTotalType.ReportTotal
            .FilterColumn = "rvu7_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = eColAlias.rvu7_total
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(8) <> vbNullString, CPTRvuLabels(8), "RVU 8")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .FilterColumn = "rvu8"
            .ColumnFormat = "#.#0"
            .ColumnAlias = eColAlias.rvu8
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = IIf(CPTRvuLabels(8) <> vbNullString, CPTRvuLabels(8) & " Total", "RVU Total 8")
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Right
            .SubTotal = True
            .SubTotalType = e_SubTotalType.SubTotal
            .ReportTotal = True
            .ReportTotalType = eSubTotalType.ReportTotal
            .FilterColumn = "rvu8_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = eColAlias.rvu8_total
            .FilterType = eFilterFieldType.NumberRange
        End With
        ' Department, modality and component depend on slot 19 having matched a service item
        ' master row in effect on the date of service.
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = "Department"
            .ColumnWidth = 0
            .FilterColumn = "department_desc"
            .SQLStatement = "27"
            .ColumnAlias = eColAlias.Dept
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = "Modality"
            .ColumnWidth = 0
            .FilterColumn = "modality_desc"
            .SQLStatement = "28"
            .ColumnAlias = eColAlias.Modality
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = "Component"
            .ColumnWidth = 0
            .FilterColumn = "component_desc"
            .SQLStatement = "26"
            .ColumnAlias = eColAlias.Component_Desc
        End With
        nIndex += 1

        ' Both slots that write this description are listed.
        With gacColumns(nIndex)
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_desc"
            .SQLStatement = "15,25"
            .ColumnAlias = eColAlias.PlaceofServ
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Rv Cd"
            .ColumnWidth = 0
            .FilterColumn = "revenue_code"
            .ColumnAlias = eColAlias.Rev_Code
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Aft Care"
            .ColumnWidth = 0
            .FilterColumn = "aftercare_days"
            .ColumnAlign = eAlign.Right
            .ColumnAlias = eColAlias.Aftercare_days
            .FilterType = eFilterFieldType.Number
        End With
        nIndex += 1

        ' Slot 9 writes the payer name. For rows without a payer, slot 11 fills it from enterprise
        ' preference 4037.
        With gacColumns(nIndex)
            .ColumnName = "Payer Name"
            .ColumnWidth = 0
            .FilterColumn = "payer_name"
            .SQLStatement = "9"
            .ColumnAlias = eColAlias.Payer_Name
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = "Fin Class"
            .ColumnWidth = 0
            .FilterColumn = "financial_class_desc"
            .SQLStatement = "10"
            .ColumnAlias = eColAlias.Fin_Class
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = "Rendering"
            .ColumnWidth = 0
            .FilterColumn = "attend_phys_name"
            .ColumnAlias = eColAlias.Attending
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            ' The heading comes from MMGetProviderSubGrp1Name, and the column is tied to slot 31.
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .SQLStatement = "31"
            .ColumnAlias = eColAlias.Provider_Subgroup1_Desc
        End With
        nIndex = nIndex + 1
        With gacColumns(nIndex)
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .SQLStatement = "32"
            .ColumnAlias = eColAlias.Provider_Subgroup2_Desc
        End With
        nIndex = nIndex + 1

        ' Practice preference 1426 supplies the heading, falling back to "Addtl Prov". The filter
        ' order is last, first, middle, while SQLColumn lists first, middle, last. FormatCol is
        ' set to the number 16, not an enum member. The names come from slot 29.
        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetPracticePref(1426, False) <> vbNullString, gcODBC.GetPracticePref(1426, False), "Addtl Prov")
            .ColumnWidth = 0
            .FilterColumn = "mid_last_name, mid_first_name, mid_middle_name"
            .SQLColumn = "mid_first_name, mid_middle_name, mid_last_name"
            .FormatCol = 16
            .SQLStatement = "29"
            .ColumnAlias = eColAlias.Midlevel_desc
        End With
        nIndex += 1

        ' These provider name columns point at the slots that last wrote them. Admitting, first
        ' and second consultant, and supervisor use slots 20 to 23, and the two referring columns
        ' use slots 13 and 14.
        With gacColumns(nIndex)
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "admit_provider_name"
            .SQLStatement = "20"
            .ColumnAlias = eColAlias.Admitting
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult1_provider_name"
            .SQLStatement = "21"
            .ColumnAlias = eColAlias.Fst_Consult
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult2_provider_name"
            .SQLStatement = "22"
            .ColumnAlias = eColAlias.Second_Consult
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Referring"
            .ColumnWidth = 0
            .FilterColumn = "refer_provider_name"
            .SQLStatement = "13"
            .ColumnAlias = eColAlias.Refer_provider
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Chg Referring"
            .ColumnWidth = 0
            .FilterColumn = "chg_referring_name"
            .SQLStatement = "14"
            .ColumnAlias = eColAlias.Chg_Referring
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "supervisor_provider_name"
            .SQLStatement = "23"
            .ColumnAlias = eColAlias.Supervisor
        End With
        nIndex += 1

        ' Facility carries no SQLStatement, even though slot 52 is built for the facility data.
        With gacColumns(nIndex)
            .ColumnName = "Facility"
            .ColumnWidth = 0
            .FilterColumn = "facility_name"
            .ColumnAlias = eColAlias.Facility
        End With
        nIndex += 1

        ' Shows the raw status code. The next column shows its description from slot 16.
        With gacColumns(nIndex)
            .ColumnName = "Sts"
            .ColumnWidth = 0
            .FilterColumn = "status"
            .ColumnAlias = eColAlias.status
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Status"
            .ColumnWidth = 0
            .FilterColumn = "status_desc"
            .SQLStatement = "16"
            .ColumnAlias = eColAlias.Status_desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Seq#"
            .ColumnWidth = 0
            .FilterColumn = "seq_nbr"
            .ColumnAlias = eColAlias.seq_nbr
            .FilterType = eFilterFieldType.Number
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Bt Info"
            .ColumnWidth = 0
            .FilterColumn = "batch_info"
            .ColumnAlias = eColAlias.batch_info
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "RV Desc"
            .ColumnWidth = 0
            .FilterColumn = "revenue_description"
            .ColumnAlias = eColAlias.revenue_description
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Value Code"
            .ColumnWidth = 0
            .FilterColumn = "value_code"
            .ColumnAlias = eColAlias.value_code
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Occur Code"
            .ColumnWidth = 0
            .FilterColumn = "occur_code"
            .ColumnAlias = eColAlias.occur_code
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Pat Sts"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_desc"
            .SQLStatement = "34"
            .ColumnAlias = eColAlias.patient_status_desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Pat Sts Rsn"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_reason_desc"
            .SQLStatement = "35"
            .ColumnAlias = eColAlias.patient_status_reason_desc
        End With
        nIndex += 1

        ' The outsource indicator, date and agency all come from the charge through slot 2. The
        ' agency name comes from slot 55.
        With gacColumns(nIndex)
            .ColumnName = "Out"
            .ColumnWidth = 0
            .FilterColumn = "outsource_ind"
            .FormatCol = eFormatCol.YN
            .ColumnAlias = eColAlias.outsource_ind
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Out Dt"
            .ColumnWidth = 58
            .FilterColumn = "outsource_date"
            .FormatCol = eFormatCol.Date
            .ColumnAlias = eColAlias.outsource_date
            .FilterType = eFilterFieldType.DateRange
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Out Agency"
            .ColumnWidth = 80
            .FilterColumn = "outsource_agency_desc"
            .SQLStatement = "55"
            .ColumnAlias = eColAlias.outsource_agency_desc
        End With
        nIndex += 1

        'group demographics here.....
        With gacColumns(nIndex)
            ' Enterprise preferences 4008 to 4011 name ud_demo1 to ud_demo4, and 4051 to 4056 name
            ' ud_demo5 to ud_demo10. A blank preference gives the field name as heading and width
            ' -1. A set preference gives its text as heading and width 0.
            sPracticeName = gcODBC.GetEnterprisePref(4008, False)
            .ColumnName = IIf(sPracticeName <> vbNullString, sPracticeName, "ud_demo1")
            .ColumnWidth = IIf(sPracticeName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo1"
            .SQLStatement = "37"
            .ColumnAlias = eColAlias.ud_demo1
        End With
        nIndex += 1

        With gacColumns(nIndex)
            sPracticeName = gcODBC.GetEnterprisePref(4009, False)
            .ColumnName = IIf(sPracticeName <> vbNullString, sPracticeName, "ud_demo2")
            .ColumnWidth = IIf(sPracticeName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "38"
            .ColumnAlias = eColAlias.ud_demo2
        End With
        nIndex += 1

        With gacColumns(nIndex)
            sPracticeName = gcODBC.GetEnterprisePref(4010, False)
            .ColumnName = IIf(sPracticeName <> vbNullString, sPracticeName, "ud_demo3")
            .ColumnWidth = IIf(sPracticeName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "39"
            .ColumnAlias = eColAlias.ud_demo3
        End With
        nIndex += 1

        With gacColumns(nIndex)
            sPracticeName = gcODBC.GetEnterprisePref(4011, False)
            .ColumnName = IIf(sPracticeName <> vbNullString, sPracticeName, "ud_demo4")
            .ColumnWidth = IIf(sPracticeName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "40"
            .ColumnAlias = eColAlias.ud_demo4
        End With
        nIndex += 1

        With gacColumns(nIndex)
            sPracticeName = gcODBC.GetEnterprisePref(4051, False)
            .ColumnName = IIf(sPracticeName <> vbNullString, sPracticeName, "ud_demo5")
            .ColumnWidth = IIf(sPracticeName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "41"
            .ColumnAlias = eColAlias.ud_demo5
        End With
        nIndex += 1

        With gacColumns(nIndex)
            sPracticeName = gcODBC.GetEnterprisePref(4052, False)
            .ColumnName = IIf(sPracticeName <> vbNullString, sPracticeName, "ud_demo6")
            .ColumnWidth = IIf(sPracticeName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "42"
            .ColumnAlias = eColAlias.ud_demo6
        End With
        nIndex += 1

        With gacColumns(nIndex)
            sPracticeName = gcODBC.GetEnterprisePref(4053, False)
            .ColumnName = IIf(sPracticeName <> vbNullString, sPracticeName, "ud_demo7")
            .ColumnWidth = IIf(sPracticeName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "43"
            .ColumnAlias = eColAlias.ud_demo7
        End With
        nIndex += 1

        With gacColumns(nIndex)
            sPracticeName = gcODBC.GetEnterprisePref(4054, False)
            .ColumnName = IIf(sPracticeName <> vbNullString, sPracticeName, "ud_demo8")
            .ColumnWidth = IIf(sPracticeName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "44"
            .ColumnAlias = eColAlias.ud_demo8
        End With
        nIndex += 1

        With gacColumns(nIndex)
            sPracticeName = gcODBC.GetEnterprisePref(4055, False)
            .ColumnName = IIf(sPracticeName <> vbNullString, sPracticeName, "ud_demo9")
            .ColumnWidth = IIf(sPracticeName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "45"
            .ColumnAlias = eColAlias.ud_demo9
        End With
        nIndex += 1

        With gacColumns(nIndex)
            sPracticeName = gcODBC.GetEnterprisePref(4056, False)
            .ColumnName = IIf(sPracticeName <> vbNullString, sPracticeName, "ud_demo10")
            .ColumnWidth = IIf(sPracticeName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "46"
            .ColumnAlias = eColAlias.ud_demo10
        End With
        nIndex += 1

        With gacColumns(nIndex)
            sPracticeName = gcODBC.GetEnterprisePref(4129, False)
            ' Preferences 4129 to 4132 are trimmed before the test, so a name of only spaces
            ' counts as blank. For ud_demo1 to ud_demo10 a space-only name counts as set.
            .ColumnName = IIf(Trim(sPracticeName) <> vbNullString, sPracticeName, "ud_demo11")
            .ColumnWidth = IIf(Trim(sPracticeName) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo11"
            .SQLStatement = "77"
            .ColumnAlias = eColAlias.ud_demo11
        End With
        nIndex += 1

        With gacColumns(nIndex)
            sPracticeName = gcODBC.GetEnterprisePref(4130, False)
            .ColumnName = IIf(Trim(sPracticeName) <> vbNullString, sPracticeName, "ud_demo12")
            .ColumnWidth = IIf(Trim(sPracticeName) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo12"
            .SQLStatement = "78"
            .ColumnAlias = eColAlias.ud_demo12
        End With
        nIndex += 1

        With gacColumns(nIndex)
            sPracticeName = gcODBC.GetEnterprisePref(4131, False)
            .ColumnName = IIf(Trim(sPracticeName) <> vbNullString, sPracticeName, "ud_demo13")
            .ColumnWidth = IIf(Trim(sPracticeName) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo13"
            .SQLStatement = "79"
            .ColumnAlias = eColAlias.ud_demo13
        End With
        nIndex += 1

        With gacColumns(nIndex)
            sPracticeName = gcODBC.GetEnterprisePref(4132, False)
            .ColumnName = IIf(Trim(sPracticeName) <> vbNullString, sPracticeName, "ud_demo14")
            .ColumnWidth = IIf(Trim(sPracticeName) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo14"
            .SQLStatement = "80"
            .ColumnAlias = eColAlias.ud_demo14
        End With
        nIndex += 1

        ' The anesthesia columns show values that slot 50 copied from the charge row.
        With gacColumns(nIndex)
            .ColumnName = "Base Unit"
            .ColumnWidth = 0
            .FilterColumn = "aneth_base_unit"
            .ColumnAlias = eColAlias.aneth_base_unit
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Beg Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_start_time"
            .ColumnAlias = eColAlias.aneth_start_time
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "End Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_stop_time"
            .ColumnAlias = eColAlias.aneth_stop_time
        End With
        nIndex += 1

        ' Total time is four-character text in the temp table, yet it gets a number-range filter.
        With gacColumns(nIndex)
            .ColumnName = "Tot Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_total_time"
            .ColumnAlias = eColAlias.aneth_total_time
            .FilterType = eFilterFieldType.NumberRange
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Anesthesia Alt Code"
            .ColumnWidth = 0
            .FilterColumn = "aneth_alt_code"
            .ColumnAlias = eColAlias.aneth_alt_code
        End With
        nIndex += 1

        ' Both timestamps use the full date-time format and a DateTime filter, unlike the
        ' eight-character service dates.
        With gacColumns(nIndex)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "f.create_timestamp"
            .FormatCol = eFormatCol.DateYYYYMMDDhhmmss
            .ColumnAlias = eColAlias.create_timestamp
            .FilterType = eFilterFieldType.DateTime
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Created By"
            .ColumnWidth = 0
            .FilterColumn = "f.created_by_desc"
            .SQLStatement = "17"
            .ColumnAlias = eColAlias.created_by_desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "f.modify_timestamp"
            .FormatCol = eFormatCol.DateYYYYMMDDhhmmss
            .ColumnAlias = eColAlias.modify_timestamp
            .FilterType = eFilterFieldType.DateTime
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "f.modified_by_desc"
            .SQLStatement = "18"
            .ColumnAlias = eColAlias.modified_by_desc
        End With
        nIndex += 1

        ' Source type is centred and has width -1. It comes straight from the charge in slot 2.
        With gacColumns(nIndex)
            .ColumnName = "Source Type"
            .ColumnWidth = -1
            .ColumnType = eColType.Center
            .FilterColumn = "source_type"
            .ColumnAlias = eColAlias.source_type
        End With
        nIndex += 1

        ' The next three columns carry key roles: practice id as Key, person id as PatientKey, and
        ' source id as a hidden drill key.
        With gacColumns(nIndex)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .ColumnType = eColType.Key
            .FilterColumn = "f.practice_id"
            .ColumnAlias = eColAlias.practice_id
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            .ColumnType = eColType.PatientKey
            .FilterColumn = "person_id"
            .ColumnAlias = eColAlias.person_id
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "SourceID (Hidden)"
            .ColumnWidth = -1
            .DrillColumn = True
            .ColumnType = eColType.HiddenKey
            .FilterColumn = "source_id"
            ' A With block evaluates gacColumns(nIndex) once on entry, so .ColumnAlias below still
            ' applies to the source id column even though nIndex has already moved on. Because no
            ' increment follows End With, the next block uses the next slot as usual.
            nIndex += 1
            .ColumnAlias = eColAlias.source_id
        End With

        ' The four risk-adjustment flags show Y/N and point at slots 56 to 59.
        With gacColumns(nIndex)
            .ColumnName = "Diag1 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag1_riskadj_ind"
            .ColumnAlias = eColAlias.diag1_riskadj_ind
            .FormatCol = eFormatCol.YN
            .SQLStatement = "56"
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Diag2 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag2_riskadj_ind"
            .ColumnAlias = eColAlias.diag2_riskadj_ind
            .FormatCol = eFormatCol.YN
            .SQLStatement = "57"
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Diag3 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag3_riskadj_ind"
            .ColumnAlias = eColAlias.diag3_riskadj_ind
            .FormatCol = eFormatCol.YN
            .SQLStatement = "58"
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = "Diag4 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag4_riskadj_ind"
            .ColumnAlias = eColAlias.diag4_riskadj_ind
            .FormatCol = eFormatCol.YN
            .SQLStatement = "59"
        End With
        nIndex += 1

        With gacColumns(nIndex)
            ' Enterprise preference 4084 is read twice for each UDS column. When true-valued, the
            ' column gets a readable heading and width 0. Otherwise the heading is the field name
            ' and the width is -1.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Homeless Status", "uds_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = eAlign.Left
            .SQLStatement = "60"
            .ColumnAlias = eColAlias.uds_homeless_status
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Migrant Worker", "uds_migrant_worker_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = eAlign.Left
            .SQLStatement = "61"
            .ColumnAlias = eColAlias.uds_migrant_worker_status
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Language Barrier", "uds_language_barrier_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = eAlign.Left
            .SQLStatement = "62"
            .ColumnAlias = eColAlias.uds_language_barrier
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Primary Medical", "uds_primary_med_coverage_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = eAlign.Left
            .SQLStatement = "63"
            .ColumnAlias = eColAlias.uds_primary_med_coverage
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Race", "race_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "race_desc"
            .ColumnAlign = eAlign.Left
            .SQLStatement = "64"
            .ColumnAlias = eColAlias.race_desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Ethnicity", "ethnicity_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "ethnicity_desc"
            .ColumnAlign = eAlign.Left
            .SQLStatement = "65"
            .ColumnAlias = eColAlias.ethnicity_code
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = eAlign.Left
            .SQLStatement = "66"
            .ColumnAlias = eColAlias.uds_tribal_affiliation_desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Blood Quantum", "uds_blood_quantum_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = eAlign.Left
            .SQLStatement = "67"
            .ColumnAlias = eColAlias.uds_blood_quantum_desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = eAlign.Left
            .SQLStatement = "68"
            .ColumnAlias = eColAlias.uds_school_hlth_ctr_desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = eAlign.Left
            .SQLStatement = "69"
            .ColumnAlias = eColAlias.uds_pub_hsng_pri_care_desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = eAlign.Left
            .SQLStatement = "70"
            .ColumnAlias = eColAlias.uds_veteran_status_desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Descendancy", "uds_descendancy_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlign = eAlign.Left
            ' SQLStatement receives an enum member here instead of a literal slot number string.
            .SQLStatement = eSqlStatement.UDS_Descendancy
            .ColumnAlias = eColAlias.uds_descendancy_desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlign = eAlign.Left
            .SQLStatement = eSqlStatement.UDS_IHS_Elig_Status
            .ColumnAlias = eColAlias.uds_ihs_elig_status_desc
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Classfication/Beneficiary", "uds_tribal_class_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlign = eAlign.Left
            .SQLStatement = eSqlStatement.UDS_Tribal_Class
            .ColumnAlias = eColAlias.uds_tribal_class_desc
        End With
        nIndex += 1

        ' Community code always gets its readable heading and width 0; preference 4084 does not
        ' control it.
        With gacColumns(nIndex)
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = eAlign.Left
            .FilterColumn = "community_code_desc"
            .SQLStatement = eSqlStatement.Community_code
            .ColumnAlias = eColAlias.community_code
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_ind"
            .FormatCol = eFormatCol.YN
            .ColumnAlias = eColAlias.uds_consent_to_treat_ind
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Consent To Treat Date", "uds_consent_to_treat_date")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_date"
            .FormatCol = eFormatCol.Date
            .FilterType = eFilterFieldType.DateRange
            .ColumnAlias = eColAlias.uds_consent_to_treat_date
        End With
        nIndex = nIndex + 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Enc Homeless Status", "enc_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnAlign = eAlign.Left
            ' The SQLStatement lists slot 15 together with slot 75, which fills the encounter
            ' homeless description.
            .SQLStatement = "15,75"
            .ColumnAlias = eColAlias.enc_homeless_status
        End With
        nIndex += 1

        With gacColumns(nIndex)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Prim Dental Prov Name", "primary_dental_prov_name")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), 0, -1)
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlign = eAlign.Left
            .SQLStatement = eSqlStatement.Prim_Dental_Prov_Desc
            .ColumnAlias = eColAlias.primary_dental_prov_name
        End With
        nIndex += 1

        ' Ends the normal path here so execution does not fall into the error handlers below.
        Exit Sub

ExpectedErrors:
        ' ReRaiseError passes the trapped error on to the caller. This label is reached only by
        ' the jump from NotExpectedError.
        gcMisc.ReRaiseError()
        Exit Sub

NotExpectedError:
        ' The error is reported with the module and routine names, and then the jump below
        ' re-raises it, so the caller sees the failure as well.
        gcMisc.MMErrorMsg(Err(), "modOutsource", "NGSetupOutsource")
        GoTo ExpectedErrors

    End Sub
End Module
