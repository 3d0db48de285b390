' Builds the complete shared setup in modReport for one scheduling default-user-preferences
' report: two table descriptors, an indexed list of SQL statements, one filter rule, the final
' select definition and 116 output column definitions. The statements form a pipeline. Statement 1
' creates the final table, statement 2 fills it from default_user_prefs and its joined preference
' tables, and statements 3 to 60 are all UPDATEs that turn stored codes and ids into readable
' labels and names. The sMode argument picks one of three child-row sets: resources, events, or
' daily fields with multi-view resources. That choice is written into the INSERT, the final select
' and the column definitions, so the matching If blocks must change together. Every array here is
' filled from index 1 and leaves slot 0 empty, and column SQLStatement strings refer back to
' statement indices, so renumbering a statement means editing those strings too.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables

''' <summary>
''' Holds only this setup routine and keeps no state of its own; everything it produces is written
''' into modReport fields, where later report code picks it up.
''' </summary>
Module modDefaultUserPrefsSched
    ''' <summary>
    ''' sMode is read but never assigned, despite ByRef. Matching is plain string equality against
    ''' "RESOURCES" and "EVENTS", and any other value, including an empty string or Nothing (which
    ''' VB's string = treats as empty), takes the daily-fields branch. Every array and object below
    ''' is replaced on each call, so a second call discards the first call's setup completely rather
    ''' than adding to it.
    ''' </summary>
    Public Sub NGSetupDefaultUserPrefsSched(ByRef sMode As String)
        ' Declaring BelraVo(2) gives slots 0, 1 and 2, but the loop below creates objects only for
        ' 1 and 2. Slot 0 stays Nothing, so anything walking this array has to start at 1.
        modReport.gacTempTbls = Nothing
        modReport.gacTempTbls = New BelraVo(2) {}
        ' One Short counter serves every fill loop in the routine. The largest bound it reaches is
        ' 116, well inside the Short range.
        Dim start_control As Short
        ' UBound returns 2 here, so exactly two descriptors are created. Raising the declared
        ' bound would add entries without touching this loop.
        For start_control = 1 To UBound(modReport.gacTempTbls)
            modReport.gacTempTbls(start_control) = New BelraVo
        Next start_control

        ' lsSQL is a scratch buffer. Each statement is built in it, copied into its gacTransTS
        ' slot, and then overwritten by the next statement, which starts with a plain assignment
        ' rather than a concatenation.
        Dim lsFinalTbl As String
        Dim lsProcessTbl As String
        Dim lsSQL As String

        ' Both names come from GetRptTempTableName with the tags "FI" and "PR". The final name is
        ' pasted as raw text into every statement below. The process name appears only in the join
        ' text of the filter field.
        lsFinalTbl = modReport.gcReportMisc.GetRptTempTableName("FI")
        lsProcessTbl = modReport.gcReportMisc.GetRptTempTableName("PR")

        ' Descriptor 1 is the final table that statement 1 creates, statement 2 fills and every
        ' later UPDATE writes. It is the only descriptor here with TempTblAll set to True.
        With modReport.gacTempTbls(1)
            .TempTblName = lsFinalTbl
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' Descriptor 2 names the process table. No statement in this routine creates or fills it;
        ' its only use here is the practice_id join text stored in gacFilterFields(1).
        With modReport.gacTempTbls(2)
            .TempTblName = lsProcessTbl
            .TempTblType = 6
            .TempTblAll = False
        End With


        ' 64 slots are declared and objects are created for 1 to 63. Sql text is then assigned by
        ' fixed index from 1 to 60. The index is also what the column definitions' SQLStatement
        ' strings point at, so the numbers must not shift.
        modReport.gacTransTS = Nothing
        modReport.gacTransTS = New MITAREXTransTSType(63) {}
        ' Parallel to gacTransTS and declared with the same upper bound, so each statement index
        ' has a matching byte entry. All entries from 1 to 63 are set to 1 in the shared loop.
        modReport.gayFilterSQLType = Nothing
        modReport.gayFilterSQLType = New Byte(63) {}
        ' The loop bound comes from gacTransTS only, but the loop also indexes gayFilterSQLType.
        ' If the two bounds ever differ, the shorter array would be indexed past its end and throw
        ' IndexOutOfRangeException.
        For start_control = 1 To UBound(modReport.gacTransTS)
            modReport.gacTransTS(start_control) = New MITAREXTransTSType
            modReport.gayFilterSQLType(start_control) = 1

        Next start_control

        ' Statement 1. CreateTempTableConversion supplies the database-specific prefix before the
        ' column list, and CreateTempTableOnCommitPreserveRows supplies the text after the closing
        ' parenthesis, so this code only writes the column list itself. Every column allows NULL
        ' because the INSERT fills only some of them; the label and name columns get values only
        ' from later UPDATEs.
        lsSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(lsFinalTbl, Nothing) & "("
        ' practice_id, user_pref_id and the four audit fields are copied straight from dup.
        ' practice_name, creator and signature are absent from the INSERT list, so they stay NULL
        ' until statements 58, 46 and 47 run.
        lsSQL = lsSQL & "practice_id char(4) NULL, "
        lsSQL = lsSQL & "practice_name varchar(40) NULL, "
        lsSQL = lsSQL & "user_pref_id uniqueidentifier NULL, "
        lsSQL = lsSQL & "description varchar(100) NULL, "
        lsSQL = lsSQL & "delete_ind char(1) NULL, "
        lsSQL = lsSQL & "create_timestamp datetime NULL, "
        ' created_by and modified_by are int user ids. Statements 46 and 47 join them to
        ' user_mstr.user_id to fill the readable creator and signature columns.
        lsSQL = lsSQL & "created_by int NULL, "
        lsSQL = lsSQL & "modify_timestamp datetime NULL, "
        lsSQL = lsSQL & "modified_by int NULL, "
        ' Both name columns hold the "last, first mi" text built by statements 46 and 47, so a
        ' combined name longer than 50 characters does not fit the declared width.
        lsSQL = lsSQL & "creator varchar(50) null, "
        lsSQL = lsSQL & "signature varchar(50) NULL, "

        'AS_PREFS Table - Appointment Scheduling
        lsSQL = lsSQL & "as_update_minutes char(2) NULL, "
        ' as_start_tab keeps the one-character code from the source. as_start_tab_desc receives
        ' the matching label from statements 3 to 8. The longest label, 'Weekly Sched', is 12
        ' characters and fits the varchar(15); a longer label added later would not.
        lsSQL = lsSQL & "as_start_tab char(1) NULL, "
        lsSQL = lsSQL & "as_start_tab_desc varchar(15) NULL, "
        lsSQL = lsSQL & "as_resources_per_screen char(1) NULL, "
        lsSQL = lsSQL & "as_start_time char(4) NULL, "
        lsSQL = lsSQL & "as_def_resources_ind char(1) NULL, "
        lsSQL = lsSQL & "as_show_cat_events_ind char(1) NULL, "
        lsSQL = lsSQL & "as_def_multiview_id varchar(30) NULL, "
        lsSQL = lsSQL & "as_category_tooltips_ind char(1) NULL, "
        ' The lookup interval is stored as char(2), while statements 9 to 32 compare it with
        ' unquoted numbers. The label column is varchar(30), and the longest label used, 'Second
        ' Quarter', has 14 characters.
        lsSQL = lsSQL & "as_def_appt_lookup_interval char(2) NULL, "
        lsSQL = lsSQL & "as_def_appt_lookup_int_desc varchar(30) NULL, "
        ' A plain int copied from the source and shown as-is; no UPDATE translates it.
        lsSQL = lsSQL & "as_def_appt_lookahead_enc int NULL, "
        lsSQL = lsSQL & "as_def_searchahead_appts char(2) NULL, "
        lsSQL = lsSQL & "as_appointment_conf_ind char(1) NULL, "
        ' The varchar(20) width holds more than the single-character codes '2' to '6' matched in
        ' statements 33 to 37. Statement 60 gives every value outside that set, apart from the
        ' empty string, one shared label. The varchar(50) description holds whichever label
        ' applies.
        lsSQL = lsSQL & "as_def_appt_status varchar(20) NULL, "
        lsSQL = lsSQL & "as_def_appt_status_desc varchar(50) NULL, "
        lsSQL = lsSQL & "as_kept_appts_ind char(1) NULL, "
        lsSQL = lsSQL & "as_resources_first_ind char(1) NULL, "
        lsSQL = lsSQL & "as_disp_chains_first_ind char(1) NULL, "
        lsSQL = lsSQL & "as_appt_quick_book_ind char(1) NULL, "
        lsSQL = lsSQL & "as_checked_out_appts_ind char(1) NULL, "
        lsSQL = lsSQL & "as_preferred_resources_ind char(1) NULL, "
        lsSQL = lsSQL & "as_preferred_events_ind char(1) NULL, "
        lsSQL = lsSQL & "as_event_chains_ind char(1) NULL, "
        lsSQL = lsSQL & "as_mo_ind char(1) NULL, "
        lsSQL = lsSQL & "as_tu_ind char(1) NULL, "
        lsSQL = lsSQL & "as_we_ind char(1) NULL, "
        lsSQL = lsSQL & "as_th_ind char(1) NULL, "
        lsSQL = lsSQL & "as_fr_ind char(1) NULL, "
        lsSQL = lsSQL & "as_sa_ind char(1) NULL, "
        lsSQL = lsSQL & "as_su_ind char(1) NULL, "
        lsSQL = lsSQL & "as_np_ind char(1) NULL, "
        ' Copied unchanged from the source; the report shows this three-character value directly
        ' with no label translation.
        lsSQL = lsSQL & "as_nearest_location char(3) NULL, "
        lsSQL = lsSQL & "as_default_distance_ind char(1) NULL, "
        ' int column holding the day-count codes that statements 38 to 45 turn into labels in the
        ' varchar(20) description; -1 is the code paired with 'No End Date'.
        lsSQL = lsSQL & "as_def_end_time_interval int NULL, "
        lsSQL = lsSQL & "as_def_end_time_interval_desc varchar(20) null, "
        lsSQL = lsSQL & "as_susp_apt_srch_frm_wl_ind char(1) NULL, "
        lsSQL = lsSQL & "as_dis_res_int_multi_ind char(1) NULL, "
        lsSQL = lsSQL & "as_appt_link_resched_ind char(1) NULL, "

        ' From here through the uds_ group, the columns are single-character indicators copied
        ' unchanged by the INSERT. No UPDATE touches them, so their report columns carry no
        ' SQLStatement list.
        lsSQL = lsSQL & "appt_date_ind char(1) NULL, "
        lsSQL = lsSQL & "appt_time_ind char(1) NULL, "
        lsSQL = lsSQL & "appt_event_desc_ind char(1) NULL, "
        lsSQL = lsSQL & "appt_event_duration_ind char(1) NULL, "
        lsSQL = lsSQL & "appt_resources_ind char(1) NULL, "
        lsSQL = lsSQL & "appt_details_ind char(1) NULL, "
        lsSQL = lsSQL & "appt_user_defined_1_ind char(1) NULL, "
        lsSQL = lsSQL & "appt_user_defined_2_ind char(1) NULL, "
        lsSQL = lsSQL & "appt_confirmed_ind char(1) NULL, "
        lsSQL = lsSQL & "appt_kept_ind char(1) NULL, "
        lsSQL = lsSQL & "appt_rescheduled_hist_ind char(1) NULL, "
        lsSQL = lsSQL & "appt_rendering_phys_ind char(1) NULL, "
        lsSQL = lsSQL & "appt_referring_phys_ind char(1) NULL, "
        lsSQL = lsSQL & "appt_created_by_ind char(1) NULL, "
        lsSQL = lsSQL & "appt_modified_by_ind char(1) NULL, "
        lsSQL = lsSQL & "acct_self_pay_balance_ind char(1) NULL, "
        lsSQL = lsSQL & "authorization_required_ind char(1) NULL, "
        lsSQL = lsSQL & "bad_debt_alert_ind char(1) NULL, "
        lsSQL = lsSQL & "elig_process_status_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_birth_date_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_address_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_city_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_state_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_zip_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_home_phone_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_day_phone_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_alternate_phone_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_demo_client_def_1_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_demo_client_def_2_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_demo_client_def_3_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_demo_client_def_4_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_email_address_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_employer_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_status_ind char(1) NULL, "
        lsSQL = lsSQL & "marital_status_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_primary_care_prov_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_primary_insurance_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_secondary_insurance_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_tertiary_insurance_ind char(1) NULL, "
        lsSQL = lsSQL & "case_description_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_client_defined_1_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_client_defined_2_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_client_defined_3_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_client_defined_4_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_client_defined_5_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_client_defined_6_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_client_defined_7_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_client_defined_8_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_client_defined_9_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_client_defined_10_ind char(1) NULL, "
        lsSQL = lsSQL & "uds_homeless_status_ind char(1) NULL, "
        lsSQL = lsSQL & "uds_mig_worker_status_ind char(1) NULL, "
        lsSQL = lsSQL & "uds_language_barrier_ind char(1) NULL, "
        lsSQL = lsSQL & "uds_prim_med_coverage_ind char(1) NULL, "
        lsSQL = lsSQL & "uds_family_size_ind char(1) NULL, "
        lsSQL = lsSQL & "uds_income_ind char(1) NULL, "
        lsSQL = lsSQL & "uds_fam_size_inc_vfy_dt_ind char(1) NULL, "
        lsSQL = lsSQL & "uds_fam_size_inc_eff_dt_ind char(1) NULL, "
        lsSQL = lsSQL & "uds_fam_size_inc_exp_dt_ind char(1) NULL, "

        lsSQL = lsSQL & "template_category_ind char(1) NULL, "
        lsSQL = lsSQL & "template_location_ind char(1) NULL, "
        ' preference_order is free text up to 500 characters, and display_tooltip_delay is an int.
        ' Both are copied as they are and shown raw.
        lsSQL = lsSQL & "preference_order varchar(500) NULL, "
        lsSQL = lsSQL & "display_tooltip_delay int NULL, "
        lsSQL = lsSQL & "pat_chart_ud_1_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_chart_ud_2_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_chart_ud_3_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_chart_ud_4_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_chart_ud_5_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_chart_ud_6_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_chart_ud_7_ind char(1) NULL, "
        lsSQL = lsSQL & "pat_chart_ud_8_ind char(1) NULL, "
        lsSQL = lsSQL & "uds_pub_house_prim_care_ind char(1) NULL, "
        lsSQL = lsSQL & "uds_schl_bsd_hlth_cent_ind char(1) NULL, "

        ' Only two of these six id columns are filled in any one run, chosen by sMode; the other
        ' four stay NULL. Their name UPDATEs (53 to 57) still run but match nothing, because a
        ' NULL id equals no row, so those names also stay NULL.
        lsSQL = lsSQL & "day_field_id char(2) NULL, "
        lsSQL = lsSQL & "day_field_name varchar(100) NULL, "
        lsSQL = lsSQL & "sched_resource_id uniqueidentifier NULL, "
        lsSQL = lsSQL & "sched_resource_name varchar(30) NULL, "
        lsSQL = lsSQL & "user_pref_resource_id uniqueidentifier NULL, "
        lsSQL = lsSQL & "user_pref_resource_name varchar(30) NULL, "
        lsSQL = lsSQL & "user_def_resource_id uniqueidentifier NULL, "
        lsSQL = lsSQL & "user_def_resource_name varchar(30) NULL, "
        ' event_id and event_chain_id are filled only in EVENTS mode, from uep and uecp. Their
        ' names come from the events and event_chains tables in statements 56 and 57.
        lsSQL = lsSQL & "event_id uniqueidentifier NULL, "
        lsSQL = lsSQL & "event_name varchar(30) NULL, "
        lsSQL = lsSQL & "event_chain_id uniqueidentifier NULL, "
        ' The last column has no trailing comma and carries the closing parenthesis plus the
        ' database suffix. Adding a column after it means moving the parenthesis and suffix onto
        ' the new last entry.
        lsSQL = lsSQL & "event_chain_name varchar(30) NULL)" & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
        ' Placed at index 1 so that the table definition comes before the INSERT at index 2 and
        ' all the UPDATEs that follow it.
        modReport.gacTransTS(1).Sql = lsSQL

        ' Statement 2. The target column list must match the SELECT list below position by
        ' position, in both count and order. The description, label and name columns are left out
        ' here, so every inserted row starts with them NULL. The mode-specific pair is appended by
        ' the If block that follows.
        lsSQL = "INSERT INTO " & lsFinalTbl & "(practice_id, user_pref_id, description, " _
        & "delete_ind, create_timestamp, created_by, modify_timestamp, modified_by, " _
        & "as_update_minutes, as_start_tab, as_resources_per_screen, as_start_time, " _
        & "as_def_resources_ind, as_show_cat_events_ind, as_def_multiview_id, " _
        & "as_category_tooltips_ind, as_def_appt_lookup_interval, as_def_appt_lookahead_enc, " _
        & "as_def_searchahead_appts, as_appointment_conf_ind, as_def_appt_status, as_kept_appts_ind, " _
        & "as_resources_first_ind, as_disp_chains_first_ind, as_appt_quick_book_ind, " _
        & "as_checked_out_appts_ind, as_preferred_resources_ind, as_preferred_events_ind, " _
        & "as_event_chains_ind, as_mo_ind, as_tu_ind, as_we_ind, as_th_ind, as_fr_ind, as_sa_ind, " _
        & "as_su_ind, as_np_ind, as_nearest_location, as_default_distance_ind , " _
        & "as_def_end_time_interval, as_susp_apt_srch_frm_wl_ind, as_dis_res_int_multi_ind, as_appt_link_resched_ind, " _
        & "appt_date_ind, appt_time_ind, appt_event_desc_ind, appt_event_duration_ind, " _
        & "appt_resources_ind, appt_details_ind, appt_user_defined_1_ind, " _
        & "appt_user_defined_2_ind, appt_confirmed_ind, appt_kept_ind, appt_rescheduled_hist_ind, " _
        & "appt_rendering_phys_ind, appt_referring_phys_ind, appt_created_by_ind, " _
        & "appt_modified_by_ind, acct_self_pay_balance_ind, authorization_required_ind, " _
        & "bad_debt_alert_ind, elig_process_status_ind, pat_birth_date_ind, pat_address_ind, " _
        & "pat_city_ind, pat_state_ind, pat_zip_ind, pat_home_phone_ind, pat_day_phone_ind, " _
        & "pat_alternate_phone_ind, pat_demo_client_def_1_ind, pat_demo_client_def_2_ind, " _
        & "pat_demo_client_def_3_ind, pat_demo_client_def_4_ind, pat_email_address_ind, " _
        & "pat_employer_ind, pat_status_ind, marital_status_ind, pat_primary_care_prov_ind, " _
        & "pat_primary_insurance_ind, pat_secondary_insurance_ind, pat_tertiary_insurance_ind, " _
        & "case_description_ind, pat_client_defined_1_ind, pat_client_defined_2_ind, " _
        & "pat_client_defined_3_ind, pat_client_defined_4_ind, pat_client_defined_5_ind, " _
        & "pat_client_defined_6_ind, pat_client_defined_7_ind, pat_client_defined_8_ind, " _
        & "pat_client_defined_9_ind, pat_client_defined_10_ind, uds_homeless_status_ind, " _
        & "uds_mig_worker_status_ind, uds_language_barrier_ind, uds_prim_med_coverage_ind, " _
        & "uds_family_size_ind, uds_income_ind, uds_fam_size_inc_vfy_dt_ind, " _
        & "uds_fam_size_inc_eff_dt_ind, uds_fam_size_inc_exp_dt_ind, template_category_ind, " _
        & "template_location_ind, preference_order, display_tooltip_delay, pat_chart_ud_1_ind, " _
        & "pat_chart_ud_2_ind, pat_chart_ud_3_ind, pat_chart_ud_4_ind, pat_chart_ud_5_ind, " _
        & "pat_chart_ud_6_ind, pat_chart_ud_7_ind, pat_chart_ud_8_ind, uds_pub_house_prim_care_ind, " _
        & "uds_schl_bsd_hlth_cent_ind, "
        ' Each branch adds the two target columns for its mode. Their source expressions are
        ' appended, in the same order, by the matching branch after the SELECT list.
        If sMode = "RESOURCES" Then
            lsSQL = lsSQL & "user_pref_resource_id, user_def_resource_id) "
        ElseIf sMode = "EVENTS" Then
            lsSQL = lsSQL & "event_id, event_chain_id) "
        Else
            lsSQL = lsSQL & "day_field_id, sched_resource_id) "
        End If
        ' Columns written as dup. are read from default_user_prefs explicitly. Every unqualified
        ' name must exist in only one of the joined tables, or the database rejects the statement
        ' as ambiguous. Keep that in mind when adding a source column that may share a name with
        ' another joined table.
        lsSQL = lsSQL & "SELECT dup.practice_id, dup.user_pref_id, description, delete_ind, " _
         & "dup.create_timestamp, dup.created_by, dup.modify_timestamp, dup.modified_by, " _
         & "as_update_minutes, as_start_tab, as_resources_per_screen, as_start_time, " _
         & "as_def_resources_ind, as_show_cat_events_ind, as_def_multiview_id, " _
         & "as_category_tooltips_ind, as_def_appt_lookup_interval, as_def_appt_lookahead_enc, " _
         & "as_def_searchahead_appts, as_appointment_conf_ind, as_def_appt_status, " _
         & "as_kept_appts_ind, as_resources_first_ind, as_disp_chains_first_ind, " _
         & "as_appt_quick_book_ind, as_checked_out_appts_ind, as_preferred_resources_ind, " _
         & "as_preferred_events_ind, as_event_chains_ind, as_mo_ind, as_tu_ind, as_we_ind, " _
         & "as_th_ind, as_fr_ind, as_sa_ind, as_su_ind, as_np_ind, as_nearest_location, " _
         & "as_default_distance_ind , as_def_end_time_interval, as_susp_apt_srch_frm_wl_ind, as_dis_res_int_multi_ind, " _
         & "as_appt_link_resched_ind, appt_date_ind, appt_time_ind, appt_event_desc_ind, " _
         & "appt_event_duration_ind, appt_resources_ind, appt_details_ind, " _
         & "appt_user_defined_1_ind, appt_user_defined_2_ind, appt_confirmed_ind, appt_kept_ind, " _
         & "appt_rescheduled_hist_ind, appt_rendering_phys_ind, appt_referring_phys_ind, " _
         & "appt_created_by_ind, appt_modified_by_ind, acct_self_pay_balance_ind, " _
         & "authorization_required_ind, bad_debt_alert_ind, elig_process_status_ind, " _
         & "pat_birth_date_ind, pat_address_ind, pat_city_ind, pat_state_ind, pat_zip_ind, " _
         & "pat_home_phone_ind, pat_day_phone_ind, pat_alternate_phone_ind, " _
         & "pat_demo_client_def_1_ind, pat_demo_client_def_2_ind, pat_demo_client_def_3_ind, " _
         & "pat_demo_client_def_4_ind, pat_email_address_ind, pat_employer_ind, " _
         & "pat_status_ind, marital_status_ind, pat_primary_care_prov_ind, " _
         & "pat_primary_insurance_ind, pat_secondary_insurance_ind, pat_tertiary_insurance_ind, " _
         & "case_description_ind, pat_client_defined_1_ind, pat_client_defined_2_ind, " _
         & "pat_client_defined_3_ind, pat_client_defined_4_ind, pat_client_defined_5_ind, " _
         & "pat_client_defined_6_ind, pat_client_defined_7_ind, pat_client_defined_8_ind, " _
         & "pat_client_defined_9_ind, pat_client_defined_10_ind, uds_homeless_status_ind, " _
         & "uds_mig_worker_status_ind, uds_language_barrier_ind, uds_prim_med_coverage_ind, " _
         & "uds_family_size_ind, uds_income_ind, uds_fam_size_inc_vfy_dt_ind, " _
         & "uds_fam_size_inc_eff_dt_ind, uds_fam_size_inc_exp_dt_ind, template_category_ind, " _
         & "template_location_ind, preference_order, display_tooltip_delay, pat_chart_ud_1_ind, " _
         & "pat_chart_ud_2_ind, pat_chart_ud_3_ind, pat_chart_ud_4_ind, pat_chart_ud_5_ind, " _
         & "pat_chart_ud_6_ind, pat_chart_ud_7_ind, pat_chart_ud_8_ind, uds_pub_house_prim_care_ind, " _
         & "uds_schl_bsd_hlth_cent_ind, "
        ' RESOURCES pairs urp.resource_id with user_pref_resource_id and urd.source_id with
        ' user_def_resource_id. EVENTS pairs uep.event_id and uecp.event_chain_id. The default
        ' branch takes an unqualified day_field_id and sur.resource_id.
        If sMode = "RESOURCES" Then
            lsSQL = lsSQL & "urp.resource_id, urd.source_id "
        ElseIf sMode = "EVENTS" Then
            lsSQL = lsSQL & "uep.event_id, uecp.event_chain_id "
        Else
            lsSQL = lsSQL & "day_field_id, sur.resource_id "
        End If
        ' Left outer joins keep each default preference row even when it has no as_prefs or
        ' as_tooltip_prefs row; the columns from the missing table are simply NULL in that row.
        lsSQL = lsSQL & "FROM default_user_prefs dup " _
             & "LEFT OUTER JOIN as_prefs asp ON (dup.user_pref_id = asp.user_pref_id) " _
             & "LEFT OUTER JOIN as_tooltip_prefs astp ON (dup.user_pref_id = astp.user_pref_id) "

        ' The two child tables are joined to the parent independently on user_pref_id, with
        ' nothing linking them to each other, so rows multiply. A preference with 3 preferred
        ' resources and 2 default resources yields 3 × 2 = 6 rows, each repeating the parent
        ' values. With 3 and 0 it yields 3 rows with NULL on the empty side. With 0 and 0 it
        ' yields one row.
        If sMode = "RESOURCES" Then
            lsSQL = lsSQL & "LEFT OUTER JOIN user_resource_preferences urp ON (dup.user_pref_id = urp.user_pref_id) LEFT OUTER JOIN user_resource_defaults urd ON (dup.user_pref_id = urd.user_pref_id) "
        ElseIf sMode = "EVENTS" Then
            lsSQL = lsSQL & "LEFT OUTER JOIN user_events_preferences uep ON (dup.user_pref_id = uep.user_pref_id) LEFT OUTER JOIN user_event_chains_prefs uecp ON (dup.user_pref_id = uecp.user_pref_id) "
        Else
            ' In the default mode, sched_user_daily supplies the day_field_id codes that
            ' statements 48 to 52 name, and sched_user_resources supplies the resource ids that
            ' statement 53 names.
            lsSQL = lsSQL & "LEFT OUTER JOIN sched_user_daily sud ON (dup.user_pref_id = sud.user_pref_id) LEFT OUTER JOIN sched_user_resources sur ON (dup.user_pref_id = sur.user_pref_id) "
        End If

        ' Keeps only rows with pref_type '1' whose delete_ind is not 'Y'. Under SQL null
        ' comparison, a NULL delete_ind also fails this test and the row is dropped. The filter
        ' field's join text begins with "and" and uses the dup alias so that it can extend this
        ' WHERE clause.
        lsSQL = lsSQL & "WHERE pref_type = '1' and dup.delete_ind <> 'Y'"
        modReport.gacTransTS(2).Sql = lsSQL

        ' Statements 3 to 8 each match one start-tab code, so their WHERE sets never overlap and
        ' their run order does not change the result. A code other than D, W, S, O, Y or M leaves
        ' as_start_tab_desc NULL.
        lsSQL = "UPDATE " & lsFinalTbl & " SET as_start_tab_desc = 'Daily' WHERE as_start_tab = 'D'"
        modReport.gacTransTS(3).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_start_tab_desc = 'Weekly List' WHERE as_start_tab = 'W'"
        modReport.gacTransTS(4).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_start_tab_desc = 'Weekly Sched' WHERE as_start_tab = 'S'"
        modReport.gacTransTS(5).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_start_tab_desc = 'Monthly' WHERE as_start_tab = 'O'"
        modReport.gacTransTS(6).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_start_tab_desc = 'Yearly' WHERE as_start_tab = 'Y'"
        modReport.gacTransTS(7).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_start_tab_desc = 'Multi-View' WHERE as_start_tab = 'M'"
        modReport.gacTransTS(8).Sql = lsSQL

        ' Statements 9 to 32 label the lookup interval codes. CStr(1) yields "1", so the text
        ' reads "WHERE as_def_appt_lookup_interval = 1": the char(2) column is compared with a
        ' numeric literal, and the database's conversion rules decide the match. Codes without a
        ' statement keep a NULL label.
        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Today' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(1)
        modReport.gacTransTS(9).Sql = lsSQL

        ' The codes do not run in label order: 21 is 'Tomorrow', 19 is 'Yesterday' and 25 is 'End
        ' Of Month'. Check each code-label pair individually rather than assuming a sequence.
        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Tomorrow' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(21)
        modReport.gacTransTS(10).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Yesterday' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(19)
        modReport.gacTransTS(11).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Month To Date' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(2)
        modReport.gacTransTS(12).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'End Of Month' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(25)
        modReport.gacTransTS(13).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Current Week' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(3)
        modReport.gacTransTS(14).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Current Month' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(5)
        modReport.gacTransTS(15).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Current Year' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(6)
        modReport.gacTransTS(16).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Next Week' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(23)
        modReport.gacTransTS(17).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Next Week Day' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(24)
        modReport.gacTransTS(18).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Next Month' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(22)
        modReport.gacTransTS(19).Sql = lsSQL

        ' Each "Last" label has its own code (4, 8 and 9 here), separate from the codes for
        ' Current and Next periods, so adding a period means choosing a new unused code.
        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Last Week' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(4)
        modReport.gacTransTS(20).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Last Month' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(8)
        modReport.gacTransTS(21).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Last Year' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(9)
        modReport.gacTransTS(22).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Last 30 Days' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(10)
        modReport.gacTransTS(23).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Last 60 Days' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(11)
        modReport.gacTransTS(24).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Last 90 Days' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(12)
        modReport.gacTransTS(25).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Year to Date' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(7)
        modReport.gacTransTS(26).Sql = lsSQL

        ' The four quarter labels take consecutive codes 13 to 16; 17 and 18 follow for 'All to
        ' Date' and 'Custom Date'.
        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'First Quarter' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(13)
        modReport.gacTransTS(27).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Second Quarter' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(14)
        modReport.gacTransTS(28).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Third Quarter' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(15)
        modReport.gacTransTS(29).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Fourth Quarter' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(16)
        modReport.gacTransTS(30).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'All to Date' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(17)
        modReport.gacTransTS(31).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_lookup_int_desc = 'Custom Date' " _
        & "WHERE as_def_appt_lookup_interval = " & CStr(18)
        modReport.gacTransTS(32).Sql = lsSQL

        ' Statements 33 to 37 compare with quoted literals '2' to '6', unlike the unquoted numbers
        ' in the interval statements, because as_def_appt_status is a text column.
        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_status_desc = 'Cancelled' WHERE as_def_appt_status = '2'"
        modReport.gacTransTS(33).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_status_desc = 'No Show' WHERE as_def_appt_status = '3'"
        modReport.gacTransTS(34).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_status_desc = 'Kept' WHERE as_def_appt_status = '4'"
        modReport.gacTransTS(35).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_status_desc = 'Pending' WHERE as_def_appt_status = '5'"
        modReport.gacTransTS(36).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_status_desc = 'Expected' WHERE as_def_appt_status = '6'"
        modReport.gacTransTS(37).Sql = lsSQL

        ' CStr(-1) produces "-1", giving "WHERE as_def_end_time_interval = -1" for 'No End Date'.
        ' The remaining codes are day counts paired with their labels, for example 14 gives 'Two
        ' Weeks' and 365 gives 'One Year'. Values outside the eight listed codes keep a NULL
        ' label.
        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_end_time_interval_desc = 'No End Date' WHERE as_def_end_time_interval = " & CStr(-1)
        modReport.gacTransTS(38).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_end_time_interval_desc = 'One Week' WHERE as_def_end_time_interval = " & CStr(7)
        modReport.gacTransTS(39).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_end_time_interval_desc = 'Two Weeks' WHERE as_def_end_time_interval = " & CStr(14)
        modReport.gacTransTS(40).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_end_time_interval_desc = 'One Month' WHERE as_def_end_time_interval = " & CStr(30)
        modReport.gacTransTS(41).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_end_time_interval_desc = 'Two Months' WHERE as_def_end_time_interval = " & CStr(60)
        modReport.gacTransTS(42).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_end_time_interval_desc = 'Three Months' WHERE as_def_end_time_interval = " & CStr(90)
        modReport.gacTransTS(43).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_end_time_interval_desc = 'Six Months' WHERE as_def_end_time_interval = " & CStr(180)
        modReport.gacTransTS(44).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_end_time_interval_desc = 'One Year' WHERE as_def_end_time_interval = " & CStr(365)
        modReport.gacTransTS(45).Sql = lsSQL

        ' Statement 46 builds "last, first mi" and places GetDBConcat between every part so the
        ' concatenation operator suits the database. isnull replaces each missing part with '' so
        ' that one NULL part does not null the whole value. For example, last L, first F and a
        ' NULL mi give 'L, F ' with a trailing space.
        lsSQL = "UPDATE " & lsFinalTbl & " SET creator = isnull(um1.last_name,'') " _
                & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um1.first_name,'') " _
                & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um1.mi,'') " _
                & "FROM user_mstr um1 WHERE um1.user_id = " & lsFinalTbl & ".created_by"
        ' The UPDATE ... FROM text is passed through OracleUpdateStatementConversion before being
        ' stored. Statement 47 goes through the same call, so the two audit-name statements keep
        ' the same form.
        lsSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        modReport.gacTransTS(46).Sql = lsSQL


        ' Same construction as statement 46, but the modified_by id fills signature. The alias um2
        ' keeps this statement's user_mstr reference distinct from um1.
        lsSQL = "UPDATE " & lsFinalTbl & " SET signature = isnull(um2.last_name,'') " _
                & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um2.first_name,'') " _
                & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um2.mi,'') " _
                & "FROM user_mstr um2 WHERE um2.user_id = " & lsFinalTbl & ".modified_by"
        lsSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        modReport.gacTransTS(47).Sql = lsSQL

        ' Statements 48 to 52 name the daily view items by day_field_id 1 to 5, again comparing
        ' the char(2) column with unquoted numbers. Ids 2 and 3 take their names from practice
        ' preferences instead of fixed text.
        lsSQL = "UPDATE " & lsFinalTbl & " SET day_field_name = 'Work Phone' WHERE day_field_id = 1"
        modReport.gacTransTS(48).Sql = lsSQL
        ' GetPracticePref is called twice, once for the test and once for the value, and IIf
        ' evaluates both arms anyway. A non-empty preference wins; an empty one falls back to
        ' "User Defined1". Appending "" turns IIf's Object result into a String. Replace doubles
        ' any single quote so the text stays a single SQL literal, for example A'B becomes 'A''B'.
        lsSQL = "UPDATE " & lsFinalTbl & " SET day_field_name = '" & Replace(IIf(MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.ALTERNATE_USER_DEFINED_1_36, False) <> vbNullString, MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.ALTERNATE_USER_DEFINED_1_36, False), "User Defined1") & "", "'", "''") & "' WHERE day_field_id = 2"
        modReport.gacTransTS(49).Sql = lsSQL
        ' Same pattern as the previous statement, using the second alternate preference key, the
        ' "User Defined2" fallback and day_field_id 3.
        lsSQL = "UPDATE " & lsFinalTbl & " SET day_field_name = '" & Replace(IIf(MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.ALTERNATE_USER_DEFINED_2_37, False) <> vbNullString, MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.ALTERNATE_USER_DEFINED_2_37, False), "User Defined2") & "", "'", "''") & "' WHERE day_field_id = 3"
        modReport.gacTransTS(50).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET day_field_name = 'Encounter Number' WHERE day_field_id = 4"
        modReport.gacTransTS(51).Sql = lsSQL
        ' The ampersand sits inside the quoted SQL literal, so it is stored as plain text in the
        ' label and is not a VB concatenation.
        lsSQL = "UPDATE " & lsFinalTbl & " SET day_field_name = 'Contact Preference & Primary Phone' WHERE day_field_id = 5"
        modReport.gacTransTS(52).Sql = lsSQL

        ' Statements 53 to 57 fill names with correlated scalar subqueries. A NULL or unmatched id
        ' yields a NULL name. Each subquery must return at most one row per id, or the database
        ' raises an error for the whole UPDATE.
        lsSQL = "UPDATE " & lsFinalTbl & " SET sched_resource_name = (SELECT description FROM resources" _
         & " WHERE " & lsFinalTbl & ".sched_resource_id = resources.resource_id)"
        modReport.gacTransTS(53).Sql = lsSQL
        ' Both resource-id columns from RESOURCES mode are resolved against the same resources
        ' table. Only one of this pair and statement 53 finds ids in any run, depending on sMode.
        lsSQL = "UPDATE " & lsFinalTbl & " SET user_pref_resource_name = (SELECT description FROM resources" _
         & " WHERE " & lsFinalTbl & ".user_pref_resource_id = resources.resource_id)"
        modReport.gacTransTS(54).Sql = lsSQL
        lsSQL = "UPDATE " & lsFinalTbl & " SET user_def_resource_name = (SELECT description FROM resources" _
         & " WHERE " & lsFinalTbl & ".user_def_resource_id = resources.resource_id)"
        modReport.gacTransTS(55).Sql = lsSQL

        ' Here the name comes from the column named event in the events table, not description as
        ' in the other lookups.
        lsSQL = "UPDATE " & lsFinalTbl & " SET event_name = (SELECT event FROM events" _
         & " WHERE " & lsFinalTbl & ".event_id = events.event_id)"
        modReport.gacTransTS(56).Sql = lsSQL
        lsSQL = "UPDATE " & lsFinalTbl & " SET event_chain_name = (SELECT description FROM event_chains" _
         & " WHERE " & lsFinalTbl & ".event_chain_id = event_chains.event_chain_id)"
        modReport.gacTransTS(57).Sql = lsSQL

        ' Statement 58 fills practice_name, the first report column and the primary sort key. Rows
        ' whose practice_id has no practice row keep a NULL name.
        lsSQL = "UPDATE " & lsFinalTbl & " SET practice_name = (SELECT practice_name FROM practice" _
         & " WHERE " & lsFinalTbl & ".practice_id = practice.practice_id)"
        modReport.gacTransTS(58).Sql = lsSQL

        ' Statements 59 and 60 cover the status values that 33 to 37 skip: '' becomes 'None', and
        ' anything outside '', '2' to '6' gets the shared label. The five sets are disjoint, so
        ' run order among these statements does not matter. A NULL status matches neither
        ' statement (NOT IN with NULL is unknown), so its label stays NULL.
        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_status_desc = 'None' WHERE as_def_appt_status = ''"
        modReport.gacTransTS(59).Sql = lsSQL

        lsSQL = "UPDATE " & lsFinalTbl & " SET as_def_appt_status_desc = 'Multiple Statuses Selected' WHERE as_def_appt_status not in ('', '2', '3', '4', '5', '6')"
        modReport.gacTransTS(60).Sql = lsSQL

        ' Two slots are declared and only slot 1 gets an object, so the report carries exactly one
        ' filter rule.
        modReport.gacFilterFields = Nothing
        modReport.gacFilterFields = New MITAREXRptFilterFields(1) {}

        For start_control = 1 To UBound(modReport.gacFilterFields)
            modReport.gacFilterFields(start_control) = New MITAREXRptFilterFields
        Next start_control

        ' SQLStatement = 2 ties this rule to the INSERT statement. Its TempTableSQL joins the
        ' process table to the dup alias on practice_id and starts with "and" so it can follow the
        ' INSERT's existing WHERE. Renaming the dup alias in statement 2 means changing this text
        ' as well.
        With modReport.gacFilterFields(1)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 2
            .TempTableSQL = "and dup.practice_id = " & lsProcessTbl & ".practice_id "
            .IncludeFilter = True
        End With

        ' Defines the final read from the final table. Init is called before any property is
        ' assigned. The column list reads the label columns, such as as_start_tab_desc, rather
        ' than the raw codes for the four translated settings.
        modReport.gcTrans = New MITAREXTransType
        With modReport.gcTrans
            .Init()
            .Trans = "select"
            .Table = lsFinalTbl
            .Columns = "practice_name, description, "
            ' This branch must pick the same mode as the INSERT. Otherwise the selected name
            ' columns would be the ones left NULL for this run.
            If sMode = "RESOURCES" Then
                .Columns = .Columns & "user_pref_resource_name, user_def_resource_name, "
            ElseIf sMode = "EVENTS" Then
                .Columns = .Columns & "event_name, event_chain_name, "
            Else
                .Columns = .Columns & "day_field_name, sched_resource_name, "
            End If

            ' The four translated settings appear here by their label columns: start tab, lookup
            ' interval, appointment status and end time interval. The other as_ settings are read
            ' as raw stored values.
            .Columns = .Columns & _
            "as_update_minutes, as_start_tab_desc, as_resources_per_screen, as_start_time, " _
            & "as_def_resources_ind, as_show_cat_events_ind, as_def_multiview_id, " _
            & "as_category_tooltips_ind, as_def_appt_lookup_int_desc, as_def_appt_lookahead_enc, " _
            & "as_def_searchahead_appts, as_appointment_conf_ind, as_def_appt_status_desc, " _
            & "as_kept_appts_ind, as_resources_first_ind, " _
            & "as_disp_chains_first_ind, as_appt_quick_book_ind, as_checked_out_appts_ind, " _
            & "as_preferred_resources_ind, as_preferred_events_ind, as_event_chains_ind, as_mo_ind, " _
            & "as_tu_ind, as_we_ind, as_th_ind, as_fr_ind, as_sa_ind, as_su_ind, as_np_ind, " _
            & "as_nearest_location, as_default_distance_ind , " _
            & "as_def_end_time_interval_desc, as_susp_apt_srch_frm_wl_ind, as_dis_res_int_multi_ind, " _
            & "as_appt_link_resched_ind, "

            ' The indicator columns follow the same grouping as the table definition. The audit
            ' names and timestamps come last, and user_pref_id, which feeds the ID drill column,
            ' is the final column.
            .Columns = .Columns & "appt_date_ind, appt_time_ind, " _
            & "appt_event_desc_ind, appt_event_duration_ind, appt_resources_ind, " _
            & "appt_details_ind, appt_user_defined_1_ind, appt_user_defined_2_ind, " _
            & "appt_confirmed_ind, appt_kept_ind, appt_rescheduled_hist_ind, " _
            & "appt_rendering_phys_ind, appt_referring_phys_ind, appt_created_by_ind, " _
            & "appt_modified_by_ind, acct_self_pay_balance_ind, authorization_required_ind, " _
            & "bad_debt_alert_ind, elig_process_status_ind, pat_birth_date_ind, " _
            & "pat_address_ind, pat_city_ind, pat_state_ind, pat_zip_ind, " _
            & "pat_home_phone_ind, pat_day_phone_ind, pat_alternate_phone_ind, " _
            & "pat_demo_client_def_1_ind, pat_demo_client_def_2_ind, pat_demo_client_def_3_ind, " _
            & "pat_demo_client_def_4_ind, pat_email_address_ind, pat_employer_ind, " _
            & "pat_status_ind, marital_status_ind, pat_primary_care_prov_ind, " _
            & "pat_primary_insurance_ind, pat_secondary_insurance_ind, pat_tertiary_insurance_ind, " _
            & "case_description_ind, pat_client_defined_1_ind, pat_client_defined_2_ind, " _
            & "pat_client_defined_3_ind, pat_client_defined_4_ind, pat_client_defined_5_ind, " _
            & "pat_client_defined_6_ind, pat_client_defined_7_ind, pat_client_defined_8_ind, " _
            & "pat_client_defined_9_ind, pat_client_defined_10_ind, uds_homeless_status_ind, " _
            & "uds_mig_worker_status_ind, uds_language_barrier_ind, uds_prim_med_coverage_ind, " _
            & "uds_family_size_ind, uds_income_ind, uds_fam_size_inc_vfy_dt_ind, " _
            & "uds_fam_size_inc_eff_dt_ind, uds_fam_size_inc_exp_dt_ind, " _
            & "template_category_ind, template_location_ind, preference_order, " _
            & "display_tooltip_delay, pat_chart_ud_1_ind, pat_chart_ud_2_ind, " _
            & "pat_chart_ud_3_ind, pat_chart_ud_4_ind, pat_chart_ud_5_ind, " _
            & "pat_chart_ud_6_ind, pat_chart_ud_7_ind, pat_chart_ud_8_ind, " _
            & "uds_pub_house_prim_care_ind, uds_schl_bsd_hlth_cent_ind, " _
            & "creator, create_timestamp, signature, modify_timestamp, user_pref_id "

            ' The string includes the ORDER BY keywords itself. It sorts by practice_name, then
            ' description, matching SortOrder 1 and 2 on the first two column definitions.
            .OrderBy = "ORDER BY practice_name, description"
        End With

        modReport.gacColumns = Nothing
        ' 117 slots, filled from 1 to 116. The fixed columns number 2 + 112, and every mode branch
        ' adds exactly two, so all three modes use all 116. Adding a column means raising this
        ' bound, or lCol runs past the end and throws IndexOutOfRangeException.
        modReport.gacColumns = New MITAREXReportColumns(116) {}

        For start_control = 1 To UBound(modReport.gacColumns)
            modReport.gacColumns(start_control) = New MITAREXReportColumns
            ' Every column starts with FilterType 6. Only Prac Name (1) and the two timestamp
            ' columns (9) override it below.
            modReport.gacColumns(start_control).FilterType = 6
        Next start_control

        ' lCol is a running position, and the array index becomes the column order. Because each
        ' block increments lCol before using it, inserting a block shifts every later column by
        ' one with no other edit.
        Dim lCol As Short
        lCol = 1

        ' The first column groups rows by practice_id and is the first sort key; it is also the
        ' only column given ColumnGroupBy.
        With modReport.gacColumns(lCol)
            .ColumnName = "Prac Name"
            .ColumnWidth = 80
            .FilterColumn = "practice_name"
            .ColumnGroupBy = True
            .ColumnGroupByName = "practice_id"
            .SortOrder = 1
            .ColumnAlias = 1420
            .FilterType = 1
        End With

        lCol = lCol + 1
        ' The second sort key, shown without any FormatCol or SQLStatement. description is copied
        ' unchanged from default_user_prefs.
        With modReport.gacColumns(lCol)
            .ColumnName = "Description"
            .ColumnWidth = 80
            .FilterColumn = "description"
            .SortOrder = 2
            .ColumnAlias = 702
        End With

        ' The mode columns always take positions 3 and 4. Each SQLStatement string lists the
        ' statement indices that fill that column, here 54 and 55 for the two resource-name
        ' UPDATEs.
        If sMode = "RESOURCES" Then
            lCol = lCol + 1
            With modReport.gacColumns(lCol)
                .ColumnName = "Preferred Resources"
                .ColumnWidth = 146
                .FilterColumn = "user_pref_resource_name"
                .SQLStatement = "54"
                .ColumnType = 13
                .ColumnAlias = 2056
            End With

            lCol = lCol + 1
            With modReport.gacColumns(lCol)
                .ColumnName = "Default Resources"
                .ColumnWidth = 146
                .FilterColumn = "user_def_resource_name"
                .SQLStatement = "55"
                .ColumnType = 13
                .ColumnAlias = 1999
            End With
        ElseIf sMode = "EVENTS" Then
            ' The EVENTS pair points at statements 56 and 57, which fill event_name and
            ' event_chain_name. It shares width 146 and ColumnType 13 with the other mode columns.
            lCol = lCol + 1
            With modReport.gacColumns(lCol)
                .ColumnName = "Events"
                .ColumnWidth = 146
                .FilterColumn = "event_name"
                .SQLStatement = "56"
                .ColumnType = 13
                .ColumnAlias = 452
            End With

            lCol = lCol + 1
            With modReport.gacColumns(lCol)
                .ColumnName = "Event Chains"
                .ColumnWidth = 146
                .FilterColumn = "event_chain_name"
                .SQLStatement = "57"
                .ColumnType = 13
                .ColumnAlias = 993
            End With
        Else
            ' In the default mode, the daily item name is filled by statements 48 to 52, one per
            ' day_field_id, and the multi-view resource name by statement 53.
            lCol = lCol + 1
            With modReport.gacColumns(lCol)
                .ColumnName = "Daily View Items"
                .ColumnWidth = 146
                .FilterColumn = "day_field_name"
                .SQLStatement = "48,49,50,51,52"
                .ColumnType = 13
                .ColumnAlias = 1981
            End With

            lCol = lCol + 1
            With modReport.gacColumns(lCol)
                .ColumnName = "Multi View Resources"
                .ColumnWidth = 146
                .FilterColumn = "sched_resource_name"
                .SQLStatement = "53"
                .ColumnType = 13
                .ColumnAlias = 445
            End With
        End If

        ' From here on the columns are the same in every mode. Update Minutes shows the char(2)
        ' value as stored, with no FormatCol.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Update Minutes"
            .ColumnWidth = 73
            .FilterColumn = "as_update_minutes"
            .ColumnAlias = 2046
        End With

        ' Shows the label column, and its SQLStatement list names the six start-tab UPDATEs, 3 to
        ' 8. A code without a label statement shows as an empty cell.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Start Tab"
            .ColumnWidth = 53
            .FilterColumn = "as_start_tab_desc"
            .SQLStatement = "3,4,5,6,7,8"
            .ColumnAlias = 2047
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Resources Per Screen"
            .ColumnWidth = 73
            .FilterColumn = "as_resources_per_screen"
            .ColumnAlias = 2048
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Start Time"
            .ColumnWidth = 53
            .FilterColumn = "as_start_time"
            .ColumnAlias = 2049
        End With

        ' Single-character indicator columns share FormatCol 45, while plain values such as Update
        ' Minutes or Start Time leave FormatCol unset. New indicator columns follow the same
        ' pattern.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Def Resources Ind"
            .ColumnWidth = 73
            .FilterColumn = "as_def_resources_ind"
            .FormatCol = 45
            .ColumnAlias = 2050
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Show Cat Events Ind"
            .ColumnWidth = 73
            .FilterColumn = "as_show_cat_events_ind"
            .FormatCol = 45
            .ColumnAlias = 2051
        End With

        ' The multiview id is varchar(30) text copied from the source and shown raw, so it has no
        ' FormatCol.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Def Multiview ID"
            .ColumnWidth = 73
            .FilterColumn = "as_def_multiview_id"
            .ColumnAlias = 2052
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Cat Tooltips Ind"
            .ColumnWidth = 73
            .FilterColumn = "as_category_tooltips_ind"
            .FormatCol = 45
            .ColumnAlias = 2053
        End With

        ' Shows the interval label rather than the code. The SQLStatement list names the interval
        ' UPDATEs by index, so renumbering those statements means editing this string.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Def Appt Lookup Interval"
            .ColumnWidth = 73
            .FilterColumn = "as_def_appt_lookup_int_desc"
            .SQLStatement = "9,10,11,12,13,14,15,16,17,18,19,20,21,22,23,24,25,26,27,28,28,29,30,31,32"
            .ColumnAlias = 2054
        End With

        ' The lookahead value is an int shown as stored; it has no label statement and no
        ' FormatCol.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Def Appt Lookahead Enc"
            .ColumnWidth = 73
            .FilterColumn = "as_def_appt_lookahead_enc"
            .ColumnAlias = 2055
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Def Searchahead Appts"
            .ColumnWidth = 73
            .FilterColumn = "as_def_searchahead_appts"
            .ColumnAlias = 1918
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Conf Ind"
            .ColumnWidth = 73
            .FilterColumn = "as_appointment_conf_ind"
            .FormatCol = 45
            .ColumnAlias = 1919
        End With

        ' Shows the status label. The list names the five single-code statements 33 to 37; the
        ' labels from 59 and 60 land in the same column.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Def Appt Status"
            .ColumnWidth = 73
            .FilterColumn = "as_def_appt_status_desc"
            .SQLStatement = "33,34,35,36,37"
            .ColumnAlias = 1920
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Kept Appts Ind"
            .ColumnWidth = 73
            .FilterColumn = "as_kept_appts_ind"
            .FormatCol = 45
            .ColumnAlias = 1921
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Resources First Ind"
            .ColumnWidth = 73
            .FilterColumn = "as_resources_first_ind"
            .FormatCol = 45
            .ColumnAlias = 1922
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Disp Chains First Ind"
            .ColumnWidth = 73
            .FilterColumn = "as_disp_chains_first_ind"
            .FormatCol = 45
            .ColumnAlias = 1923
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Quick Book Ind"
            .ColumnWidth = 73
            .FilterColumn = "as_appt_quick_book_ind"
            .FormatCol = 45
            .ColumnAlias = 1924
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Checked Out Appts Ind"
            .ColumnWidth = 73
            .FilterColumn = "as_checked_out_appts_ind"
            .FormatCol = 45
            .ColumnAlias = 1925
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Event Chains Ind"
            .ColumnWidth = 73
            .FilterColumn = "as_event_chains_ind"
            .FormatCol = 45
            .ColumnAlias = 1926
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Preferred Events Ind"
            .ColumnWidth = 73
            .FilterColumn = "as_preferred_events_ind"
            .FormatCol = 45
            .ColumnAlias = 1927
        End With

        ' The seven weekday flags and the NP flag share width 43. They map one to one onto
        ' as_mo_ind through as_np_ind.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Mon Ind"
            .ColumnWidth = 43
            .FilterColumn = "as_mo_ind"
            .FormatCol = 45
            .ColumnAlias = 1928
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Tues Ind"
            .ColumnWidth = 43
            .FilterColumn = "as_tu_ind"
            .FormatCol = 45
            .ColumnAlias = 1929
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Wed Ind"
            .ColumnWidth = 43
            .FilterColumn = "as_we_ind"
            .FormatCol = 45
            .ColumnAlias = 1930
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Thurs Ind"
            .ColumnWidth = 43
            .FilterColumn = "as_th_ind"
            .FormatCol = 45
            .ColumnAlias = 1931
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Fri Ind"
            .ColumnWidth = 43
            .FilterColumn = "as_fr_ind"
            .FormatCol = 45
            .ColumnAlias = 1672
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Sat Ind"
            .ColumnWidth = 43
            .FilterColumn = "as_sa_ind"
            .FormatCol = 45
            .ColumnAlias = 1932
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Sun Ind"
            .ColumnWidth = 43
            .FilterColumn = "as_su_ind"
            .FormatCol = 45
            .ColumnAlias = 1933
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "NP Ind"
            .ColumnWidth = 43
            .FilterColumn = "as_np_ind"
            .FormatCol = 45
            .ColumnAlias = 1934
        End With

        ' The nearest-location value is char(3) text shown as stored. The default-distance flag
        ' that follows uses the indicator format.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Nearest Location"
            .ColumnWidth = 73
            .FilterColumn = "as_nearest_location"
            .ColumnAlias = 1935
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Default Distance Ind"
            .ColumnWidth = 73
            .FilterColumn = "as_default_distance_ind"
            .FormatCol = 45
            .ColumnAlias = 1936
        End With

        ' Shows the end-time label filled by statements 38 to 45. An interval value outside those
        ' eight codes shows an empty cell.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Def End Time Interval"
            .ColumnWidth = 73
            .FilterColumn = "as_def_end_time_interval_desc"
            .SQLStatement = "38,39,40,41,42,43,44,45"
            .ColumnAlias = 1937
        End With

        ' This indicator has width 80 rather than 73, unlike its neighbours; the wider value
        ' applies only here.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Susp Appt Search Form WL Ind"
            .ColumnWidth = 80
            .FilterColumn = "as_susp_apt_srch_frm_wl_ind"
            .FormatCol = 45
            .ColumnAlias = 1938
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Dis Res Int Multi Ind"
            .ColumnWidth = 73
            .FilterColumn = "as_dis_res_int_multi_ind"
            .FormatCol = 45
            .ColumnAlias = 1939
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Link Resched Ind"
            .ColumnWidth = 73
            .FilterColumn = "as_appt_link_resched_ind"
            .FormatCol = 45
            .ColumnAlias = 1940
        End With

        ' The appt_, pat_ and uds_ columns from here on are straight copies of the source
        ' indicators. No UPDATE fills them, so none carries a SQLStatement list.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Date Ind"
            .ColumnWidth = 53
            .FilterColumn = "appt_date_ind"
            .FormatCol = 45
            .ColumnAlias = 1972
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Time Ind"
            .ColumnWidth = 53
            .FilterColumn = "appt_time_ind"
            .FormatCol = 45
            .ColumnAlias = 1973
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Event Desc Ind"
            .ColumnWidth = 73
            .FilterColumn = "appt_event_desc_ind"
            .FormatCol = 45
            .ColumnAlias = 1974
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Event Dur Ind"
            .ColumnWidth = 73
            .FilterColumn = "appt_event_duration_ind"
            .FormatCol = 45
            .ColumnAlias = 1975
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Resources Ind"
            .ColumnWidth = 73
            .FilterColumn = "appt_resources_ind"
            .FormatCol = 45
            .ColumnAlias = 1976
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Details Ind"
            .ColumnWidth = 73
            .FilterColumn = "appt_details_ind"
            .FormatCol = 45
            .ColumnAlias = 1977
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt User Defined 1 Ind"
            .ColumnWidth = 73
            .FilterColumn = "appt_user_defined_1_ind"
            .FormatCol = 45
            .ColumnAlias = 1978
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt User Defined 2 Ind"
            .ColumnWidth = 73
            .FilterColumn = "appt_user_defined_2_ind"
            .FormatCol = 45
            .ColumnAlias = 1979
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Confirmed Ind"
            .ColumnWidth = 73
            .FilterColumn = "appt_confirmed_ind"
            .FormatCol = 45
            .ColumnAlias = 1980
        End With

        ' Width 53 here versus 73 for most appointment indicators. ColumnWidth is set per column,
        ' so neighbouring columns need not match.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Kept Ind"
            .ColumnWidth = 53
            .FilterColumn = "appt_kept_ind"
            .FormatCol = 45
            .ColumnAlias = 478
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Rescheduled Hist Ind"
            .ColumnWidth = 73
            .FilterColumn = "appt_rescheduled_hist_ind"
            .FormatCol = 45
            .ColumnAlias = 1982
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Rendering Phys Ind"
            .ColumnWidth = 73
            .FilterColumn = "appt_rendering_phys_ind"
            .FormatCol = 45
            .ColumnAlias = 1983
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Referring Phys Ind"
            .ColumnWidth = 73
            .FilterColumn = "appt_referring_phys_ind"
            .FormatCol = 45
            .ColumnAlias = 1984
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Created By Ind"
            .ColumnWidth = 73
            .FilterColumn = "appt_created_by_ind"
            .FormatCol = 45
            .ColumnAlias = 1985
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Appt Modified By Ind"
            .ColumnWidth = 73
            .FilterColumn = "appt_modified_by_ind"
            .FormatCol = 45
            .ColumnAlias = 1986
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Acct Self Pay Bal Ind"
            .ColumnWidth = 73
            .FilterColumn = "acct_self_pay_balance_ind"
            .FormatCol = 45
            .ColumnAlias = 1987
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Auth Required Ind"
            .ColumnWidth = 73
            .FilterColumn = "authorization_required_ind"
            .FormatCol = 45
            .ColumnAlias = 1988
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Bad Debt Alert Ind"
            .ColumnWidth = 73
            .FilterColumn = "bad_debt_alert_ind"
            .FormatCol = 45
            .ColumnAlias = 1989
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Elig Process Status Ind"
            .ColumnWidth = 73
            .FilterColumn = "elig_process_status_ind"
            .FormatCol = 45
            .ColumnAlias = 1990
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Birth Date Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_birth_date_ind"
            .FormatCol = 45
            .ColumnAlias = 1991
        End With

        ' The patient address and contact indicators use width 53, while the longer-named
        ' indicators around them use 73.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Addr Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_address_ind"
            .FormatCol = 45
            .ColumnAlias = 1992
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat City Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_city_ind"
            .FormatCol = 45
            .ColumnAlias = 1993
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat State Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_state_ind"
            .FormatCol = 45
            .ColumnAlias = 1994
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Zip Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_zip_ind"
            .FormatCol = 45
            .ColumnAlias = 1995
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Home Phone Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_home_phone_ind"
            .FormatCol = 45
            .ColumnAlias = 1996
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Day Phone Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_day_phone_ind"
            .FormatCol = 45
            .ColumnAlias = 1997
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Alt Phone Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_alternate_phone_ind"
            .FormatCol = 45
            .ColumnAlias = 1998
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Demo Client Def1 Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_demo_client_def_1_ind"
            .FormatCol = 45
            .ColumnAlias = 2000
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Demo Client Def2 Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_demo_client_def_2_ind"
            .FormatCol = 45
            .ColumnAlias = 2001
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Demo Client Def3 Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_demo_client_def_3_ind"
            .FormatCol = 45
            .ColumnAlias = 2002
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Demo Client Def4 Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_demo_client_def_4_ind"
            .FormatCol = 45
            .ColumnAlias = 2003
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Email Addr Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_email_address_ind"
            .FormatCol = 45
            .ColumnAlias = 2004
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Emp Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_employer_ind"
            .FormatCol = 45
            .ColumnAlias = 2005
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Status Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_status_ind"
            .FormatCol = 45
            .ColumnAlias = 2006
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Marital Status Ind"
            .ColumnWidth = 53
            .FilterColumn = "marital_status_ind"
            .FormatCol = 45
            .ColumnAlias = 2007
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Prim Care Prov Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_primary_care_prov_ind"
            .FormatCol = 45
            .ColumnAlias = 2008
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Prim Insurance Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_primary_insurance_ind"
            .FormatCol = 45
            .ColumnAlias = 2009
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Sec Insurance Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_secondary_insurance_ind"
            .FormatCol = 45
            .ColumnAlias = 2010
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Ter Insurance Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_tertiary_insurance_ind"
            .FormatCol = 45
            .ColumnAlias = 2011
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Case Desc Ind"
            .ColumnWidth = 53
            .FilterColumn = "case_description_ind"
            .FormatCol = 45
            .ColumnAlias = 2012
        End With

        ' The ten client-defined patient indicators take consecutive positions, each bound to the
        ' matching pat_client_defined_n_ind column.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Client Defined 1 Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_client_defined_1_ind"
            .FormatCol = 45
            .ColumnAlias = 2013
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Client Defined 2 Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_client_defined_2_ind"
            .FormatCol = 45
            .ColumnAlias = 2014
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Client Defined 3 Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_client_defined_3_ind"
            .FormatCol = 45
            .ColumnAlias = 2015
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Client Defined 4 Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_client_defined_4_ind"
            .FormatCol = 45
            .ColumnAlias = 2016
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Client Defined 5 Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_client_defined_5_ind"
            .FormatCol = 45
            .ColumnAlias = 2017
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Client Defined 6 Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_client_defined_6_ind"
            .FormatCol = 45
            .ColumnAlias = 2018
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Client Defined 7 Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_client_defined_7_ind"
            .FormatCol = 45
            .ColumnAlias = 2019
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Client Defined 8 Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_client_defined_8_ind"
            .FormatCol = 45
            .ColumnAlias = 2020
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Client Defined 9 Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_client_defined_9_ind"
            .FormatCol = 45
            .ColumnAlias = 2021
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Client Defined 10 Ind"
            .ColumnWidth = 73
            .FilterColumn = "pat_client_defined_10_ind"
            .FormatCol = 45
            .ColumnAlias = 2022
        End With

        ' The uds_ indicators follow, also copied unchanged and shown with the shared indicator
        ' format.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "UDS Homeless Status Ind"
            .ColumnWidth = 73
            .FilterColumn = "uds_homeless_status_ind"
            .FormatCol = 45
            .ColumnAlias = 2023
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "UDS Mig Worker Status Ind"
            .ColumnWidth = 73
            .FilterColumn = "uds_mig_worker_status_ind"
            .FormatCol = 45
            .ColumnAlias = 2024
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "UDS Language Barrier Ind"
            .ColumnWidth = 73
            .FilterColumn = "uds_language_barrier_ind"
            .FormatCol = 45
            .ColumnAlias = 2025
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "UDS Prim Med Coverage Ind"
            .ColumnWidth = 73
            .FilterColumn = "uds_prim_med_coverage_ind"
            .FormatCol = 45
            .ColumnAlias = 2026
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "UDS Family Size Ind"
            .ColumnWidth = 73
            .FilterColumn = "uds_family_size_ind"
            .FormatCol = 45
            .ColumnAlias = 2027
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "UDS Income Ind"
            .ColumnWidth = 53
            .FilterColumn = "uds_income_ind"
            .FormatCol = 45
            .ColumnAlias = 2028
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "UDS Fam Size Inc Verify Date Ind"
            .ColumnWidth = 73
            .FilterColumn = "uds_fam_size_inc_vfy_dt_ind"
            .FormatCol = 45
            .ColumnAlias = 2029
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "UDS Fam Size Inc Eff Date Ind"
            .ColumnWidth = 73
            .FilterColumn = "uds_fam_size_inc_eff_dt_ind"
            .FormatCol = 45
            .ColumnAlias = 2030
        End With

        ' This indicator alone among the uds_ group is set to width 43.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "UDS Fam Size Inc Exp Date Ind"
            .ColumnWidth = 43
            .FilterColumn = "uds_fam_size_inc_exp_dt_ind"
            .FormatCol = 45
            .ColumnAlias = 2031
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Template Category Ind"
            .ColumnWidth = 73
            .FilterColumn = "template_category_ind"
            .FormatCol = 45
            .ColumnAlias = 2032
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Template Location Ind"
            .ColumnWidth = 73
            .FilterColumn = "template_location_ind"
            .FormatCol = 45
            .ColumnAlias = 2033
        End With

        ' preference_order is free text up to 500 characters, shown as stored in a 53-wide column
        ' with no FormatCol.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Preference Order"
            .ColumnWidth = 53
            .FilterColumn = "preference_order"
            .ColumnAlias = 2034
        End With

        ' An int copied from the source and shown as-is, like the lookahead value.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Display Tooltip Delay"
            .ColumnWidth = 73
            .FilterColumn = "display_tooltip_delay"
            .ColumnAlias = 2035
        End With

        ' The eight chart user-defined indicators are each bound to pat_chart_ud_n_ind, with width
        ' 53 and the indicator format.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Chart UD1 Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_chart_ud_1_ind"
            .FormatCol = 45
            .ColumnAlias = 2036
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Chart UD2 Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_chart_ud_2_ind"
            .FormatCol = 45
            .ColumnAlias = 2037
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Chart UD3 Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_chart_ud_3_ind"
            .FormatCol = 45
            .ColumnAlias = 2038
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Chart UD4 Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_chart_ud_4_ind"
            .FormatCol = 45
            .ColumnAlias = 2039
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Chart UD5 Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_chart_ud_5_ind"
            .FormatCol = 45
            .ColumnAlias = 2040
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Chart UD6 Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_chart_ud_6_ind"
            .FormatCol = 45
            .ColumnAlias = 2041
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Chart UD7 Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_chart_ud_7_ind"
            .FormatCol = 45
            .ColumnAlias = 2042
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Pat Chart UD8 Ind"
            .ColumnWidth = 53
            .FilterColumn = "pat_chart_ud_8_ind"
            .FormatCol = 45
            .ColumnAlias = 2043
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "UDS Pub House Prim Care Ind"
            .ColumnWidth = 73
            .FilterColumn = "uds_pub_house_prim_care_ind"
            .FormatCol = 45
            .ColumnAlias = 2044
        End With

        ' The last source indicator before the audit columns. Its FilterColumn must match the
        ' uds_schl_bsd_hlth_cent_ind name used in the table definition, the INSERT and the final
        ' select.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "UDS Sched Bsd Health Center Ind"
            .ColumnWidth = 73
            .FilterColumn = "uds_schl_bsd_hlth_cent_ind"
            .FormatCol = 45
            .ColumnAlias = 2045
        End With

        ' The two timestamp columns share FormatCol 39 and FilterType 9, which differ from the
        ' text and indicator columns. Both read values copied from dup by the INSERT.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .FilterType = 9
            .ColumnAlias = 64
        End With

        ' Reads creator, filled by statement 46. A created_by id with no user_mstr row leaves this
        ' empty.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator"
            .ColumnAlias = 65
        End With

        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .FilterType = 9
            .ColumnAlias = 66
        End With

        ' Reads signature, filled by statement 47 from the modified_by id.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "signature"
            .ColumnAlias = 67
        End With

        ' The only column with DrillColumn set, the only one with ColumnType 14, and the only one
        ' with width -1. It carries user_pref_id, the last column in the final select list.
        lCol = lCol + 1
        With modReport.gacColumns(lCol)
            .ColumnName = "ID"
            .ColumnWidth = -1
            .FilterColumn = "user_pref_id"
            .ColumnType = 14
            .ColumnAlias = 1220
            .DrillColumn = True
        End With

    End Sub
End Module
