' Fills the shared matCache slots that describe each cached query. For every slot it sets the
' table or tables, the column list, the refresh bookkeeping and a per-column format array, then
' calls InitWhere once every slot is filled. Slots of cache type 1 read preference rows and get a
' key base and a processed-value array. Slots of cache type 0 read lists and get an Order by
' clause instead, and one of them also gets a join condition. Several slots read the same table
' through different column lists, and the format assignments and notes tie meanings to column
' positions, so the order inside each list matters. Each slot's timestamp and timer are reset and
' its arrays reallocated, so calling the method discards whatever those slots held.
Partial Public Class MITAREXApp
    ''' <summary>
    ''' Each index from 1 to 25 is filled by exactly one With block, and index 0 is never touched.
    ''' The blocks run out of numeric order (23 follows 2, 24 follows 22), and only the index, not
    ''' the place in the method, decides which slot a block configures. Column lists for the
    ''' preference slots are attached further down, after all With blocks, so a new slot needs both
    ''' a block here and a column assignment below.
    ''' </summary>
    Public Sub InitApp()

        ' Every preference slot follows this pattern: a table, a reset timestamp and timer, a
        ' refresh increment, a key base, cache type 1 and a cache ID. Its sColumns is filled later
        ' from the shared sCols builder.
        With matCache(1)
            .sTable = "practice_budget"
            ' Every slot in this method, preference or list, starts from mmInitTimestamp with a
            ' zero timer, so a second call to InitApp puts all slots back to the same starting
            ' state.
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            ' The practice-level slots (1 to 9, 19, 22, 23 and 24) all share the increment 305.
            ' The user slots use 600, the scheduling slots 900 and the enterprise slot 30000,
            ' while the list slots use 60, 70 or 300.
            .iTimerInc = 305
            ' Each type-1 slot gets its own base, and no two bases in this method are equal. With
            ' the note further down, a preference key is the base plus the column's 1-based
            ' position, so the seventh column of slot 2 gives 1100 + 7 = 1107.
            .iBase = 1000
            ' In this method, cache type 1 goes with iBase and an avProcessed array, and cache
            ' type 0 goes with sOrderBy and no avProcessed. A new slot should follow the same
            ' pairing as its type.
            .iCacheType = 1
            ' The cache ID is shared rather than unique: twelve slots (1 to 9, 19, 22 and 23) use
            ' mmCacheIDPracMstrPrefs, while the tax slot 24 uses its own ID.
            .iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs

            ' ReDim without Preserve replaces any earlier arrays with fresh ones of default
            ' values. Each preference slot therefore starts with a 2-by-2 raw array (indices 0 and
            ' 1 in each dimension) and a two-element processed array.
            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ' The format array's upper bound differs per slot (120 here, 50 for most, 122 for
            ' practice_forms). Any aiFormat(n) assigned later must have n at or below this bound,
            ' or the assignment throws at run time.
            ReDim .aiFormat(120)
        End With

        ' Slot 2 reads practice_as with base 1100. Its format array must reach index 7, which is
        ' set right after its column list.
        With matCache(2)
            .sTable = "practice_as"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 305
            .iBase = 1100
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(50)
        End With
        ' Slot 23 reads the same practice_as table as slot 2 but with its own column list and a
        ' base of 3500. One table is split across two slots, each keyed from its own base.
        With matCache(23)
            .sTable = "practice_as"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 305
            .iBase = 3500
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(50)
        End With

        ' Slot 3 reads the practice row itself. Its column list includes a literal null at
        ' position 10.
        With matCache(3)
            .sTable = "practice"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 305
            .iBase = 1200
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(50)
        End With

        ' Slot 4 reads practice_forms. Its format bound of 122 is the largest in the method.
        With matCache(4)
            .sTable = "practice_forms"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 305
            .iBase = 1300
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(122)
        End With

        ' Slot 5 reads practice_ud with a format bound of 70.
        With matCache(5)
            .sTable = "practice_ud"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 305
            .iBase = 1400
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(70)
        End With

        ' Slot 6 reads practice_alerts with base 1500.
        With matCache(6)
            .sTable = "practice_alerts"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 305
            .iBase = 1500
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(50)
        End With

        ' Slot 7 reads practice_tasks with base 1800, although it is set before slot 8 with base
        ' 1600. Bases do not follow slot order.
        With matCache(7)
            .sTable = "practice_tasks"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 305
            .iBase = 1800
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(50)
        End With

        ' Slot 8 reads practice_defaults with a format bound of 52.
        With matCache(8)
            .sTable = "practice_defaults"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 305
            .iBase = 1600
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(52)
        End With

        ' Slot 9 is the first of three slots (9, 19 and 22) that all read practice_misc. Each of
        ' the three has its own column list and its own base: 1700, 1900 and 2100.
        With matCache(9)
            .sTable = "practice_misc"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 305
            .iBase = 1700
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(50)
        End With

        ' Slot 19 is the second practice_misc slot, with base 1900.
        With matCache(19)
            .sTable = "practice_misc"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 305
            .iBase = 1900
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(50)
        End With

        ' Slot 22 is the third practice_misc slot, with base 2100.
        With matCache(22)
            .sTable = "practice_misc"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 305
            .iBase = 2100
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDPracMstrPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(50)
        End With

        ' Slot 24 reads practice_tax. It keeps the practice increment of 305 but is grouped under
        ' mmCacheIDPracTaxPrefs instead of the practice master ID.
        With matCache(24)
            .sTable = "practice_tax"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 305
            .iBase = 8000
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDPracTaxPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(50)
        End With

        ' Slot 10 reads epm_user_pref on a 600 increment under mmCacheIDUserPrefs. Twelve of its
        ' format slots are set after its column list.
        With matCache(10)
            .sTable = "epm_user_pref"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 600
            .iBase = 2000
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDUserPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(53)
        End With

        ' Slot 21 shares the user-preference cache ID and the 600 increment with slot 10, but
        ' reads a different table with base 7000.
        With matCache(21)
            .sTable = "user_wl_mgr_display_prefs"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 600
            .iBase = 7000
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDUserPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(53)
        End With

        ' Slot 11 reads as_prefs. Its format array has only indices 0 and 1, and no format is
        ' assigned to it in this method.
        With matCache(11)
            .sTable = "as_prefs"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 900
            .iBase = 3000
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDASPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(1)
        End With

        ' Slot 20 reads as_tooltip_prefs and has its own cache ID, mmCacheIDASTooltipPrefs,
        ' separate from slot 11.
        With matCache(20)
            .sTable = "as_tooltip_prefs"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 900
            .iBase = 6000
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDASTooltipPrefs

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(1)
        End With

        ' Slot 15 reads enterprise_prefs with the largest increment in the method (30000). Its
        ' format bound of 121 covers index 119, which is assigned later.
        With matCache(15)
            .sTable = "enterprise_prefs"
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 30000
            .iBase = 4000
            .iCacheType = 1
            .iCacheID = PrefCacheID.mmCacheIDEnterprise

            ReDim .asRaw(1, 1)
            ReDim .avProcessed(1)
            ReDim .aiFormat(121)
        End With

        ' sCols is one builder reused for every slot below. Each group must begin with a plain
        ' assignment rather than a concatenation, or the previous slot's columns would be carried
        ' into the next list.
        Dim sCols As String

        ' Slot 1's columns. budget_min_month_pay is selected twice, at positions 4 and 16, and
        ' each copy holds its own position in the result.
        sCols = "budget_letter_first_id, budget_letter_normal_id, budget_letter_final_id, "
        sCols = sCols & "budget_min_month_pay, budget_down_pay_reqd_ind, budget_prelist, "
        sCols = sCols & "budget_prelist_letter1_id, budget_def_agency_id, grace_period_days, print_lead_days, "
        sCols = sCols & "budget_def_type, budget_min_percent_pay, budget_min_interval, budget_max_months, budget_letter_ind, "
        sCols = sCols & "budget_min_month_pay, budget_letter_defunct_id, budget_letter_missed_id, budget_letter_underpay_id,  "
        ' Trailing spaces at the end of a list are harmless in the SQL column list.
        sCols = sCols & "budget_days_till_defunct, budget_days_till_term, budget_dunning_mstr_id    "

        ' Slot 1 receives its list only here, after the builder is complete.
        matCache(1).sColumns = sCols

        ' Slot 2's list. Pieces end with a comma and sometimes no space, which still separates
        ' names correctly once the pieces are concatenated.
        sCols = "as_require_refer_ind, as_def_referring_ind, as_user_defined_one, as_user_defined_two,"
        sCols = sCols & "as_bad_debt_notify_ind, as_details_forward_ind, as_def_increment, "
        sCols = sCols & "as_conflict_appts_ind, as_conflict_catgs_ind, as_search_cat_ind, "
        sCols = sCols & "as_def_remind_form_id, as_print_remind_days, "
        sCols = sCols & "as_track_cancel_reason_ind, as_track_resched_reason_ind, "
        sCols = sCols & "as_retain_appt_ind, as_prompt_future_appts_ind, as_prompt_cancel_appts_ind, "
        sCols = sCols & "as_number_cancel_appts, "
        sCols = sCols & "as_prompt_comanaged_ind, as_prompt_recall_ind, as_require_rendering_ind, "
        sCols = sCols & "as_prompt_waitlist_ind, as_search_defer_admin_ind, as_checkin_future_appts_ind, "
        sCols = sCols & "as_require_ssn_ind, as_require_birth_date_ind, as_require_day_phone_ind, "
        sCols = sCols & "as_require_home_phone_ind, as_req_primary_care_phys_ind, "
        sCols = sCols & "as_allw_unlinked_pat_appts_ind, as_req_usr_def1_name_ind, as_req_usr_def1_name_alway_ind, "
        sCols = sCols & "as_req_usr_def2_name2_ind, as_req_usr_def2_name2_alwy_ind, as_print_multi_fee_tickets_ind, "
        sCols = sCols & "as_lock_appt_slot_ind, as_referring_ind, as_search_mult_loc_ind, "
        sCols = sCols & "as_req_race_ind, as_require_language_ind, as_require_religion_ind, as_require_church_ind, "
        sCols = sCols & "as_req_homeless_uds_ind, as_req_mig_wrkr_uds_ind, as_req_lang_bar_uds_ind, as_req_prim_cov_uds_ind,as_nearest_location_ind, "
        sCols = sCols & "as_rt_waitlist_processing_ind, as_minimum_appt_lead_time, as_med_nec_check_ind, as_req_con_pref_link_appt_ind, as_dis_rt_time_ind, "
        sCols = sCols & "as_require_ud1_ind, as_require_ud2_ind, as_require_ud3_ind, as_require_ud4_ind, as_require_ud5_ind, "
        sCols = sCols & "as_require_ud6_ind, as_require_ud7_ind, as_require_ud8_ind, as_require_ud9_ind, as_require_ud10_ind, as_interval_override_ind, "
        sCols = sCols & "as_req_gender_ind, as_req_pb_hsg_pr_cr_uds_ind, as_req_scl_hlth_ctr_uds_ind, as_check_future_appt_days, as_checkin_cancel_appts_ind, as_def_rend_from_pcp_ind,  "
        sCols = sCols & "as_conflict_override_ind, "
        sCols = sCols & "as_user_defined_3, as_user_defined_4, as_user_defined_5, as_user_defined_6, as_user_defined_7, as_user_defined_8,  "
        sCols = sCols & "as_req_usr_def3_ind, as_req_usr_def4_ind, as_req_usr_def5_ind, as_req_usr_def6_ind, as_req_usr_def7_ind, as_req_usr_def8_ind, "
        sCols = sCols & "as_req_usr_def3_alway_ind, as_req_usr_def4_alway_ind, as_req_usr_def5_alway_ind, as_req_usr_def6_alway_ind, as_req_usr_def7_alway_ind, as_req_usr_def8_alway_ind, "
        ' as_req_race_ind appears here a second time (it is also on the earlier line). Both copies
        ' are selected, and each one shifts every later column by one position.
        sCols = sCols & "as_req_race_ind, as_req_ethnicity_ind, as_req_tribal_affil_uds_ind, as_req_blood_quantum_uds_ind, as_req_veteran_status_uds_ind, as_req_comm_code_ind, "
        sCols = sCols & "as_req_ihs_el_sts_uds_ind, as_req_trib_class_uds_ind, as_req_decendancy_uds_ind, as_req_fam_info_uds_ind, as_require_pdp_ind"

        ' Assigned before the format override on the following lines, so the position count used
        ' there refers to this finished list.
        matCache(2).sColumns = sCols
        ' The appointment increment (as_def_increment, key 1107) is a whole number, as the user's lookup limits below.
        matCache(2).aiFormat(7) = 9

        ' Plain assignment restarts the builder for slot 23, so none of slot 2's columns carry
        ' over.
        sCols = "as_require_ud11_ind, as_require_ud12_ind, as_require_ud13_ind, as_require_ud14_ind, as_prompt_enc_auth_ind, as_prompt_enc_auth_count, as_prompt_unit_auth_ind, as_prompt_unit_auth_count, as_prompt_maxamt_auth_ind, as_prompt_maxamt_auth_count"

        ' Columns that PreferenceKeyID's members read by their place after those above (each member names its column).
        sCols = sCols & ", as_multi_contact_nbrs_ind, as_appt_date_as_string_ind "
        ' Slot 23 gets the ten authorization-related columns plus the two appended after them.
        matCache(23).sColumns = sCols
        ' Slot 3's list. The literal null after country_id fills position 10, so every column
        ' appended after it keeps its place.
        sCols = "practice_id, practice_name, "
        sCols = sCols & "address_line_1, address_line_2, city, state, zip, phone, country_id, null"

        ' Columns that PreferenceKeyID's members read by their place after those above (each member names its column).
        sCols = sCols & ", void_playbook_proc_ind, web_unapp_enc_query_count, charge_disc_ind, bad_debt_unapplied_ind, anes_time_units_ind, sf_payer_override_line_ind, enterprise_agreement_ind, code_auto_lock_ind "
        ' Each appended piece starts with a comma because the previous piece ends without one.
        sCols = sCols & ", enterprise_agreement_amt, superbill_auto_lock_ind, lock_pos_simple_chg_ind, batch_grouping_in_percent, rts_sender_name_suffix_ind, rts_one_submission_payer_ind, pat_responsibility_ind, multi_copay_ind "
        sCols = sCols & ", fin_info_show_enc_nbr, pat_resp_elig_benefit, pat_resp_fin_info, enc_lookup_hic_search_ind, enc_pat_prev_self_run, enc_worklist_workflow, display_enc_ins_benefit, enc_based_insurance "
        sCols = sCols & ", presave_ins_card_ind, pat_resp_elig_pcp_name, pat_resp_fin_verified_by, triggered_elig_ref, req_ncpdp_birth_date_ind, ext_mpi_show_expired_ind, req_ncpdp_gender_ind, save_temp_external_id_ind "
        sCols = sCols & ", ssn_mask_ind, license_24h_prov1_label, license_24h_prov2_label, license_prov10_label, license_prov1_label, license_prov2_label, license_prov3_label, license_prov4_label "
        sCols = sCols & ", license_prov5_label, license_prov6_label, license_prov7_label, license_prov8_label, license_prov9_label, chrt_req_address_ind, chrt_req_city_ind, chrt_req_state_ind "
        sCols = sCols & ", chrt_req_zip_ind, chrt_req_notification_pref_ind, csp_allergies_ind, csp_billing_ind, csp_chart_prep_ind, csp_com_ind, csp_documents_ind, csp_insurance_ind "
        sCols = sCols & ", csp_medications_ind, csp_problems_ind, csp_referrals_reports_ind, display_percent_pov_ind, privacy_tab_ind, person_tab_order_ind, chrt_req_state_license1_ind, chrt_req_state_license2_ind "
        sCols = sCols & ", ext_person_company, ssn_is_person_nbr_ind, person_consent_wording_ind, person_email_ind, view_by_provider_ind, cm_disallow_payer_seq_edit_ind, global_copays_ind, post_unposted_batches_ind "
        sCols = sCols & ", pat_profile_request_ind, bypass_def_ssn_ind, pat_demo_verification_ind, dupe_hins_by_ssn, dupe_hins_by_name_dob, short_agency_ind, ref_prov_list_ind, rev_billing_ind "
        sCols = sCols & ", med_reconcile_ind, col_fup_all_fin_class_ind, edr_financial_rpt_ind, web_services_user_name, override_hide_discount_ind, ssn_no_mask_ind, rpt_security_off_ind, rpt_show_no_security_ind "
        ' Slot 3 receives the practice columns, the null placeholder and all the appended columns.
        matCache(3).sColumns = sCols

        ' Slot 4's list. The literal 'not used' further on fills position 34 so that later columns
        ' are not shifted.
        sCols = "stmt_break_type, stmt_min_amt_ind, stmt_min_amt, stmt_pat_only_ind, "
        sCols = sCols & "stmt_update_dates_ind, image_header_pos, image_id, "
        sCols = sCols & "stmt_aging_type, invoice_min_amt_ind, invoice_min_amt, "
        sCols = sCols & "invoice_bill_status, invoice_update_dates_ind, "
        sCols = sCols & "print_credit_card_ind, stmt_except_ind, stmt_credit_bal_ind, "
        sCols = sCols & "stmt_sort_order, fee_ticket_udf_1, fee_ticket_udf_2, ins_force_stmt_ind, "
        sCols = sCols & "stmt_hdr_offset1_top, stmt_hdr_offset1_left, stmt_hdr_offset2_top, "
        sCols = sCols & "stmt_hdr_offset2_left, stmt_hdr_offset3_top, stmt_hdr_offset3_left, "
        sCols = sCols & "stmt_print_credit_cards, stmt_type, stmt_gridline_ind, "
        sCols = sCols & "multi_fee_tick_diags_ind, latefee_perc_ind, latefee_perc, "
        ' 'not used' is a string literal, not a column name. It is selected as a constant and
        ' occupies one position.
        sCols = sCols & "stmt_show_visit_nbr_ind, stmt_exclude_last_payment_ind, 'not used', "
        sCols = sCols & "stmt_show_practice_phone_ind, stmt_exclude_zerobal_enc_ind, "
        sCols = sCols & "check_payable_ind, address_ind, remit_ind, demand_ind, show_amt_ind, "
        sCols = sCols & "add_ind, return_add_ind, invoice_sort_order, stmt_exclude_void_charge_ind, "
        sCols = sCols & "invoice_gridline_ind, stmt_days_between_existing, stmt_days_between_new, "
        sCols = sCols & "fee_ticket_udf_3, fee_ticket_udf_3_name, use_event_img_ind, show_same_day_events_ind, "
        sCols = sCols & "stmt_remit_phone_ind, stmt_prefix_prac_ind, fee_ticket_hide_ssn_ind, fee_ticket_hide_footer_ind, "
        ' Leading spaces in a piece are ignored in the column list.
        sCols = sCols & " stmt_outsource_ind, stmt_force_update_date_ind, stmt_count_min_dol_amt, stmt_count_min_perc_amt, "
        sCols = sCols & " appt_fee_ticket_details, enc_fee_ticket_details, stmt_order_by_name_ind, stmt_edi_upload_ind, "
        sCols = sCols & " stmt_edi_acct_id, stmt_edi_username, stmt_edi_practice_id, stmt_edi_password, stmt_show_full_name_ind, last_enc_diags_ind, stmt_min_to_amt, stmt_suppress_ssn_ind "
        ' Columns that PreferenceKeyID's members read by their place after those above (each member names its column).
        sCols = sCols & ", primary_claim_form, stmt_export_notice_days "
        ' Slot 4's list ends with the two appended columns after stmt_suppress_ssn_ind.
        matCache(4).sColumns = sCols

        ' Slot 5's list of user-defined label columns for encounters, charts, billing and
        ' providers.
        sCols = "ud_enc1, ud_enc2, ud_enc3, ud_enc4, "
        sCols = sCols & "ud_clinical1, ud_clinical2, ud_clinical3, ud_clinical4, "
        sCols = sCols & "ud_chart1, ud_chart2, ud_chart3, ud_chart4, "
        sCols = sCols & "ud_practice_payer1, ud_enc5, ud_enc6, ud_enc7, ud_enc8, "
        sCols = sCols & "ud_enc9, ud_enc10, ud_enc11, ud_enc12, "
        sCols = sCols & "ud_enc13, ud_enc14, ud_enc15, ud_enc16, ud_charge_physcap, "
        sCols = sCols & "ud_chart1_req_ind, ud_chart2_req_ind, ud_chart3_req_ind, "
        sCols = sCols & "ud_chart4_req_ind, ud_enc17, ud_enc18, ud_enc19, "
        sCols = sCols & "ud_enc20, ud_enc21, ud_enc22, ud_enc23, ud_enc24, "
        sCols = sCols & "ud_enc25, ud_enc26, ud_enc27, ud_enc28, ud_enc29, "
        sCols = sCols & "ud_enc30, ud_enc31, ud_enc32, ud_enc33, ud_enc34, "
        sCols = sCols & "ud_enc35, ud_enc36, ud_enc37, ud_enc38, ud_enc39, "
        sCols = sCols & "ud_enc40, ud_enc41, ud_enc42, ud_enc43, ud_enc44, "
        sCols = sCols & "ud_enc45, ud_enc46, ud_enc47, ud_enc48, ud_enc49, "
        sCols = sCols & "ud_enc50, ud_enc51, ud_enc52, ud_enc53, ud_enc54, "
        sCols = sCols & "ud_billing_collections1, ud_billing_collections2, "
        sCols = sCols & "ud_billing_collections3, ud_billing_collections4, "
        sCols = sCols & "ud_pat_prov1, ud_pat_prov2, ud_pat_prov3, ud_pat_prov4, "
        sCols = sCols & "ud_pat_prov5, ud_pat_prov6, ud_pat_prov7, ud_pat_prov8, "
        sCols = sCols & "ud_pat_prov9, ud_pat_prov10, ud_pat_prov11, ud_pat_prov12, "
        sCols = sCols & "ud_chart5, ud_chart6, ud_chart7, ud_chart8, "
        sCols = sCols & "ud_chart5_req_ind, ud_chart6_req_ind, ud_chart7_req_ind, ud_chart8_req_ind "


        ' Columns that PreferenceKeyID's members read by their place after those above (each member names its column).
        sCols = sCols & ", ud_patient_id_label, ud_person_church, ud_person_language, ud_person_race, ud_person_religion "
        ' Slot 5 receives the base columns plus the five appended ones.
        matCache(5).sColumns = sCols

        ' Slot 6's list of alert switches.
        sCols = "alerts_paccount_ind, alerts_pchart_ind, alerts_penc_ind, "
        sCols = sCols & "alerts_psysexpired_ind, alerts_psyscoman_ind, alerts_aaccount_ind, "
        sCols = sCols & "alerts_arespchart_ind, alerts_arespvisit_ind, alerts_asysbaddebt_ind, "
        sCols = sCols & "alerts_mcscheduling_ind, alerts_mcchargeentry_ind, alerts_showcontinuous_ind, "
        sCols = sCols & "alerts_ptask_ind, alerts_atask_ind, alerts_refschedsysalerts_ind, alerts_psyspendingcharges_ind, "
        sCols = sCols & "alerts_aunapppmts_ind, alerts_vunapppmts_ind, alerts_payercheckin_ind, alerts_payercheckout_ind, alerts_outsource_ind, alerts_pappt_ind, alerts_pat_balance_ind,  "
        ' The piece carries no trailing comma, so the next appended piece starts with one.
        sCols = sCols & " alerts_open_cases_ind "
        ' Columns that PreferenceKeyID's members read by their place after those above (each member names its column).
        sCols = sCols & ", rebill_prompt_ind, dupe_payer_check_ind, pcid_ssn_dup_chk, pcid_demog_dup_chk, pcid_ssn_all_to_ex_page_ind, pcid_ssn_to_ex_page "
        ' Slot 6 receives the alert columns plus the duplicate-check columns appended after them.
        matCache(6).sColumns = sCols

        ' Slot 7's list of requirement and default flags for tasks.
        sCols = "require_subject_ind, require_details_ind, require_status_ind, "
        sCols = sCols & "require_priority_ind, require_assigned_ind, require_comp_date_ind, "
        sCols = sCols & "require_comp_reason_ind, require_comp_by_ind, default_comp_by_ind, default_comp_date_ind, "
        sCols = sCols & "require_start_date_ind, no_past_comp_date_ind, no_modification_comp_date_ind, no_modification_comp_user_ind, skip_claim_edit_task_ind, "
        sCols = sCols & "require_follow_up_date_ind, require_expiration_date_ind, require_sub_group1_ind, require_sub_group2_ind "
        ' Slot 7 has no appended columns.
        matCache(7).sColumns = sCols

        ' Slot 8's list. def_pay_acct and def_adj_acct are selected at positions 1 and 2 and again
        ' at 11 and 12, and each copy takes its own place in the result.
        sCols = "def_pay_acct, def_adj_acct, def_vis2acct_debit, def_vis2acct_credit, "
        sCols = sCols & "def_app_enc_credit_tran, def_app_enc_debit_tran, def_app_acct_credit_tran, "
        sCols = sCols & "def_app_acct_debit_tran,"
        sCols = sCols & "def_pay_tran, def_adj_tran, def_pay_acct, def_adj_acct, "
        sCols = sCols & "def_pat_type, def_item_bill_msg, def_item_bill_info, "
        sCols = sCols & "def_guar_self_ind, def_assign_benefits_ind, def_release_of_info, def_area_code, "
        ' The literal null here is position 23 of slot 8. It keeps def_enc_details_ind and
        ' everything after it at fixed positions.
        sCols = sCols & "def_req_mr_nbr, def_void_charge_tran, def_stmt_body, null, "
        sCols = sCols & "def_enc_details_ind, def_enc_ins_ind, def_enc_diags_ind, "
        sCols = sCols & "def_spread_type, def_stmt_msg, def_prac_start_time, def_prac_end_time, "
        sCols = sCols & "def_enc_prompt_rendering_ind, def_city_search_ind, def_enc_prompt_referring_ind, def_spread_type_third_party, "
        sCols = sCols & "def_pat_type_req_ind, def_billable_ind, def_clinical_ind, def_optical_ind, def_shw_ln_itms_pmt_ent_ind, "
        sCols = sCols & "utilize_credit_as_pay_ind, def_excl_expired_pat_ind, def_pat_pay_tran, def_visa_tran, def_mastercard_tran, "
        ' Spacing around commas varies between pieces and has no effect on the list.
        sCols = sCols & "def_aexpress_tran, def_discover_tran, def_debit_tran, def_echk_tran, def_brilelix_pay_tran, def_optik_pay_tran ,def_contract_amt_ind,def_transaction_notes_ind, "
        sCols = sCols & "def_item_billbottom_ind "

        ' Columns that PreferenceKeyID's members read by their place after those above (each member names its column).
        sCols = sCols & ", et_trx_msg_visa, et_trx_msg_visa_credit, et_trx_msg_mastercard, et_trx_msg_mastercard_credit, et_trx_msg_debit, et_trx_msg_debit_credit, et_trx_msg_echeck, def_contract_assign_benefits "
        sCols = sCols & ", def_copay_tran, def_self_pay_assign_benefits, def_obsolete_sim_id, def_spread_type_pat_adj, def_spread_marking, def_adj_pat_inv_tran, def_adj_pat_svc_tran, def_pay_cardserve_tran "
        sCols = sCols & ", def_pay_cashnet_tran, def_pay_cash_tran, def_pay_pat_inv_tran, def_pay_pat_svc_tran, def_pay_planetauth_tran, def_pay_touchnet_tran, def_unapp_acct_refund_tran, def_unapp_inv_refund_tran "
        sCols = sCols & ", def_etran_pay_tran, def_auto_adj_ins_tran, def_auto_adj_pat_tran, def_ssn, def_pat_bal_ud_date_filter, def_pat_bal_fin_class_filter, def_pat_bal_show_enabled, def_pat_bal_service_date_filter "
        sCols = sCols & ", def_pat_bal_post_date_filter, def_pat_bal_disch_date_filter, def_pat_bal_billing_date_filter, def_pat_bal_admit_date_filter "
        ' Slot 8 receives its defaults plus the appended transaction and filter columns.
        matCache(8).sColumns = sCols

        ' Slot 9's list, the first of the three practice_misc lists.
        sCols = "remit_to, print_lead_days, bad_debt_credit, bad_debt_debit, "
        sCols = sCols & "text_header_pos, diagnosis_code_lib_id, grace_period_days, "
        sCols = sCols & "auto_close_ind, assign_benefits_msg, current_closing_date, "
        sCols = sCols & "sim_carryover_ind, batch_group_ind, claim_print_lib_id, enc_require_super_ind, "
        sCols = sCols & "item_bill_mod_ind, sim_carryover_eff_date, "
        sCols = sCols & "enc_admitting_ind, enc_consult1_ind, enc_consult2_ind,"
        sCols = sCols & "sim_view_component_ind, ss_dup_chk_ind, lbs_dup_chk_ind, "
        sCols = sCols & "auto_asgn_resp_ind, auto_item_bill_ind, logout_minutes, allow_future_chg_ind, "
        sCols = sCols & "report_line_wrapping_ind, export_delim, export_text_qual, "
        sCols = sCols & "service_item_lib_id, bill_hold_ind, bill_hold_days,"
        sCols = sCols & "ub_typeofbill_pos1, ub_typeofbill_pos2, ub_typeofbill_pos3, mod_rendering_ind, "
        sCols = sCols & "item_bill_mode, mrkt_plan_reqd_ind, enc_require_refer_ind, enc_require_rendering_ind, "
        sCols = sCols & "superbill_body_image_id, "
        sCols = sCols & "chg_midlevel_ind, chg_midlevelsource_ind, chg_ref_provider_ind, "
        sCols = sCols & "dunning_mstr_id, enc_supervisor_ind, ssn_allow_alphanum_ind, "
        sCols = sCols & "chg_primary_diag_ind, prac_level_ins_ind, elig_ref_ind, def_referring_ind, "
        ' 'not_used' is selected as a constant string and occupies one position between
        ' min_override_closing_date and sim_exception_id.
        sCols = sCols & "external_mpi_ind, patient_reason_code_lib_id, payer_reason_code_lib_id, chg_flag_for_rebill_ind, enc_req_facility_always_ind, min_override_closing_date, 'not_used', sim_exception_id, "
        sCols = sCols & "chg_batchinfo_ind, sup_zerobal_item_bill_ind, af_zero_bal_transentry_ind, ub_admission_source, enc_require_facility_id_ind , patient_status_ind, "
        sCols = sCols & "custom_statusbar_text, in_progress_ind, chg_void_with_trans_ind, supp_zero_claims_ind, patient_status_require_ind, reason_code_onthefly_ind, reason_patient_adj_trans, reason_payer_adj_trans, claim_edit_library_id, "
        sCols = sCols & "chart_require_ssn_ind, chart_require_birth_date_ind, chart_require_day_phone_ind, chart_require_home_phone_ind, chart_require_pcp_ind, exclude_ssn, medical_necessity_state, enc_payer_copay_ind, "
        sCols = sCols & "minimize_seconds, pwd_prompt_restore_ind, dental_fields_displayed_ind, enc_ref_free_text_ind, chg_ref_free_text_ind, mammo_logic_ind, allow_multi_surfaces_ind, fqhc_enc_ind, show_selfpay_bill_ind, bulk_rebill_prompt_ind, outsource_ind, "
        sCols = sCols & "chrt_req_race_ind, chart_require_language_ind, chart_require_religion_ind, chart_require_church_ind, emr_detail_override_ind, person_lookup_search_by "
        ' The list is assigned before the format override below, which counts positions within
        ' this list.
        matCache(9).sColumns = sCols
        ' Marks the ninth column of slot 9's list with Boolean format, within the format bound of
        ' 50 set earlier.
        matCache(9).aiFormat(9) = FormatTypes.Boolean
        ' Slot 19's list. The empty-string literals at positions 10 and 14, and the one further
        ' on, act as placeholders that keep later columns in place.
        sCols = "chrt_req_homeless_uds_ind, chrt_req_mig_wrkr_uds_ind, chrt_req_lang_bar_uds_ind, chrt_req_prim_cov_uds_ind, purch_svc_ind, "
        sCols = sCols & "claims_never_bundle_ind, disable_diag_break_ind, disp_contact_pref_ind, req_contact_pref_ind, '', mod_referring_ind, "
        sCols = sCols & "acct_source_bad_debt_ind, pat_pay_bad_debt_ind, '', pat_pay_desc_ind, sliding_fee_ins_ind, sliding_fee_zero_bal_ind, "
        sCols = sCols & "chart_require_ud1_ind, chart_require_ud2_ind, chart_require_ud3_ind, chart_require_ud4_ind, chart_require_ud5_ind, "
        sCols = sCols & "chart_require_ud6_ind, chart_require_ud7_ind, chart_require_ud8_ind, chart_require_ud9_ind, chart_require_ud10_ind, "
        sCols = sCols & "diag_code_num_code, risk_adjusted_diags_ind, enable_case_man_ind, cm_allow_pyr_edit_ind, advisor_ar_days_col, exclude_ssn_all_ind, "
        sCols = sCols & "def_docuscan_agent, report_first_qtr, suppress_voided_charges_ind, suppress_trans_activity_ind, intrf_no_show_ind, use_epm_for_emr_sched_src_ind, "
        ' Another empty-string placeholder ends this piece.
        sCols = sCols & "copy_appt_detail_ind, overwrite_epm_narrative_ind, free_text_reason_codes_ind, use_ovrd_close_dt_auto_adj_ind, pat_pay_budget_ind, '', "
        sCols = sCols & "chg_def_prev_place_of_svc_ind, chg_max_ext_amt_ind, chg_max_ext_amt, bal_adj_ind, sliding_fee_verify_ovr_ind, settled_moved_up_ind, "
        sCols = sCols & "relat_require_dob_ind, relat_require_sex_ind, disp_l4ssn_on_pl_ind, check_dupe_payer_ind, "
        sCols = sCols & "chrt_req_pb_hs_prcr_uds_ind, chrt_req_scl_hl_ctr_uds_ind, et_visa_ind, et_mastercard_ind, et_aexpress_ind, et_discover_ind, et_debit_ind, et_echk_ind, et_savehist_ind, et_merchant_id, et_regkey_id, "
        sCols = sCols & "chg_derive_pos_enc_fac_ind, external_id, EMPI_url, override_ent_EMPI_ind, remove_charge_diag_ind, chg_allow_aadj_amt_ovr_ind, dflt_ref_frm_appt_ind , dflt_case_pat_type_id,  "
        sCols = sCols & "export_stock_id, batch_groupings_ind, chrt_req_race_ind, chrt_req_ethnicity_ind, chrt_req_tribal_affil_uds_ind, chrt_req_blood_quantum_uds_ind, chrt_req_vet_status_uds_ind , "
        sCols = sCols & "chrt_req_comm_code_ind, enable_task_af_ind, report_practice_title_show,bh_billing_lib_id,non_coord_sim_lib_id, delete_refiled_paq_entry_ind, relat_req_address_ind, relat_req_city_ind, relat_req_state_ind, relat_req_zip_ind, show_same_day_encs_ind, "
        sCols = sCols & "cob_balance_warn_ind, display_pop_ind, et_part_credit_ind, pat_proc_act_lck_enc_ind, bill_enc_diags_ind, force_exist_payer_ind, chrt_req_head_household_ind "

        ' Slot 19 receives its list. It has no appended columns and no format overrides.
        matCache(19).sColumns = sCols


        ' Slot 22's list, the third practice_misc list. It restarts the builder with a plain
        ' assignment.
        sCols = "chrt_req_ihs_el_sts_uds_ind, chrt_req_trib_class_uds_ind, chrt_req_decendancy_uds_ind, chrt_req_fam_info_uds_ind, set_enc_dt_billable_dt_ind, confirm_ins_ind, "
        sCols = sCols & "emr_manual_charge_process_ind, ext_manual_charge_process_ind, chg_entry_enc_limit, enc_require_homeless_ind, slide_type, "
        sCols = sCols & "lg_rpt_bypass_ind, lg_rpt_bypass_floor, chart_require_pdp_ind, slide_less_than_min_ind, repos_hide_exp_ins_ind, payer_def_bad_debt_tran_code_ind, "
        sCols = sCols & "chart_require_ud11_ind, chart_require_ud12_ind, chart_require_ud13_ind, chart_require_ud14_ind, req_dob_sex_for_guarantor, era_settled_moved_up_ind, phonetic_search_ind, cc_process_ind, "
        sCols = sCols & "et_swipe_mid, et_non_swipe_mid, et_terminal_id, et_store_id, cc_vendor_id, rpt_tp_sec_rpt_menu_only_ind, incl_ics_annotations_ind, def_enc_in_progress_ind, suf_pre_fixes_ind,convert_in_progress_ind,enc_in_progress_ind,inprogress_budget_plan_ind, "
        sCols = sCols & "inprogress_enc_statements_ind, adv_patient_resp_code, recur_rental_billing_ind, allow_discounts_ind, eligref_send_sec_ter_ins_ind, allow_EHR_trigger_on_lock_ind, ndc_lib_id, include_pend_appr_ind, rpt_pref_loc_lim_prompt_ind, "
        sCols = sCols & "elig_ref_service_codes_1, elig_ref_service_codes_2, elig_ref_service_codes_3,birth_mothers_name_ind, redirect_report_srv_ind, redirect_report_srv_days, ac_audit_lib_id, def_convert_in_prog_ind, anes_modifiers_lib_id, enc_linkedto_fin_info, enc_linkedto_benefit_info, eligibility_profile_lib_id, claim_status_profile_lib_id "
        ' From here on each piece begins with a comma because the previous piece ends without one.
        sCols = sCols & ",req_num_of_pmt_ind "
        sCols = sCols & ",notification_pref_ind , def_notification_pref_ind "
        sCols = sCols & ",chrt_req_alt_phone_ind, chrt_req_cell_phone_ind, chrt_req_email_ind, chrt_req_sec_hm_phone_ind, chg_addtl_provider_ind, prevent_bad_debt_ind "
        sCols = sCols & ", cob_balance_allowed_ind, cob_balance_billed_ind, single_base_unit_enc_ind "
        ' Columns that PreferenceKeyID's members read by their place after those above (each member names its column).
        sCols = sCols & ", et_card_show_on_file_ind, et_visa_credit_ind, et_debit_credit_ind, et_mastercard_credit_ind, add_payers_to_person_ind, adj_fee_sched_obligation_ind, post_chg_locked_enc_ind, bad_debt_skip_new_trans_ind "
        sCols = sCols & ", bill_hold_days_uninsured, cm_ins_from_enc_ind, benefit_max_calc, checkin_lock_enc_ind, hold_posted_charges_ind, enforce_primary_payer_pmts_ind, unapp_post_as_payment_ind, facility_billing_ind "
        sCols = sCols & ", failed_enc_lock_event_day_ind, feature_sliding_fee_ind, locked_enc_chg_delete_ind, locked_enc_ins_chg_delete_ind, ins_estimate_ind, failed_enc_lock_event_ind, batch_mgmt_ind, post_eob_locked_enc_ind "
        sCols = sCols & ", bd_enc_sub_status_ind, bill_hold_uninsured_ind, void_chg_workflow_ind, void_emr_claim_data_ind "
        ' Slot 22 receives the base columns plus the appended ones.
        matCache(22).sColumns = sCols

        ' Slot 24's tax columns, written without spaces after the commas. That is valid in a
        ' column list.
        sCols = "apply_tx_by_line_ind,enable_tx_charges_ind,tax_rate_library_id,tx_exmpt_ind,tx_exmpt_lib_id,apply_tx_rx_status_ind,"
        sCols = sCols & "summarize_tx_by_line_ind,rollup_tx_on_corresp_ind,rollup_caption"
        ' Columns that PreferenceKeyID's members read by their place after those above (each member names its column).
        sCols = sCols & ", tx_pat_transfer_ind "
        ' Slot 24 receives the tax columns plus tx_pat_transfer_ind.
        matCache(24).sColumns = sCols

        ' Slot 10's list is built directly on its sColumns field instead of on sCols. The first
        ' line is a plain assignment and each later line re-reads and extends the field.
        matCache(10).sColumns = "def_note_editor, session_settings_ind, toolbar_captions_ind, "
        matCache(10).sColumns = matCache(10).sColumns & "enc_display, toolbar_tooltips_ind, "
        matCache(10).sColumns = matCache(10).sColumns & "toolbar_background, alerts_showcontinuous_ind, "
        matCache(10).sColumns = matCache(10).sColumns & "fee_ticket_preview_ind, fee_ticket_options_ind, "
        matCache(10).sColumns = matCache(10).sColumns & "appt_lookup_limit, acct_lookup_limit, "
        matCache(10).sColumns = matCache(10).sColumns & "claim_lookup_limit, elig_lookup_limit, "
        matCache(10).sColumns = matCache(10).sColumns & "payer_lookup_limit, people_lookup_limit, "
        matCache(10).sColumns = matCache(10).sColumns & "enc_lookup_limit, letters_lookup_limit, mapi_logon_ind, "
        matCache(10).sColumns = matCache(10).sColumns & "worklog_lookup_limit, advisor_logon_ind, advisor_change_practice_ind, "
        matCache(10).sColumns = matCache(10).sColumns & "tasks_forecolor, tasks_sort_col, tasks_sort_order, "
        matCache(10).sColumns = matCache(10).sColumns & "mail_default_outlook_ind, quick_index_id, use_barcode_ind, "
        ' The '' literal is position 30 of slot 10. It is counted when mapping format indices,
        ' which is why waitlist_lookup_limit is position 31 and batch_lookup_limit is 34.
        matCache(10).sColumns = matCache(10).sColumns & "preview_image_ind, tasks_refresh_worklog_ind, '', waitlist_lookup_limit, "
        matCache(10).sColumns = matCache(10).sColumns & "show_my_batches_ind, active_batch_first_ind, batch_lookup_limit,use_windows_printer_only_ind, cache_ud_data_ind, "
        matCache(10).sColumns = matCache(10).sColumns & "cache_patient_data_ind, suspend_app_sync_ind, default_doc_type_id, default_task_user_id, default_task_group_id,  "
        matCache(10).sColumns = matCache(10).sColumns & "default_today_for_task_ind, viewer_fit_to_value, annotation_font, annotation_color, annotation_font_size,  "
        matCache(10).sColumns = matCache(10).sColumns & "toolbar_annotation_1, toolbar_annotation_2, disable_signature_warning_ind, "
        matCache(10).sColumns = matCache(10).sColumns & "multiple_viewer_ind, ics_emr_template_id, default_todo_category_id, "
        matCache(10).sColumns = matCache(10).sColumns & "auto_post_scan_ind, eob_redact_normal_ind, "
        matCache(10).sColumns = matCache(10).sColumns & "expand_results_ind, default_print_annotations_ind, "
        matCache(10).sColumns = matCache(10).sColumns & "default_print_notes_ind, default_watermark_text_ind, "
        matCache(10).sColumns = matCache(10).sColumns & "use_pcp_on_chart_ind, retain_doctype_on_clear_ind, "
        matCache(10).sColumns = matCache(10).sColumns & "spool_each_page_ind, print_page_notes_ind, default_watermark_text, single_click_signature_ind, "
        matCache(10).sColumns = matCache(10).sColumns & "suspend_epm_emr_sync_ind, use_default_rendering_prov_ind,  single_patient_barcoding_ind, pad_mrn_barcode_ind, cache_ics_doc_types_ind, "
        matCache(10).sColumns = matCache(10).sColumns & " shw_act_rcl_ltrs_ind, user_merchant_id, user_regkey_id, disable_auto_batch_secure_ind, pt_lkup_crsr_MRN_ind,"
        matCache(10).sColumns = matCache(10).sColumns & "disable_annotation_save_ind, enable_blank_detect, blank_threshhold, lkup_crsr_start_fld, display_claim_img_ind, searchlist_refresh_ind, ics_signature_font, ics_signature_color, ics_signature_font_size, "
        matCache(10).sColumns = matCache(10).sColumns & "phonetic_search_ind, ics_new_search_ind, user_swipe_mid, user_non_swipe_mid, user_terminal_id, user_store_id, show_carve_out_batches_ind, def_dx_category_ind, icd_category_id,  enterprise_worklog_manager_ind, worklog_search_criteria_ind, "
        matCache(10).sColumns = matCache(10).sColumns & "ac_rpt_main_title, ac_show_prac_title_ind, ac_show_rpt_type_ind, ac_show_date_ind, ac_show_target_enc_info_ind "
        ' Format code 9, the same code used for slot 2's appointment increment, is applied here to
        ' positions 10 to 17. These are the appt, acct, claim, elig, payer, people, enc and
        ' letters lookup limits.
        matCache(10).aiFormat(10) = 9
        matCache(10).aiFormat(11) = 9
        matCache(10).aiFormat(12) = 9
        matCache(10).aiFormat(13) = 9
        matCache(10).aiFormat(14) = 9
        matCache(10).aiFormat(15) = 9
        matCache(10).aiFormat(16) = 9
        matCache(10).aiFormat(17) = 9
        ' Position 19 is worklog_lookup_limit.
        matCache(10).aiFormat(19) = 9
        ' Position 22 is tasks_forecolor.
        matCache(10).aiFormat(22) = 9
        ' Position 34 is batch_lookup_limit, counted with the '' placeholder at 30 included.
        matCache(10).aiFormat(34) = 9
        ' Position 46 is annotation_font_size, within this slot's format bound of 53.
        matCache(10).aiFormat(46) = 9


        ' Slot 21's display switches for the worklog manager.
        sCols = "financial_class_display_ind, appt_date_display_ind, primary_payer_display_ind, "
        sCols = sCols & "rendering_display_ind, referring_display_ind, location_display_ind, "
        sCols = sCols & "acct_bal_display_ind, enc_bal_display_ind, enc_ins_bal_display_ind, enc_pat_pay_display_ind, "
        sCols = sCols & "cob1_bal_display_ind, cob2_bal_display_ind, cob3_bal_display_ind "
        ' Columns that PreferenceKeyID's members read by their place after those above (each member names its column).
        sCols = sCols & ", sort_encounters_by, default_current_doc_type_ind "
        ' Slot 21 receives the display columns plus sort_encounters_by and
        ' default_current_doc_type_ind.
        matCache(21).sColumns = sCols

        ' Slot 15's whole list is a single literal. clinic_rate_site_ind appears in it twice, and
        ' each copy holds its own position.
        matCache(15).sColumns = "max_chart_notes_bytes, external_id_ind, external_id_description, provider_subgrouping1, provider_subgrouping2, NYHCRA_ind, clinic_rate_site_ind, ud_demo1, ud_demo2, ud_demo3, ud_demo4, require_ud_demo1_ind, require_ud_demo2_ind, require_ud_demo3_ind, require_ud_demo4_ind, require_ud_demo1_chart_ind, require_ud_demo2_chart_ind, require_ud_demo3_chart_ind, require_ud_demo4_chart_ind, practice_payers_ind, practice_providers_ind, practice_facility_ind, stored_proc_path, stored_proc_display, EMR_manual_charge_process_ind, save_chart_note_ind, archive_claim_files_ind, rvu1, rvu2, rvu3, rvu4, third_millenium_file_ind, archive_statements_ind, archive_era_files_ind, location_subgrouping1, location_subgrouping2, self_pay_description, ext_manual_charge_process_ind, payer_subgrouping1, payer_subgrouping2, archive_ack_files_ind, tasks_claim_edits_ind, tasks_bill_proc_ind, ics_impersonate_ind,ics_impersonate_user,ics_impersonate_domain,ics_impersonate_password,ics_enable_cat_ind, ics_max_search_results,ics_storage_path, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10, require_ud_demo5_ind, require_ud_demo6_ind, require_ud_demo7_ind, require_ud_demo8_ind, require_ud_demo9_ind, require_ud_demo10_ind, require_ud_demo5_chart_ind, require_ud_demo6_chart_ind, require_ud_demo7_chart_ind, require_ud_demo8_chart_ind, require_ud_demo9_chart_ind, require_ud_demo10_chart_ind, entity_ind, write_EPM_info_to_XML_ind, clinic_rate_site_ind, archive_277_files_ind,ics_remote_scanning_ind, ud_demographic1, ud_demographic2, ud_demographic3, ud_demographic4, require_ud_demographic1_ind, require_ud_demographic2_ind, require_ud_demographic3_ind, require_ud_demographic4_ind, enterprise_patient_alert_ind,compress_image_ind, uds_field_ind, intrf_reorder_charges_ind, req_homeless_uds_ind, req_mig_wrkr_uds_ind, req_lang_bar_uds_ind, req_prim_cov_uds_ind, location_mstr_caption, ics_chart_alert_ind, rvu5, rvu6, rvu7, rvu8,max_ocr_documents, lookup_ud_demo_nbr, ics_max_scanning_services, ics_max_dpi,enterprise_chart_ind, contract_subgrouping1, contract_subgrouping2, req_pub_hsng_pri_care_uds_ind, req_school_hlth_ctr_uds_ind, enterprise_pat_bal_alert_ind, multi_co_pay_ind,practice_quick_file_ind, external_id, EMPI_url, reason_code_subgrouping1, reason_code_subgrouping2, batch_groupings_ind, req_race_ind, req_ethnicity_ind, req_tribal_affiliation_uds_ind, req_blood_quantum_uds_ind, req_veteran_status_uds_ind, ics_printwatermark_ind, ics_watermark_text, ics_watermark_orientation, ics_watermark_fontsize, req_comm_code_ind, enterprise_case_ind, req_head_household_ind, req_ihs_el_sts_uds_ind, req_trib_class_uds_ind, req_decendancy_uds_ind, req_fam_info_uds_ind, ud_demo11, ud_demo12, ud_demo13, ud_demo14, require_ud_demo11_ind, require_ud_demo12_ind, require_ud_demo13_ind, require_ud_demo14_ind, ethnicity_show_general_ind, race_show_general_ind, ethnicity_show_UDS_ind, race_show_UDS_ind, require_ud_demo11_chart_ind, require_ud_demo12_chart_ind, require_ud_demo13_chart_ind, require_ud_demo14_chart_ind, cc_process_ind, cc_vendor_1_ind, cc_vendor_2_ind, cc_vendor_1_user_name, cc_vendor_1_pwd, cc_vendor_2_user_name, cc_vendor_2_pwd, cc_vendor_1_name, cc_vendor_2_name, adv_sim_mode_ind, defined_pricing1_name, defined_pricing2_name, pricing_region_selfpay_lib_id, pricing_region_lib_id, recur_rental_billing_ind, trans_batch_category_ind, trans_batch_category, task_subgrouping1, task_subgrouping2, diagnosis_subgrouping1, diagnosis_subgrouping2,birth_mothers_name_ind,ud_vendor_match1,ud_vendor_match2,ud_vendor_match3,ud_vendor_match4,ud_vendor_match5,ud_vendor_match6,ud_vendor_match7,ud_vendor_match8,ud_vendor_match9,ud_vendor_match10,def_lib_if_sIM_not_found_ind,req_eff_loc_pricing_reg_ind "
        ' Gives the first column of slot 15 the MultiLineChar format.
        matCache(15).aiFormat(1) = FormatTypes.MultiLineChar
        ' Index 119 is within the bound of 121 set for this slot's format array.
        matCache(15).aiFormat(119) = FormatTypes.Boolean

        ' Slot 11's list. It includes a literal null at position 21, after as_event_chains_ind.
        sCols = "as_update_minutes, as_start_tab, as_resources_per_screen, as_start_time,"
        sCols = sCols & "as_def_resources_ind, as_show_cat_events_ind, as_def_multiview_id,"
        sCols = sCols & "as_category_tooltips_ind, as_def_appt_lookup_interval, as_def_searchahead_appts,"
        sCols = sCols & "as_appointment_conf_ind, as_def_appt_status, as_kept_appts_ind, "
        sCols = sCols & "as_resources_first_ind, as_disp_chains_first_ind, as_appt_quick_book_ind, "
        sCols = sCols & "as_checked_out_appts_ind, as_preferred_resources_ind, "
        ' The null keeps as_mo_ind and the later weekday columns at fixed positions.
        sCols = sCols & "as_preferred_events_ind, as_event_chains_ind, null, as_mo_ind, as_tu_ind, "
        sCols = sCols & "as_we_ind, as_th_ind, as_fr_ind, as_sa_ind, as_su_ind, "
        sCols = sCols & "as_np_ind, as_nearest_location,as_default_distance_ind, as_def_end_time_interval, as_susp_apt_srch_frm_wl_ind, "
        sCols = sCols & "as_dis_res_int_multi_ind, as_appt_link_resched_ind, as_disp_wkflow_sts_clr_ind, as_disp_event_color_ind, as_refresh_lookup_ind "
        ' Columns that PreferenceKeyID's members read by their place after those above (each member names its column).
        sCols = sCols & ", as_job_detail_tos_ind "
        ' Slot 11 receives its list plus as_job_detail_tos_ind.
        matCache(11).sColumns = sCols

        ' Slot 20's tooltip switches. The '' literal at position 20 keeps pat_birth_date_ind and
        ' later columns in place.
        sCols = "appt_date_ind, appt_time_ind, appt_event_desc_ind, appt_event_duration_ind, appt_resources_ind, appt_details_ind, "
        sCols = sCols & "appt_user_defined_1_ind, appt_user_defined_2_ind, appt_confirmed_ind, appt_kept_ind, appt_rescheduled_hist_ind, "
        sCols = sCols & "appt_rendering_phys_ind, appt_referring_phys_ind, appt_created_by_ind, appt_modified_by_ind, acct_self_pay_balance_ind, "
        sCols = sCols & "authorization_required_ind, bad_debt_alert_ind, elig_process_status_ind, '', pat_birth_date_ind, "
        sCols = sCols & "pat_address_ind, pat_city_ind, pat_state_ind, pat_zip_ind , pat_home_phone_ind, pat_day_phone_ind, pat_alternate_phone_ind, "
        sCols = sCols & "pat_demo_client_def_1_ind, pat_demo_client_def_2_ind, pat_demo_client_def_3_ind, pat_demo_client_def_4_ind, pat_email_address_ind, "
        sCols = sCols & "pat_employer_ind, pat_status_ind, marital_status_ind, pat_primary_care_prov_ind, pat_primary_insurance_ind, pat_secondary_insurance_ind, "
        sCols = sCols & "pat_tertiary_insurance_ind, case_description_ind, pat_client_defined_1_ind, pat_client_defined_2_ind, pat_client_defined_3_ind, "
        sCols = sCols & "pat_client_defined_4_ind, pat_client_defined_5_ind, pat_client_defined_6_ind, pat_client_defined_7_ind, pat_client_defined_8_ind, "
        sCols = sCols & "pat_client_defined_9_ind, pat_client_defined_10_ind, uds_homeless_status_ind, uds_mig_worker_status_ind, uds_language_barrier_ind, "
        sCols = sCols & "uds_prim_med_coverage_ind, uds_family_size_ind, uds_income_ind, uds_fam_size_inc_vfy_dt_ind, uds_fam_size_inc_eff_dt_ind, "
        sCols = sCols & "uds_fam_size_inc_exp_dt_ind, template_category_ind, template_location_ind, preference_order, display_tooltip_delay, "
        sCols = sCols & "pat_chart_ud_1_ind, pat_chart_ud_2_ind, pat_chart_ud_3_ind, pat_chart_ud_4_ind, "
        sCols = sCols & "pat_chart_ud_5_ind, pat_chart_ud_6_ind, pat_chart_ud_7_ind, pat_chart_ud_8_ind, "
        sCols = sCols & "uds_pub_house_prim_care_ind, uds_schl_bsd_hlth_cent_ind, appt_user_defined_3_ind, appt_user_defined_4_ind, "
        sCols = sCols & "appt_user_defined_5_ind, appt_user_defined_6_ind, appt_user_defined_7_ind, appt_user_defined_8_ind, "
        sCols = sCols & "ihs_el_sts_uds_ind, trib_class_uds_ind, decendancy_uds_ind, workflow_status_ind, elig_ref_copay_ind ,pat_portal_enrlmnt_sts_ind "
        ' Slot 20 has no appended columns and no format overrides.
        matCache(20).sColumns = sCols

        ' Slot 12 is the first list slot (cache type 0). It takes table, columns, where and order
        ' in one block, and has no iBase or avProcessed.
        With matCache(12)
            .sTable = "tran_code_mstr"
            .sColumns = "description,type,source,tran_code_id,sign_type,allow_sign_override_ind,delete_ind,bad_debt_only_ind, discount_ind, in_progress_ind, contracted_payers_ind,not_payment_entry_ind, non_contracted_payers_ind, discount_app_none_ind, optical_transaction_ind "
            ' Setting sWhere to Nothing clears any earlier value, because ReDim does not touch
            ' scalar fields and a repeat call would otherwise keep the old clause.
            .sWhere = Nothing
            ' The Order by clause is stored as a full SQL fragment, keyword included.
            .sOrderBy = "Order by description"


            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            ' At 60, slot 12 has the smallest refresh increment in the method.
            .iTimerInc = 60
            .iCacheType = 0
            .iCacheID = PrefCacheID.mmCacheIDTranCodeMstr

            ' List slots get only the raw array and a two-element format array; the processed
            ' array is left as it was.
            ReDim .asRaw(1, 1)
            ReDim .aiFormat(1)
        End With


        ' Slot 13 lists two comma-joined tables and sets no sWhere here, so any join condition has
        ' to come from elsewhere, for example InitWhere.
        With matCache(13)
            .sTable = "provider_practice_mstr,provider_mstr"
            ' provider_id is qualified with provider_practice_mstr; an unqualified name that
            ' exists in both joined tables would be ambiguous.
            .sColumns = "description,provider_practice_mstr.provider_id"
            .sOrderBy = "Order by description"


            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 70
            .iCacheType = 0
            .iCacheID = PrefCacheID.mmCacheIDAttendingProviders

            ReDim .asRaw(1, 1)
            ReDim .aiFormat(1)
        End With
        ' Slot 18 repeats slot 13's table, columns, order, increment and cache ID exactly. Only
        ' its index differs.
        With matCache(18)
            .sTable = "provider_practice_mstr,provider_mstr"
            .sColumns = "description,provider_practice_mstr.provider_id"
            .sOrderBy = "Order by description"


            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 70
            .iCacheType = 0
            .iCacheID = PrefCacheID.mmCacheIDAttendingProviders

            ReDim .asRaw(1, 1)
            ReDim .aiFormat(1)
        End With


        ' Slot 14 uses the aliases lpx and l, so its columns, where and order must use those
        ' aliases too.
        With matCache(14)
            .sTable = "practice_location_xref lpx, location_mstr l "
            .sColumns = "l.location_name, l.location_id, l.place_of_service "
            ' The join condition links each practice location cross-reference row to its location
            ' master row.
            .sWhere = "where lpx.location_id = l.location_id"
            .sOrderBy = "Order by l.location_name"


            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 300
            .iCacheType = 0
            ' Slot 14 and slot 16 share mmCacheIDLocations.
            .iCacheID = PrefCacheID.mmCacheIDLocations

            ReDim .asRaw(1, 1)
            ReDim .aiFormat(1)
        End With

        ' Slot 17 joins three aliased tables without setting sWhere here.
        With matCache(17)

            .sTable = "location_mstr l, user_location_preferences ulp, practice_location_xref lpx "
            ' isnull(ulp.seq_nbr, 9999) gives locations with no user sequence the value 9999.
            ' l.zip is selected twice, as the fourth and ninth columns.
            .sColumns = "l.location_name, l.location_id, isnull(ulp.seq_nbr, 9999),l.zip,l.address_line_1,l.address_line_2,l.city,l.state,l.zip,l.country_id,l.phone,l.ud_directions,l.search_ahead_ind "
            ' The first sort key is column 3, the isnull expression. For example, West with seq 1,
            ' North with seq 2 and Alpha with none come back as West, North, Alpha, and ties are
            ' broken by location_name.
            .sOrderBy = "Order by 3, location_name"


            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 300
            .iCacheType = 0
            .iCacheID = PrefCacheID.mmCacheIDSchedulingLocations

            ReDim .asRaw(1, 1)
            ' This format array has indices 0 to 8, so the three overrides below fit within it and
            ' all other slots keep their default value.
            ReDim .aiFormat(8)
            ' Indices 5, 6 and 7 get the zip, phone and Boolean formats.
            .aiFormat(5) = FormatTypes.ZipCode
            .aiFormat(6) = FormatTypes.Phone
            .aiFormat(7) = FormatTypes.Boolean
        End With
        ' Slot 16 selects ulp.location_id qualified and orders by seq_nbr directly. Without the
        ' isnull used in slots 17 and 25, rows with no sequence follow the database's own NULL
        ' ordering instead of being pushed to 9999.
        With matCache(16)


            .sTable = "location_mstr l, user_location_preferences ulp, practice_location_xref lpx "
            .sColumns = "location_name, ulp.location_id, l.place_of_service "
            .sOrderBy = "Order by seq_nbr"


            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 300
            .iCacheType = 0
            .iCacheID = PrefCacheID.mmCacheIDLocations

            ReDim .asRaw(1, 1)
            ReDim .aiFormat(1)
        End With


        ' Slot 25 repeats slot 17's tables, columns, order, increment and formats. It differs only
        ' in its cache ID, mmCacheIDPreferredSchedulingLocations.
        With matCache(25)


            .sTable = "location_mstr l, user_location_preferences ulp, practice_location_xref lpx "
            .sColumns = "l.location_name, l.location_id, isnull(ulp.seq_nbr, 9999),l.zip,l.address_line_1,l.address_line_2,l.city,l.state,l.zip,l.country_id,l.phone,l.ud_directions,l.search_ahead_ind "
            .sOrderBy = "Order by 3, location_name"


            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .iTimerInc = 300
            .iCacheType = 0
            .iCacheID = PrefCacheID.mmCacheIDPreferredSchedulingLocations

            ReDim .asRaw(1, 1)
            ReDim .aiFormat(8)
            .aiFormat(5) = FormatTypes.ZipCode
            .aiFormat(6) = FormatTypes.Phone
            .aiFormat(7) = FormatTypes.Boolean
        End With

        ' Called last, after every slot from 1 to 25 has its tables and columns, so it sees the
        ' final configuration of all of them.
        InitWhere()
    End Sub
End Class
