-- The EPM's preference caches (267 MITAREXApp, read by 170's GetPracticePref, GetUserPref, GetASPref, ...): each
-- cache reads one row of its table for the practice or user, the columns that InitApp lists, in their plainest form
-- (flags char(1), ids varchar(36), the rest text). Tables and columns that earlier files make are not made again.
-- (as_tooltip_prefs is made by 440 with the appointment preferences.)

CREATE TABLE IF NOT EXISTS practice_budget (
    practice_id varchar(4),
    budget_letter_first_id varchar(36),
    budget_letter_normal_id varchar(36),
    budget_letter_final_id varchar(36),
    budget_min_month_pay varchar(255),
    budget_down_pay_reqd_ind char(1),
    budget_prelist varchar(255),
    budget_prelist_letter1_id varchar(36),
    budget_def_agency_id varchar(36),
    grace_period_days varchar(255),
    print_lead_days varchar(255),
    budget_def_type varchar(255),
    budget_min_percent_pay varchar(255),
    budget_min_interval varchar(255),
    budget_max_months varchar(255),
    budget_letter_ind char(1),
    budget_letter_defunct_id varchar(36),
    budget_letter_missed_id varchar(36),
    budget_letter_underpay_id varchar(36),
    budget_days_till_defunct varchar(255),
    budget_days_till_term varchar(255),
    budget_dunning_mstr_id varchar(36)
);

ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_refer_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_def_referring_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_user_defined_one varchar(255);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_user_defined_two varchar(255);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_bad_debt_notify_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_details_forward_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_def_increment varchar(255);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_conflict_appts_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_conflict_catgs_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_search_cat_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_def_remind_form_id varchar(36);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_print_remind_days varchar(255);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_track_cancel_reason_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_track_resched_reason_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_retain_appt_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_prompt_future_appts_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_prompt_cancel_appts_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_number_cancel_appts varchar(255);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_prompt_comanaged_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_prompt_recall_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_rendering_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_prompt_waitlist_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_search_defer_admin_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_checkin_future_appts_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_ssn_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_birth_date_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_day_phone_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_home_phone_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_primary_care_phys_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_allw_unlinked_pat_appts_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def1_name_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def1_name_alway_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def2_name2_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def2_name2_alwy_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_print_multi_fee_tickets_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_lock_appt_slot_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_referring_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_search_mult_loc_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_race_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_language_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_religion_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_church_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_homeless_uds_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_mig_wrkr_uds_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_lang_bar_uds_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_prim_cov_uds_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_nearest_location_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_rt_waitlist_processing_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_minimum_appt_lead_time varchar(255);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_med_nec_check_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_con_pref_link_appt_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_dis_rt_time_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_ud1_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_ud2_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_ud3_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_ud4_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_ud5_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_ud6_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_ud7_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_ud8_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_ud9_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_ud10_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_interval_override_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_gender_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_pb_hsg_pr_cr_uds_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_scl_hlth_ctr_uds_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_check_future_appt_days varchar(255);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_checkin_cancel_appts_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_def_rend_from_pcp_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_conflict_override_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_user_defined_3 varchar(255);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_user_defined_4 varchar(255);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_user_defined_5 varchar(255);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_user_defined_6 varchar(255);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_user_defined_7 varchar(255);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_user_defined_8 varchar(255);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def3_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def4_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def5_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def6_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def7_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def8_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def3_alway_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def4_alway_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def5_alway_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def6_alway_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def7_alway_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_usr_def8_alway_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_ethnicity_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_tribal_affil_uds_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_blood_quantum_uds_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_veteran_status_uds_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_comm_code_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_ihs_el_sts_uds_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_trib_class_uds_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_decendancy_uds_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_req_fam_info_uds_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_pdp_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_ud11_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_ud12_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_ud13_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_require_ud14_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_prompt_enc_auth_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_prompt_enc_auth_count varchar(255);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_prompt_unit_auth_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_prompt_unit_auth_count varchar(255);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_prompt_maxamt_auth_ind char(1);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS as_prompt_maxamt_auth_count varchar(255);

ALTER TABLE practice ADD COLUMN IF NOT EXISTS country_id varchar(36);

CREATE TABLE IF NOT EXISTS practice_forms (
    practice_id varchar(4),
    stmt_break_type varchar(255),
    stmt_min_amt_ind char(1),
    stmt_min_amt varchar(255),
    stmt_pat_only_ind char(1),
    stmt_update_dates_ind char(1),
    image_header_pos varchar(255),
    image_id varchar(36),
    stmt_aging_type varchar(255),
    invoice_min_amt_ind char(1),
    invoice_min_amt varchar(255),
    invoice_bill_status varchar(255),
    invoice_update_dates_ind char(1),
    print_credit_card_ind char(1),
    stmt_except_ind char(1),
    stmt_credit_bal_ind char(1),
    stmt_sort_order varchar(255),
    fee_ticket_udf_1 varchar(255),
    fee_ticket_udf_2 varchar(255),
    ins_force_stmt_ind char(1),
    stmt_hdr_offset1_top varchar(255),
    stmt_hdr_offset1_left varchar(255),
    stmt_hdr_offset2_top varchar(255),
    stmt_hdr_offset2_left varchar(255),
    stmt_hdr_offset3_top varchar(255),
    stmt_hdr_offset3_left varchar(255),
    stmt_print_credit_cards varchar(255),
    stmt_type varchar(255),
    stmt_gridline_ind char(1),
    multi_fee_tick_diags_ind char(1),
    latefee_perc_ind char(1),
    latefee_perc varchar(255),
    stmt_show_visit_nbr_ind char(1),
    stmt_exclude_last_payment_ind char(1),
    stmt_show_practice_phone_ind char(1),
    stmt_exclude_zerobal_enc_ind char(1),
    check_payable_ind char(1),
    address_ind char(1),
    remit_ind char(1),
    demand_ind char(1),
    show_amt_ind char(1),
    add_ind char(1),
    return_add_ind char(1),
    invoice_sort_order varchar(255),
    stmt_exclude_void_charge_ind char(1),
    invoice_gridline_ind char(1),
    stmt_days_between_existing varchar(255),
    stmt_days_between_new varchar(255),
    fee_ticket_udf_3 varchar(255),
    fee_ticket_udf_3_name varchar(255),
    use_event_img_ind char(1),
    show_same_day_events_ind char(1),
    stmt_remit_phone_ind char(1),
    stmt_prefix_prac_ind char(1),
    fee_ticket_hide_ssn_ind char(1),
    fee_ticket_hide_footer_ind char(1),
    stmt_outsource_ind char(1),
    stmt_force_update_date_ind char(1),
    stmt_count_min_dol_amt varchar(255),
    stmt_count_min_perc_amt varchar(255),
    appt_fee_ticket_details varchar(255),
    enc_fee_ticket_details varchar(255),
    stmt_order_by_name_ind char(1),
    stmt_edi_upload_ind char(1),
    stmt_edi_acct_id varchar(36),
    stmt_edi_username varchar(255),
    stmt_edi_practice_id varchar(36),
    stmt_edi_password varchar(255),
    stmt_show_full_name_ind char(1),
    last_enc_diags_ind char(1),
    stmt_min_to_amt varchar(255),
    stmt_suppress_ssn_ind char(1)
);

CREATE TABLE IF NOT EXISTS practice_ud (
    practice_id varchar(4),
    ud_enc1 varchar(255),
    ud_enc2 varchar(255),
    ud_enc3 varchar(255),
    ud_enc4 varchar(255),
    ud_clinical1 varchar(255),
    ud_clinical2 varchar(255),
    ud_clinical3 varchar(255),
    ud_clinical4 varchar(255),
    ud_chart1 varchar(255),
    ud_chart2 varchar(255),
    ud_chart3 varchar(255),
    ud_chart4 varchar(255),
    ud_practice_payer1 varchar(255),
    ud_enc5 varchar(255),
    ud_enc6 varchar(255),
    ud_enc7 varchar(255),
    ud_enc8 varchar(255),
    ud_enc9 varchar(255),
    ud_enc10 varchar(255),
    ud_enc11 varchar(255),
    ud_enc12 varchar(255),
    ud_enc13 varchar(255),
    ud_enc14 varchar(255),
    ud_enc15 varchar(255),
    ud_enc16 varchar(255),
    ud_charge_physcap varchar(255),
    ud_chart1_req_ind char(1),
    ud_chart2_req_ind char(1),
    ud_chart3_req_ind char(1),
    ud_chart4_req_ind char(1),
    ud_enc17 varchar(255),
    ud_enc18 varchar(255),
    ud_enc19 varchar(255),
    ud_enc20 varchar(255),
    ud_enc21 varchar(255),
    ud_enc22 varchar(255),
    ud_enc23 varchar(255),
    ud_enc24 varchar(255),
    ud_enc25 varchar(255),
    ud_enc26 varchar(255),
    ud_enc27 varchar(255),
    ud_enc28 varchar(255),
    ud_enc29 varchar(255),
    ud_enc30 varchar(255),
    ud_enc31 varchar(255),
    ud_enc32 varchar(255),
    ud_enc33 varchar(255),
    ud_enc34 varchar(255),
    ud_enc35 varchar(255),
    ud_enc36 varchar(255),
    ud_enc37 varchar(255),
    ud_enc38 varchar(255),
    ud_enc39 varchar(255),
    ud_enc40 varchar(255),
    ud_enc41 varchar(255),
    ud_enc42 varchar(255),
    ud_enc43 varchar(255),
    ud_enc44 varchar(255),
    ud_enc45 varchar(255),
    ud_enc46 varchar(255),
    ud_enc47 varchar(255),
    ud_enc48 varchar(255),
    ud_enc49 varchar(255),
    ud_enc50 varchar(255),
    ud_enc51 varchar(255),
    ud_enc52 varchar(255),
    ud_enc53 varchar(255),
    ud_enc54 varchar(255),
    ud_billing_collections1 varchar(255),
    ud_billing_collections2 varchar(255),
    ud_billing_collections3 varchar(255),
    ud_billing_collections4 varchar(255),
    ud_pat_prov1 varchar(255),
    ud_pat_prov2 varchar(255),
    ud_pat_prov3 varchar(255),
    ud_pat_prov4 varchar(255),
    ud_pat_prov5 varchar(255),
    ud_pat_prov6 varchar(255),
    ud_pat_prov7 varchar(255),
    ud_pat_prov8 varchar(255),
    ud_pat_prov9 varchar(255),
    ud_pat_prov10 varchar(255),
    ud_pat_prov11 varchar(255),
    ud_pat_prov12 varchar(255),
    ud_chart5 varchar(255),
    ud_chart6 varchar(255),
    ud_chart7 varchar(255),
    ud_chart8 varchar(255),
    ud_chart5_req_ind char(1),
    ud_chart6_req_ind char(1),
    ud_chart7_req_ind char(1),
    ud_chart8_req_ind char(1)
);

CREATE TABLE IF NOT EXISTS practice_alerts (
    practice_id varchar(4),
    alerts_paccount_ind char(1),
    alerts_pchart_ind char(1),
    alerts_penc_ind char(1),
    alerts_psysexpired_ind char(1),
    alerts_psyscoman_ind char(1),
    alerts_aaccount_ind char(1),
    alerts_arespchart_ind char(1),
    alerts_arespvisit_ind char(1),
    alerts_asysbaddebt_ind char(1),
    alerts_mcscheduling_ind char(1),
    alerts_mcchargeentry_ind char(1),
    alerts_showcontinuous_ind char(1),
    alerts_ptask_ind char(1),
    alerts_atask_ind char(1),
    alerts_refschedsysalerts_ind char(1),
    alerts_psyspendingcharges_ind char(1),
    alerts_aunapppmts_ind char(1),
    alerts_vunapppmts_ind char(1),
    alerts_payercheckin_ind char(1),
    alerts_payercheckout_ind char(1),
    alerts_outsource_ind char(1),
    alerts_pappt_ind char(1),
    alerts_pat_balance_ind char(1),
    alerts_open_cases_ind char(1)
);

CREATE TABLE IF NOT EXISTS practice_tasks (
    practice_id varchar(4),
    require_subject_ind char(1),
    require_details_ind char(1),
    require_status_ind char(1),
    require_priority_ind char(1),
    require_assigned_ind char(1),
    require_comp_date_ind char(1),
    require_comp_reason_ind char(1),
    require_comp_by_ind char(1),
    default_comp_by_ind char(1),
    default_comp_date_ind char(1),
    require_start_date_ind char(1),
    no_past_comp_date_ind char(1),
    no_modification_comp_date_ind char(1),
    no_modification_comp_user_ind char(1),
    skip_claim_edit_task_ind char(1),
    require_follow_up_date_ind char(1),
    require_expiration_date_ind char(1),
    require_sub_group1_ind char(1),
    require_sub_group2_ind char(1)
);

CREATE TABLE IF NOT EXISTS practice_defaults (
    practice_id varchar(4),
    def_pay_acct varchar(255),
    def_adj_acct varchar(255),
    def_vis2acct_debit varchar(255),
    def_vis2acct_credit varchar(255),
    def_app_enc_credit_tran varchar(255),
    def_app_enc_debit_tran varchar(255),
    def_app_acct_credit_tran varchar(255),
    def_app_acct_debit_tran varchar(255),
    def_pay_tran varchar(255),
    def_adj_tran varchar(255),
    def_pat_type varchar(255),
    def_item_bill_msg varchar(255),
    def_item_bill_info varchar(255),
    def_guar_self_ind char(1),
    def_assign_benefits_ind char(1),
    def_release_of_info varchar(255),
    def_area_code varchar(255),
    def_req_mr_nbr varchar(255),
    def_void_charge_tran varchar(255),
    def_stmt_body varchar(255),
    def_enc_details_ind char(1),
    def_enc_ins_ind char(1),
    def_enc_diags_ind char(1),
    def_spread_type varchar(255),
    def_stmt_msg varchar(255),
    def_prac_start_time varchar(255),
    def_prac_end_time varchar(255),
    def_enc_prompt_rendering_ind char(1),
    def_city_search_ind char(1),
    def_enc_prompt_referring_ind char(1),
    def_spread_type_third_party varchar(255),
    def_pat_type_req_ind char(1),
    def_billable_ind char(1),
    def_clinical_ind char(1),
    def_optical_ind char(1),
    def_shw_ln_itms_pmt_ent_ind char(1),
    utilize_credit_as_pay_ind char(1),
    def_excl_expired_pat_ind char(1),
    def_pat_pay_tran varchar(255),
    def_visa_tran varchar(255),
    def_mastercard_tran varchar(255),
    def_aexpress_tran varchar(255),
    def_discover_tran varchar(255),
    def_debit_tran varchar(255),
    def_echk_tran varchar(255),
    def_brilelix_pay_tran varchar(255),
    def_optik_pay_tran varchar(255),
    def_contract_amt_ind char(1),
    def_transaction_notes_ind char(1),
    def_item_billbottom_ind char(1)
);

ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS remit_to varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS print_lead_days varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS bad_debt_credit varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS bad_debt_debit varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS text_header_pos varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS diagnosis_code_lib_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS grace_period_days varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS assign_benefits_msg varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS sim_carryover_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS batch_group_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS claim_print_lib_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enc_require_super_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS item_bill_mod_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS sim_carryover_eff_date varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enc_admitting_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enc_consult1_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enc_consult2_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS sim_view_component_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS ss_dup_chk_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS lbs_dup_chk_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS auto_asgn_resp_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS auto_item_bill_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS logout_minutes varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS allow_future_chg_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS report_line_wrapping_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS export_delim varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS export_text_qual varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS bill_hold_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS bill_hold_days varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS ub_typeofbill_pos1 varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS ub_typeofbill_pos2 varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS ub_typeofbill_pos3 varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS mod_rendering_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS item_bill_mode varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS mrkt_plan_reqd_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enc_require_refer_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enc_require_rendering_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS superbill_body_image_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chg_midlevel_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chg_midlevelsource_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chg_ref_provider_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS dunning_mstr_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enc_supervisor_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS ssn_allow_alphanum_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chg_primary_diag_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS prac_level_ins_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS elig_ref_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS def_referring_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS external_mpi_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS patient_reason_code_lib_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS payer_reason_code_lib_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chg_flag_for_rebill_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enc_req_facility_always_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS min_override_closing_date varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chg_batchinfo_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS sup_zerobal_item_bill_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS af_zero_bal_transentry_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS ub_admission_source varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enc_require_facility_id_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS patient_status_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS custom_statusbar_text varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chg_void_with_trans_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS supp_zero_claims_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS patient_status_require_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS reason_code_onthefly_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS reason_patient_adj_trans varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS reason_payer_adj_trans varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS claim_edit_library_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_ssn_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_birth_date_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_day_phone_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_home_phone_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_pcp_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS exclude_ssn varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS medical_necessity_state varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enc_payer_copay_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS minimize_seconds varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS pwd_prompt_restore_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS dental_fields_displayed_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enc_ref_free_text_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chg_ref_free_text_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS mammo_logic_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS allow_multi_surfaces_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS fqhc_enc_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS show_selfpay_bill_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS bulk_rebill_prompt_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS outsource_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_race_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_language_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_religion_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_church_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS emr_detail_override_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS person_lookup_search_by varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_homeless_uds_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_mig_wrkr_uds_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_lang_bar_uds_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_prim_cov_uds_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS purch_svc_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS claims_never_bundle_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS disable_diag_break_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS disp_contact_pref_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS req_contact_pref_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS mod_referring_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS acct_source_bad_debt_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS pat_pay_bad_debt_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS pat_pay_desc_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS sliding_fee_ins_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS sliding_fee_zero_bal_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_ud1_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_ud2_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_ud3_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_ud4_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_ud5_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_ud6_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_ud7_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_ud8_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_ud9_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_ud10_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS diag_code_num_code varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS risk_adjusted_diags_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enable_case_man_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS cm_allow_pyr_edit_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS advisor_ar_days_col varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS exclude_ssn_all_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS def_docuscan_agent varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS report_first_qtr varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS suppress_voided_charges_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS suppress_trans_activity_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS intrf_no_show_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS use_epm_for_emr_sched_src_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS copy_appt_detail_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS overwrite_epm_narrative_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS free_text_reason_codes_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS use_ovrd_close_dt_auto_adj_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS pat_pay_budget_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chg_def_prev_place_of_svc_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chg_max_ext_amt_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chg_max_ext_amt varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS bal_adj_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS sliding_fee_verify_ovr_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS settled_moved_up_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS relat_require_dob_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS relat_require_sex_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS disp_l4ssn_on_pl_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS check_dupe_payer_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_pb_hs_prcr_uds_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_scl_hl_ctr_uds_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS et_visa_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS et_mastercard_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS et_aexpress_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS et_discover_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS et_debit_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS et_echk_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS et_savehist_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS et_merchant_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS et_regkey_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS external_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS empi_url varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS remove_charge_diag_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chg_allow_aadj_amt_ovr_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS dflt_ref_frm_appt_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS dflt_case_pat_type_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS export_stock_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS batch_groupings_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_ethnicity_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_tribal_affil_uds_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_blood_quantum_uds_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_vet_status_uds_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_comm_code_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enable_task_af_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS report_practice_title_show varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS bh_billing_lib_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS non_coord_sim_lib_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS delete_refiled_paq_entry_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS relat_req_address_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS relat_req_city_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS relat_req_state_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS relat_req_zip_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS show_same_day_encs_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS cob_balance_warn_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS display_pop_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS et_part_credit_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS bill_enc_diags_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS force_exist_payer_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_head_household_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_ihs_el_sts_uds_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_trib_class_uds_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_decendancy_uds_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_fam_info_uds_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS set_enc_dt_billable_dt_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS confirm_ins_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS emr_manual_charge_process_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS ext_manual_charge_process_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chg_entry_enc_limit varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enc_require_homeless_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS slide_type varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS lg_rpt_bypass_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS lg_rpt_bypass_floor varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_pdp_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS slide_less_than_min_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS repos_hide_exp_ins_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS payer_def_bad_debt_tran_code_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_ud11_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_ud12_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_ud13_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chart_require_ud14_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS req_dob_sex_for_guarantor varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS era_settled_moved_up_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS phonetic_search_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS cc_process_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS et_swipe_mid varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS et_non_swipe_mid varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS et_terminal_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS et_store_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS rpt_tp_sec_rpt_menu_only_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS incl_ics_annotations_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS def_enc_in_progress_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS suf_pre_fixes_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enc_in_progress_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS inprogress_budget_plan_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS inprogress_enc_statements_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS adv_patient_resp_code varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS recur_rental_billing_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS allow_discounts_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS eligref_send_sec_ter_ins_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS allow_ehr_trigger_on_lock_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS ndc_lib_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS include_pend_appr_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS rpt_pref_loc_lim_prompt_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS elig_ref_service_codes_1 varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS elig_ref_service_codes_2 varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS elig_ref_service_codes_3 varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS birth_mothers_name_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS redirect_report_srv_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS redirect_report_srv_days varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS ac_audit_lib_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS def_convert_in_prog_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS anes_modifiers_lib_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enc_linkedto_fin_info varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enc_linkedto_benefit_info varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS eligibility_profile_lib_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS claim_status_profile_lib_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS req_num_of_pmt_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS notification_pref_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS def_notification_pref_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_alt_phone_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_cell_phone_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_email_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chrt_req_sec_hm_phone_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chg_addtl_provider_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS prevent_bad_debt_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS cob_balance_allowed_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS cob_balance_billed_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS single_base_unit_enc_ind char(1);

ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS use_pcp_on_chart_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS shw_act_rcl_ltrs_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS pt_lkup_crsr_mrn_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS enable_blank_detect varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS blank_threshhold varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS show_carve_out_batches_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS enterprise_worklog_manager_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS worklog_search_criteria_ind char(1);

