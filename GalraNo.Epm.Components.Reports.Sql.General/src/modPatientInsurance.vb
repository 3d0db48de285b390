' Builds the definition of the patient-insurance report and stores it in shared report-setup
' arrays; none of the SQL it writes is run here. It names five temp tables and writes 52 ordered
' SQL statements into gacTransTS. It also declares seven filter fields, sets the final select in
' gcTrans and lays out 133 report columns in gacColumns. The statements create one working table,
' seed it from encounter_payer rows, then fill it in place with payer, practice-payer,
' person-payer, person, encounter and lookup descriptions, so later slots rely on ids written by
' earlier ones. Report columns name the slots that feed them through SQLStatement, and filter
' fields 6 and 7 attach to the seed insert in slot 2.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
''' <summary>
''' Holds a single setup routine and keeps no state of its own. All results go into shared arrays
''' and objects whose names begin with g.
''' </summary>
Friend Module modPatientInsurance

    ''' <summary>
    ''' Fills the shared report structures in a fixed order: temp table registrations, statement
    ''' texts, filter fields, the final select, then report columns. Every index it writes is
    ''' 1-based, and the slot numbers of the statements are referred to by number later in this same
    ''' routine. Renumbering any statement therefore means updating the matching SQLStatement
    ''' strings on the columns.
    ''' </summary>
    Public Sub NGSetupPatientInsurance()
        ' Any runtime error jumps to RptError, which reports it through MMErrorMsg and then
        ' returns to RptExit. A normal run also falls through to RptExit, so ReRaiseError is
        ' called on both paths before the routine leaves.
        On Error GoTo RptError

        ' lRow is only the loop counter for initialising each array; lItm is the running cursor
        ' that places report columns in order.
        Dim lRow As Short
        Dim lItm As Short
        Dim csTempTable As String
        Dim csTempTable2 As String
        Dim csTempTable3 As String
        Dim csTempTable4 As String
        Dim csTempTable5 As String
        ' Both date strings come from the same DBGetDateTime call with a YYYYMMDD format. They end
        ' up identical and form the default range of the date filters.
        Dim sDateBgn As String
        Dim sDateEnd As String

        ' Because begin and end are read from the same format, the default filter range for a date
        ' D becomes "'D' and 'D'", which covers a single day.
        sDateBgn = gcODBC.DBGetDateTime("YYYYMMDD")
        sDateEnd = gcODBC.DBGetDateTime("YYYYMMDD")

        ' These arrays are shared across report setups, so they are erased and re-sized here to
        ' drop anything left by an earlier report. ReDim(5) gives indexes 0 to 5, and only 1 to 5
        ' are used.
        Erase gacTempTbls
        ReDim gacTempTbls(5)

        ' Slot 0 is never filled; each of slots 1 to 5 gets a fresh BelraVo before its fields are
        ' set below.
        For lRow = 1 To UBound(gacTempTbls)
            gacTempTbls(lRow) = New BelraVo
        Next

        ' Each of the five temp tables gets its name from GetRptTempTableName with a different
        ' two-letter tag, so the five names stay distinct within one run. csTempTable is the
        ' working table that every statement below builds, updates and finally selects from.
        csTempTable = gcReportMisc.GetRptTempTableName("FI")
        csTempTable2 = gcReportMisc.GetRptTempTableName("PM")
        csTempTable3 = gcReportMisc.GetRptTempTableName("A1")
        csTempTable4 = gcReportMisc.GetRptTempTableName("A2")
        csTempTable5 = gcReportMisc.GetRptTempTableName("PR")

        ' Entry 1 registers the working table that statement slot 1 creates with an explicit
        ' column list.
        With gacTempTbls(1)
            .TempTblName = csTempTable
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' The table registered here (csTempTable2) is the one filter field 6 joins against through
        ' encounter_payer.payer_id.
        With gacTempTbls(2)
            .TempTblName = csTempTable2
            .TempTblType = 30
            .TempTblAll = True
        End With

        With gacTempTbls(3)
            .TempTblName = csTempTable3
            .TempTblType = 62
            .TempTblAll = True
        End With

        With gacTempTbls(4)
            .TempTblName = csTempTable4
            .TempTblType = 63
            .TempTblAll = True
        End With

        ' The table registered here (csTempTable5) is joined both by filter field 7 on practice_id
        ' and by statement slot 45 when it fills enc_create_date. It is the only one of the five
        ' registered with TempTblAll set to False.
        With gacTempTbls(5)
            .TempTblName = csTempTable5
            .TempTblType = 6
            .TempTblAll = False
        End With

        ' gacTransTS holds the statement texts by slot number, and gayFilterSQLType runs parallel
        ' to it with the same bounds. Slots 1 to 52 receive SQL below. The slot numbers are
        ' significant because report columns refer to them by number.
        Erase gacTransTS
        ReDim gacTransTS(53)
        Erase gayFilterSQLType
        ReDim gayFilterSQLType(53)

        ' Every statement slot starts as a new MITAREXTransTSType with filter SQL type 1. No slot
        ' changes that value later in this routine.
        For lRow = 1 To UBound(gacTransTS)
            gacTransTS(lRow) = New MITAREXTransTSType
            gayFilterSQLType(lRow) = 1
        Next

        Dim sSql As String

        ' The CREATE text starts with whatever CreateTempTableConversion returns for the working
        ' table's name. The parenthesised column list is appended to it, and the result is stored
        ' as slot 1.
        sSql = gcODBC.CreateTempTableConversion(csTempTable, Nothing)

        ' The column list must contain every column that a later UPDATE writes and every column
        ' named in gcTrans.Columns. Adding a report field therefore means changing this list, an
        ' UPDATE that fills it, the select list and a report column together.
        sSql = sSql & " (practice_id char(4) null, practice_name varchar(40) null, payer_id uniqueidentifier null, " &
               "claim_type char(2) null, claim_type_desc varchar(200) null, ins_type_desc varchar(200) null, " &
               "group_nbr varchar(50) null, group_name varchar(33) null, payer_name varchar(40) null, " &
               "payer_nbr char(20) null, notify_ind char(1) null, verify_ind char(1) null, " &
               "precert_ind char(1) null, address_line_1 varchar(55) null, address_line_2 varchar(55) null, " &
               "city varchar(35) null, state char(2) null, zip char(9) null, " &
               "country_id uniqueidentifier null, country_desc varchar(100) null, county_id uniqueidentifier null, " &
               "county_desc varchar(100) null, contact_first_name varchar(25) null, contact_middle_name varchar(25) null, " &
               "contact_last_name varchar(25) null, " &
               "contact_phone varchar(10) null, contact_ext char(5) null, contact_fax varchar(10) null, " &
               "financial_class uniqueidentifier null, financial_class_desc varchar(100) null, ins_type char(2) null, " &
               "plan_nbr varchar(20) null, sig_source char(1) null, sig_source_desc varchar(200) null, " &
               "medigap_id_nbr char(9) null, bc_plan_code char(30) null, crossover_ind char(1) null, copay_ind char(1) null, " &
               "ins_location char(7) null, delete_ind char(1) null, create_timestamp datetime null, created_by int null, " &
               "modify_timestamp datetime null, modified_by int null, medipass_ind char(1) null, "

        sSql = sSql & "kenpak_ind char(1) null, no_edit_ind char(1) null, "
        ' Here the list moves to practice-payer settings (media types, libraries, templates,
        ' additional transaction codes) plus description columns that the lookup updates in slots
        ' 4 to 24 fill from their ids.
        sSql = sSql & "payer_id_nbr char(160) null, media_type char(1) null, media_type_desc varchar(200) null, " &
               "def_pay_tran uniqueidentifier null, def_adj_tran uniqueidentifier null, kenpak_maid char(10) null, " &
               "def_pay_tran_desc varchar(40) null, def_adj_tran_desc varchar(40) null, " &
               "contract_id uniqueidentifier null, contract_desc varchar(50) null, " &
               "submitter_profile_lib_id uniqueidentifier null, submitter_profile_lib_desc varchar(50) null, " &
               "ub92_submitter_profile_lib_id uniqueidentifier null, ub92_submitter_prof_lib_desc varchar(50) null, " &
               "transmitter_id char(80) null, ub92_transmitter_id char(80) null, " &
               "prorate_ind char(1) null, " &
               "media_type_sec char(1) null, media_type_sec_desc varchar(200) null, " &
               "media_type_ter char(1) null, media_type_ter_desc varchar(200) null, " &
               "ub92_fl_51 char(15) null, user_defined1 varchar(40) null, email_address char(80) null, " &
               "disp_override_pol_nbr_ind char(1) null, " &
               "CoPayResponsibility_Ind char(1) null, reason_code_lib_id uniqueidentifier null, place_of_service_lib_id uniqueidentifier null, " &
               "reason_code_lib_desc varchar(50) null, place_of_service_lib_desc varchar(50) null, " &
               "form_template_id uniqueidentifier null, form_template_desc varchar(30) null, national_plan_id varchar(80) null, " &
               "claim_edit_library_id uniqueidentifier null, claim_edit_lib_desc varchar(50) null, " &
               "note_template_id uniqueidentifier null, note_template_desc varchar(80) null, " &
               "note_template_ind char(1) null, encounter_payer_copay_req_ind char(1) null, " &
               "additional_tran1_code uniqueidentifier null, additional_tran1_desc varchar(40) null, " &
               "additional_tran2_code uniqueidentifier null, additional_tran2_desc varchar(40) null, additional_tran3_code uniqueidentifier null, " &
               "additional_tran3_desc varchar(40) null, additional_tran4_code uniqueidentifier null, additional_tran4_desc varchar(40) null, " &
               "additional_tran5_code uniqueidentifier null, additional_tran5_desc varchar(40) null, additional_tran6_code uniqueidentifier null, " &
               "additional_tran6_desc varchar(40) null, creator_name varchar(40) null, modify_name varchar(40) null, " &
               "copay_percent_ind char(1) null, claim_sub_type char(10) null, refer_auth_req char(1) null, refer_form_format char(7) null, " &
               "lab_fac_used char(6) null, rad_fac_used char(6) null, diag_code_used char(1) null, " &
               "dflt_accept_assgn char(1) null, default_deductible numeric(19,2) null, plan_type varchar(4) null, "
        ' From person_id onward the columns hold patient demographics, policy details, and the
        ' insured-person and relation fields. Slots 25 and 40 to 43 fill them.
        sSql = sSql & "max_claim_charges int, gabetterhealth_ind char(1) null, " &
               "require_policy_nbr_ind char(1) null, policy_nbr_format_id uniqueidentifier null, require_group_nbr_ind char(1) null, " &
               "group_nbr_format_id uniqueidentifier null, group_nbr_format_desc varchar(40) null, " &
               "policy_nbr_format_desc varchar(40) null, person_id uniqueidentifier null, first_name varchar(60) null, " &
               "middle_name varchar(88) null, last_name varchar(60) null, " &
               "per_address_line_1 varchar(55) null, per_address_line_2 varchar(55) null, per_city varchar(35) null, " &
               "per_state char(3) null, per_zip char(9) null, " &
               "per_country uniqueidentifier null, per_county uniqueidentifier null, per_country_desc varchar(100) null, " &
               "per_county_desc varchar(100) null, home_phone varchar(10) null, day_phone varchar(10) null, day_phone_ext varchar(10) null, alt_phone Varchar(10) NULL, " &
               "alt_phone_ext Char(5) NULL, sec_home_phone Varchar(10) NULL, cell_phone Varchar(10) NULL, " &
               "sex char(1) null, sex_desc varchar(30) null, per_ssn char(9) null, date_of_birth char(8) null, " &
               "age char(8) null, per_email_address varchar(80) null, " &
               "active_ind char(1) null, copay_amt numeric(19,2) null, deductible_amt numeric(19,2) null, copay_type char(1) null, " &
               "copay_percent int null, policy_eff_date char(8) null, policy_exp_date char(8) null, policy_nbr varchar(80) null, " &
               "msp_reason char(2) null, mstr_payer_name varchar(40) null, medical_cov_ind char(1) null, " &
               "dental_cov_ind char(1) null, prescription_cov_ind char(1) null, eye_cov_ind char(1) null, workmens_comp_cov_ind char(1) null, " &
               "def_cob int null, employer_id uniqueidentifier null, default_payer_date char(8) null, ndex_county char(2) null, " &
               "note varchar(255) null, employer_name varchar(40) null, last_encounter numeric, " &
               "payer_subgrouping1_id uniqueidentifier null, payer_subgrouping2_id uniqueidentifier null, " &
               "payer_subgrouping1_desc varchar(100) null, payer_subgrouping2_desc varchar(100) null, exclude_payer_ind char(1) null, " &
               "front_card_scanned_ind char(1) null, back_card_scanned_ind char(1) null, cob int null, " &
               "insured_person_id uniqueidentifier null, insured_first_name varchar(60) null, insured_middle_name varchar(88) null, " &
               "insured_last_name varchar(60) null, " &
               "relation_code char(3) null, relation_desc varchar(200) null, " &
               "enc_rate_billing_lib_id uniqueidentifier null, enc_rate_bill_lib_desc varchar(50) null,  "

        ' The last group holds keys and dates that later statements join on: person_payer_id,
        ' last_encounter and enc_id. Its text closes the column list and appends
        ' CreateTempTableOnCommitPreserveRows after the closing parenthesis.
        sSql = sSql & " per_create_date datetime, enc_create_date datetime, person_nbr char(12) null, " &
               "person_payer_id uniqueidentifier, enc_id uniqueidentifier, last_billable_timestamp datetime null, " &
               "patient_age_unformatted integer null, patient_age_in_months integer null, contracted_payer_ind char(1) null) " &
               gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Slot 1 is the CREATE statement; it must stay first because every later slot reads or
        ' writes the working table.
        gacTransTS(1).Sql = sSql

        ' Seeds one row per DISTINCT combination of practice, person, insured person, payer, COB
        ' and person_payer_id taken from encounter_payer joined to practice. All other columns
        ' start NULL and are filled by later updates. The WHERE text ends with a trailing space,
        ' and encounter_payer appears only in this statement's FROM list, which is what the AND
        ' clauses of filter fields 6 and 7 refer to.
        sSql = "INSERT into " & csTempTable & "(practice_id, practice_name, person_id, insured_person_id, payer_id, cob, person_payer_id) " &
               "SELECT distinct encounter_payer.practice_id, practice_name, person_id, insured_person_id, encounter_payer.payer_id, cob, person_payer_id FROM " &
               "encounter_payer, practice " &
               "WHERE encounter_payer.practice_id = practice.practice_id "

        ' Slot 2 is the statement that filter fields 6 and 7 point at through SQLStatement = 2, so
        ' its number must not change unless they change with it.
        gacTransTS(2).Sql = sSql

        ' Copies payer master (p), practice-payer (pp) and person-payer (per) values into each
        ' seeded row in one statement. Assignments are separated by '~' rather than commas, and
        ' the same marker is handed to OracleUpdateStatementConversion once the statement is
        ' complete.
        sSql = "UPDATE " & csTempTable &
               " SET payer_name = per.payer_name~ " &
               "payer_nbr = p.payer_nbr~ " &
               "address_line_1 = p.address_line_1~ " &
               "address_line_2 = p.address_line_2~ " &
               "city = p.city~ " &
               "state = p.state~ " &
               "zip = p.zip~ " &
               "country_id = p.country_id~ " &
               "county_id = p.county_id~ " &
               "contact_first_name = per.contact_first_name~ " &
               "contact_middle_name = per.contact_middle_name~ " &
               "contact_last_name = per.contact_last_name~ " &
               "contact_phone = per.contact_phone~ " &
               "contact_fax = per.contact_fax~ " &
               "financial_class = p.financial_class~ " &
               "contact_ext = per.contact_phone_ext~ " &
               "bc_plan_code = per.bc_plan_code~ " &
               "crossover_ind = p.crossover_ind~ " &
               "delete_ind = per.delete_ind~ " &
               "create_timestamp = p.create_timestamp~ " &
               "created_by = p.created_by~ " &
               "modify_timestamp = p.modify_timestamp~ " &
               "modified_by = p.modified_by~ " &
               "medipass_ind = p.medipass_ind~ " &
               "kenpak_ind = per.kenpak_ind~ " &
               "no_edit_ind = p.no_edit_ind~ " &
               "media_type = pp.media_type~ " &
               "def_pay_tran = pp.def_pay_tran~ " &
               "def_adj_tran = pp.def_adj_tran~ " &
               "contract_id = pp.contract_id~ " &
               "submitter_profile_lib_id = pp.submitter_profile_lib_id~ " &
               "ub92_submitter_profile_lib_id = pp.ub92_submitter_profile_lib_id~ " &
               "transmitter_id = pp.transmitter_id~ " &
               "ub92_transmitter_id = pp.ub92_transmitter_id~ " &
               "prorate_ind = pp.prorate_ind~ " &
               "media_type_sec = pp.media_type_sec~ " &
               "media_type_ter = pp.media_type_ter~ " &
               "ub92_fl_51 = pp.ub92_fl_51~ " &
               "user_defined1 = pp.user_defined1~ " &
               "email_address = p.email_address~ " &
               "disp_override_pol_nbr_ind = p.disp_override_pol_nbr_ind~ " &
               "CoPayResponsibility_Ind = pp.CoPayResponsibility_Ind~ " &
               "reason_code_lib_id = pp.reason_code_lib_id~ " &
               "place_of_service_lib_id = pp.place_of_service_lib_id~ " &
               "form_template_id = pp.form_template_id~ " &
               "claim_edit_library_id = pp.claim_edit_library_id~ " &
               "note_template_id = pp.note_template_id~ " &
               "note_template_ind = pp.note_template_ind~ " &
               "encounter_payer_copay_req_ind = pp.encounter_payer_copay_req_ind~ " &
               "additional_tran1_code = pp.additional_tran1_code~ " &
               "additional_tran2_code = pp.additional_tran2_code~ " &
               "additional_tran3_code = pp.additional_tran3_code~ " &
               "additional_tran4_code = pp.additional_tran4_code~ " &
               "additional_tran5_code = pp.additional_tran5_code~ " &
               "additional_tran6_code = pp.additional_tran6_code~ " &
               "national_plan_id = p.national_plan_id~ "
        ' These assignments continue the same SET list. The columns here all come from payer_mstr
        ' (alias p) except kenpak_maid, which comes from person_payer.
        sSql = sSql & "copay_ind = p.copay_ind~ " &
               "ins_location = p.ins_location~ " &
               "payer_id_nbr = p.payer_id_nbr~ " &
               "kenpak_maid = per.kenpak_maid~ " &
               "copay_percent_ind = p.copay_percent_ind~ " &
               "claim_sub_type = p.claim_sub_type~ " &
               "refer_auth_req = p.refer_auth_req~ " &
               "refer_form_format = p.refer_form_format~ " &
               "lab_fac_used = p.lab_fac_used~ " &
               "rad_fac_used = p.rad_fac_used~ " &
               "diag_code_used = p.diag_code_used~ " &
               "dflt_accept_assgn = p.dflt_accept_assgn~ " &
               "default_deductible = p.default_deductible~ " &
               "plan_type = p.plan_type~ " &
               "max_claim_charges = p.max_claim_charges~ " &
               "gabetterhealth_ind = p.gabetterhealth_ind~ " &
               "require_policy_nbr_ind = p.require_policy_nbr_ind~ " &
               "require_group_nbr_ind = p.require_group_nbr_ind~ " &
               "policy_nbr_format_id = p.policy_nbr_format_id~ " &
               "group_nbr_format_id = p.group_nbr_format_id~ "
        ' This block takes policy, coverage, claim and insurance-type values from person_payer. It
        ' also takes the two subgrouping ids and contracted_payer_ind from payer_mstr and
        ' enc_rate_billing_lib_id from practice_payers. The final assignment has no trailing '~'
        ' because FROM follows directly.
        sSql = sSql & "active_ind = per.active_ind~ " &
               "copay_amt = per.copay_amt~ " &
               "deductible_amt = per.deductible_amt~ " &
               "copay_type = per.copay_type~ " &
               "copay_percent = per.copay_percent~ " &
               "policy_eff_date = per.policy_eff_date~ " &
               "policy_exp_date = per.policy_exp_date~ " &
               "policy_nbr = per.policy_nbr~ " &
               "plan_nbr = per.plan_nbr~ " &
               "notify_ind = per.notify_ind~ " &
               "verify_ind = per.verify_ind~ " &
               "precert_ind = per.precert_ind~ " &
               "group_name = per.group_name~ " &
               "group_nbr = per.group_nbr~ " &
               "msp_reason = per.msp_reason~ " &
               "medigap_id_nbr = per.medigap_id_nbr~ " &
               "sig_source = per.sig_source~ " &
               "mstr_payer_name = per.mstr_payer_name~ " &
               "medical_cov_ind = per.medical_cov_ind~ " &
               "dental_cov_ind = per.dental_cov_ind~ " &
               "prescription_cov_ind = per.prescription_cov_ind~ " &
               "eye_cov_ind = per.eye_cov_ind~ " &
               "workmens_comp_cov_ind = per.workmens_comp_cov_ind~ " &
               "def_cob = per.def_cob~ " &
               "employer_id = per.employer_id~ " &
               "default_payer_date = per.default_payer_date~ " &
               "ndex_county = per.ndex_county~ " &
               "claim_type = per.claim_type~ " &
               "ins_type = per.ins_type~ " &
               "note = per.note~ " &
               "payer_subgrouping1_id = p.payer_subgrouping1_id~ " &
               "payer_subgrouping2_id = p.payer_subgrouping2_id~ " &
               "enc_rate_billing_lib_id = pp.enc_rate_billing_lib_id~ " &
               "contracted_payer_ind = p.contracted_payer_ind "
        ' payer_mstr and person_payer are INNER joins, so a seeded row without a match in either
        ' is not touched and keeps NULLs. practice_payers is a LEFT join on both payer and
        ' practice, so every pp column comes out NULL when the practice has no practice-specific
        ' row for that payer.
        sSql = sSql & "FROM " & csTempTable & " " &
               "INNER JOIN payer_mstr p " &
               "ON " & csTempTable & ".payer_id = p.payer_id " &
               "LEFT OUTER JOIN practice_payers pp " &
               "ON " & csTempTable & ".payer_id = pp.payer_id " &
               "and " & csTempTable & ".practice_id = pp.practice_id " &
               "INNER JOIN person_payer per " &
               "ON " & csTempTable & ".person_payer_id = per.person_payer_id "

        ' Every later UPDATE built in the UPDATE ... FROM form goes through this same conversion
        ' with '~'. The exceptions are slots 25, 37, 38 and 43, whose texts are written per DBMS
        ' or need no FROM clause.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        ' Slot 3 must run before slots 4 to 24 and 31 to 35, because those look up descriptions
        ' for ids and codes that only slot 3 writes.
        gacTransTS(3).Sql = sSql

        ' Slots 4 to 24 share one shape: each sets one description column by matching an id
        ' already in the working table. Rows whose id is NULL or has no match keep a NULL
        ' description.
        sSql = "UPDATE " & csTempTable & " " &
               "SET contract_desc = description " &
               "FROM contract_mstr cm WHERE " & csTempTable & ".contract_id = cm.contract_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(4).Sql = sSql

        ' Default payment and default adjustment transactions both resolve against tran_code_mstr,
        ' in separate slots 5 and 6.
        sSql = "UPDATE " & csTempTable & " " &
               "SET def_pay_tran_desc = tr.description " &
               "FROM tran_code_mstr tr WHERE " & csTempTable & ".def_pay_tran = tr.tran_code_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(5).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET def_adj_tran_desc = tr.description " &
               "FROM tran_code_mstr tr WHERE " & csTempTable & ".def_adj_tran = tr.tran_code_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(6).Sql = sSql

        ' library_mstr holds several kinds of library, so each lookup also filters on
        ' library_type. If that type code is dropped, an id could match a library of another kind.
        sSql = "UPDATE " & csTempTable & " " &
               "SET enc_rate_bill_lib_desc = description " &
               "FROM library_mstr l WHERE " & csTempTable & ".enc_rate_billing_lib_id = l.library_id and library_type = 'ER'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(7).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET place_of_service_lib_desc = description " &
               "FROM library_mstr l WHERE " & csTempTable & ".place_of_service_lib_id = l.library_id and library_type = 'PS'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(8).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET reason_code_lib_desc = description " &
               "FROM library_mstr l WHERE " & csTempTable & ".reason_code_lib_id = l.library_id and library_type = 'RC'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(9).Sql = sSql

        ' Claim-edit libraries use the same library_mstr lookup with their own library_type value.
        sSql = "UPDATE " & csTempTable & " " &
               "SET claim_edit_lib_desc = description " &
               "FROM library_mstr l WHERE " & csTempTable & ".claim_edit_library_id = l.library_id and library_type = 'CE'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(10).Sql = sSql

        ' Note and form template descriptions come from their own template tables, not from
        ' library_mstr.
        sSql = "UPDATE " & csTempTable & " " &
               "SET note_template_desc = description " &
               "FROM note_templates nt WHERE " & csTempTable & ".note_template_id = nt.note_template_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(11).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET form_template_desc = description " &
               "FROM form_templates ft WHERE " & csTempTable & ".form_template_id = ft.form_template_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(12).Sql = sSql

        ' Slots 13 to 18 repeat this lookup for additional_tran1_code to additional_tran6_code.
        ' Column SQLStatement values "13" to "18" rely on that order.
        sSql = "UPDATE " & csTempTable & " " &
               "SET additional_tran1_desc = t.description " &
               "FROM tran_code_mstr t WHERE " & csTempTable & ".additional_tran1_code = t.tran_code_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(13).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET additional_tran2_desc = t.description " &
               "FROM tran_code_mstr t WHERE " & csTempTable & ".additional_tran2_code = t.tran_code_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(14).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET additional_tran3_desc = t.description " &
               "FROM tran_code_mstr t WHERE " & csTempTable & ".additional_tran3_code = t.tran_code_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(15).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET additional_tran4_desc = t.description " &
               "FROM tran_code_mstr t WHERE " & csTempTable & ".additional_tran4_code = t.tran_code_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(16).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET additional_tran5_desc = t.description " &
               "FROM tran_code_mstr t WHERE " & csTempTable & ".additional_tran5_code = t.tran_code_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(17).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET additional_tran6_desc = t.description " &
               "FROM tran_code_mstr t WHERE " & csTempTable & ".additional_tran6_code = t.tran_code_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(18).Sql = sSql

        ' The submitter profile and the UB92 submitter profile (next slot) both resolve against
        ' library_type 'SU' but read different id columns.
        sSql = "UPDATE " & csTempTable & " " &
               "SET submitter_profile_lib_desc = description " &
               "FROM library_mstr l WHERE " & csTempTable & ".submitter_profile_lib_id = l.library_id and library_type = 'SU'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(19).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET ub92_submitter_prof_lib_desc = description " &
               "FROM library_mstr l WHERE " & csTempTable & ".ub92_submitter_profile_lib_id = l.library_id and library_type = 'SU'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(20).Sql = sSql

        ' Builds the creator's display name as last, comma-space, first, space, middle initial,
        ' with isnull turning missing parts into empty strings. Example: last L, first F, mi Q
        ' gives "L, F Q"; with no mi it gives "L, F " with a trailing space. GetDBConcat supplies
        ' the DBMS's concatenation operator.
        sSql = "UPDATE " & csTempTable & " " &
               "SET creator_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " &
               gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() &
               " isnull(um.mi,'') FROM user_mstr um " &
               "WHERE " & csTempTable & ".created_by = um.user_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(21).Sql = sSql

        ' Same name format as slot 21, but matched on modified_by instead of created_by.
        sSql = "UPDATE " & csTempTable & " " &
               "SET modify_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " &
               gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() &
               " isnull(um.mi,'') FROM user_mstr um " &
               "WHERE " & csTempTable & ".modified_by = um.user_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(22).Sql = sSql

        ' The group-number and policy-number format descriptions (slots 23 and 24) both come from
        ' format_mstr.
        sSql = "UPDATE " & csTempTable & " " &
               "SET group_nbr_format_desc = f.description " &
               "FROM format_mstr f WHERE " & csTempTable & ".group_nbr_format_id = f.format_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(23).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET policy_nbr_format_desc = f.description " &
               "FROM format_mstr f WHERE " & csTempTable & ".policy_nbr_format_id = f.format_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(24).Sql = sSql

        'What happens is that Oracle has special requirements when updating multiple fields from the result of one select.

        If (gcODBC.DBMS = DBMSList.dbmsOracle) Then
            ' In the Oracle branch all person columns are set as one tuple from a single
            ' correlated subquery, and the text is not passed through
            ' OracleUpdateStatementConversion. middle_name becomes middle plus " (nickname)" when
            ' the nickname is not blank. Age in years is FLOOR of months since birth divided by
            ' 12; for example, 365 months gives 30.41 and then 30. A row with no matching person
            ' gets NULLs from the subquery.
            sSql =
                "UPDATE " & csTempTable & " " &
                "SET (first_name, middle_name, last_name, per_address_line_1, per_address_line_2, per_city, " &
                "per_state, per_zip, per_country, per_county, home_phone, day_phone, day_phone_ext, alt_phone, " &
                "alt_phone_ext, sec_home_phone, cell_phone, sex, date_of_birth, age, per_email_address, " &
                "person_nbr, patient_age_unformatted, per_ssn)  = (select per.first_name, " &
                "CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'')" &
                gcODBC.GetDBConcat() & "' ('" & gcODBC.GetDBConcat() & "isnull(per.nickname,'')" &
                gcODBC.GetDBConcat() & "')' else isnull(per.middle_name,'') end, " &
                "per.last_name, per.address_line_1, per.address_line_2, per.city, per.state, " &
                "per.zip, per.country_id, per.county_id, per.home_phone, per.day_phone, per.day_phone_ext, per.alt_phone, " &
                "per.alt_phone_ext, per.sec_home_phone, per.cell_phone, per.sex, per.date_of_birth, " &
                "per.date_of_birth, per.email_address, per.person_nbr, " &
                "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12)), per.ssn FROM person per WHERE " & csTempTable & ".person_id = per.person_id)"
        Else
            ' In the non-Oracle branch, patient_age_unformatted is the DATEDIFF year count minus 1
            ' when the birthday has not yet come this year. The comparison uses MONTH*100+DAY: a
            ' birthday of month 10 day 15 (1015) against today month 3 day 2 (302) turns a
            ' difference of 30 into 29. patient_age_in_months subtracts 1 when the birth day of
            ' month is later than today's, so day 20 against day 5 turns 14 into 13. The age
            ' column receives the raw date_of_birth string.
            sSql =
                "UPDATE " & csTempTable & " " &
                "SET first_name = per.first_name, " &
                "middle_name = CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'')" &
                gcODBC.GetDBConcat() & "' ('" & gcODBC.GetDBConcat() & "isnull(per.nickname,'')" &
                gcODBC.GetDBConcat() & "')' else isnull(per.middle_name,'') end, " &
                "last_name = per.last_name, " &
                "person_nbr = per.person_nbr, " &
                "per_address_line_1 = per.address_line_1, " &
                "per_address_line_2 = per.address_line_2, " &
                "per_city = per.city, " &
                "per_state = per.state, " &
                "per_zip = per.zip, " &
                "per_country = per.country_id, " &
                "per_county = per.county_id, " &
                "home_phone = per.home_phone, day_phone = per.day_phone, day_phone_ext = per.day_phone_ext, " &
                "alt_phone = per.alt_phone, alt_phone_ext = per.alt_phone_ext, sec_home_phone = per.sec_home_phone, " &
                "cell_phone = per.cell_phone, " &
                "sex = per.sex, " &
                "date_of_birth = per.date_of_birth, " &
                "per_ssn = per.ssn, " &
                "age = per.date_of_birth, " &
                "per_email_address = per.email_address, " &
                "patient_age_unformatted = DATEDIFF(YY, per.date_of_birth, getdate()) - " &
                "CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END " & " ,patient_age_in_months=DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END " &
                "FROM " &
                "person per WHERE " & csTempTable & ".person_id = per.person_id"
        End If

        ' Slot 25 must run before slots 29, 30 and 36, which look up descriptions for per_country,
        ' per_county and sex, all of which this slot writes.
        gacTransTS(25).Sql = sSql

        ' The employer name comes through person_employers for the patient (person_id), not for
        ' the insured person.
        sSql = "UPDATE " & csTempTable & " " &
               "SET employer_name = e.name " &
               "FROM employer_mstr e, person_employers pe WHERE " & csTempTable & ".person_id = pe.person_id and pe.employer_id=e.employer_id "

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(26).Sql = sSql

        ' The country and county lookups come in pairs from mstr_lists, filtered by
        ' mstr_list_type: slots 27 and 28 use the payer address ids set in slot 3.
        sSql = "UPDATE " & csTempTable & " " &
               "SET country_desc = ml.mstr_list_item_desc " &
               "FROM mstr_lists ml WHERE " & csTempTable & ".country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(27).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET county_desc = ml.mstr_list_item_desc " &
               "FROM mstr_lists ml WHERE " & csTempTable & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(28).Sql = sSql

        ' Slots 29 and 30 resolve the person address ids that slot 25 writes, so they depend on
        ' slot 25 having run.
        sSql = "UPDATE " & csTempTable & " " &
               "SET per_country_desc = ml.mstr_list_item_desc " &
               "FROM mstr_lists ml WHERE " & csTempTable & ".per_country = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(29).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET per_county_desc = ml.mstr_list_item_desc " &
               "FROM mstr_lists ml WHERE " & csTempTable & ".per_county = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(30).Sql = sSql

        ' Code-table descriptions are matched by code plus code_type. The same code value can
        ' appear under several types, so the code_type filter is what keeps sig_source,
        ' claim_type, ins_type, sys_media and sex apart.
        sSql = "UPDATE " & csTempTable & " " &
               "SET sig_source_desc = ct.description " &
               "FROM code_tables ct WHERE " & csTempTable & ".sig_source = ct.code and ct.code_type = 'sign_src'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(31).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET claim_type_desc = ct.description " &
               "FROM code_tables ct WHERE " & csTempTable & ".claim_type = ct.code and ct.code_type = 'claim_type'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(32).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET financial_class_desc = ml.mstr_list_item_desc " &
               "FROM mstr_lists ml WHERE " & csTempTable & ".financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(33).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET ins_type_desc = ct.description " &
               "FROM code_tables ct WHERE " & csTempTable & ".ins_type = ct.code and ct.code_type = 'ins_type'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(34).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET media_type_desc = ct.description " &
               "FROM code_tables ct WHERE " & csTempTable & ".media_type = ct.code and ct.code_type = 'sys_media'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(35).Sql = sSql

        ' The sex code comes from slot 25 rather than slot 3, so slot 36 must stay after slot 25.
        sSql = "UPDATE " & csTempTable & " " &
               "SET sex_desc = ct.description " &
               "FROM code_tables ct WHERE " & csTempTable & ".sex = ct.code and ct.code_type = 'sex'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(36).Sql = sSql

        ' On MSSQL, last_encounter is the enc_nbr of the newest billable ('Y') encounter for the
        ' same person and practice, ordered by billable_timestamp descending. The unqualified
        ' practice_id inside the subquery resolves to patient_encounter. When no billable
        ' encounter exists, the subquery returns no row and last_encounter becomes NULL.
        If (gcODBC.DBMS = DBMSList.dbmsMSSQL) Then
            sSql = "UPDATE " & csTempTable & " " &
                   "SET last_encounter = (SELECT top 1 enc_nbr FROM patient_encounter pe WHERE " & csTempTable & ".person_id = pe.person_id and pe.billable_ind = 'Y' " &
                   "AND practice_id = " & csTempTable & ".practice_id ORDER BY billable_timestamp desc) "
        Else

            ' On Oracle the same value comes from KEEP (DENSE_RANK FIRST ORDER BY
            ' billable_timestamp desc). When several encounters share the newest timestamp, MAX
            ' picks the highest enc_nbr among them. With no billable rows the aggregate yields
            ' NULL.
            sSql = "UPDATE " & csTempTable & " "
            sSql = sSql & "SET last_encounter =  "
            sSql = sSql & "( "
            sSql = sSql & "SELECT MAX(enc_nbr) KEEP (DENSE_RANK FIRST ORDER BY billable_timestamp desc) "
            sSql = sSql & "FROM patient_encounter pe "
            sSql = sSql & "WHERE pe.person_id = " & csTempTable & ".person_id "
            sSql = sSql & "AND pe.billable_ind = 'Y' AND practice_id = " & csTempTable & ".practice_id"
            sSql = sSql & ") "
        End If

        ' Slots 45 and 51 join on last_encounter, so slot 37 must run before them.
        gacTransTS(37).Sql = sSql

        ' On Oracle each subgroup description comes from its own correlated subquery, so an
        ' unmatched id yields NULL rather than leaving the row out.
        If (gcODBC.DBMS = DBMSList.dbmsOracle) Then
            sSql = "UPDATE " & csTempTable & " " &
                   "SET payer_subgrouping1_desc = (SELECT ml.mstr_list_item_desc " &
                   "FROM mstr_lists ml WHERE " & csTempTable & ".payer_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'payer_subgrouping'), " &
                   "payer_subgrouping2_desc = (SELECT ml2.mstr_list_item_desc " &
                   "FROM mstr_lists ml2 WHERE " & csTempTable & ".payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping') "
        Else
            ' Elsewhere, both subgroup descriptions are set in one pass through two LEFT joins to
            ' mstr_lists. Every row is updated, and an unmatched side gives NULL.
            sSql = "UPDATE " & csTempTable & " SET payer_subgrouping1_desc = ml.mstr_list_item_desc, " &
                   "payer_subgrouping2_desc = ml2.mstr_list_item_desc "
            sSql = sSql & "FROM " & csTempTable & " LEFT OUTER JOIN mstr_lists ml " &
                   "ON " & csTempTable & ".payer_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'payer_subgrouping' " &
                   " LEFT OUTER JOIN mstr_lists ml2 " &
                   "ON " & csTempTable & ".payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping' "
        End If

        gacTransTS(38).Sql = sSql

        ' Only rows with a matching person_payers_rel_exclud entry get 'Y'; all others keep NULL,
        ' since nothing in this routine writes 'N' to this column.
        sSql = "UPDATE " & csTempTable & " " &
               "SET exclude_payer_ind = 'Y' " &
               "FROM person_payers_rel_exclud pp WHERE " & csTempTable & ".person_id = pp.person_id and " &
               csTempTable & ".person_payer_id = pp.person_payer_id "

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(39).Sql = sSql

        ' The insured person's names use the same middle-name-with-nickname rule as the patient
        ' names in slot 25, matched on insured_person_id instead of person_id.
        sSql = "UPDATE " & csTempTable & " " &
               "SET insured_first_name = per.first_name~ " &
               "insured_middle_name = CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " &
               gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " &
               gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end~ " &
               "insured_last_name = per.last_name " &
               "FROM person per WHERE " & csTempTable & ".insured_person_id = per.person_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(40).Sql = sSql

        ' The relation is read from the insured person's side: pr.person_id is the insured and
        ' pr.related_person_id is the patient. Swapping those two would read the relation in the
        ' opposite direction.
        sSql = "UPDATE " & csTempTable & " " &
               "SET relation_code = pr.relation_code " &
               "FROM person per, person_relationship pr " &
               "WHERE " & csTempTable & ".person_id = pr.related_person_id AND " & csTempTable & ".insured_person_id = pr.person_id AND " & csTempTable & ".person_id = per.person_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(41).Sql = sSql

        ' Slot 42 turns the relation code from slot 41 into its description, so it must follow
        ' slot 41.
        sSql = "UPDATE " & csTempTable & " " &
               "SET relation_desc = ct.description " &
               "FROM code_tables ct WHERE " & csTempTable & ".relation_code = ct.code and ct.code_type = 'relation'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(42).Sql = sSql

        ' This runs after slot 42 so that a patient who is their own insured shows 'SELF' whatever
        ' slot 42 found. The text is plain UPDATE with WHERE, so it skips the conversion.
        sSql = "UPDATE " & csTempTable & " SET relation_desc = 'SELF' WHERE insured_person_id = person_id "

        gacTransTS(43).Sql = sSql

        ' per_create_date copies the person's create_timestamp. It is the column that filter field
        ' 3 ranges over.
        sSql = "update " & csTempTable & " set per_create_date = person.create_timestamp from person inner join " &
               csTempTable & " on " & csTempTable & ".person_id = person.person_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(44).Sql = sSql

        ' enc_create_date is the billable_timestamp of the encounter chosen in slot 37. The join
        ' to the PR temp table keeps only encounters whose practice appears in that table, so
        ' other rows keep NULL. Filter field 4 ranges over this column.
        sSql = "update " & csTempTable & " set enc_create_date = pe.billable_timestamp from " &
               "patient_encounter pe inner join " & csTempTable & " on " & csTempTable & ".last_encounter = pe.enc_nbr " &
               "INNER JOIN " & csTempTable5 & " ON pe.practice_id = " & csTempTable5 & ".practice_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(45).Sql = sSql

        ' Where the patient is not the insured and a non-blank patient-specific policy number
        ' exists, this replaces copay_amt and policy_nbr and clears copay_percent. copay_amt is
        ' passed through GetDBConvert to char(15) before assignment.
        sSql = "UPDATE " & csTempTable & " "
        sSql = sSql &
               "SET copay_amt = " & gcODBC.GetDBConvert("npp.patient_copay_amt", "char(15)", Nothing) & "~ " &
               "policy_nbr = npp.patient_policy_nbr~ " &
               "copay_percent = null "
        sSql = sSql & "FROM person_payers_pat_pol_nbrs npp "
        sSql = sSql &
               "WHERE " & csTempTable & ".person_payer_id = npp.person_payer_id and " &
               gcODBC.GetDBIsNotBlankOrNull("npp.patient_policy_nbr ") & " and " &
               csTempTable & ".person_id <> npp.insured_person_id"

        ' Slot 46 must come after slot 3, which first writes these fields; slot 52 may still
        ' overwrite its copay values afterwards.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(46).Sql = sSql

        ' The secondary and tertiary media descriptions (slots 47 and 48) reuse the 'sys_media'
        ' code type used by slot 35.
        sSql = "UPDATE " & csTempTable & " " &
               "SET media_type_sec_desc = ct.description " &
               "FROM code_tables ct WHERE " & csTempTable & ".media_type_sec = ct.code and ct.code_type = 'sys_media'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(47).Sql = sSql

        sSql = "UPDATE " & csTempTable & " " &
               "SET media_type_ter_desc = ct.description " &
               "FROM code_tables ct WHERE " & csTempTable & ".media_type_ter = ct.code and ct.code_type = 'sys_media'"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(48).Sql = sSql

        ' Only the insurance-card row with seq_nbr 1 is read. A row with a front image gives 'Y'
        ' and a row without one gives 'N', while a person payer with no card row at all keeps
        ' NULL.
        sSql = "UPDATE " & csTempTable & " " &
               "SET front_card_scanned_ind = case when ppi.card_front_image_id is not null then 'Y' else 'N' end " &
               "FROM person_payer_ins_cards ppi WHERE " & csTempTable & ".person_payer_id = ppi.person_payer_id " &
               "and seq_nbr = 1"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(49).Sql = sSql

        ' Same rule as slot 49, applied to the back image of the seq_nbr 1 card row.
        sSql = "UPDATE " & csTempTable & " " &
               "SET back_card_scanned_ind = case when ppi.card_back_image_id is not null then 'Y' else 'N' end " &
               "FROM person_payer_ins_cards ppi WHERE " & csTempTable & ".person_payer_id = ppi.person_payer_id " &
               "and seq_nbr = 1"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(50).Sql = sSql

        ' Pulls enc_id and the timestamp of the encounter chosen in slot 37, matched on practice
        ' and encounter number. Rows with a NULL last_encounter match nothing and stay NULL.
        sSql = "UPDATE " & csTempTable & " " &
               "SET enc_id = pe.enc_id~ " &
               "last_billable_timestamp = pe.billable_timestamp " &
               "from patient_encounter pe where " & csTempTable & ".practice_id = pe.practice_id and " &
               csTempTable & ".last_encounter = pe.enc_nbr "

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(51).Sql = sSql

        ' Practice-level person-payer values override deductible, copay and notify/verify/precert
        ' flags. This is the last statement, so where a practice_payers_person row exists its
        ' copay_amt and copay_percent win over both slot 3 and slot 46.
        sSql = "UPDATE " & csTempTable & " "
        sSql = sSql &
               "SET deductible_amt = ppp.deductible~ " &
               "copay_amt = ppp.copay_amt~ " &
               "notify_ind = ppp.notify_ind~ " &
               "verify_ind = ppp.verify_ind~ " &
               "precert_ind = ppp.precert_ind~ " &
               "copay_type = ppp.copay_type~ " &
               "copay_percent = ppp.copay_percent "
        sSql = sSql & "FROM practice_payers_person ppp "
        sSql = sSql & "WHERE " & csTempTable & ".practice_id = ppp.practice_id and " & csTempTable &
               ".person_payer_id = ppp.person_payer_id"

        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(52).Sql = sSql

        ' The seven filter fields are rebuilt from scratch; slot 0 stays unused as with the other
        ' arrays.
        Erase gacFilterFields
        ReDim gacFilterFields(7)

        For lRow = 1 To UBound(gacFilterFields)
            gacFilterFields(lRow) = New MITAREXRptFilterFields
        Next

        ' Filter fields 1 to 4 share one date pattern. The column is named in SQLInfo and compared
        ' in YYYYMMDD form, and the default is the single-day range built from sDateBgn and
        ' sDateEnd. IncludeFilter is False for each of them.
        With gacFilterFields(1)
            .SQLInfo = " policy_eff_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDateBgn & "' and '" & sDateEnd & "'"

            .CaptionInfo = "Pol Eff Date"

            ' Filter fields 1 to 5 use SQLStatement -1, while fields 6 and 7 use 2, the slot
            ' number of the seed insert.
            .SQLStatement = -1
            .DateType = 1
            .IncludeFilter = False
        End With

        With gacFilterFields(2)
            .SQLInfo = " policy_exp_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDateBgn & "' and '" & sDateEnd & "'"

            .CaptionInfo = "Pol Exp Date"

            .SQLStatement = -1
            .DateType = 1
            .IncludeFilter = False
        End With

        ' per_create_date and enc_create_date, filtered by fields 3 and 4, are filled by slots 44
        ' and 45.
        With gacFilterFields(3)
            .SQLInfo = " per_create_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDateBgn & "' and '" & sDateEnd & "'"

            .CaptionInfo = "Person Crt Date"

            .SQLStatement = -1
            .DateType = 1
            .IncludeFilter = False
        End With

        With gacFilterFields(4)
            .SQLInfo = " enc_create_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sDateBgn & "' and '" & sDateEnd & "'"

            .CaptionInfo = "Enc Date"

            .SQLStatement = -1
            .DateType = 1
            .IncludeFilter = False
        End With

        ' This filter's SQLInfo opens with " and (active_ind" and has no format or default. The
        ' text ends without a closing parenthesis.
        With gacFilterFields(5)
            .SQLInfo = " and (active_ind"
            .DataType = 12
            .FormatString = vbNullString
            .DefaultData = vbNullString

            .CaptionInfo = "Active"

            .SQLStatement = -1
        End With

        ' Its TempTableSQL begins with AND and refers to encounter_payer, which appears only in
        ' slot 2. The condition therefore limits the seeded rows to payers found in the PM temp
        ' table.
        With gacFilterFields(6)
            .DataType = 21
            .TabType = CStr(30)
            .SQLStatement = 2
            .TempTableSQL = "AND encounter_payer.payer_id = " & csTempTable2 & ".payer_id"
            .IncludeFilter = True
        End With

        ' In the same way, this limits seeded rows to practices found in the PR temp table, the
        ' same table slot 45 joins on.
        With gacFilterFields(7)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 2
            .TempTableSQL = "AND encounter_payer.practice_id = " & csTempTable5 & ".practice_id "
            .IncludeFilter = True
        End With

        ' gcTrans is replaced with a new object and Init is called before any property is set.
        gcTrans = New MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "select"
            .Table = csTempTable
            ' Every name in this select list must exist in the CREATE list of slot 1. practice_id,
            ' person_id, enc_id and insured_person_id are selected for the trailing ID columns.
            .Columns = "practice_name, payer_name, payer_subgrouping1_desc, payer_subgrouping2_desc, " &
                       "contracted_payer_ind, first_name, middle_name, last_name, person_nbr, insured_first_name, " &
                       "insured_middle_name, insured_last_name, relation_desc, cob, per_address_line_1, " &
                       "per_address_line_2, per_city, per_state, per_zip, per_country_desc, per_county_desc, " &
                       "home_phone, day_phone, day_phone_ext, alt_phone, alt_phone_ext, sec_home_phone, cell_phone, " &
                       "sex_desc, per_ssn, date_of_birth, age, patient_age_unformatted," &
                       "patient_age_in_months, " &
                       "contact_first_name, contact_middle_name, contact_last_name, " &
                       "contact_phone, contact_ext, contact_fax, per_email_address, last_encounter, " &
                       "last_billable_timestamp, active_ind, exclude_payer_ind, copay_amt, deductible_amt, " &
                       "copay_type, copay_percent, front_card_scanned_ind, back_card_scanned_ind, policy_eff_date, " &
                       "policy_exp_date, policy_nbr, plan_nbr, notify_ind, verify_ind, precert_ind, " &
                       "group_name, group_nbr, msp_reason, medigap_id_nbr, sig_source_desc, mstr_payer_name, " &
                       "medical_cov_ind, dental_cov_ind, prescription_cov_ind, eye_cov_ind, workmens_comp_cov_ind, def_cob, " &
                       "employer_name, default_payer_date, " &
                       "ndex_county, claim_type_desc, ins_type_desc, bc_plan_code, kenpak_ind, note, payer_nbr, " &
                       "address_line_1, address_line_2, city, state, zip, country_desc, county_desc, email_address, "
            .Columns = .Columns & "national_plan_id, medipass_ind, no_edit_ind, crossover_ind, disp_override_pol_nbr_ind, " &
                       "delete_ind, financial_class_desc, def_pay_tran_desc, def_adj_tran_desc, " &
                       "submitter_profile_lib_desc, ub92_submitter_prof_lib_desc, " &
                       "transmitter_id, ub92_transmitter_id, media_type_desc, media_type_sec_desc, " &
                       "media_type_ter_desc, contract_desc, " &
                       "reason_code_lib_desc, place_of_service_lib_desc, ub92_fl_51, user_defined1, " &
                       "prorate_ind, CoPayResponsibility_Ind, form_template_desc, claim_edit_lib_desc, " &
                       "note_template_ind, note_template_desc, encounter_payer_copay_req_ind, " &
                       "additional_tran1_desc, additional_tran2_desc, additional_tran3_desc, " &
                       "additional_tran4_desc, additional_tran5_desc, additional_tran6_desc, " &
                       "copay_percent_ind, claim_sub_type, refer_auth_req, refer_form_format, " &
                       "lab_fac_used, rad_fac_used, diag_code_used, dflt_accept_assgn, " &
                       "default_deductible, plan_type, max_claim_charges, gabetterhealth_ind, " &
                       "require_policy_nbr_ind, policy_nbr_format_desc, " &
                       "require_group_nbr_ind, group_nbr_format_desc, create_timestamp, creator_name, " &
                       "modify_timestamp, modify_name, insured_person_id, enc_rate_bill_lib_desc, " &
                       "enc_id, person_id, practice_id "
            ' No WHERE is set, so the select returns every row left in the working table.
            .Where = Nothing
            ' The ordering matches the SortOrder 1 and 2 given to the Prac Name and Payer Name
            ' columns below.
            .OrderBy = "order by practice_name, payer_name"
        End With

        ' The bound of 133 equals the number of column blocks that follow. Adding or removing a
        ' block needs this ReDim changed to match, or lItm will run past the array or leave empty
        ' slots.
        Erase gacColumns
        ReDim gacColumns(133)

        ' Each column starts with FilterType 6; the blocks below set it only when they need a
        ' different value.
        For lRow = 1 To UBound(gacColumns)
            gacColumns(lRow) = New MITAREXReportColumns
            gacColumns(lRow).FilterType = 6
        Next

        ' lItm starts at 1 and each block advances it by one at its end. A column's position is
        ' therefore the order of its block, and inserting a block shifts every later column.
        lItm = 1
        ' Practice name is the first group and sort key and carries the PageBreak setting. Its
        ' width is 0 and FilterType 1 replaces the default.
        With gacColumns(lItm)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = 4
            .PageBreak = True
            .ColumnAlias = 1
            .FilterType = 1
            lItm = lItm + 1
        End With

        ' Payer name is the second group and sort key. EmptyText supplies the value shown when
        ' slot 3 found no payer_mstr match and payer_name stayed NULL.
        With gacColumns(lItm)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .ColumnGroupBy = True
            .SortOrder = 2
            .EmptyText = "<Unknown Payer>"
            .ColumnAlias = 579
            .FilterType = 1
            lItm = lItm + 1
        End With

        ' The two subgroup column captions come from GetPayerSubGrp1Name and GetPayerSubGrp2Name
        ' rather than fixed text.
        With gacColumns(lItm)
            .ColumnName = GetPayerSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping1_desc"
            .ColumnAlias = 79
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = GetPayerSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping2_desc"
            .ColumnAlias = 80
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 2637
            lItm = lItm + 1
        End With

        ' The filter lists the name parts last-name first, while SQLColumn lists them first-name
        ' first. Both refer to the patient columns written by slot 25.
        With gacColumns(lItm)
            .ColumnName = "Name"
            .ColumnWidth = 106
            .FilterColumn = "last_name, first_name, middle_name"
            .SQLColumn = "first_name, middle_name, last_name"
            .FormatCol = 16
            .ColumnAlias = 94
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
            lItm = lItm + 1
        End With

        ' SQLStatement holds the slot numbers, as text, of the statements that fill this column;
        ' "40" is the insured-name update.
        With gacColumns(lItm)
            .ColumnName = "Ins Name"
            .ColumnWidth = 106
            .FilterColumn = "insured_last_name, insured_first_name, insured_middle_name"
            .SQLColumn = "insured_first_name, insured_middle_name, insured_last_name"
            .FormatCol = 16
            .SQLStatement = "40"
            .ColumnAlias = 98
            lItm = lItm + 1
        End With

        ' Two slots feed this column: slot 42 sets the coded relation and slot 43 then forces
        ' 'SELF'.
        With gacColumns(lItm)
            .ColumnName = "Relation"
            .ColumnWidth = 80
            .FilterColumn = "relation_desc"
            .SQLStatement = "42,43"
            .ColumnAlias = 607
            lItm = lItm + 1
        End With

        ' cob comes straight from the seed insert in slot 2, and FilterType 3 replaces the
        ' default.
        With gacColumns(lItm)
            .ColumnName = "Enc Cob"
            .ColumnWidth = 43
            .FilterColumn = "cob"
            .ColumnAlias = 608
            .FilterType = 3
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Addr 1"
            .ColumnWidth = 93
            .FilterColumn = "per_address_line_1"
            .ColumnAlias = 609
            .ColumnDescription = "Person Address Line 1"
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Addr 2"
            .ColumnWidth = 93
            .FilterColumn = "per_address_line_2"
            .ColumnDescription = "Person Address Line 2"
            .ColumnAlias = 610
            lItm = lItm + 1
        End With

        ' One column covers city, state and zip from the patient address; the payer address has
        ' its own counterpart further down.
        With gacColumns(lItm)
            .ColumnName = "City"
            .ColumnWidth = 93
            .FilterColumn = "per_city, per_state, per_zip"
            .FormatCol = 77
            .ColumnAlias = 611
            lItm = lItm + 1
        End With

        ' The patient-address country and county columns name slots 29 and 30, which fill
        ' per_country_desc and per_county_desc.
        With gacColumns(lItm)
            .ColumnName = "Country"
            .ColumnWidth = 0
            .FilterColumn = "per_country_desc"
            .SQLStatement = "29"
            .ColumnAlias = 612
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "per_county_desc"
            .SQLStatement = "30"
            .ColumnAlias = 613
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Hm Phone"
            .ColumnWidth = 80
            .FilterColumn = "home_phone"
            .FormatCol = 5
            .ColumnAlias = 12
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Day Phone"
            .ColumnWidth = 80
            .FilterColumn = "day_phone, day_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 13
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Alt Phone"
            .ColumnWidth = 80
            .FilterColumn = "alt_phone, alt_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 460
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Sec Hm Phone"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone"
            .ColumnAlias = 463
            .FormatCol = 5
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Cell Phone"
            .ColumnWidth = 80
            .FilterColumn = "cell_phone"
            .FormatCol = 5
            .ColumnAlias = 2597
            lItm = lItm + 1
        End With

        ' Gender shows the sex description from slot 36, not the raw sex code.
        With gacColumns(lItm)
            .ColumnName = "Gen"
            .ColumnWidth = 36
            .FilterColumn = "sex_desc"
            .SQLStatement = "36"
            .ColumnAlias = 8
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "SSN"
            .ColumnWidth = 0
            .FilterColumn = "per_ssn"
            .FormatCol = 7
            .ColumnAlias = 5
            lItm = lItm + 1
        End With

        ' date_of_birth is stored as char(8), the same form slot 25 copies from person.
        With gacColumns(lItm)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 58
            .FilterColumn = "date_of_birth"
            .FormatCol = 13
            .ColumnAlias = 97
            .FilterType = 2
            lItm = lItm + 1
        End With

        ' The age column holds the raw birth date copied by slot 25, so anything shown as an age
        ' here depends on FormatCol 24 rather than on stored data.
        With gacColumns(lItm)
            .ColumnName = "Pat Age"
            .ColumnWidth = 58
            .FilterColumn = "age"
            .FormatCol = 24
            .ColumnAlias = 6
            .FilterType = 1
            lItm = lItm + 1
        End With

        ' The numeric age columns read the values computed in slot 25.
        With gacColumns(lItm)
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2438
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2626
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Cont"
            .ColumnWidth = 0
            .FilterColumn = "contact_last_name, contact_first_name, contact_middle_name"
            .SQLColumn = "contact_first_name, contact_middle_name, contact_last_name"
            .FormatCol = 16
            .ColumnAlias = 614
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Cont Phone"
            .ColumnWidth = 0
            .FilterColumn = "contact_phone, contact_ext"
            .FormatCol = 12
            .ColumnAlias = 615
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Contact Fax"
            .ColumnWidth = 0
            .FilterColumn = "contact_fax"
            .FormatCol = 5
            .ColumnAlias = 3319
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "per_email_address"
            .ColumnAlias = 14
            lItm = lItm + 1
        End With

        ' last_encounter is the number chosen in slot 37. ColumnFormat prints it as digits only,
        ' and FilterType 3 replaces the default.
        With gacColumns(lItm)
            .ColumnName = "Lst Enc"
            .ColumnWidth = 0
            .FilterColumn = "last_encounter"
            .ColumnAlign = 2
            .ColumnAlias = 617
            .ColumnFormat = "############"
            .FilterType = 3
            lItm = lItm + 1
        End With

        ' last_billable_timestamp comes from slot 51 and is NULL whenever slot 37 found no
        ' billable encounter.
        With gacColumns(lItm)
            .ColumnName = "Lst Enc Dt"
            .ColumnWidth = 0
            .FilterColumn = "last_billable_timestamp"
            .FormatCol = 39
            .ColumnAlias = 269
            .FilterType = 9
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Act"
            .ColumnWidth = 24
            .FilterColumn = "active_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 3320
            .FilterType = 1
            lItm = lItm + 1
        End With

        ' exclude_payer_ind is 'Y' only for rows matched in slot 39 and NULL otherwise.
        With gacColumns(lItm)
            .ColumnName = "Avail"
            .ColumnWidth = 0
            .FilterColumn = "exclude_payer_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .SQLStatement = "39"
            .ColumnAlias = 3321
            lItm = lItm + 1
        End With

        ' copay_amt can come from slot 3, slot 46 or slot 52, with slot 52 applied last.
        With gacColumns(lItm)
            .ColumnName = "Co Amt"
            .ColumnWidth = 0
            .FilterColumn = "copay_amt"
            .ColumnAlias = 3322
            .FilterType = 5
            lItm = lItm + 1
        End With

        ' The deductible shown is person_payer's value unless slot 52 found a practice-level row;
        ' ColumnFormat gives it dollar form with a leading minus for negatives.
        With gacColumns(lItm)
            .ColumnName = "Ded Amt"
            .ColumnWidth = 0
            .FilterColumn = "deductible_amt"
            .ColumnAlias = 112
            .FilterType = 5
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Co Type"
            .ColumnWidth = 0
            .FilterColumn = "copay_type"
            .ColumnAlias = 620
            lItm = lItm + 1
        End With

        ' copay_percent is cleared by slot 46 when a patient-specific policy number applies,
        ' unless slot 52 then sets it again.
        With gacColumns(lItm)
            .ColumnName = "Co Perc"
            .ColumnWidth = 36
            .FilterColumn = "copay_percent"
            .ColumnAlias = 285
            .FilterType = 7
            lItm = lItm + 1
        End With

        ' These two flags come from slots 49 and 50. Both columns set FilterType 6 explicitly even
        ' though that is already the default.
        With gacColumns(lItm)
            .ColumnName = "Fr Ins Cd"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterType = 6
            .FilterColumn = "front_card_scanned_ind"
            .FormatCol = 45
            .ColumnAlias = 621
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Bck Ins Cd"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterType = 6
            .FilterColumn = "back_card_scanned_ind"
            .FormatCol = 45
            .ColumnAlias = 622
            lItm = lItm + 1
        End With

        ' The policy dates are char(8) strings in the same YYYYMMDD form used by filter fields 1
        ' and 2.
        With gacColumns(lItm)
            .ColumnName = "Pol Eff"
            .ColumnWidth = 58
            .FilterColumn = "policy_eff_date"
            .FormatCol = 13
            .ColumnAlias = 624
            .FilterType = 1
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Pol Exp"
            .ColumnWidth = 0
            .FilterColumn = "policy_exp_date"
            .FormatCol = 13
            .ColumnAlias = 625
            .FilterType = 1
            lItm = lItm + 1
        End With

        ' policy_nbr shows person_payer's number unless slot 46 replaced it with the
        ' patient-specific number.
        With gacColumns(lItm)
            .ColumnName = "Pol Nbr"
            .ColumnWidth = 0
            .FilterColumn = "policy_nbr"
            .ColumnAlias = 3323
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Plan #"
            .ColumnWidth = 0
            .FilterColumn = "plan_nbr"
            .ColumnAlias = 273
            lItm = lItm + 1
        End With

        ' notify, verify and precert flags come from person_payer and can be overridden by slot
        ' 52.
        With gacColumns(lItm)
            .ColumnName = "Not"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "notify_ind"
            .FormatCol = 45
            .ColumnAlias = 626
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Ver"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "verify_ind"
            .FormatCol = 45
            .ColumnAlias = 627
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Auth"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "precert_ind"
            .FormatCol = 45
            .ColumnAlias = 628
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Group Name"
            .ColumnWidth = 0
            .FilterColumn = "group_name"
            .ColumnAlias = 3324
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Group #"
            .ColumnWidth = 0
            .FilterColumn = "group_nbr"
            .ColumnAlias = 630
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "MSP"
            .ColumnWidth = 0
            .FilterColumn = "msp_reason"
            .ColumnAlias = 631
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Medi #"
            .ColumnWidth = 0
            .FilterColumn = "medigap_id_nbr"
            .ColumnAlias = 632
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Sig"
            .ColumnWidth = 0
            .FilterColumn = "sig_source_desc"
            .SQLStatement = "31"
            .ColumnAlias = 633
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Orig Payer Nm"
            .ColumnWidth = 0
            .FilterColumn = "mstr_payer_name"
            .ColumnAlias = 634
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Med Cv"
            .ColumnWidth = 0
            .FilterColumn = "medical_cov_ind"
            .ColumnAlias = 635
            .FormatCol = 45
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Dent Cv"
            .ColumnWidth = 0
            .FilterColumn = "dental_cov_ind"
            .FormatCol = 45
            .ColumnAlias = 636
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Pres Cv"
            .ColumnWidth = 0
            .FilterColumn = "prescription_cov_ind"
            .FormatCol = 45
            .ColumnAlias = 637
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Eye Cv"
            .ColumnWidth = 0
            .FilterColumn = "eye_cov_ind"
            .FormatCol = 45
            .ColumnAlias = 638
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "WC Cv"
            .ColumnWidth = 0
            .FilterColumn = "workmens_comp_cov_ind"
            .FormatCol = 45
            .ColumnAlias = 639
            lItm = lItm + 1
        End With

        ' def_cob is person_payer's value, distinct from the encounter cob shown earlier from slot
        ' 2.
        With gacColumns(lItm)
            .ColumnName = "Def Cob"
            .ColumnWidth = 36
            .FilterType = 6
            .FilterColumn = "def_cob"
            .ColumnAlign = 2
            .ColumnAlias = 640
            lItm = lItm + 1
        End With

        ' The employer column names slot 26, which fills employer_name through person_employers.
        With gacColumns(lItm)
            .ColumnName = "Emp"
            .ColumnWidth = 0
            .FilterColumn = "employer_name"
            .SQLStatement = "26"
            .ColumnAlias = 641
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Def Pay Dt"
            .ColumnWidth = 0
            .FilterColumn = "default_payer_date"
            .FormatCol = 13
            .ColumnAlias = 642
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "NDex"
            .ColumnWidth = 0
            .FilterColumn = "ndex_county"
            .ColumnAlias = 643
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Claim Type"
            .ColumnWidth = 0
            .FilterColumn = "claim_type_desc"
            .SQLStatement = "32"
            .ColumnAlias = 644
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Ins Type"
            .ColumnWidth = 0
            .FilterColumn = "ins_type_desc"
            .SQLStatement = "34"
            .ColumnAlias = 645
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "BCBS"
            .ColumnWidth = 0
            .FilterColumn = "bc_plan_code"
            .ColumnAlias = 646
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "KP"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "kenpak_ind"
            .ColumnAlias = 647
            .FormatCol = 45
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Note"
            .ColumnWidth = 0
            .FilterColumn = "note"
            .ColumnAlias = 3325
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "NEIC/Pyr#"
            .ColumnWidth = 0
            .FilterColumn = "payer_nbr"
            .ColumnAlias = 648
            lItm = lItm + 1
        End With

        ' These payer address columns reuse the captions of the patient address columns;
        ' ColumnDescription is what tells the two apart.
        With gacColumns(lItm)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "address_line_1"
            .ColumnDescription = "Payer Address Line 1"
            .ColumnAlias = 649
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "address_line_2"
            .ColumnDescription = "Payer Address Line 2"
            .ColumnAlias = 650
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 0
            .FilterColumn = "city, state, zip"
            .ColumnDescription = "Payer City, State, Zip"
            .FormatCol = 77
            .ColumnAlias = 651
            lItm = lItm + 1
        End With

        ' The payer address country and county use slots 27 and 28, the counterparts of 29 and 30
        ' above.
        With gacColumns(lItm)
            .ColumnName = "Country"
            .ColumnWidth = 0
            .FilterColumn = "country_desc"
            .SQLStatement = "27"
            .ColumnAlias = 652
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "county_desc"
            .SQLStatement = "28"
            .ColumnAlias = 653
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Payer Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "email_address"
            .ColumnAlias = 654
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Natl Plan ID"
            .ColumnWidth = 0
            .FilterColumn = "national_plan_id"
            .ColumnAlias = 655
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "MP"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "medipass_ind"
            .FormatCol = 45
            .ColumnAlias = 656
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Edt"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "no_edit_ind"
            .FormatCol = 45
            .ColumnAlias = 657
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Crs"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "crossover_ind"
            .FormatCol = 45
            .ColumnAlias = 658
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "OPN"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "disp_override_pol_nbr_ind"
            .FormatCol = 45
            .ColumnAlias = 659
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Hid"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
            lItm = lItm + 1
        End With

        ' Fin Class shows EmptyText when slot 33 found no financial class description.
        With gacColumns(lItm)
            .ColumnName = "Fin Class"
            .ColumnWidth = 0
            .FilterColumn = "financial_class_desc"
            .EmptyText = "<Unknown Fin Class>"
            .SQLStatement = "33"
            .ColumnAlias = 153
            lItm = lItm + 1
        End With

        ' The default transaction descriptions link to slots 5 and 6, and the submitter libraries
        ' below link to 19 and 20.
        With gacColumns(lItm)
            .ColumnName = "Def Pay Trans"
            .ColumnWidth = 0
            .FilterColumn = "def_pay_tran_desc"
            .SQLStatement = "5"
            .ColumnAlias = 660
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Def Adj Trans"
            .ColumnWidth = 0
            .FilterColumn = "def_adj_tran_desc"
            .SQLStatement = "6"
            .ColumnAlias = 661
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Sub Lib"
            .ColumnWidth = 0
            .FilterColumn = "submitter_profile_lib_desc"
            .SQLStatement = "19"
            .ColumnAlias = 662
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "UB92 Sub Lib"
            .ColumnWidth = 0
            .FilterColumn = "ub92_submitter_prof_lib_desc"
            .SQLStatement = "20"
            .ColumnAlias = 663
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Trans ID"
            .ColumnWidth = 0
            .FilterColumn = "transmitter_id"
            .ColumnAlias = 3326
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "UB92 Trans ID"
            .ColumnWidth = 0
            .FilterColumn = "ub92_transmitter_id"
            .ColumnAlias = 3327
            lItm = lItm + 1
        End With

        ' Primary, secondary and tertiary media descriptions come from slots 35, 47 and 48
        ' respectively.
        With gacColumns(lItm)
            .ColumnName = "Med"
            .ColumnWidth = 0
            .FilterColumn = "media_type_desc"
            .SQLStatement = "35"
            .ColumnAlias = 984
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Sec Med"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "media_type_sec_desc"
            .SQLStatement = "47"
            .ColumnAlias = 3328
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Ter Med"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "media_type_ter_desc"
            .SQLStatement = "48"
            .ColumnAlias = 668
            lItm = lItm + 1
        End With

        ' The managed-care contract description comes from slot 4, which resolves contract_id set
        ' by slot 3.
        With gacColumns(lItm)
            .ColumnName = "Mgd Care Cont"
            .ColumnWidth = 0
            .FilterColumn = "contract_desc"
            .SQLStatement = "4"
            .ColumnAlias = 3329
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Rsn Cd Lib"
            .ColumnWidth = 0
            .FilterColumn = "reason_code_lib_desc"
            .SQLStatement = "9"
            .ColumnAlias = 669
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_lib_desc"
            .SQLStatement = "8"
            .ColumnAlias = 670
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "UB"
            .ColumnWidth = 0
            .FilterColumn = "ub92_fl_51"
            .ColumnAlias = 3330
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "User Defined"
            .ColumnWidth = 0
            .FilterColumn = "user_defined1"
            .ColumnAlias = 672
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Pro"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "prorate_ind"
            .FormatCol = 45
            .ColumnAlias = 673
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Co Resp"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "CoPayResponsibility_Ind"
            .FormatCol = 45
            .ColumnAlias = 674
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Form Temp"
            .ColumnWidth = 0
            .FilterColumn = "form_template_desc"
            .SQLStatement = "12"
            .ColumnAlias = 675
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "CE Lib"
            .ColumnWidth = 0
            .FilterColumn = "claim_edit_lib_desc"
            .SQLStatement = "10"
            .ColumnAlias = 676
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Nt Tmp"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "note_template_ind"
            .FormatCol = 45
            .ColumnAlias = 677
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Nt Tmp Desc"
            .ColumnWidth = 0
            .FilterColumn = "note_template_desc"
            .SQLStatement = "11"
            .ColumnAlias = 678
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Enc Co"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "encounter_payer_copay_req_ind"
            .FormatCol = 45
            .ColumnAlias = 679
            lItm = lItm + 1
        End With

        ' The six additional transaction columns map in order onto slots 13 to 18.
        With gacColumns(lItm)
            .ColumnName = "Addtl Tran1"
            .ColumnWidth = 0
            .FilterColumn = "additional_tran1_desc"
            .SQLStatement = "13"
            .ColumnAlias = 680
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Addtl Tran2"
            .ColumnWidth = 0
            .FilterColumn = "additional_tran2_desc"
            .SQLStatement = "14"
            .ColumnAlias = 681
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Addtl Tran3"
            .ColumnWidth = 0
            .FilterColumn = "additional_tran3_desc"
            .SQLStatement = "15"
            .ColumnAlias = 682
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Addtl Tran4"
            .ColumnWidth = 0
            .FilterColumn = "additional_tran4_desc"
            .SQLStatement = "16"
            .ColumnAlias = 683
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Addtl Tran5"
            .ColumnWidth = 0
            .FilterColumn = "additional_tran5_desc"
            .SQLStatement = "17"
            .ColumnAlias = 684
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Addtl Tran6"
            .ColumnWidth = 0
            .FilterColumn = "additional_tran6_desc"
            .SQLStatement = "18"
            .ColumnAlias = 685
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Co Perc"
            .ColumnWidth = 0
            .FilterColumn = "copay_percent_ind"
            .FormatCol = 45
            .ColumnAlias = 686
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Clm Sub"
            .ColumnWidth = 0
            .FilterColumn = "claim_sub_type"
            .ColumnAlias = 687
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Ref Auth"
            .ColumnWidth = 0
            .FilterColumn = "refer_auth_req"
            .ColumnAlias = 688
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Ref Frm"
            .ColumnWidth = 0
            .FilterColumn = "refer_form_format"
            .ColumnAlias = 749
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Lab Fac"
            .ColumnWidth = 0
            .FilterColumn = "lab_fac_used"
            .ColumnAlias = 689
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Rad Fac"
            .ColumnWidth = 0
            .FilterColumn = "rad_fac_used"
            .ColumnAlias = 690
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Diag Code"
            .ColumnWidth = 0
            .FilterColumn = "diag_code_used"
            .ColumnAlias = 691
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Accept Asn"
            .ColumnWidth = 0
            .FilterColumn = "dflt_accept_assgn"
            .ColumnAlias = 3331
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Def Deduct"
            .ColumnWidth = 0
            .FilterColumn = "default_deductible"
            .ColumnAlias = 693
            .FilterType = 5
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Plan Type"
            .ColumnWidth = 0
            .FilterColumn = "plan_type"
            .ColumnAlias = 694
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Max Chg"
            .ColumnWidth = 0
            .FilterColumn = "max_claim_charges"
            .ColumnAlias = 695
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "GA B Hlth"
            .ColumnWidth = 0
            .FilterColumn = "gabetterhealth_ind"
            .FormatCol = 45
            .ColumnAlias = 696
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Req Pol Nbr"
            .ColumnWidth = 0
            .FilterColumn = "require_policy_nbr_ind"
            .FormatCol = 45
            .ColumnAlias = 697
            lItm = lItm + 1
        End With

        ' The format descriptions link to slots 24 and 23; the order of the blocks differs from
        ' the order of the slots.
        With gacColumns(lItm)
            .ColumnName = "Pol Nbr Fmt"
            .ColumnWidth = 0
            .FilterColumn = "policy_nbr_format_desc"
            .SQLStatement = "24"
            .ColumnAlias = 698
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Req Grp Nbr"
            .ColumnWidth = 0
            .FilterColumn = "require_group_nbr_ind"
            .FormatCol = 45
            .ColumnAlias = 699
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Grp Nbr Fmt"
            .ColumnWidth = 0
            .FilterColumn = "group_nbr_format_desc"
            .SQLStatement = "23"
            .ColumnAlias = 700
            lItm = lItm + 1
        End With

        ' create_timestamp and modify_timestamp come from payer_mstr in slot 3; their user names
        ' come from slots 21 and 22.
        With gacColumns(lItm)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 64
            .FilterType = 9
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Created By"
            .ColumnWidth = 0
            .FilterColumn = "creator_name"
            .SQLStatement = "21"
            .ColumnAlias = 202
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 203
            .FilterType = 9
            lItm = lItm + 1
        End With

        With gacColumns(lItm)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "modify_name"
            .SQLStatement = "22"
            .ColumnAlias = 204
            lItm = lItm + 1
        End With

        ' insured_person_id comes from the seed insert. This column uses ColumnWidth -1 and sets
        ' DrillColumn.
        With gacColumns(lItm)
            .ColumnName = "Insured Person ID"
            .ColumnWidth = -1
            .FilterColumn = "insured_person_id"
            .DrillColumn = True
            .ColumnAlias = 1681
            lItm = lItm + 1
        End With

        ' The encounter rate library description comes from slot 7, which resolves the id copied
        ' from practice_payers in slot 3.
        With gacColumns(lItm)
            .ColumnName = "Enc Rate Lib"
            .ColumnWidth = 106
            .FilterColumn = "enc_rate_bill_lib_desc"
            .SQLStatement = "7"
            .ColumnAlias = 701
            lItm = lItm + 1
        End With

        'DO NOT SET THE ENCOUNTER GLOBAL FOR THIS HIDDEN COLUMN
        With gacColumns(lItm)
            ' enc_id is set only by slot 51, so it stays NULL for rows without a last billable
            ' encounter.
            .ColumnName = "SourceID (Hidden)"
            .ColumnWidth = -1
            .DrillColumn = True
            .ColumnType = 6
            .FilterColumn = "enc_id"
            .ColumnAlias = 207
            lItm = lItm + 1
        End With

        ' person_id and practice_id come from the seed insert and are the last two names in the
        ' gcTrans select list.
        With gacColumns(lItm)
            .ColumnName = "PersonID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 7
            .FilterColumn = "person_id"
            .ColumnAlias = 205
            lItm = lItm + 1
        End With

        ' This is block 133, the last slot of gacColumns; after it lItm is 134.
        With gacColumns(lItm)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "practice_id"
            .ColumnAlias = 68
            lItm = lItm + 1
        End With

' Both the normal path and the error path reach this label, so ReRaiseError runs before every exit
' from the routine.
RptExit:
        gcMisc.ReRaiseError()
        Exit Sub
' The error is reported with this module's and routine's names, then control goes back to RptExit.
RptError:
        gcMisc.MMErrorMsg(Err(), "modPatientInsurance", "NGSetupPatientInsurance")
        GoTo RptExit

    End Sub

End Module
