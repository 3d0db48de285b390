' Builds the whole setup for the person-payer report by filling shared global arrays; it runs no
' SQL itself. It registers temp tables in gacTempTbls, stores numbered SQL statements in
' gacTransTS, and defines the filters in gacFilterFields, the final select in gcTrans and the
' display columns in gacColumns. Slot 1 creates the FI temp table, slot 2 fills it from payer,
' practice-payer, person-payer and person data for the current practice, and slots 3 to 41 update
' description columns in place. Report columns point back to those update slots through their
' SQLStatement numbers, so slot numbers and column settings must change together.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Misc

''' <summary>
''' Holds one setup routine. Everything it builds lives in globals declared outside this module, so
''' each call discards and rebuilds the previous contents of gacTempTbls, gacTransTS,
''' gayFilterSQLType, gacFilterFields, gcTrans and gacColumns.
''' </summary>
Module modPersonPayer
    ''' <summary>
    ''' Each object array below is filled from index 1 upward and element 0 is never assigned, so
    ''' any code added here must keep to 1-based indexing. Any runtime error leaves the globals
    ''' partly built, because the handler only reports the error and exits.
    ''' </summary>
    Public Sub NGSetupPersonPayer()
        ' Passed with Routine to gcMisc.MMErrorMsg in the error handler, so whatever it reports is
        ' tagged with these two strings.
        Const Owner As String = "modCharges"
        Const Routine As String = "NGSetupPersonPayer"
        ' Serves three purposes: it is the counter for the array set-up loops, and later it is the
        ' running index of the report column being defined in gacColumns.
        Dim lclType As Short
		' lcl_update_sql is reused throughout: first it holds the second half of the INSERT column
		' list, then it holds each lookup UPDATE statement in turn before that statement is copied
		' into its gacTransTS slot.
		Dim lcl_update_sql, lcl_insert_sql As String
		Dim lcl_select_sql As String
		Dim lcl_scoping_sql As String
        ' Receives the scoping level from GetSystemInfo. Only the values 1 and 2 get their own
        ' branch; every other value, including the initial 0, falls through to association
        ' scoping.
        Dim lclEntity As Short = 0
		' These hold the default range text for the two policy date filters, in the YYYYMMDD
		' format that the filters declare.
		Dim todaysDate, toMonthDate As String
		' Names of the four temp tables, obtained once so that the CREATE, INSERT, UPDATE, filter
		' and final SELECT text all refer to the same physical tables.
		Dim FI_tbl, PM_tbl, A1_tbl, A2_tbl As String

        ' Any runtime error from here on jumps to PROC_ERR, which reports it and then leaves
        ' through PROC_EXIT.
        On Error GoTo PROC_ERR

        ' The date comes from gcODBC.DBGetDateTime, which asks the database connection rather than
        ' the local clock, in YYYYMMDD form to match the FormatString of the date filters.
        todaysDate = gcODBC.DBGetDateTime("YYYYMMDD")
        ' This is fetched by a call identical to the one above, so both ends of the default date
        ' range normally hold the same day, and the filter default covers a single day.
        toMonthDate = gcODBC.DBGetDateTime("YYYYMMDD")

        'PART 1: SETUP ALL TEMP TABLES USED IN THIS REPORT
        'initialize temp tables
        gacTempTbls = Nothing
        ' Four entries are used (1 to 4); the bound must grow if another temp table is registered
        ' below.
        ReDim gacTempTbls(4)
        ' The loop starts at 1, so element 0 stays Nothing; each used slot gets a fresh BelraVo
        ' before its properties are set in the With blocks that follow.
        For lclType = 1 To UBound(gacTempTbls)
            gacTempTbls(lclType) = New BelraVo
        Next lclType

        ' Each prefix is turned into a report-specific temp table name by gcReportMisc. FI is the
        ' table that every SQL statement in this routine reads and writes; PM is referenced only
        ' by the payer filter's TempTableSQL.
        FI_tbl = gcReportMisc.GetRptTempTableName("FI")
        PM_tbl = gcReportMisc.GetRptTempTableName("PM")
        A1_tbl = gcReportMisc.GetRptTempTableName("A1") 'people detail
        A2_tbl = gcReportMisc.GetRptTempTableName("A2") 'people detail


        'Fin Class temp-table
        With gacTempTbls(1)
            .TempTblName = FI_tbl
            ' The TempTblType numbers (1, 30, 62, 63) are passed through as they stand. Type 30 on
            ' the PM table is matched by TabType "30" on the payer filter further down, so the two
            ' must agree.
            .TempTblType = 1
            ' TempTblAll is set to True on all four registered tables.
            .TempTblAll = True
        End With

        'PIN temp table
        With gacTempTbls(2)
            .TempTblName = PM_tbl
            ' Keep this type number in step with gacFilterFields(4).TabType, which is CStr(30).
            .TempTblType = 30
            .TempTblAll = True
        End With

        'setup people detail report temp tables
        'detail temp-table
        With gacTempTbls(3)
            .TempTblName = A1_tbl
            ' The two people-detail tables, A1 and A2, are registered here with types 62 and 63.
            ' None of the SQL built in this routine names them.
            .TempTblType = 62
            .TempTblAll = True
        End With

        'Pay temp-table
        With gacTempTbls(4)
            .TempTblName = A2_tbl
            ' This is the last of the four slots sized by the ReDim above.
            .TempTblType = 63
            .TempTblAll = True
        End With

        'PART 2: SETUP THE TRANSACTIONS USED TO GENERATE THIS REPORT
        gacTransTS = Nothing
        ' The statement slots are numbered 1 to 42. Slots 1 to 41 receive SQL below; the slot
        ' numbers also act as keys, because report columns name them through SQLStatement.
        ReDim gacTransTS(42)
        ' gayFilterSQLType is sized to match gacTransTS, so every statement slot has a filter SQL
        ' type at the same index.
        ReDim gayFilterSQLType(42)
        For lclType = 1 To UBound(gacTransTS)
            gacTransTS(lclType) = New MITAREXTransTSType
            ' Every slot gets filter SQL type 1; nothing later in this routine changes any of
            ' them.
            gayFilterSQLType(lclType) = 1
        Next lclType

        'get entity id for scoping
        lclEntity = GetSystemInfo("scoping_level")

        ' The scoping text is appended straight after the ON clause of the person join. For levels
        ' 1 and 2 it therefore adds a condition to that join, and for other levels it adds a whole
        ' extra INNER JOIN.
        If lclEntity = 1 Then
            ' Single quotes in the ID are doubled before the ID is placed inside a SQL literal;
            ' for example, ab'c becomes 'ab''c', which keeps the literal intact.
            lcl_scoping_sql = "and pers.enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
        ElseIf lclEntity = 2 Then
            ' At practice level, person rows are limited to the current gcMisc.PracticeID, with
            ' quotes doubled as in the enterprise case.
            lcl_scoping_sql = "and pers.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
        Else
            ' The join adds the nolock table hint only when the DBMS is SQL Server; otherwise IIf
            ' returns Nothing, which concatenates as an empty string. Only persons linked to the
            ' current association ID survive the inner join.
            lcl_scoping_sql = "inner join person_association_xref peax " & IIf(gcODBC.DBMS = DBMSList.MSSQLServer, "(nolock)", Nothing) & " " & " ON pers.person_id = peax.person_id AND peax.association_id = '" & _
                                Replace(gcMisc.AssociationID, "'", "''") & "' "

        End If

        'PART 1: PERSON PAYER REPORT
        'PART1.1 Get all contracts assigned to this practice
        lcl_insert_sql = gcODBC.CreateTempTableConversion(FI_tbl, Nothing) & " (payer_id uniqueidentifier null, " &
                         "claim_type char(2) null, " &
                         "claim_type_desc varchar(200) null, " &
                         "ins_type_desc varchar(200) null, " &
                         "group_nbr varchar(50) null, " &
                         "group_name varchar(33) null, " &
                         "payer_name varchar(40) null, " &
                         "payer_nbr char(20) null, " &
                         "notify_ind char(1) null, " &
                         "verify_ind char(1) null, " &
                         "precert_ind char(1) null, " &
                         "address_line_1 varchar(55) null, " &
                         "address_line_2 varchar(55) null, " &
                         "city varchar(35) null, " &
                         "state char(2) null, " &
                         "zip char(9) null, " &
                         "country_id uniqueidentifier null, " &
                         "country_desc varchar(100) null, " &
                         "county_id uniqueidentifier null, " &
                         "county_desc varchar(100) null, " &
                         "contact_first_name varchar(25) null, " &
                         "contact_middle_name varchar(25) null, " &
                         "contact_last_name varchar(25) null, " &
                         "contact_phone varchar(10) null, " &
                         "contact_ext char(5) null, " &
                         "contact_fax varchar(10) null, " &
                         "financial_class uniqueidentifier null, " &
                         "financial_class_desc varchar(100) null, " &
                         "ins_type char(2) null, " &
                         "plan_nbr varchar(20) null, " &
                         "sig_source char(1) null, " &
                         "sig_source_desc varchar(200) null, " &
                         "medigap_id_nbr char(9) null, " &
                         "bc_plan_code char(30) null, " &
                         "crossover_ind char(1) null, " &
                         "copay_ind char(1) null, " &
                         "ins_location char(7) null, " &
                         "delete_ind char(1) null, " &
                         "create_timestamp datetime null, " &
                         "created_by int null, " &
                         "modify_timestamp datetime null, " &
                         "modified_by int null, " &
                         "medipass_ind char(1) null, " &
                         "kenpak_ind char(1) null, " &
                         "no_edit_ind char(1) null, " &
                         "payer_id_nbr char(160) null, " &
                         "media_type char(1) null, " &
                         "media_type_desc varchar(200) null, " &
                         "def_pay_tran uniqueidentifier null, " &
                         "def_adj_tran uniqueidentifier null, " &
                         "kenpak_maid char(10) null, " &
                         "def_pay_tran_desc varchar(40) null, " &
                         "def_adj_tran_desc varchar(40) null, " &
                         "contract_id uniqueidentifier null, " &
                         "contract_desc varchar(50) null, " &
                         "submitter_profile_lib_id uniqueidentifier null, " &
                         "submitter_profile_lib_desc varchar(50) null, " &
                         "ub92_submitter_profile_lib_id uniqueidentifier null, " &
                         "ub92_sub_profile_lib_desc varchar(50) null, " &
                         "transmitter_id char(80) null, " &
                         "ub92_transmitter_id char(80) null, " &
                         "prorate_ind char(1) null, " &
                         "media_type_sec char(1) null, " &
                         "media_type_sec_desc varchar(200) null, " &
                         "media_type_ter char(1) null, " &
                         "media_type_ter_desc varchar(200) null, " &
                         "ub92_fl_51 char(15) null, " &
                         "user_defined1 varchar(40) null, " &
                         "email_address char(80) null, " &
                         "disp_override_pol_nbr_ind char(1) null, " &
                         "CoPayResponsibility_Ind char(1) null, " &
                         "reason_code_lib_id uniqueidentifier null, " &
                         "place_of_service_lib_id uniqueidentifier null, " &
                         "reason_code_lib_desc varchar(50) null, " &
                         "place_of_service_lib_desc varchar(50) null, " &
                         "form_template_id uniqueidentifier null, " &
                         "form_template_desc varchar(30) null, " &
                         "national_plan_id varchar(80) null, " &
                         "claim_edit_library_id uniqueidentifier null, " &
                         "claim_edit_lib_desc varchar(50) null, " &
                         "note_template_id uniqueidentifier null, " &
                         "note_template_desc varchar(80) null, " &
                         "note_template_ind char(1) null, " &
                         "encounter_payer_copay_req_ind char(1) null, " &
                         "additional_tran1_code uniqueidentifier null, " &
                         "additional_tran1_desc varchar(40) null, " &
                         "additional_tran2_code uniqueidentifier null, " &
                         "additional_tran2_desc varchar(40) null, " &
                         "additional_tran3_code uniqueidentifier null, " &
                         "additional_tran3_desc varchar(40) null, " &
                         "additional_tran4_code uniqueidentifier null, " &
                         "additional_tran4_desc varchar(40) null, " &
                         "additional_tran5_code uniqueidentifier null, " &
                         "additional_tran5_desc varchar(40) null, " &
                         "additional_tran6_code uniqueidentifier null, " &
                         "additional_tran6_desc varchar(40) null, " &
                         "creator_name varchar(40) null, " &
                         "modify_name varchar(40) null, " &
                         "copay_percent_ind char(1) null, " &
                         "claim_sub_type char(10) null, " &
                         "refer_auth_req char(1) null, " &
                         "refer_form_format char(7) null, " &
                         "lab_fac_used char(6) null, " &
                         "rad_fac_used char(6) null, " &
                         "diag_code_used char(1) null, " &
                         "dflt_accept_assgn char(1) null, " &
                         "default_deductible numeric(19,2) null, " &
                         "plan_type varchar(4) null, " &
                         "max_claim_charges int, " &
                         "gabetterhealth_ind char(1) null, " &
                         "require_policy_nbr_ind char(1) null, " &
                         "policy_nbr_format_id uniqueidentifier null, " &
                         "require_group_nbr_ind char(1) null, " &
                         "group_nbr_format_id uniqueidentifier null, " &
                         "group_nbr_format_desc varchar(40) null, " &
                         "policy_nbr_format_desc varchar(40) null, " &
                         "person_id uniqueidentifier null, " &
                         "first_name varchar(60) null, " &
                         "middle_name varchar(88) null, " &
                         "last_name varchar(60) null, " &
                         "per_address_line_1 varchar(55) null, " &
                         "per_address_line_2 varchar(55) null, " &
                         "per_city varchar(35) null, " &
                         "per_state char(3) null, " &
                         "per_zip char(9) null, " &
                         "per_country uniqueidentifier null, " &
                         "per_county uniqueidentifier null, " &
                         "per_country_desc varchar(100) null, " &
                         "per_county_desc varchar(100) null, " &
                         "home_phone varchar(10) null, " &
                         "day_phone varchar(10) null, " &
                         "day_phone_ext varchar(10) null, " &
                         "alt_phone Varchar(10) NULL, " &
                         "alt_phone_ext Char(5) NULL, " &
                         "sec_home_phone Varchar(10) NULL, " &
                         "cell_phone Varchar(10) NULL, " &
                         "sex char(1) null, " &
                         "sex_desc varchar(30) null, " &
                         "date_of_birth char(8) null, " &
                         "age char(8) null, " &
                         "per_email_address varchar(80) null, " &
                         "active_ind char(1) null, " &
                         "copay_amt numeric(19,2) null, " &
                         "deductible_amt numeric(19,2) null, " &
                         "copay_type char(1) null, " &
                         "copay_percent int null, " &
                         "policy_eff_date char(8) null, " &
                         "policy_exp_date char(8) null, " &
                         "policy_nbr varchar(80) null, " &
                         "msp_reason char(2) null, " &
                         "mstr_payer_name varchar(40) null, " &
                         "medical_cov_ind char(1) null, " &
                         "dental_cov_ind char(1) null, " &
                         "prescription_cov_ind char(1) null, " &
                         "eye_cov_ind char(1) null, " &
                         "workmens_comp_cov_ind char(1) null, " &
                         "def_cob int null, " &
                         "employer_id uniqueidentifier null, " &
                         "default_payer_date char(8) null, " &
                         "ndex_county char(2) null, " &
                         "note varchar(255) null, " &
                         "employer_name varchar(40) null, " &
                         "last_encounter numeric, " &
                         "payer_subgrouping1_id uniqueidentifier null, " &
                         "payer_subgrouping2_id uniqueidentifier null, " &
                         "payer_subgrouping1_desc varchar(100) null, " &
                         "payer_subgrouping2_desc varchar(100) null, " &
                         "exclude_payer_ind char(1) null, " &
                         "enc_rate_billing_lib_id uniqueidentifier null, " &
                         "enc_rate_bill_lib_desc varchar(50) null, " &
                         "person_nbr char(12) null, " &
                         "person_payer_id uniqueidentifier, " &
                         "tpl_code varchar(15) null, " &
                         "front_card_scanned_ind char(1) null, " &
                         "back_card_scanned_ind char(1) null, patient_age_unformatted integer null,patient_age_in_months integer null, " &
                         "contracted_payer_ind char(1) null)" & gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Slot 1 holds only the CREATE TABLE text. The table is created with all its columns up
        ' front, and the columns not named in the INSERT below stay null until the lookup updates
        ' fill them.
        gacTransTS(1).Sql = lcl_insert_sql

        ' The INSERT column list is positional. Each name here, and each in the second half held
        ' in lcl_update_sql, must line up one-for-one with the expression at the same position in
        ' lcl_select_sql. For example, contact_ext is paired with per.contact_phone_ext right
        ' after financial_class.
        lcl_insert_sql = "INSERT into " & FI_tbl & "(payer_id, payer_name, payer_nbr, address_line_1, address_line_2, city, state, zip, country_id, county_id, " &
                    "contact_first_name, contact_middle_name, contact_last_name, contact_phone, contact_fax, financial_class, contact_ext, bc_plan_code, " &
                    "crossover_ind, " &
                    "delete_ind, create_timestamp, created_by, modify_timestamp, modified_by, medipass_ind, kenpak_ind, no_edit_ind, media_type, def_pay_tran, " &
                    "def_adj_tran, " &
                    "contract_id, submitter_profile_lib_id, ub92_submitter_profile_lib_id, transmitter_id, ub92_transmitter_id, prorate_ind, media_type_sec, " &
                    "media_type_ter, ub92_fl_51, user_defined1, email_address, disp_override_pol_nbr_ind, " &
                    "CoPayResponsibility_Ind, " &
                    "reason_code_lib_id, place_of_service_lib_id, form_template_id, claim_edit_library_id, note_template_id, note_template_ind, " &
                    "encounter_payer_copay_req_ind, additional_tran1_code, additional_tran2_code, additional_tran3_code, additional_tran4_code, " &
                    "additional_tran5_code, additional_tran6_code, national_plan_id, copay_ind, ins_location, " &
                    "payer_id_nbr, kenpak_maid, " &
                    "copay_percent_ind, claim_sub_type, refer_auth_req, refer_form_format, lab_fac_used, rad_fac_used, diag_code_used, dflt_accept_assgn, " &
                    "default_deductible, plan_type, max_claim_charges, gabetterhealth_ind, require_policy_nbr_ind, require_group_nbr_ind, policy_nbr_format_id, group_nbr_format_id, " &
                    "person_id, "

        ' This is the second half of the INSERT column list, ending with the closing parenthesis.
        ' Its names pair in order with the expressions from per.active_ind through
        ' p.contracted_payer_ind in the third part of the SELECT.
        lcl_update_sql = "active_ind, copay_amt, deductible_amt, copay_type, copay_percent, " &
                        "policy_eff_date, policy_exp_date, policy_nbr, plan_nbr, notify_ind, verify_ind, precert_ind, group_name, group_nbr, msp_reason, " &
                        "medigap_id_nbr, sig_source, mstr_payer_name, medical_cov_ind, dental_cov_ind, prescription_cov_ind, eye_cov_ind, workmens_comp_cov_ind, def_cob, " &
                        "employer_id, default_payer_date, ndex_county, claim_type, ins_type, note, payer_subgrouping1_id, payer_subgrouping2_id, " &
                        "enc_rate_billing_lib_id, person_payer_id, tpl_code, contracted_payer_ind) "

        ' The full INSERT prefix is now ready, with no VALUES clause, so that the SELECT appended
        ' at slot 2 supplies the rows.
        lcl_insert_sql = lcl_insert_sql & lcl_update_sql

        ' Columns come from three aliases: p is payer_mstr, pp is practice_payers and per is
        ' person_payer. Display fields such as payer_name and the contact fields come from the
        ' person-payer row, not the payer master.
        lcl_select_sql = "SELECT p.payer_id, per.payer_name, p.payer_nbr, p.address_line_1, p.address_line_2, p.city, p.state, p.zip, p.country_id, p.county_id, " &
                    "per.contact_first_name, per.contact_middle_name, per.contact_last_name, per.contact_phone, per.contact_fax, p.financial_class, per.contact_phone_ext, " &
                    "per.bc_plan_code, p.crossover_ind, per.delete_ind, per.create_timestamp, per.created_by, per.modify_timestamp, per.modified_by, p.medipass_ind, " &
                    "per.kenpak_ind, p.no_edit_ind, pp.media_type, pp.def_pay_tran, pp.def_adj_tran, pp.contract_id, pp.submitter_profile_lib_id, " &
                    "pp.ub92_submitter_profile_lib_id, pp.transmitter_id, pp.ub92_transmitter_id, pp.prorate_ind, pp.media_type_sec, " &
                    "pp.media_type_ter, pp.ub92_fl_51, pp.user_defined1, p.email_address, disp_override_pol_nbr_ind," &
                    "pp.CoPayResponsibility_Ind, pp.reason_code_lib_id, pp.place_of_service_lib_id, pp.form_template_id, pp.claim_edit_library_id, " &
                    "pp.note_template_id, pp.note_template_ind, pp.encounter_payer_copay_req_ind, pp.additional_tran1_code, pp.additional_tran2_code, "
        ' The select text is split into pieces only to keep each statement readable; the pieces
        ' join into one SELECT whose column order must match the INSERT list.
        lcl_select_sql = lcl_select_sql & "pp.additional_tran3_code, pp.additional_tran4_code, pp.additional_tran5_code, pp.additional_tran6_code, p.national_plan_id, p.copay_ind, p.ins_location, " &
                    "p.payer_id_nbr, per.kenpak_maid, p.copay_percent_ind, p.claim_sub_type, p.refer_auth_req, p.refer_form_format, p.lab_fac_used, p.rad_fac_used, " &
                    "p.diag_code_used, p.dflt_accept_assgn, p.default_deductible, p.plan_type, p.max_claim_charges, p.gabetterhealth_ind, p.require_policy_nbr_ind, p.require_group_nbr_ind, " &
                    "p.policy_nbr_format_id, p.group_nbr_format_id, per.person_id, "
        ' Some columns here, such as payer_subgrouping1_id, and disp_override_pol_nbr_ind earlier,
        ' carry no alias, so they resolve to whichever joined table has a column of that name.
        lcl_select_sql = lcl_select_sql & "per.active_ind, per.copay_amt, per.deductible_amt, per.copay_type, per.copay_percent, " &
                    "per.policy_eff_date, per.policy_exp_date, per.policy_nbr, per.plan_nbr, per.notify_ind, per.verify_ind, per.precert_ind, per.group_name, per.group_nbr, per.msp_reason, " &
                    "per.medigap_id_nbr, per.sig_source, per.mstr_payer_name, per.medical_cov_ind, per.dental_cov_ind, per.prescription_cov_ind, per.eye_cov_ind, per.workmens_comp_cov_ind, per.def_cob, " &
                    "per.employer_id, per.default_payer_date, per.ndex_county, per.claim_type, per.ins_type, per.note, payer_subgrouping1_id, payer_subgrouping2_id, " &
                    "pp.enc_rate_billing_lib_id, per.person_payer_id, per.tpl_code, p.contracted_payer_ind "
        ' Every person_payer row for a payer produces a row, and the person join plus
        ' lcl_scoping_sql limits which persons are kept. If several practice_payers rows match one
        ' payer, each of them multiplies the rows.
        lcl_select_sql = lcl_select_sql & "FROM payer_mstr p LEFT OUTER JOIN practice_payers pp ON p.payer_id = pp.payer_id " & _
                                          "INNER JOIN person_payer per ON p.payer_id = per.payer_id " & _
                                          "INNER JOIN person pers ON per.person_id = pers.person_id " & lcl_scoping_sql

		' Only rows whose practice_payers entry belongs to the current practice are kept, so
		' payers with no practice_payers row for this practice drop out even though the join above
		' is an outer join.
		lcl_select_sql = lcl_select_sql & "WHERE pp.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "

        ' Slot 2 is the INSERT followed by the SELECT. It has to run after slot 1 creates FI_tbl
        ' and before any of the lookup updates that read FI_tbl columns.
        gacTransTS(2).Sql = lcl_insert_sql & lcl_select_sql


		'PART 2: SETUP LOOKUP AND UPDATE TRANSACTIONS
		'PART 2.1: LOOKUP FOR DESCRIPTIONS


        'UPDATE CONTRACT_DESCRIPTION
        lcl_update_sql = "UPDATE " & FI_tbl & " SET contract_desc = description FROM contract_mstr cm WHERE " & _
                            FI_tbl & ".contract_id = cm.contract_id"
        ' Most single-table lookup updates are written in UPDATE ... FROM form and then passed
        ' through gcODBC.OracleUpdateStatementConversion with a tilde argument before being
        ' stored. Statements that already have explicit DBMS branches (slots 24, 37 and 41) and
        ' slot 36 skip this call.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        ' Slot 3 fills contract_desc; the Mgd Care Cont column names this slot with SQLStatement
        ' "3". Each lookup slot from here on is referenced the same way by the column that shows
        ' its result.
        gacTransTS(3).Sql = lcl_update_sql

        'UPDATE DEF_PAY_TRAN_DESCRIPTION
        lcl_update_sql = "UPDATE " & FI_tbl & " SET def_pay_tran_desc = tr.description FROM tran_code_mstr tr WHERE " & FI_tbl & ".def_pay_tran = tr.tran_code_id"
        ' The default payment and adjustment transaction IDs both resolve against tran_code_mstr,
        ' in slots 4 and 5, which the Def Pay Trans and Def Adj Trans columns reference.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(4).Sql = lcl_update_sql

        'UPDATE DEF_ADJ_TRAN_DESCRIPTION
        lcl_update_sql = "UPDATE " & FI_tbl & " SET def_adj_tran_desc = tr.description FROM tran_code_mstr tr WHERE " & FI_tbl & ".def_adj_tran = tr.tran_code_id"
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(5).Sql = lcl_update_sql

        'UPDATE ENC_RATE_BILL_LIB_DESC
        lcl_update_sql = "UPDATE " & FI_tbl & " SET enc_rate_bill_lib_desc = description FROM library_mstr l WHERE " & FI_tbl & ".enc_rate_billing_lib_id = l.library_id and library_type = 'ER'"
        ' The library_mstr lookups share one table and are told apart only by library_type: 'ER'
        ' here, then 'PS', 'RC' and 'CE', and 'SU' for both submitter profiles. A wrong type code
        ' leaves the description null.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(6).Sql = lcl_update_sql

        'UPDATE PLACE_OF_SERVICE_LIB_DESC
        lcl_update_sql = "UPDATE " & FI_tbl & " SET place_of_service_lib_desc = description FROM library_mstr l WHERE " & FI_tbl & ".place_of_service_lib_id = l.library_id and library_type = 'PS'"
        ' Slot 7 fills place_of_service_lib_desc; the Place Of Serv column points to "7".
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(7).Sql = lcl_update_sql

        'UPDATE REASON_CODE_LIB_DESC
        lcl_update_sql = "UPDATE " & FI_tbl & " SET reason_code_lib_desc = description FROM library_mstr l WHERE " & FI_tbl & ".reason_code_lib_id = l.library_id and library_type = 'RC'"
        ' Slot 8 fills reason_code_lib_desc for the Rsn Cd Lib column.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(8).Sql = lcl_update_sql

        'UPDATE CLAIM_EDIT_LIB_DESC
        lcl_update_sql = "UPDATE " & FI_tbl & " SET claim_edit_lib_desc = description FROM library_mstr l WHERE " & FI_tbl & ".claim_edit_library_id = l.library_id and library_type = 'CE'"
        ' Slot 9 fills claim_edit_lib_desc from library rows of type 'CE'.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(9).Sql = lcl_update_sql

        'UPDATE NOTE_TEMPLATE_DESC
        lcl_update_sql = "UPDATE " & FI_tbl & " SET note_template_desc = description FROM note_templates nt WHERE " & FI_tbl & ".note_template_id = nt.note_template_id"
        ' Note and form template descriptions come from their own template tables rather than
        ' library_mstr; slots 10 and 11 feed the Nt Tmp Desc and Form Temp columns.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(10).Sql = lcl_update_sql

        'UPDATE FORM_TEMPLATE_DESC
        lcl_update_sql = "UPDATE " & FI_tbl & " SET form_template_desc = description FROM form_templates ft WHERE " & FI_tbl & ".form_template_id = ft.form_template_id"
        ' Slot 11 is the last fixed slot before the loop. The loop uses 11 + i, so it fills slots
        ' 12 to 17, and the numbering resumes at 18 afterwards.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(11).Sql = lcl_update_sql


        ' The loop builds the six additional transaction lookups from one template. For i = 3 it
        ' writes additional_tran3_desc from additional_tran3_code into slot 14, which the Addtl
        ' Tran3 column names with SQLStatement "14".
        For i As Integer = 1 To 6 Step 1
            ' The column names are put together from the loop number, so the FI table must keep
            ' the additional_tranN_code and additional_tranN_desc naming for N from 1 to 6.
            lcl_update_sql = "UPDATE " & FI_tbl & " SET additional_tran" & i & "_desc = t.description FROM tran_code_mstr t WHERE " & FI_tbl & ".additional_tran" & i & "_code = t.tran_code_id"
            lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
            ' The slot offset is tied to the fixed slots on either side: changing 11 here or
            ' adding a slot before 18 shifts the numbers that the Addtl Tran columns refer to.
            gacTransTS(11 + i).Sql = lcl_update_sql
        Next i

        'UPDATE SUBMITTER_PROFILE_LIB_DESC
        lcl_update_sql = "UPDATE " & FI_tbl & " SET submitter_profile_lib_desc = description FROM library_mstr l WHERE " & FI_tbl & ".submitter_profile_lib_id = l.library_id and library_type = 'SU'"
        ' Both submitter profile lookups match library_type 'SU' and differ only in which ID
        ' column they join on.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(18).Sql = lcl_update_sql

        'UPDATE UB92_SUB_PROFILE_LIB_DESC
        lcl_update_sql = "UPDATE " & FI_tbl & " SET ub92_sub_profile_lib_desc = description FROM library_mstr l WHERE " & FI_tbl & ".ub92_submitter_profile_lib_id = l.library_id and library_type = 'SU'"
        ' Slot 19 fills the UB92 description from ub92_submitter_profile_lib_id.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(19).Sql = lcl_update_sql

        'UPDATE CREATE_NAME
        lcl_update_sql = "UPDATE " & FI_tbl & " SET creator_name = isnull(um.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat & "isnull(um.first_name,'')" & gcODBC.GetDBConcat & _
                        "' '" & gcODBC.GetDBConcat & "isnull(um.mi,'') FROM user_mstr um WHERE " & FI_tbl & ".created_by = um.user_id"
        ' The creator name is built as last name, comma and space, first name, space, middle
        ' initial, using gcODBC.GetDBConcat for the database's concatenation operator; isnull
        ' turns a missing part into an empty string. For example, last Lee, first Ann and no mi
        ' give "Lee, Ann " with a trailing space.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(20).Sql = lcl_update_sql

        'UPDATE MOD NAME
        lcl_update_sql = "UPDATE " & FI_tbl & " SET modify_name = isnull(um.last_name,'')" & gcODBC.GetDBConcat & "', '" & gcODBC.GetDBConcat & "isnull(um.first_name,'')" & gcODBC.GetDBConcat & _
                        "' '" & gcODBC.GetDBConcat & "isnull(um.mi,'') FROM user_mstr um WHERE " & FI_tbl & ".modified_by = um.user_id"
        ' Slot 21 uses the same name formula as slot 20, keyed on modified_by instead of
        ' created_by.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(21).Sql = lcl_update_sql


        'UPDATE GROUP_NBR_FORMAT_DESC
        lcl_update_sql = "UPDATE " & FI_tbl & " SET group_nbr_format_desc = f.description FROM format_mstr f WHERE " & FI_tbl & ".group_nbr_format_id = f.format_id"
        ' Group and policy number format descriptions both come from format_mstr, in slots 22 and
        ' 23, which the Grp Nbr Fmt and Pol Nbr Fmt columns reference in that order.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(22).Sql = lcl_update_sql

        'UPDATE POLICY_NBR_FORMAT_DESC
        lcl_update_sql = "UPDATE " & FI_tbl & " SET policy_nbr_format_desc = f.description FROM format_mstr f WHERE " & FI_tbl & ".policy_nbr_format_id = f.format_id"
        ' Slot 23 fills policy_nbr_format_desc; note that the policy format is slot 23 and the
        ' group format is slot 22.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(23).Sql = lcl_update_sql

        'UPDATE FROM PERSON TABLE
        If gcODBC.DBMS = DBMSList.Oracle Then
            ' The 23 target columns pair in order with the 23 subquery expressions. In the Oracle
            ' version, patient_age_unformatted is whole years from MONTHS_BETWEEN divided by 12
            ' and floored, so 305 months gives 25. This branch does not set patient_age_in_months.
            lcl_update_sql = "UPDATE " & FI_tbl & " SET (first_name, middle_name, last_name, per_address_line_1, per_address_line_2, per_city, per_state, per_zip, per_country, per_county, home_phone, day_phone, day_phone_ext, alt_phone, alt_phone_ext, sec_home_phone, cell_phone, sex, date_of_birth, age, per_email_address, person_nbr, patient_age_unformatted)  = " &
                             "(select per.first_name, " &
                             "CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'')" & gcODBC.GetDBConcat & "' ('" & gcODBC.GetDBConcat & "isnull(per.nickname,'')" & gcODBC.GetDBConcat & "')' else isnull(per.middle_name,'') end, " &
                             "per.last_name, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, " &
                             "per.county_id, per.home_phone, per.day_phone, per.day_phone_ext, per.alt_phone, per.alt_phone_ext, per.sec_home_phone, per.cell_phone, " &
                             "per.sex, per.date_of_birth, per.date_of_birth, per.email_address, per.person_nbr, TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12)) " & _
                             "FROM person per WHERE " & FI_tbl & ".person_id = per.person_id)"
        Else
            ' The middle_name expression appends the nickname in parentheses when
            ' gcODBC.GetDBIsNotBlankOrNull reports nickname as present. For example, middle A with
            ' nickname Bo gives "A (Bo)", and a blank nickname gives just A. Both age and
            ' date_of_birth receive the raw birth date.
            lcl_update_sql = "UPDATE " & FI_tbl & " SET first_name = per.first_name, " &
                             "middle_name = CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'')" & gcODBC.GetDBConcat & "' ('" & gcODBC.GetDBConcat & "isnull(per.nickname,'')" & gcODBC.GetDBConcat & "')' else isnull(per.middle_name,'') end, " &
                             "last_name = per.last_name, " &
                             "per_address_line_1 = per.address_line_1, " &
                             "per_address_line_2 = per.address_line_2, " &
                             "per_city = per.city, " &
                             "per_state = per.state, " &
                             "per_zip = per.zip, " &
                             "per_country = per.country_id, " &
                             "per_county = per.county_id, " &
                             "home_phone = per.home_phone, " &
                             "day_phone = per.day_phone, " &
                             "day_phone_ext = per.day_phone_ext, " &
                             "alt_phone = per.alt_phone, " &
                             "alt_phone_ext = per.alt_phone_ext, " &
                             "sec_home_phone = per.sec_home_phone, " &
                             "cell_phone = per.cell_phone, " &
                             "sex = per.sex, " &
                             "date_of_birth = per.date_of_birth, " &
                             "age = per.date_of_birth, " &
                             "per_email_address = per.email_address, " &
                             "person_nbr = per.person_nbr, " &
                             "patient_age_unformatted = DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END  " &
                             ",patient_age_in_months=DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END " &
                             "FROM person per WHERE " & FI_tbl & ".person_id = per.person_id"
        End If

        ' Slot 24 is stored without OracleUpdateStatementConversion, because each DBMS branch
        ' above already produced its final form.
        gacTransTS(24).Sql = lcl_update_sql

        'UPDATE EMPLOYER_NAME
        lcl_update_sql = "UPDATE " & FI_tbl & " SET employer_name = e.name FROM employer_mstr e WHERE " & FI_tbl & ".employer_id = e.employer_id"
        ' Slot 25 fills employer_name; the Emp column references "25".
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(25).Sql = lcl_update_sql


        'UPDATE COUNTRY_DESCRIPTION
        lcl_update_sql = "UPDATE " & FI_tbl & " SET country_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FI_tbl & ".country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"
        ' Country and county descriptions both come from mstr_lists, keyed by mstr_list_type.
        ' Slots 26 and 27 cover the payer address and slots 28 and 29 cover the person address.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(26).Sql = lcl_update_sql

        'UPDATE COUNTY_DESCRIPTION
        lcl_update_sql = "UPDATE " & FI_tbl & " SET county_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FI_tbl & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"
        ' Slot 27 fills the payer-address county description for the second Country/County column
        ' pair.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(27).Sql = lcl_update_sql

        'UPDATE PER_COUNTRY_DESCRIPTION
        lcl_update_sql = "UPDATE " & FI_tbl & " SET per_country_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FI_tbl & ".per_country = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"
        ' Slot 28 reads per_country, which only has a value after slot 24 has copied person data,
        ' so it has to come after slot 24.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(28).Sql = lcl_update_sql

        'UPDATE PER_COUNTY_DESCRIPTION
        lcl_update_sql = "UPDATE " & FI_tbl & " SET per_county_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FI_tbl & ".per_county = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"
        ' Slot 29 likewise depends on per_county from slot 24.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(29).Sql = lcl_update_sql


        'UPDATE SIG_SOURCE_DESCRIPTION
        lcl_update_sql = "UPDATE " & FI_tbl & " SET sig_source_desc = ct.description FROM code_tables ct WHERE " & FI_tbl & ".sig_source = ct.code and ct.code_type = 'sign_src'"
        ' The code_tables lookups match on code together with code_type: 'sign_src' here, then
        ' 'claim_type', 'ins_type', 'sys_media' and 'sex'.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(30).Sql = lcl_update_sql


        'UPDATE CLAIM_TYPE_DESCRIPTION
        lcl_update_sql = "UPDATE " & FI_tbl & " SET claim_type_desc = ct.description FROM code_tables ct WHERE " & FI_tbl & ".claim_type = ct.code and ct.code_type = 'claim_type'"
        ' Slot 31 fills claim_type_desc for the Claim Type column.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(31).Sql = lcl_update_sql

        'UPDATE FINANCIAL_CLASS_DESCRIPTION
        lcl_update_sql = "UPDATE " & FI_tbl & " SET financial_class_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FI_tbl & ".financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class'"
        ' The financial class description is looked up in mstr_lists with type 'fin_class' rather
        ' than code_tables; the Fin Class column references "32".
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(32).Sql = lcl_update_sql


        'UPDATE INS_TYPE_DESCRIPTION
        lcl_update_sql = "UPDATE " & FI_tbl & " SET ins_type_desc = ct.description FROM code_tables ct WHERE " & FI_tbl & ".ins_type = ct.code and ct.code_type = 'ins_type'"
        ' Slot 33 fills ins_type_desc for the Ins Type column.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(33).Sql = lcl_update_sql


        'UPDATE MEDIA_TYPE_DESCRIPTION
        lcl_update_sql = "UPDATE " & FI_tbl & " SET media_type_desc = ct.description FROM code_tables ct WHERE " & FI_tbl & ".media_type = ct.code and ct.code_type = 'sys_media'"
        ' Primary media type uses code type 'sys_media'; the secondary and tertiary media lookups
        ' in slots 39 and 40 reuse that type.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(34).Sql = lcl_update_sql

        'UPDATE SEX_DESCRIPTION
        lcl_update_sql = "UPDATE " & FI_tbl & " SET sex_desc = ct.description FROM code_tables ct WHERE " & FI_tbl & ".sex = ct.code and ct.code_type = 'sex'"
        ' sex is filled only by the person copy in slot 24, so this lookup has to run after it.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(35).Sql = lcl_update_sql

        'UPDATE LAST ENCOUNTER
        lcl_update_sql = "UPDATE " & FI_tbl & " SET last_encounter = (select ltrim(max(enc_nbr)) "
        ' The correlated subquery takes the highest enc_nbr for the person. A person with no
        ' encounters gets null, because MAX over no rows is null, and ltrim strips leading spaces
        ' before the value is stored in the numeric column.
        lcl_update_sql = lcl_update_sql & "FROM patient_encounter pe WHERE " & FI_tbl & ".person_id = pe.person_id) "
        ' Slot 36 is stored without the conversion call and works the same way on every DBMS,
        ' because the subquery form needs no UPDATE ... FROM.
        gacTransTS(36).Sql = lcl_update_sql


        'UPDATE PAYER_SUBGROUPING1_DESCRIPTION
        'UPDATE PAYER_SUBGROUPING2_DESCRIPTION
        If gcODBC.DBMS = DBMSList.Oracle Then
            ' The Oracle version fills both subgrouping descriptions in one statement with two
            ' correlated subqueries, each restricted to mstr_list_type 'payer_subgrouping'.
            lcl_update_sql = "UPDATE " & FI_tbl & " SET payer_subgrouping1_desc = " & _
                            "(SELECT ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FI_tbl & ".payer_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'payer_subgrouping'), " & _
                            "payer_subgrouping2_desc = (SELECT ml2.mstr_list_item_desc FROM mstr_lists ml2 WHERE " & FI_tbl & ".payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping') "
        Else
            ' In the other form, the FI table appears again in the FROM clause, joined outward to
            ' two copies of mstr_lists. A row with no match for one ID gets null for that
            ' description and still receives the other.
            lcl_update_sql = "UPDATE " & FI_tbl & " SET payer_subgrouping1_desc = ml.mstr_list_item_desc, " & _
                        "payer_subgrouping2_desc = ml2.mstr_list_item_desc "
            lcl_update_sql = lcl_update_sql & "FROM " & FI_tbl & " " & _
                             "LEFT OUTER JOIN mstr_lists ml ON " & FI_tbl & ".payer_subgrouping1_id = ml.mstr_list_item_id " & _
                             "and ml.mstr_list_type = 'payer_subgrouping'  " & _
                             "LEFT OUTER JOIN mstr_lists ml2 ON " & FI_tbl & ".payer_subgrouping2_id = ml2.mstr_list_item_id " & _
                             "and ml2.mstr_list_type = 'payer_subgrouping' "
        End If
        ' Slot 37 is stored as built, with no conversion call; no report column references it by
        ' SQLStatement.
        gacTransTS(37).Sql = lcl_update_sql


        'UPDATE EXCLUDE_PAYER_IND
        lcl_update_sql = "UPDATE " & FI_tbl & " SET exclude_payer_ind = 'Y' "
        ' exclude_payer_ind becomes 'Y' only where person_payers_rel_exclud has a row for both the
        ' same person and the same person_payer_id; every other row keeps the null it had after
        ' the insert.
        lcl_update_sql = lcl_update_sql & "FROM person_payers_rel_exclud pp WHERE " & FI_tbl & ".person_id = pp.person_id and " & FI_tbl & ".person_payer_id = pp.person_payer_id "
        ' The Avail column references slot 38 through SQLStatement "38".
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(38).Sql = lcl_update_sql


        'UPDATE MEDIA_TYPE_SEC_DESCRIPTION
        lcl_update_sql = "UPDATE " & FI_tbl & " SET media_type_sec_desc = ct.description FROM code_tables ct WHERE " & FI_tbl & ".media_type_sec = ct.code and ct.code_type = 'sys_media'"
        ' Slots 39 and 40 fill the secondary and tertiary media descriptions, which the Sec Med
        ' and Ter Med columns reference.
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(39).Sql = lcl_update_sql


        'UPDATE MEDIA_TYPE_TER_DESCRIPTION
        lcl_update_sql = "UPDATE " & FI_tbl & " SET media_type_ter_desc = ct.description FROM code_tables ct WHERE " & FI_tbl & ".media_type_ter = ct.code and ct.code_type = 'sys_media'"
        lcl_update_sql = gcODBC.OracleUpdateStatementConversion(lcl_update_sql, "~")
        gacTransTS(40).Sql = lcl_update_sql

        ' Card indicators are read only from the person_payer_ins_cards row with seq_nbr 1. Each
        ' indicator is 'Y' when the matching image ID is present and 'N' when it is null.
        If gcODBC.DBMS = DBMSList.MSSQLServer Then
            ' In the SQL Server form, rows with no seq_nbr 1 card row are left untouched and keep
            ' null in both indicators.
            lcl_update_sql = "UPDATE " & FI_tbl & " SET front_card_scanned_ind = case when ppi.card_front_image_id is not null then 'Y' else 'N' end, " & _
                            "back_card_scanned_ind = case when ppi.card_back_image_id is not null then 'Y' else 'N' end " & _
                            "FROM person_payer_ins_cards ppi " & _
                            "WHERE " & FI_tbl & ".person_payer_id = ppi.person_payer_id and seq_nbr = 1"
        Else
            ' In the other form, the subquery sets both indicators together; a row with no
            ' matching card row gets null in both, as it would in the SQL Server branch.
            lcl_update_sql = "UPDATE " & FI_tbl & " SET " & _
                "(front_card_scanned_ind, back_card_scanned_ind) = " & _
                            "(select case when ppi.card_front_image_id is not null then 'Y' else 'N' end, " & _
                            "case when ppi.card_back_image_id is not null then 'Y' else 'N' end " & _
                            "FROM person_payer_ins_cards ppi " & _
                            "WHERE " & FI_tbl & ".person_payer_id = ppi.person_payer_id and seq_nbr = 1)"
        End If

        ' Slot 41 feeds two columns, Fr Ins Cd and Bck Ins Cd, both of which reference "41".
        gacTransTS(41).Sql = lcl_update_sql

		'PART 3: SETUP FILTER FIELDS
        gacFilterFields = Nothing
        ' Four filter definitions are made, again 1-based. This bound and the number of With
        ' blocks below must match.
        ReDim gacFilterFields(4)
        For lclType = 1 To UBound(gacFilterFields)
            ' Each filter starts as a new MITAREXRptFilterFields, so properties a block does not
            ' set keep that class's defaults.
            gacFilterFields(lclType) = New MITAREXRptFilterFields
        Next lclType

        'PART 3.1: POLICY_EFF_DATE
        With gacFilterFields(1)
            .SQLInfo = " policy_eff_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            ' The default is two quoted YYYYMMDD values joined by and; with the two dates above it
            ' covers the current day only.
            .DefaultData = "'" & todaysDate & "' and '" & toMonthDate & "'"
            .CaptionInfo = "Pol Eff Date"
			' SQLStatement here is the number 2, unlike the report columns, which take a slot
			' number as a string; all four filters use 2.
			.SQLStatement = 2
			.DateType = 1
            ' Both date filters are defined with IncludeFilter False; only the payer filter sets
            ' it True.
            .IncludeFilter = False
        End With

        'PART 3.2: POLICY_EXP_DATE
        With gacFilterFields(2)
            .SQLInfo = " policy_exp_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            ' This gets the same single-day default as the effective date filter, built from the
            ' same two variables.
            .DefaultData = "'" & todaysDate & "' and '" & toMonthDate & "'"
            .CaptionInfo = "Pol Exp Date"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With

        'PART 3.3 ACTIVES
        With gacFilterFields(3)
            ' The SQL fragment starts with and and an opening parenthesis but no closing one; the
            ' code that uses SQLInfo must supply the rest. Change it with care.
            .SQLInfo = " and (active_ind"
            ' Unlike the date filters, this one sets no IncludeFilter or DateType, so both keep
            ' their defaults.
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Active"
            .SQLStatement = 2
        End With

        'PART 3.45: PAYER_ID
        With gacFilterFields(4)
            ' The payer filter sets no SQLInfo or caption; it works through the PM temp table
            ' instead.
            .DataType = 21
            ' TabType is stored as the string "30", the same number as gacTempTbls(2).TempTblType,
            ' which ties this filter to the PM table.
            .TabType = CStr(30)
            .SQLStatement = 2
            ' The fragment refers to alias p, which exists only in the slot 2 SELECT from
            ' payer_mstr, and to the PM temp table by its generated name. Renaming either breaks
            ' the payer filter.
            .TempTableSQL = "AND p.payer_id = " & PM_tbl & ".payer_id"
            .IncludeFilter = True
        End With

        '******************************************************************************
		'PART 4: Setup Report Calcs and Sorts
		'******************************************************************************
        'setup report calcs and sorts
        gcTrans = New MITAREXTransType

        'select clause
        With gcTrans
            ' Init is called on the new object before any property is set, so the settings below
            ' are applied on top of whatever Init leaves.
            .Init()
            .Trans = "select"
            .Table = FI_tbl
            ' The final SELECT reads only FI_tbl, so every column listed must exist in the CREATE
            ' text in slot 1, and any column without a lookup slot is read as the insert left it.
            .Columns = "payer_name, payer_subgrouping1_desc, payer_subgrouping2_desc, contracted_payer_ind, first_name, middle_name, last_name, person_nbr, per_address_line_1, per_address_line_2, per_city, per_state, per_zip, per_country_desc, " &
                      "per_county_desc, home_phone, day_phone, day_phone_ext, alt_phone, alt_phone_ext, sec_home_phone, cell_phone, sex_desc, date_of_birth, age, contact_first_name, contact_middle_name, contact_last_name, contact_phone, contact_ext, contact_fax, " &
                      "per_email_address, last_encounter, active_ind, exclude_payer_ind, copay_amt, deductible_amt, copay_type, copay_percent, front_card_scanned_ind, back_card_scanned_ind, policy_eff_date, policy_exp_date, " &
                      "policy_nbr, plan_nbr, notify_ind, verify_ind, precert_ind, group_name, group_nbr, msp_reason, medigap_id_nbr, sig_source_desc, mstr_payer_name, medical_cov_ind, dental_cov_ind, " &
                      "prescription_cov_ind, eye_cov_ind, workmens_comp_cov_ind, def_cob, employer_name, default_payer_date, ndex_county, claim_type_desc, ins_type_desc, bc_plan_code, kenpak_ind, " &
                      "note, payer_nbr, address_line_1, address_line_2, city, state, zip, country_desc, county_desc, email_address, "
            ' The column list continues here and must end without a trailing comma; its last entry
            ' is patient_age_in_months.
            .Columns = .Columns & "national_plan_id, medipass_ind, no_edit_ind, crossover_ind, disp_override_pol_nbr_ind, delete_ind, financial_class_desc, def_pay_tran_desc, def_adj_tran_desc, submitter_profile_lib_desc, ub92_sub_profile_lib_desc, " &
                      "transmitter_id, ub92_transmitter_id, media_type_desc, media_type_sec_desc, media_type_ter_desc, contract_desc, reason_code_lib_desc, place_of_service_lib_desc, ub92_fl_51, user_defined1, " &
                      "prorate_ind, CoPayResponsibility_Ind, form_template_desc, claim_edit_lib_desc, note_template_ind, note_template_desc, encounter_payer_copay_req_ind, additional_tran1_desc, additional_tran2_desc, additional_tran3_desc, " &
                      "additional_tran4_desc, additional_tran5_desc, additional_tran6_desc, copay_percent_ind, claim_sub_type, refer_auth_req, refer_form_format, lab_fac_used, rad_fac_used, diag_code_used, " &
                      "dflt_accept_assgn, default_deductible, plan_type, max_claim_charges, gabetterhealth_ind, require_policy_nbr_ind, policy_nbr_format_desc, require_group_nbr_ind, group_nbr_format_desc, " &
                      "create_timestamp, creator_name, modify_timestamp, modify_name, person_id, enc_rate_bill_lib_desc,patient_age_in_months "
            ' No fixed WHERE clause is set; rows are limited only by the selection built in slot 2
            ' and any filters applied elsewhere.
            .Where = Nothing
            ' The sort on payer_name matches the Payer Name column, which is the group-by column
            ' with SortOrder 1.
            .OrderBy = "order by payer_name"
        End With

        '******************************************************************************
        'PART 5: Setup Report Columns
        '******************************************************************************
        gacColumns = Nothing
        ' The bound of 125 equals the number of column blocks below, counting the unlabeled County
        ' block; adding a column without raising it puts the index out of range.
        ReDim gacColumns(125)
        For lclType = 1 To UBound(gacColumns)
            gacColumns(lclType) = New MITAREXReportColumns
            ' FilterType 6 is the default for every column; blocks that need something else
            ' override it, as the payer name, date and amount columns do.
            gacColumns(lclType).FilterType = 6
        Next lclType

        ' lclType is reset to 1 here and advanced after every block, so a column's position is the
        ' order of its block. Inserting or removing a block shifts every later column.
        lclType = 1
        'PART 5.1: PAYER_NAME
        With gacColumns(lclType)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            ' This column is the only one marked ColumnGroupBy, and it carries SortOrder 1, so it
            ' pairs with the OrderBy on payer_name.
            .ColumnGroupBy = True
            .SortOrder = 1
            ' EmptyText supplies the text shown when payer_name is empty; only this column and Fin
            ' Class set one.
            .EmptyText = "<Unknown Payer>"
            .ColumnAlias = 579
            .FilterType = 1
        End With
        ' The increment comes after each End With; leaving one out makes the next block overwrite
        ' the column just defined.
        lclType = lclType + 1

        'PART 5.2: PAYER_SUBGROUPING1_DESCRIPTION
        With gacColumns(lclType)
            ' The caption is read at setup time from GetPayerSubGrp1Name rather than fixed, so it
            ' follows whatever that function returns when the report is set up.
            .ColumnName = GetPayerSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping1_desc"
            .ColumnAlias = 79
        End With
        lclType = lclType + 1

        'PART 5.3: PAYER_SUBGROUPING2_DESCRIPTION
        With gacColumns(lclType)
            .ColumnName = GetPayerSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping2_desc"
            .ColumnAlias = 80
        End With
        lclType = lclType + 1

        'PART 5.4: CONTRACTED_PAYER_IND
        With gacColumns(lclType)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            ' Yes/no style indicator columns here and below share ColumnAlign 1 and FormatCol 45;
            ' the numbers are passed through as they stand.
            .ColumnAlias = 2637
            .ColumnAlign = 1
            .FormatCol = 45
        End With
        lclType = lclType + 1

        'PART 5.465: PERSON NAME
        With gacColumns(lclType)
            .ColumnName = "Name"
            .ColumnWidth = 106
            ' FilterColumn lists the name parts last name first, while SQLColumn lists them first
            ' name first. The two lists are kept as separate properties and are not
            ' interchangeable.
            .FilterColumn = "last_name, first_name, middle_name"
            .SQLColumn = "first_name, middle_name, last_name"
            .FormatCol = 16
            .ColumnAlias = 94
        End With
        lclType = lclType + 1

        'PART 5.465.5: PERSON_NBR
        With gacColumns(lclType)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
        End With
        lclType = lclType + 1

        'PART 5.47: PER_ADDRESS_LINE_1
        With gacColumns(lclType)
            .ColumnName = "Addr 1"
            .ColumnWidth = 93
            .FilterColumn = "per_address_line_1"
            .ColumnAlias = 609
        End With
        lclType = lclType + 1

        'PART 5.5: PER_ADDRESS_LINE_2
        With gacColumns(lclType)
            .ColumnName = "Addr 2"
            .ColumnWidth = 93
            .FilterColumn = "per_address_line_2"
            .ColumnAlias = 610
        End With
        lclType = lclType + 1

        'PART 5.6: PER_CITY
        With gacColumns(lclType)
            .ColumnName = "City"
            .ColumnWidth = 93
            ' One column covers city, state and zip through FormatCol 77; the payer-address block
            ' later does the same with city, state, zip.
            .FilterColumn = "per_city, per_state, per_zip"
            .FormatCol = 77
            .ColumnAlias = 611
        End With
        lclType = lclType + 1

        'PART 5.7: PER_COUNTRY
        With gacColumns(lclType)
            .ColumnName = "Country"
            .ColumnWidth = 0
            .FilterColumn = "per_country_desc"
            ' "28" is the gacTransTS slot that fills per_country_desc. Renumbering that slot
            ' requires changing this string.
            .SQLStatement = "28"
            .ColumnAlias = 612
        End With
        lclType = lclType + 1

        'PART 5.8: PER_COUNTY
        With gacColumns(lclType)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "per_county_desc"
            .SQLStatement = "29"
            .ColumnAlias = 613
        End With
        lclType = lclType + 1

        'PART 5.9: HOME_PHONE
        With gacColumns(lclType)
            .ColumnName = "Hm Phone"
            .ColumnWidth = 80
            .FilterColumn = "home_phone"
            .FormatCol = 5
            .ColumnAlias = 12
        End With
        lclType = lclType + 1

        'PART 5.10: DAY_PHONE
        With gacColumns(lclType)
            .ColumnName = "Day Phone"
            .ColumnWidth = 80
            .FilterColumn = "day_phone, day_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 13
        End With
        lclType = lclType + 1

        'PART 5.10.50: ALT_PHONE
        With gacColumns(lclType)
            .ColumnName = "Alt Phone"
            .ColumnWidth = 80
            .FilterColumn = "alt_phone, alt_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 460
        End With
        lclType = lclType + 1

        'PART 5.11: SEC_HOME_PHONE
        With gacColumns(lclType)
            .ColumnName = "Sec Hm Phone"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone"
            .ColumnAlias = 463
            .FormatCol = 5
        End With
        lclType = lclType + 1

        'PART 5.12: CELL_PHONE
        With gacColumns(lclType)
            .ColumnName = "Cell Phone"
            .ColumnWidth = 80
            .FilterColumn = "cell_phone"
            .FormatCol = 5
            .ColumnAlias = 2597
        End With
        lclType = lclType + 1

        'PART 5.13: SEX_DESCRIPTION
        With gacColumns(lclType)
            .ColumnName = "Gen"
            .ColumnWidth = 36
            .FilterColumn = "sex_desc"
            ' "35" names the sex lookup slot, which in turn depends on sex being copied in slot
            ' 24.
            .SQLStatement = "35"
            .ColumnAlias = 8
        End With
        lclType = lclType + 1

        'PART 5.14: DATE_OF_BIRTH
        With gacColumns(lclType)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 58
            .FilterColumn = "date_of_birth"
            .FormatCol = 13
            .ColumnAlias = 97
            ' Birth date gets FilterType 2, while policy effective and expiry dates use FilterType
            ' 1; the numbers are set as they stand.
            .FilterType = 2
        End With
        lclType = lclType + 1

        'PART 5.15: AGE
        With gacColumns(lclType)
            .ColumnName = "Pat Age"
            .ColumnWidth = 58
            ' This column's data is the raw birth date copied into age by slot 24. Only FormatCol
            ' 24 and FilterType 1 set it apart from Birth Dt.
            .FilterColumn = "age"
            .FormatCol = 24
            .ColumnAlias = 6
            .FilterType = 1
        End With
        lclType = lclType + 1

        'PART 5.15.55: patient_age_unformatted
        With gacColumns(lclType)
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            ' patient_age_unformatted is filled as a number in slot 24, so it takes FilterType 3
            ' and right-side alignment value 2, like the other numeric columns. For example, a
            ' year difference of 25 with a birthday key of 915 against today's 310 gives 24.
            .FilterColumn = "patient_age_unformatted"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2438
        End With
        lclType = lclType + 1

        'PART5.16: patient_age_in_months
        With gacColumns(lclType)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            ' patient_age_in_months is set only by the non-Oracle branch of slot 24. For example,
            ' DATEDIFF of 290 months with a birth day of 20 and a current day of 5 gives 289.
            .FilterColumn = "patient_age_in_months"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2626
        End With
        lclType = lclType + 1

        'PART 5.17: CONTACT_LAST_NAME, CONTACT_FIRST_NAME, CONTACT_MIDDLE_NAME
        With gacColumns(lclType)
            .ColumnName = "Cont"
            .ColumnWidth = 0
            .FilterColumn = "contact_last_name, contact_first_name, contact_middle_name"
            .SQLColumn = "contact_first_name, contact_middle_name, contact_last_name"
            .FormatCol = 16
            .ColumnAlias = 614
        End With
        lclType = lclType + 1

        'PART 5.18: CONTACT_PHONE
        With gacColumns(lclType)
            .ColumnName = "Cont Phone"
            .ColumnWidth = 0
            .FilterColumn = "contact_phone, contact_ext"
            .FormatCol = 12
            .ColumnAlias = 615
        End With
        lclType = lclType + 1

        'PART 5.19: CONTACT_FAX
        With gacColumns(lclType)
            .ColumnName = "Contact Fax"
            .ColumnWidth = 0
            .FilterColumn = "contact_fax"
            .FormatCol = 5
            .ColumnAlias = 616
        End With
        lclType = lclType + 1

        'PART 5.20: PER_EMAIL_ADDRESS
        With gacColumns(lclType)
            .ColumnName = "Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "per_email_address"
            .ColumnAlias = 14
        End With
        lclType = lclType + 1

        'PART 5.21: LAST_ENCOUNTER
        With gacColumns(lclType)
            .ColumnName = "Lst Enc"
            .ColumnWidth = 0
            .FilterColumn = "last_encounter"
            .ColumnAlign = 2
            ' "36" names the last-encounter subquery slot.
            .SQLStatement = "36"
            .ColumnAlias = 617
            .FilterType = 3
        End With
        lclType = lclType + 1

        'PART 5.22: ACTIVE_IND
        With gacColumns(lclType)
            .ColumnName = "Act"
            .ColumnWidth = 24
            .FilterColumn = "active_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 618
        End With
        lclType = lclType + 1

        'PART 5.22.5: EXCLUDE_PAYER_IND
        With gacColumns(lclType)
            .ColumnName = "Avail"
            .ColumnWidth = 0
            .FilterColumn = "exclude_payer_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            ' "38" names the slot that sets exclude_payer_ind to 'Y'; rows it does not touch stay
            ' null.
            .SQLStatement = "38"
            .ColumnAlias = 619
        End With
        lclType = lclType + 1

        'PART 5.23: COPAY_AMT
        With gacColumns(lclType)
            .ColumnName = "Co Amt"
            .ColumnWidth = 0
            .FilterColumn = "copay_amt"
            .ColumnAlias = 284
            .FilterType = 5
        End With
        lclType = lclType + 1

        'PART 5.24: DEDUCTIBLE_AMT
        With gacColumns(lclType)
            .ColumnName = "Ded Amt"
            .ColumnWidth = 0
            .FilterColumn = "deductible_amt"
            .ColumnAlias = 112
            .FilterType = 5
            ' This is the only column with an explicit ColumnFormat. Under the positive;negative
            ' format sections, 1234.5 shows as $1,234.50 and -20 shows as -$20.00.
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
        End With
        lclType = lclType + 1

        'PART 5.25: COPAY_TYPE
        With gacColumns(lclType)
            .ColumnName = "Co Type"
            .ColumnWidth = 0
            .FilterColumn = "copay_type"
            .ColumnAlias = 620
        End With
        lclType = lclType + 1

        'PART 5.26: COPAY_PERCENT
        With gacColumns(lclType)
            .ColumnName = "Co Perc"
            .ColumnWidth = 36
            .FilterColumn = "copay_percent"
            .ColumnAlias = 285
            .FilterType = 7
        End With
        lclType = lclType + 1

        'PART 5.27: INS_CARD_FRONT_IMAGE_ID
        With gacColumns(lclType)
            .ColumnName = "Fr Ins Cd"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterType = 6
            .FilterColumn = "front_card_scanned_ind"
            .FormatCol = 45
            .ColumnAlias = 621
            ' Both card columns name slot 41, because one statement fills both indicators.
            .SQLStatement = "41"
        End With
        lclType = lclType + 1

        'PART 5.28: INS_CARD_BACK_IMAGE_ID
        With gacColumns(lclType)
            .ColumnName = "Bck Ins Cd"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterType = 6
            .FilterColumn = "back_card_scanned_ind"
            .FormatCol = 45
            .ColumnAlias = 622
            ' Same slot as the front card column; the two differ only in FilterColumn, caption and
            ' alias.
            .SQLStatement = "41"
        End With
        lclType = lclType + 1

        'PART 5.29: POLICY_EFF_DATE
        With gacColumns(lclType)
            .ColumnName = "Pol Eff"
            .ColumnWidth = 58
            .FilterColumn = "policy_eff_date"
            .FormatCol = 13
            .ColumnAlias = 624
            .FilterType = 1
        End With
        lclType = lclType + 1

        'PART 5.30: POLICY_EXP_DATE
        With gacColumns(lclType)
            .ColumnName = "Pol Exp"
            .ColumnWidth = 0
            .FilterColumn = "policy_exp_date"
            .FormatCol = 13
            .ColumnAlias = 625
            .FilterType = 1
        End With
        lclType = lclType + 1

        'PART 5.31: POLICY_NBR
        With gacColumns(lclType)
            .ColumnName = "Pol Nbr"
            .ColumnWidth = 0
            .FilterColumn = "policy_nbr"
            .ColumnAlias = 623
        End With
        lclType = lclType + 1

        'PART 5.32: PLAN_NBR
        With gacColumns(lclType)
            .ColumnName = "Plan #"
            .ColumnWidth = 0
            .FilterColumn = "plan_nbr"
            .ColumnAlias = 273
        End With
        lclType = lclType + 1

        'PART 5.33: NOTIFY_IND
        With gacColumns(lclType)
            .ColumnName = "Not"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "notify_ind"
            .FormatCol = 45
            .ColumnAlias = 626
        End With
        lclType = lclType + 1

        'PART 5.34: VERIFY_IND
        With gacColumns(lclType)
            .ColumnName = "Ver"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "verify_ind"
            .FormatCol = 45
            .ColumnAlias = 627
        End With
        lclType = lclType + 1

        'PART 5.35: PRECERT_IND
        With gacColumns(lclType)
            .ColumnName = "Auth"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "precert_ind"
            .FormatCol = 45
            .ColumnAlias = 628
        End With
        lclType = lclType + 1

        'PART 5.36: GROUP_NAME
        With gacColumns(lclType)
            .ColumnName = "Group Name"
            .ColumnWidth = 0
            .FilterColumn = "group_name"
            .ColumnAlias = 629
        End With
        lclType = lclType + 1

        'PART 5.36.50: GROUP_NBR
        With gacColumns(lclType)
            .ColumnName = "Group #"
            .ColumnWidth = 0
            .FilterColumn = "group_nbr"
            .ColumnAlias = 630
        End With
        lclType = lclType + 1

        'PART 5.37: MSP_REASON
        With gacColumns(lclType)
            .ColumnName = "MSP"
            .ColumnWidth = 0
            .FilterColumn = "msp_reason"
            .ColumnAlias = 631
        End With
        lclType = lclType + 1

        'PART 5.38: MEDIGAP_ID_NBR
        With gacColumns(lclType)
            .ColumnName = "Medi #"
            .ColumnWidth = 0
            .FilterColumn = "medigap_id_nbr"
            .ColumnAlias = 632
        End With
        lclType = lclType + 1

        'PART 5.39: SIG_SOURCE_DESCRIPTION
        With gacColumns(lclType)
            .ColumnName = "Sig"
            .ColumnWidth = 0
            .FilterColumn = "sig_source_desc"
            .SQLStatement = "30"
            .ColumnAlias = 633
        End With
        lclType = lclType + 1

        'PART 5.40: MSTR_PAYER_NAME
        With gacColumns(lclType)
            .ColumnName = "Orig Payer Nm"
            .ColumnWidth = 0
            .FilterColumn = "mstr_payer_name"
            .ColumnAlias = 634
        End With
        lclType = lclType + 1

        'PART 5.41: MEDICAL_COV_IND
        With gacColumns(lclType)
            .ColumnName = "Med Cv"
            .ColumnWidth = 0
            .FilterColumn = "medical_cov_ind"
            .FormatCol = 45
            .ColumnAlias = 635
        End With
        lclType = lclType + 1

        'PART 5.42: DENTAL_COV_IND
        With gacColumns(lclType)
            .ColumnName = "Dent Cv"
            .ColumnWidth = 0
            .FilterColumn = "dental_cov_ind"
            .FormatCol = 45
            .ColumnAlias = 636
        End With
        lclType = lclType + 1

        'PART 5.43: PRESCRIPTION_COV_IND
        With gacColumns(lclType)
            .ColumnName = "Pres Cv"
            .ColumnWidth = 0
            .FilterColumn = "prescription_cov_ind"
            .FormatCol = 45
            .ColumnAlias = 637
        End With
        lclType = lclType + 1

        'PART 5.44: EYE_COV_IND
        With gacColumns(lclType)
            .ColumnName = "Eye Cv"
            .ColumnWidth = 0
            .FilterColumn = "eye_cov_ind"
            .FormatCol = 45
            .ColumnAlias = 638
        End With
        lclType = lclType + 1

        'PART 5.45: WORKMENS_COMP_COV_IND
        With gacColumns(lclType)
            .ColumnName = "WC Cv"
            .ColumnWidth = 0
            .FilterColumn = "workmens_comp_cov_ind"
            .FormatCol = 45
            .ColumnAlias = 639
        End With
        lclType = lclType + 1

        'PART 5.46: DEF_COB
        With gacColumns(lclType)
            .ColumnName = "Def Cob"
            .ColumnWidth = 36
            .FilterColumn = "def_cob"
            .ColumnAlign = 2
            .ColumnAlias = 640
        End With
        lclType = lclType + 1

        'PART 5.47: EMPLOYER_NAME
        With gacColumns(lclType)
            .ColumnName = "Emp"
            .ColumnWidth = 0
            .FilterColumn = "employer_name"
            ' "25" names the employer lookup slot.
            .SQLStatement = "25"
            .ColumnAlias = 641
        End With
        lclType = lclType + 1

        'PART 5.48: DEFAULT_PAYER_DATE
        With gacColumns(lclType)
            .ColumnName = "Def Pay Dt"
            .ColumnWidth = 0
            .FilterColumn = "default_payer_date"
            .FormatCol = 13
            .ColumnAlias = 642
            .FilterType = 2
        End With
        lclType = lclType + 1

        'PART 5.49: NDEX_COUNTY
        With gacColumns(lclType)
            .ColumnName = "NDex"
            .ColumnWidth = 0
            .FilterColumn = "ndex_county"
            .ColumnAlias = 643
        End With
        lclType = lclType + 1

        'PART 5.50: CLAIM_TYPE_DESCRIPTION
        With gacColumns(lclType)
            .ColumnName = "Claim Type"
            .ColumnWidth = 0
            .FilterColumn = "claim_type_desc"
            .SQLStatement = "31"
            .ColumnAlias = 644
        End With
        lclType = lclType + 1

        'PART 5.51: INS_TYPE_DESCRIPTION
        With gacColumns(lclType)
            .ColumnName = "Ins Type"
            .ColumnWidth = 0
            .FilterColumn = "ins_type_desc"
            .SQLStatement = "33"
            .ColumnAlias = 645
        End With
        lclType = lclType + 1

        'PART 5.52: BC_PLAN_CODE
        With gacColumns(lclType)
            .ColumnName = "BCBS"
            .ColumnWidth = 0
            .FilterColumn = "bc_plan_code"
            .ColumnAlias = 646
        End With
        lclType = lclType + 1

        'PART 5.53: KENPAK_IND
        With gacColumns(lclType)
            .ColumnName = "KP"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "kenpak_ind"
            .FormatCol = 45
            .ColumnAlias = 647
        End With
        lclType = lclType + 1

        'PART 5.54: NOTE
        With gacColumns(lclType)
            .ColumnName = "Note"
            .ColumnWidth = 0
            .FilterColumn = "note"
            .ColumnAlias = 154
        End With
        lclType = lclType + 1

        'PART 5.55: PAYER_NBR
        With gacColumns(lclType)
            .ColumnName = "NEIC/Pyr#"
            .ColumnWidth = 0
            .FilterColumn = "payer_nbr"
            .ColumnAlias = 648
        End With
        lclType = lclType + 1

        'PART 5.56: ADDRESS_LINE_1
        With gacColumns(lclType)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "address_line_1"
            .ColumnAlias = 649
        End With
        lclType = lclType + 1

        'PART 5.57: ADDRESS_LINE_2
        With gacColumns(lclType)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "address_line_2"
            .ColumnAlias = 650
        End With
        lclType = lclType + 1

        'PART 5.58: CITY, STATE, ZIP
        With gacColumns(lclType)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 0
            ' These are the payer's own address fields from payer_mstr, kept apart from the per_
            ' person address columns defined earlier.
            .FilterColumn = "city, state, zip"
            .FormatCol = 77
            .ColumnAlias = 651
        End With
        lclType = lclType + 1

        'PART 5.59: COUNTRY, COUNTY
        With gacColumns(lclType)
            .ColumnName = "Country"
            .ColumnWidth = 0
            .FilterColumn = "country_desc"
            ' Payer-address country uses slot 26, while the person-address Country column above
            ' uses 28.
            .SQLStatement = "26"
            .ColumnAlias = 652
        End With
        lclType = lclType + 1

        ' This block has no heading comment of its own and is the county half of the payer-address
        ' pair above; it still counts as one of the 125 columns.
        With gacColumns(lclType)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "county_desc"
            .SQLStatement = "27"
            .ColumnAlias = 653
        End With
        lclType = lclType + 1

        'PART 5.60: EMAIL_ADDRESS
        With gacColumns(lclType)
            .ColumnName = "Payer Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "email_address"
            .ColumnAlias = 654
        End With
        lclType = lclType + 1

        'PART 5.61: NATIONAL_PLAN_ID
        With gacColumns(lclType)
            .ColumnName = "Natl Plan ID"
            .ColumnWidth = 0
            .FilterColumn = "national_plan_id"
            .ColumnAlias = 655
        End With
        lclType = lclType + 1

        'PART 5.62 MEDIPASS_IND
        With gacColumns(lclType)
            .ColumnName = "MP"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "medipass_ind"
            .FormatCol = 45
            .ColumnAlias = 656
        End With
        lclType = lclType + 1

        'PART 5.63: NO_EDIT_IND
        With gacColumns(lclType)
            .ColumnName = "Edt"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "no_edit_ind"
            .FormatCol = 45
            .ColumnAlias = 657
        End With
        lclType = lclType + 1

        'PART 5.63.5: CROSSOVER_IND
        With gacColumns(lclType)
            .ColumnName = "Crs"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "crossover_ind"
            .FormatCol = 45
            .ColumnAlias = 658
        End With
        lclType = lclType + 1

        'PART 15.63.6 DISP_OVERRIDE_POL_NBR_IND
        With gacColumns(lclType)
            .ColumnName = "OPN"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "disp_override_pol_nbr_ind"
            .FormatCol = 45
            .ColumnAlias = 659
        End With
        lclType = lclType + 1

        'PART 5.64: DELETE_IND
        With gacColumns(lclType)
            .ColumnName = "Hid"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
        End With
        lclType = lclType + 1

        'PART 5.65.33.5: FINANCIAL_CLASS_DESCRIPTION
        With gacColumns(lclType)
            .ColumnName = "Fin Class"
            .ColumnWidth = 0
            .FilterColumn = "financial_class_desc"
            ' The financial class column has the second of the two EmptyText values set in this
            ' routine.
            .EmptyText = "<Unknown Fin Class>"
            .SQLStatement = "32"
            .ColumnAlias = 153
        End With
        lclType = lclType + 1

        'PART 5.66: DEF_PAY_TRAN_DESCRIPTION
        With gacColumns(lclType)
            .ColumnName = "Def Pay Trans"
            .ColumnWidth = 0
            .FilterColumn = "def_pay_tran_desc"
            ' "4" and, in the next block, "5" name the default payment and default adjustment
            ' transaction lookups.
            .SQLStatement = "4"
            .ColumnAlias = 660
        End With
        lclType = lclType + 1

        'PART 5.67: DEF_ADJ_TRAN_DESCRIPTION
        With gacColumns(lclType)
            .ColumnName = "Def Adj Trans"
            .ColumnWidth = 0
            .FilterColumn = "def_adj_tran_desc"
            .SQLStatement = "5"
            .ColumnAlias = 661
        End With
        lclType = lclType + 1

        'PART 5.68: SUBMITTER_PROFILE_LIB_DESC
        With gacColumns(lclType)
            .ColumnName = "Sub Lib"
            .ColumnWidth = 0
            .FilterColumn = "submitter_profile_lib_desc"
            .ColumnAlias = 662
        End With
        lclType = lclType + 1

        'PART 5.69: UB92_SUB_PROFILE_LIB_DESC
        With gacColumns(lclType)
            .ColumnName = "UB92 Sub Lib"
            .ColumnWidth = 0
            .FilterColumn = "ub92_sub_profile_lib_desc"
            .ColumnAlias = 663
        End With
        lclType = lclType + 1

        'PART 5.70: TRANSMITTER_ID
        With gacColumns(lclType)
            .ColumnName = "Trans ID"
            .ColumnWidth = 0
            .FilterColumn = "transmitter_id"
            .ColumnAlias = 664
        End With
        lclType = lclType + 1

        'PART 5.71: TRANSMITTER_ID
        With gacColumns(lclType)
            .ColumnName = "UB92 Trans ID"
            .ColumnWidth = 0
            .FilterColumn = "ub92_transmitter_id"
            .ColumnAlias = 665
        End With
        lclType = lclType + 1

        'PART 5.72: MEDIA_TYPE_DESCRIPTION
        With gacColumns(lclType)
            .ColumnName = "Med"
            .ColumnWidth = 0
            .FilterColumn = "media_type_desc"
            .SQLStatement = "34"
            .ColumnAlias = 984
        End With
        lclType = lclType + 1

		'PART 5.73: MEDIA_TYPE_SEC_DESCRIPTION
        With gacColumns(lclType)
            .ColumnName = "Sec Med"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "media_type_sec_desc"
            .SQLStatement = "39"
            .ColumnAlias = 667
        End With
        lclType = lclType + 1

        'PART 5.74: MEDIA_TYPE_TER_DESCRIPTION
        With gacColumns(lclType)
            .ColumnName = "Ter Med"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "media_type_ter_desc"
            .SQLStatement = "40"
            .ColumnAlias = 668
        End With
        lclType = lclType + 1

        'PART 5.75: CONTRACT_DESC
        With gacColumns(lclType)
            .ColumnName = "Mgd Care Cont"
            .ColumnWidth = 0
            .FilterColumn = "contract_desc"
            ' "3" names the first lookup slot, the contract description.
            .SQLStatement = "3"
            .ColumnAlias = 497
        End With
        lclType = lclType + 1

        'PART 5.76: REASON_CODE_LIB_DESC
        With gacColumns(lclType)
            .ColumnName = "Rsn Cd Lib"
            .ColumnWidth = 0
            .FilterColumn = "reason_code_lib_desc"
            .SQLStatement = "8"
            .ColumnAlias = 669
        End With
        lclType = lclType + 1

        'PART 5.77: PLACE_OF_SERVICE_LIB_DESC
        With gacColumns(lclType)
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_lib_desc"
            .SQLStatement = "7"
            .ColumnAlias = 670
        End With
        lclType = lclType + 1

        'PART 5.78: UB92_FL_51
        With gacColumns(lclType)
            .ColumnName = "UB"
            .ColumnWidth = 0
            .FilterColumn = "ub92_fl_51"
            .ColumnAlias = 671
        End With
        lclType = lclType + 1

        'PART 5.79: USER_DEFINED1
        With gacColumns(lclType)
            .ColumnName = "User Defined"
            .ColumnWidth = 0
            .FilterColumn = "user_defined1"
            .ColumnAlias = 672
        End With
        lclType = lclType + 1

        'PART 5.80: PRORATE_IND
        With gacColumns(lclType)
            .ColumnName = "Pro"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "prorate_ind"
            .FormatCol = 45
            .ColumnAlias = 673
        End With
        lclType = lclType + 1

        'PART 5.81: CoPayResponsibility_Ind
        With gacColumns(lclType)
            .ColumnName = "Co Resp"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "CoPayResponsibility_Ind"
            .FormatCol = 45
            .ColumnAlias = 674
        End With
        lclType = lclType + 1

        'PART 5.82: FORM_TEMPLATE_DESC
        With gacColumns(lclType)
            .ColumnName = "Form Temp"
            .ColumnWidth = 0
            .FilterColumn = "form_template_desc"
            .SQLStatement = "11"
            .ColumnAlias = 675
        End With
        lclType = lclType + 1

        'PART 5.83: CLAIM_EDIT_LIB_DESC
        With gacColumns(lclType)
            .ColumnName = "CE Lib"
            .ColumnWidth = 0
            .FilterColumn = "claim_edit_lib_desc"
            .SQLStatement = "9"
            .ColumnAlias = 676
        End With
        lclType = lclType + 1

        'PART 5.84: NOTE_TEMPLATE_IND
        With gacColumns(lclType)
            .ColumnName = "Nt Tmp"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "note_template_ind"
            .FormatCol = 45
            .ColumnAlias = 677
        End With
        lclType = lclType + 1

        'PART 5.85: NOTE_TEMPLATE_DESC
        With gacColumns(lclType)
            .ColumnName = "Nt Tmp Desc"
            .ColumnWidth = 0
            .FilterColumn = "note_template_desc"
            .SQLStatement = "10"
            .ColumnAlias = 678
        End With
        lclType = lclType + 1

        'PART 5.86: ENCOUNTER_PAYER__COPAY_REQ_IND
        With gacColumns(lclType)
            .ColumnName = "Enc Co"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "encounter_payer_copay_req_ind"
            .FormatCol = 45
            .ColumnAlias = 679
        End With
        lclType = lclType + 1

        'PART 5.87: ADDITIONAL_TRAN1_DESC
        With gacColumns(lclType)
            .ColumnName = "Addtl Tran1"
            .ColumnWidth = 0
            .FilterColumn = "additional_tran1_desc"
            ' The six Addtl Tran columns name slots 12 to 17 in order; these follow from the 11 +
            ' i offset in the lookup loop.
            .SQLStatement = "12"
            .ColumnAlias = 680
        End With
        lclType = lclType + 1

        'PART 5.88: ADDITIONAL_TRAN2_DESC
        With gacColumns(lclType)
            .ColumnName = "Addtl Tran2"
            .ColumnWidth = 0
            .FilterColumn = "additional_tran2_desc"
            .SQLStatement = "13"
            .ColumnAlias = 681
        End With
        lclType = lclType + 1

        'PART 5.89: ADDITIONAL_TRAN3_DESC
        With gacColumns(lclType)
            .ColumnName = "Addtl Tran3"
            .ColumnWidth = 0
            .FilterColumn = "additional_tran3_desc"
            .SQLStatement = "14"
            .ColumnAlias = 682
        End With
        lclType = lclType + 1

        'PART 5.90: ADDITIONAL_TRAN4_DESC
        With gacColumns(lclType)
            .ColumnName = "Addtl Tran4"
            .ColumnWidth = 0
            .FilterColumn = "additional_tran4_desc"
            .SQLStatement = "15"
            .ColumnAlias = 683
        End With
        lclType = lclType + 1

        'PART 5.91: ADDITIONAL_TRAN5_DESC
        With gacColumns(lclType)
            .ColumnName = "Addtl Tran5"
            .ColumnWidth = 0
            .FilterColumn = "additional_tran5_desc"
            .SQLStatement = "16"
            .ColumnAlias = 684
        End With
        lclType = lclType + 1

        'PART 5.92: ADDITIONAL_TRAN6_DESC
        With gacColumns(lclType)
            .ColumnName = "Addtl Tran6"
            .ColumnWidth = 0
            .FilterColumn = "additional_tran6_desc"
            .SQLStatement = "17"
            .ColumnAlias = 685
        End With
        lclType = lclType + 1

        'PART 5.93: COPAY_PERCENT_IND
        With gacColumns(lclType)
            .ColumnName = "Co Perc"
            .ColumnWidth = 0
            .FilterColumn = "copay_percent_ind"
            .FormatCol = 45
            .ColumnAlias = 686
        End With
        lclType = lclType + 1

        'PART 5.94: CLAIM_SUB_TYPE
        With gacColumns(lclType)
            .ColumnName = "Clm Sub"
            .ColumnWidth = 0
            .FilterColumn = "claim_sub_type"
            .ColumnAlias = 687
        End With
        lclType = lclType + 1

        'PART 5.95: REFER_AUTH_REQ
        With gacColumns(lclType)
            .ColumnName = "Ref Auth"
            .ColumnWidth = 0
            .FilterColumn = "refer_auth_req"
            .ColumnAlias = 688
        End With
        lclType = lclType + 1

        'PART 5.96: REFER_FORM_FORMAT
        With gacColumns(lclType)
            .ColumnName = "Ref Frm"
            .ColumnWidth = 0
            .FilterColumn = "refer_form_format"
            .ColumnAlias = 749
        End With
        lclType = lclType + 1

        'PART 5.97: LAB_FAC_USED
        With gacColumns(lclType)
            .ColumnName = "Lab Fac"
            .ColumnWidth = 0
            .FilterColumn = "lab_fac_used"
            .ColumnAlias = 689
        End With
        lclType = lclType + 1

        'PART 5.98: RAD_FAC_USED
        With gacColumns(lclType)
            .ColumnName = "Rad Fac"
            .ColumnWidth = 0
            .FilterColumn = "rad_fac_used"
            .ColumnAlias = 690
        End With
        lclType = lclType + 1

        'PART 5.99: DIAG_CODE_USED
        With gacColumns(lclType)
            .ColumnName = "Diag Code"
            .ColumnWidth = 0
            .FilterColumn = "diag_code_used"
            .ColumnAlias = 691
        End With
        lclType = lclType + 1

        'PART 5.100: DFLT_ACCEPT_ASSGN
        With gacColumns(lclType)
            .ColumnName = "Accept Asn"
            .ColumnWidth = 0
            .FilterColumn = "dflt_accept_assgn"
            .ColumnAlias = 692
        End With
        lclType = lclType + 1

        'PART 5.101: DEFAULT_DEDUCTIBLE
        With gacColumns(lclType)
            .ColumnName = "Def Deduct"
            .ColumnWidth = 0
            .FilterColumn = "default_deductible"
            .ColumnAlias = 693
            .FilterType = 5
        End With
        lclType = lclType + 1

        'PART 5.102: PLAN_TYPE
        With gacColumns(lclType)
            .ColumnName = "Plan Type"
            .ColumnWidth = 0
            .FilterColumn = "plan_type"
            .ColumnAlias = 694
        End With
        lclType = lclType + 1

        'PART 5.103: MAX_CLAIM_CHARGES
        With gacColumns(lclType)
            .ColumnName = "Max Chg"
            .ColumnWidth = 0
            .FilterColumn = "max_claim_charges"
            .ColumnAlias = 695
            .FilterType = 3
        End With
        lclType = lclType + 1

        'PART 5.104: GABETTERHEALTH_IND
        With gacColumns(lclType)
            .ColumnName = "GA B Hlth"
            .ColumnWidth = 0
            .FilterColumn = "gabetterhealth_ind"
            .FormatCol = 45
            .ColumnAlias = 696
        End With
        lclType = lclType + 1

        'PART5.105: REQUIRE_POLICY_NBR_IND
        With gacColumns(lclType)
            .ColumnName = "Req Pol Nbr"
            .ColumnWidth = 0
            .FilterColumn = "require_policy_nbr_ind"
            .FormatCol = 45
            .ColumnAlias = 697
        End With
        lclType = lclType + 1

        'PART 5.106: policy_nbr_format_desc
        With gacColumns(lclType)
            .ColumnName = "Pol Nbr Fmt"
            .ColumnWidth = 0
            .FilterColumn = "policy_nbr_format_desc"
            ' "23" names the policy format lookup; the group format column further down names
            ' "22".
            .SQLStatement = "23"
            .ColumnAlias = 698
        End With
        lclType = lclType + 1

        'PART 5.107: require_group_nbr_ind
        With gacColumns(lclType)
            .ColumnName = "Req Grp Nbr"
            .ColumnWidth = 0
            .FilterColumn = "require_group_nbr_ind"
            .FormatCol = 45
            .ColumnAlias = 699
        End With
        lclType = lclType + 1

        'PART 5.108: group_nbr_format_desc
        With gacColumns(lclType)
            .ColumnName = "Grp Nbr Fmt"
            .ColumnWidth = 0
            .FilterColumn = "group_nbr_format_desc"
            .SQLStatement = "22"
            .ColumnAlias = 700
        End With
        lclType = lclType + 1

        'PART 5.109: create_timestamp
        With gacColumns(lclType)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 64
            .FilterType = 9
        End With
        lclType = lclType + 1

        'PART 5.110: created_by
        With gacColumns(lclType)
            .ColumnName = "Created By"
            .ColumnWidth = 0
            ' The display column is the name built in slot 20, not the created_by user ID itself.
            .FilterColumn = "creator_name"
            .SQLStatement = "20"
            .ColumnAlias = 202
        End With
        lclType = lclType + 1

        'PART 5.111: modify_timestamp
        With gacColumns(lclType)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 203
            .FilterType = 9
        End With
        lclType = lclType + 1

        'PART 5.112: modified_by
        With gacColumns(lclType)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "modify_name"
            .SQLStatement = "21"
            .ColumnAlias = 204
        End With
        lclType = lclType + 1

        'PART 5.113: PERSON_ID
        With gacColumns(lclType)
            .ColumnName = "Person ID"
            ' Person ID is the only column given width -1 and one of two marked as a drill column;
            ' it shows the person_id copied from person_payer.
            .ColumnWidth = -1
            .FilterColumn = "person_id"
            .DrillColumn = True
            .ColumnAlias = 205
        End With
        lclType = lclType + 1

        'PART 5.114: enc_rate_bill_lib_desc
        With gacColumns(lclType)
            .ColumnName = "Enc Rate Lib"
            .ColumnWidth = 106
            .FilterColumn = "enc_rate_bill_lib_desc"
            ' "6" names the encounter-rate library lookup, which uses library type 'ER'.
            .SQLStatement = "6"
            .ColumnAlias = 701
        End With
        lclType = lclType + 1

        'PART 5.115: TPL_CODE
        With gacColumns(lclType)
            .ColumnName = "TPL Code"
            .ColumnWidth = 0
            .FilterColumn = "tpl_code"
            ' This is the 125th block, the last slot allocated by the ReDim.
            .DrillColumn = True
            .ColumnAlias = 2100
        End With
        ' This final increment leaves lclType one past the last column; nothing later in the
        ' routine reads it.
        lclType = lclType + 1


' Control reaches this label both when the setup finishes and after PROC_ERR, so ReRaiseError runs
' on both paths.
PROC_EXIT:
        ' The call goes through the fully qualified MITAREXGeneralRptsGlobals.gcMisc, and it runs
        ' whether or not an error occurred.
        MITAREXGeneralRptsGlobals.gcMisc.ReRaiseError()
        Exit Sub

' Reached only through On Error GoTo; Err still holds the failing error here.
PROC_ERR:
        ' The error is passed with Owner and Routine to the shared gcMisc.MMErrorMsg before
        ' leaving.
        MITAREXGeneralRptsGlobals.gcMisc.MMErrorMsg(Err, Owner, Routine)
        ' Jumping to PROC_EXIT routes the error path through the same exit code as the normal
        ' path.
        GoTo PROC_EXIT

    End Sub

End Module
