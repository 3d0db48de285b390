' Members of the practice preferences form that its other files call and none holds: its database
' steps (SQL, by the mode constants of frmPracticePrefs.vb), written from the loads and saves of the
' form's own code and the columns that 267's practice caches select (the prescription module page's,
' 33 and 34, those that the medication manager reads); the FQHC associations' (28), whose columns no
' file gives, says so. The letter filter
' the letter combos use is written from its caller.
Imports GalraNo.Shared.Letters

Partial Friend Class frmPracticePrefs

    ' The load's three steps, by the mode numbers its comments give.
    Private Enum SingleQueryEnum
        qSQLSetPrefChargePreview = 16
        qSQLSetPrefMedNecPeriod = 17
        qSQLPenPeopleProviders = 40
    End Enum

    ''' <summary>
    ''' The letters offered in the letter preference combos: those not deleted (delete_ind 'N' or
    ''' empty), as the letter repository's full list keeps them; GetByLetterType returns both.
    ''' </summary>
    Private Function LetterFilter(ByVal oLetter As Letter) As Boolean
        Return oLetter.DeleteIndicator = "N" OrElse String.IsNullOrEmpty(oLetter.DeleteIndicator)
    End Function

    ' The general page's practice_misc columns (and the electronic billing page's, which no tab
    ' switch loads either): load step 16 reads them into these controls, save step 15 writes them
    ' back. Slot n of the controls goes with column n.
    Private Const GeneralMiscColumns As String = "req_dob_sex_for_guarantor, custom_statusbar_text, medical_necessity_state, " _
        & "logout_minutes, minimize_seconds, exclude_ssn, exclude_ssn_all_ind, bal_adj_ind, check_dupe_payer_ind, " _
        & "force_exist_payer_ind, disp_l4ssn_on_pl_ind, disp_contact_pref_ind, cm_allow_pyr_edit_ind, enable_case_man_ind, " _
        & "ssn_allow_alphanum_ind, outsource_ind, pwd_prompt_restore_ind, batch_group_ind, elig_ref_ind, auto_close_ind, " _
        & "lbs_dup_chk_ind, ss_dup_chk_ind, suf_pre_fixes_ind, eligref_send_sec_ter_ins_ind, " _
        & "ub_typeofbill_pos1, ub_typeofbill_pos2, ub_typeofbill_pos3, ub_admission_source, bill_enc_diags_ind"

    Private Function GeneralMiscControls() As Object()
        Return New Object() {Nothing, chkRequireDobSexForGuar, txtCustomStatusBarText, cboMedNecState,
            spnData(mmSpinLogout), spnData(mmSpinMinimize), txtExcludeSSN, chkExcludeSSNAll, chkBalAdj, chkDupePayer,
            chkForceExistingPayer, chkDispLst4SSNChrs, chkDispContactPref, chkCaseManAllowPayerEdit, chkEnableCaseMan,
            chkSSNAllowAlphaNum, chkOutsource, chkPWDMinSession, chkBatchGroups, chkEligRef, chkAutoClosing,
            chkLBSDup, chkSSNDup, chkSuffPrefixes, chkEligSecTer,
            cboFacilityType, cboBillClassification, txtBillFrequency, cboSourceAdmission, chkBillEncDiags}
    End Function

    ' The code lists of the combos among them, by slot.
    Private Sub SetGeneralCodeLists()
        mcTrans.CodeListFile(3) = "CT:state"
        mcTrans.CodeListFile(25) = "CT:ub92_facility_type"
        mcTrans.CodeListFile(26) = "CT:ub92_bill_class"
        mcTrans.CodeListFile(28) = "CT:source_of_admission"
    End Sub

    Private Const GeneralDefaultsColumns As String = "def_area_code, def_excl_expired_pat_ind, def_city_search_ind"

    Private Function GeneralDefaultsControls() As Object()
        Return New Object() {Nothing, txtDefAreaCode, chkDefaultExpiredPatients, chkCitySearchInd}
    End Function

    ' The statements page's columns as LoadStateInfo reads them (practice_defaults, practice_forms
    ' and practice_misc), for its save step 4.
    Private Const StmtDefaultsColumns As String = "def_stmt_info, def_stmt_msg, def_stmt_body"
    Private Const StmtFormsColumns As String = "stmt_min_amt, stmt_aging_type, stmt_except_ind, stmt_credit_bal_ind, ins_force_stmt_ind, " _
        & "stmt_gridline_ind, stmt_show_visit_nbr_ind, stmt_exclude_last_payment_ind, stmt_show_practice_phone_ind, " _
        & "stmt_exclude_zerobal_enc_ind, stmt_exclude_void_charge_ind, stmt_days_between_existing, stmt_days_between_new, " _
        & "stmt_remit_phone_ind, stmt_prefix_prac_ind, stmt_outsource_ind, stmt_force_update_date_ind, stmt_count_min_dol_amt, " _
        & "stmt_count_min_perc_amt, stmt_order_by_name_ind, stmt_edi_upload_ind, stmt_show_full_name_ind, stmt_min_to_amt, stmt_suppress_ssn_ind"
    Private Const StmtFormsVarColumns As String = "stmt_break_type, stmt_min_amt_ind, stmt_pat_only_ind, stmt_update_dates_ind, stmt_sort_order, stmt_type"
    Private Const StmtMiscColumns As String = "dunning_mstr_id, remit_to"

    ''' <summary>
    ''' Reads one practice table's columns into the controls (slot n for column n) for the practice,
    ''' with the combos' code lists of asCodeLists (slot n) loaded first.
    ''' </summary>
    Private Function LoadPracticeRow(ByVal sTable As String, ByVal sColumns As String, ByVal oControls() As Object, Optional ByVal asCodeLists() As String = Nothing) As Short
        Dim i As Integer
        If asCodeLists IsNot Nothing Then
            With mcTrans
                .Init()
                .Trans = "select"
                .Table = sTable
                .Columns = sColumns
                For i = 1 To UBound(asCodeLists)
                    If Not String.IsNullOrEmpty(asCodeLists(i)) Then .CodeListFile(i) = asCodeLists(i)
                Next i
            End With
            gcMisc.Process(gcOdbc.DBSetMaxLengths(oControls, mcTrans, Nothing))
        End If
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = sTable
            .Columns = sColumns
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
        End With
        Return gcMisc.Process(gcOdbc.DBTransSingle(oControls, mcTrans, Nothing))
    End Function

    ' Taxes page (33), loaded with the general page and saved by step 37.
    Private Const TaxColumns As String = "apply_tx_by_line_ind, enable_tx_charges_ind, tx_exmpt_ind, apply_tx_rx_status_ind, " _
        & "summarize_tx_by_line_ind, rollup_tx_on_corresp_ind, rollup_caption"

    Private Function TaxControls() As Object()
        Return New Object() {Nothing, chkApplyTaxByLine, chkEnbTaxCharges, chkEnbTxEx, chkRxStatus,
            chkSumTaxByLine, chkRollUpTax, txtRollCaption}
    End Function

    ' Prescription module page (31): the practice_misc flags that the medication manager's practice
    ' preferences read (GetPracticeMiscPreferences), loaded by step 34 and saved by step 33.
    Private Const RxMiscColumns As String = "use_simple_sig_ind, sig_override_ind, erx_sub_generic_for_brand_ind, " _
        & "allow_multi_erx_destinations, allow_prescribing_delegates, display_pdr_brief, enable_patient_savings"

    Private Function RxMiscControls() As Object()
        Return New Object() {Nothing, cboUseStandardSigs, cboUseSigOverride, cboSendGenericName,
            cboAllowMultiDestination, cboAllowPrescribingDelegates, cboDisplayPdrBrief, cboEnablePatientSavings}
    End Function

    ' EFTs page (17): loaded by step 24; no step of its own saves it, so the every-save step 15
    ' does once it is loaded.
    Private Const EftMiscColumns As String = "pat_pay_bad_debt_ind, pat_pay_budget_ind, pat_pay_desc_ind"

    Private Function EftMiscControls() As Object()
        Return New Object() {Nothing, chkPatPayBadDebt, chkPatPayBudget, chkPatPayDesc}
    End Function

    ' e-Rx page (29): the EDI login, loaded with the general page and saved by step 30.
    Private Const EdiFormsColumns As String = "stmt_edi_acct_id, stmt_edi_username, stmt_edi_practice_id, stmt_edi_password"

    Private Function EdiFormsControls() As Object()
        Return New Object() {Nothing, txtEDIAccount, txtEDIUsername, txtEDIPracticeID, txtEDIPassword}
    End Function

    ''' <summary>
    ''' The flags of a requirements grid's rows iFirst to iLast, header rows aiSkip left out, 1-based:
    ''' "Y" where the flag cell (column 2) shows a picture, as the grids' loads set them.
    ''' </summary>
    Private Function GridFlags(ByVal oSpread As GalraNo.Epm.Components.UI.MITAREXSpread, ByVal iFirst As Integer, ByVal iLast As Integer, ByVal ParamArray aiSkip() As Integer) As String()
        Dim asFlags As New List(Of String)
        Dim iRow As Integer
        asFlags.Add(Nothing)
        With oSpread
            For iRow = iFirst To iLast
                If Array.IndexOf(aiSkip, iRow) < 0 Then
                    .Col = 2
                    .Row = iRow
                    asFlags.Add(If(.TypePictPicture Is Nothing, "N", "Y"))
                End If
            Next iRow
            .Row = -1
            .Col = -1
        End With
        Return asFlags.ToArray()
    End Function

    ' The appointment requirements grid (scheduling page 2), rows 2 to 45 but header row 4, as
    ' MMLoadASRequire reads them.
    Private Const ASRequireFlagColumns As String = "as_require_refer_ind, as_require_rendering_ind, " _
        & "as_require_birth_date_ind, as_require_day_phone_ind, as_require_home_phone_ind, as_req_primary_care_phys_ind, " _
        & "as_require_pdp_ind, as_require_ssn_ind, as_req_con_pref_link_appt_ind, as_req_gender_ind, " _
        & "as_req_race_ind, as_require_language_ind, as_require_religion_ind, as_require_church_ind, " _
        & "as_req_homeless_uds_ind, as_req_mig_wrkr_uds_ind, as_req_lang_bar_uds_ind, as_req_prim_cov_uds_ind, as_req_pb_hsg_pr_cr_uds_ind, " _
        & "as_req_scl_hlth_ctr_uds_ind, as_req_ethnicity_ind, as_req_tribal_affil_uds_ind, as_req_blood_quantum_uds_ind, " _
        & "as_require_ud1_ind, as_require_ud2_ind, as_require_ud3_ind, as_require_ud4_ind, as_require_ud5_ind, as_require_ud6_ind, " _
        & "as_require_ud7_ind, as_require_ud8_ind, as_require_ud9_ind, as_require_ud10_ind, as_require_ud11_ind, as_require_ud12_ind, " _
        & "as_require_ud13_ind, as_require_ud14_ind, as_req_comm_code_ind, as_req_ihs_el_sts_uds_ind, " _
        & "as_req_trib_class_uds_ind, as_req_decendancy_uds_ind, as_req_fam_info_uds_ind, as_req_veteran_status_uds_ind"

    ' The chart requirements grid (patient information page 1), rows 2 to 46, as MMLoadChartRequire
    ' reads them.
    Private Const ChartRequireFlagColumns As String = "chart_require_birth_date_ind, chart_require_day_phone_ind, chart_require_home_phone_ind, " _
        & "chrt_req_alt_phone_ind, chrt_req_sec_hm_phone_ind, chrt_req_email_ind, chrt_req_cell_phone_ind, chart_require_pcp_ind, " _
        & "chart_require_pdp_ind, chart_require_ssn_ind, req_contact_pref_ind, chrt_req_race_ind, chart_require_language_ind, " _
        & "chart_require_religion_ind, chart_require_church_ind, chrt_req_homeless_uds_ind, chrt_req_mig_wrkr_uds_ind, " _
        & "chrt_req_lang_bar_uds_ind, chrt_req_prim_cov_uds_ind, chrt_req_pb_hs_prcr_uds_ind, chrt_req_scl_hl_ctr_uds_ind, " _
        & "chrt_req_ethnicity_ind, chrt_req_tribal_affil_uds_ind, chrt_req_blood_quantum_uds_ind, " _
        & "chart_require_ud1_ind, chart_require_ud2_ind, chart_require_ud3_ind, chart_require_ud4_ind, chart_require_ud5_ind, " _
        & "chart_require_ud6_ind, chart_require_ud7_ind, chart_require_ud8_ind, chart_require_ud9_ind, chart_require_ud10_ind, " _
        & "chart_require_ud11_ind, chart_require_ud12_ind, chart_require_ud13_ind, chart_require_ud14_ind, chrt_req_comm_code_ind, " _
        & "chrt_req_head_household_ind, chrt_req_ihs_el_sts_uds_ind, chrt_req_trib_class_uds_ind, chrt_req_decendancy_uds_ind, " _
        & "chrt_req_fam_info_uds_ind, chrt_req_vet_status_uds_ind"

    ' Accounting page (8): the default transaction codes.
    Private Const AcctDefaultsColumns As String = "def_pay_tran, def_adj_tran, def_pay_acct, def_adj_acct, def_brilelix_pay_tran, def_optik_pay_tran, " _
        & "def_app_enc_credit_tran, def_app_enc_debit_tran, def_app_acct_credit_tran, def_app_acct_debit_tran, def_vis2acct_debit, def_vis2acct_credit, def_void_charge_tran"

    Private Function AcctDefaultsControls() As Object()
        Return New Object() {Nothing, cboSelfPayment, cboSelfAdjust, cboAccountPayment, cboAccountAdjust, cboBrileLixPayTran, cboOptikPayTran,
            cboAppVisCr, cboAppVisDeb, cboAppAcctCr, cboAppAcctDeb, cboVis2Acct_debit, cboVis2Acct_credit, cboVoidChargeAdjust}
    End Function

    ' Inkjet stock page (7): the remittance options and the header offsets.
    Private Const InkjetFormsColumns As String = "check_payable_ind, address_ind, remit_ind, demand_ind, show_amt_ind, add_ind, return_add_ind, " _
        & "stmt_hdr_offset1_top, stmt_hdr_offset1_left, stmt_hdr_offset2_top, stmt_hdr_offset2_left, stmt_hdr_offset3_top, stmt_hdr_offset3_left"

    Private Function InkjetFormsControls() As Object()
        Return New Object() {Nothing, chkCheckPayable, chkAddress, chkRemit, chkDemand, chkShowAmt, chkDefAdd, chkDefReturnAdd,
            spnData(mmSpinFormsCheckTop), spnData(mmSpinFormsCheckLeft), spnData(mmSpinFormsAddTop), spnData(mmSpinFormsAddLeft), spnData(mmSpinFormsRemitTop), spnData(mmSpinFormsRemitLeft)}
    End Function

    ' Reports page (9).
    Private Const ReportsMiscColumns As String = "def_docuscan_agent, report_line_wrapping_ind, report_practice_title_show, lg_rpt_bypass_ind, " _
        & "lg_rpt_bypass_floor, rpt_tp_sec_rpt_menu_only_ind, rpt_pref_loc_lim_prompt_ind"

    Private Function ReportsMiscControls() As Object()
        Return New Object() {Nothing, txtDocuScanAgent, chkRepLineWrap, chkRepPracTitleDefault, chkLgRptBypass,
            txtLgRptBypassFloor, chkRptTypeSec, chkRptPrefLimitPrompt}
    End Function

    ' Alerts page (12): the appointment and authorization prompts.
    Private Const AlertsAsColumns As String = "as_prompt_future_appts_ind, as_prompt_recall_ind, as_prompt_waitlist_ind, as_prompt_cancel_appts_ind, " _
        & "as_number_cancel_appts, as_prompt_enc_auth_ind, as_prompt_enc_auth_count, as_prompt_unit_auth_ind, as_prompt_unit_auth_count, " _
        & "as_prompt_maxamt_auth_ind, as_prompt_maxamt_auth_count"

    Private Function AlertsAsControls() As Object()
        Return New Object() {Nothing, chkFutureAppts, chkRecallPlan, chkWaitList, chkCancelAppts,
            spnData(11), ChkEncAuthind, spnEncCount, ChkUnitAuthind, spnUnitCount,
            ChkMaxAmtind, txtAuthMaxAmt}
    End Function

    ''' <summary>
    ''' Writes one practice table's columns from the controls (slot n for column n) and the
    ''' VarColumns from asVars (1-based): an update of the practice's row, or an insert of it when
    ''' the practice has none.
    ''' </summary>
    Private Function SavePracticeRow(ByVal sTable As String, ByVal sColumns As String, ByVal oControls() As Object, Optional ByVal sVarColumns As String = "", Optional ByVal asVars() As String = Nothing) As Short
        Dim iRet As Short
        Dim i As Integer
        With mcTrans
            .Init()
            .Trans = "update"
            .Table = sTable
            .Columns = sColumns
            If sVarColumns <> "" Then
                .VarColumns = sVarColumns
                For i = 1 To UBound(asVars)
                    .Vars(i) = asVars(i)
                Next i
            End If
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
        End With
        iRet = gcMisc.Process(gcOdbc.DBTransSingle(oControls, mcTrans, Nothing))
        If mcTrans.Rows = 0 Then
            With mcTrans
                .Init()
                .Trans = "insert"
                .Table = sTable
                .Columns = sColumns
                .VarColumns = "practice_id" & If(sVarColumns <> "", ", " & sVarColumns, "")
                .Vars(1) = gcMisc.PracticeID
                If sVarColumns <> "" Then
                    For i = 1 To UBound(asVars)
                        .Vars(i + 1) = asVars(i)
                    Next i
                End If
            End With
            iRet = gcMisc.Process(gcOdbc.DBTransSingle(oControls, mcTrans, Nothing))
        End If
        Return iRet
    End Function

    ''' <summary>
    ''' The form's database steps, by mode: the loads that the form's load and tab switch call and
    ''' the saves that OK calls for each dirty page (and 15 and 29 on every save).
    ''' </summary>
    Private Sub SQL(ByVal iMode As Integer)
        Dim iRet As Short
        Dim sWhere As String = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"

        Select Case iMode
            Case 2, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 23, 24, 26, 27, 29, 30, 31, 32, 33, 34, 35, 36, 37, 38, 39, 40, 41
            Case Else
                Throw New NotSupportedException("The practice preferences' database step " & iMode & " (SQL) is not in the part's files.")
        End Select

        ' What the steps put into the controls is no change of the user's (as LoadBudgetInfo keeps it).
        Dim bWasLoading As Boolean = mbLoading
        mbLoading = True

        On Error GoTo LocalError

        Select Case iMode
            Case mmSQLSaveBudgetInfo
                ' Budget plans page (6): what LoadBudgetInfo reads, written back.
                SavePracticeRow("practice_budget", "budget_min_month_pay, print_lead_days, grace_period_days, budget_min_percent_pay, budget_max_months, " _
                        & "budget_days_till_defunct, budget_days_till_term, budget_dunning_mstr_id, budget_def_agency_id",
                    New Object() {Nothing, txtMinPay, spnData(mmSpinBudgetLead), spnData(mmSpinBudgetGrace), txtPercentOfSelfPay, spnData(mmSpinBudgetMaxMon), spnData(mmSpinBudgetDefunct), spnData(mmSpinBudgetTerminate),
                        cboBudgetDunning, cboBudgetAgency},
                    "budget_def_type, budget_min_interval, budget_letter_ind",
                    New String() {Nothing, If(cboBudgetTypeDefault.SelectedIndex = 1, "N", "P"),
                        If(cboBudgetCycle.ListIndex >= 0 AndAlso cboBudgetCycle.ListIndex <= 6, New String() {"7D", "10D", "12D", "15D", "20D", "25D", "30D"}(cboBudgetCycle.ListIndex), ""),
                        If(optBudget1.Checked, "Y", "N")})
                mabTabDirty(mmTabBudget) = False

            Case mmSQLSaveStateInfo
                ' Statements page: what LoadStateInfo reads, written back.
                SavePracticeRow("practice_defaults", StmtDefaultsColumns, New Object() {Nothing, txtStateUD1, txtStateUD2, txtStateUD3})
                txtStmtCountPercent.Text = Replace(txtStmtCountPercent.Text, "%", "")
                SavePracticeRow("practice_forms", StmtFormsColumns,
                    New Object() {Nothing, txtMinAmt, cboStmtAging, chkState(6), chkState(5), chkForceStmtInd,
                        chkState(8), chkShowVisitNumber, chkShowLastStatement, chkShowPhoneNumber,
                        chkExcludeZeroEncounter, chkVoidCharge, spnData(mmSpinStmtDaysBetExist), spnData(mmSpinStmtDaysBetNew),
                        chkStmtRemitPhone, chkPrefixPrac, chkState(2), chkState(1), txtStmtCountDollar,
                        txtStmtCountPercent, chkState(10), chkState(11), chkState(12), txtMaxAmt, chkSuppressSSN},
                    StmtFormsVarColumns,
                    New String() {Nothing, If(optBreak(1).Checked, "P", ""),
                        If(chkState(0).CheckState = CheckState.Unchecked, "N", "Y"),
                        If(optBal(1).Checked, "N", "Y"),
                        If(chkState(3).CheckState = CheckState.Unchecked, "N", "Y"),
                        CStr(cboSort.ListIndex),
                        If(chkState(7).CheckState = CheckState.Checked, "B", "")})
                txtStmtCountPercent.Text = txtStmtCountPercent.Text & "%"
                SavePracticeRow("practice_misc", StmtMiscColumns, New Object() {Nothing, cboDngMsgMstr, cboPrintOne})
                mabTabDirty(mmTabState) = False

            Case mmSQLLoadBillInfo
                ' Item billing page (5).
                LoadPracticeRow("practice_misc", "auto_item_bill_ind, sup_zerobal_item_bill_ind", New Object() {Nothing, chkAutoItemBill, chkSupZeroItmBill})
                LoadPracticeRow("practice_defaults", "def_item_bill_msg, def_item_bill_info", New Object() {Nothing, txtItemBillUD1, txtItemBillUD2})
                mabTabLoaded(5) = True

            Case mmSQLSaveBillInfo
                SavePracticeRow("practice_misc", "auto_item_bill_ind, sup_zerobal_item_bill_ind", New Object() {Nothing, chkAutoItemBill, chkSupZeroItmBill})
                SavePracticeRow("practice_defaults", "def_item_bill_msg, def_item_bill_info", New Object() {Nothing, txtItemBillUD1, txtItemBillUD2})
                mabTabDirty(mmTabBill) = False

            Case mmSQLLoadTransInfo
                ' Accounting page (8): the transaction code lists (those that LoadUtilizeCreditTransCodes
                ' does not set take every code), then the practice's codes.
                Dim asLists(13) As String
                For iRet = 1 To 13
                    asLists(iRet) = "mfTCM1,A,P"
                Next iRet
                LoadPracticeRow("practice_defaults", AcctDefaultsColumns, AcctDefaultsControls(), asLists)
                LoadUtilizeCreditTransCodes()
                LoadPracticeRow("practice_defaults", AcctDefaultsColumns, AcctDefaultsControls())
                LoadPracticeRow("practice_misc", "bad_debt_credit, bad_debt_debit", New Object() {Nothing, cboBadDebt(0), cboBadDebt(1)}, New String() {Nothing, "mfTCM1,A,P", "mfTCM1,A,P"})
                mabTabLoaded(8) = True

            Case mmSQLSaveTransInfo
                SavePracticeRow("practice_defaults", AcctDefaultsColumns, AcctDefaultsControls())
                SavePracticeRow("practice_misc", "bad_debt_credit, bad_debt_debit", New Object() {Nothing, cboBadDebt(0), cboBadDebt(1)})
                mabTabDirty(mmTabTranCodes) = False

            Case mmSQLLoadInvInfo
                ' Invoices page (4): the minimum amount.
                LoadPracticeRow("practice_forms", "invoice_min_amt_ind, invoice_min_amt", New Object() {Nothing, chkInvoice(0), txtMinInvAmt})
                mabTabLoaded(4) = True

            Case mmSQLSaveInvInfo
                SavePracticeRow("practice_forms", "invoice_min_amt_ind, invoice_min_amt", New Object() {Nothing, chkInvoice(0), txtMinInvAmt})
                mabTabDirty(mmTabInvoice) = False

            Case mmSQLLoadFormsInfo
                ' Inkjet stock page (7).
                LoadPracticeRow("practice_forms", InkjetFormsColumns, InkjetFormsControls())
                LoadPracticeRow("practice_misc", "export_stock_id", New Object() {Nothing, txtStockId})
                mabTabLoaded(7) = True

            Case mmSQLSaveFormsInfo
                SavePracticeRow("practice_forms", InkjetFormsColumns, InkjetFormsControls())
                SavePracticeRow("practice_misc", "export_stock_id", New Object() {Nothing, txtStockId})
                mabTabDirty(mmTabForms) = False

            Case mmSQLLoadReportInfo
                ' Reports page (9).
                LoadPracticeRow("practice_misc", ReportsMiscColumns, ReportsMiscControls())
                mabTabLoaded(9) = True

            Case mmSQLSaveReportInfo
                SavePracticeRow("practice_misc", ReportsMiscColumns, ReportsMiscControls())
                mabTabDirty(mmTabReport) = False

            Case mmSQLUpdate
                ' General and electronic billing pages: saved.
                SavePracticeRow("practice_misc", GeneralMiscColumns, GeneralMiscControls())
                SavePracticeRow("practice_defaults", GeneralDefaultsColumns, GeneralDefaultsControls())
                SavePracticeRow("practice_ud", "ud_practice_payer1", New Object() {Nothing, txtPayerU1})
                MMAdvisorMsg(False)
                If mabTabLoaded(17) Then
                    SavePracticeRow("practice_misc", EftMiscColumns, EftMiscControls())
                    SavePracticeRow("practice_defaults", "def_pat_pay_tran", New Object() {Nothing, cboPatPayTransCode})
                End If
                mabTabDirty(mmTabGeneral) = False
                mabTabDirty(mmTabClaims) = False

            Case mmSQLLoad
                ' General and electronic billing pages: their combos' code lists, then their values.
                moTrans = GeneralMiscControls()
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "practice_misc"
                    .Columns = GeneralMiscColumns
                    .Where = sWhere
                End With
                SetGeneralCodeLists()
                iRet = gcMisc.Process(gcOdbc.DBSetMaxLengths(moTrans, mcTrans, Nothing))
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "practice_misc"
                    .Columns = GeneralMiscColumns
                    .Where = sWhere
                End With
                iRet = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
                moTrans = GeneralDefaultsControls()
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "practice_defaults"
                    .Columns = GeneralDefaultsColumns
                    .Where = sWhere
                End With
                iRet = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
                moTrans = New Object() {Nothing, txtPayerU1}
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "practice_ud"
                    .Columns = "ud_practice_payer1"
                    .Where = sWhere
                End With
                iRet = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
                LoadPracticeRow("practice_tax", TaxColumns, TaxControls())
                LoadPracticeRow("practice_forms", EdiFormsColumns, EdiFormsControls())
                MMLoadVisitUDSpread()
                MMLoadPatientProviderUDSpread()
                mabTabLoaded(0) = True
                mabTabLoaded(20) = True
                mabTabLoaded(33) = True
                mabTabLoaded(29) = True

            Case mmSQLSelect
                ' The medical necessity advisor message of the general page (saved by step 15).
                MMAdvisorMsg(True)

            Case mmSQLLoadAlertsInfo
                ' Alerts page (12): the appointment and authorization prompts.
                LoadPracticeRow("practice_as", AlertsAsColumns, AlertsAsControls())
                mabTabLoaded(12) = True

            Case mmSQLSaveAlertsInfo
                SavePracticeRow("practice_as", AlertsAsColumns, AlertsAsControls())
                mabTabDirty(mmTabAlerts) = False

            Case mmSQLLoadDataInfo
                ' Fee ticket page (13): the assignment of benefits message, the third user defined
                ' field's name and the last encounter's diagnoses.
                LoadPracticeRow("practice_misc", "assign_benefits_msg", New Object() {Nothing, txtAssignment})
                LoadPracticeRow("practice_forms", "fee_ticket_udf_3_name, last_enc_diags_ind", New Object() {Nothing, txtFeeTicketUser3Name, chkLastEncDiags})
                mabTabLoaded(13) = True

            Case mmSQLSaveDataInfo
                SavePracticeRow("practice_misc", "assign_benefits_msg", New Object() {Nothing, txtAssignment})
                SavePracticeRow("practice_forms", "fee_ticket_udf_3_name, last_enc_diags_ind", New Object() {Nothing, txtFeeTicketUser3Name, chkLastEncDiags})
                mabTabDirty(mmTabData) = False

            Case mmSQLSaveTasksInfo
                ' Tasks page (14): MMLoadTasks' grid rows (2 to 11, 13 to 20 and 22, a flag set where
                ' the cell shows a picture) and the default approval profile, written back.
                Dim asTasks(19) As String
                Dim iTaskRow As Integer
                Dim iTaskCol As Integer = 0
                With sprTasks
                    For iTaskRow = 2 To 22
                        If iTaskRow <> 12 AndAlso iTaskRow <> 21 Then
                            iTaskCol += 1
                            .Col = 2
                            .Row = iTaskRow
                            asTasks(iTaskCol) = If(.TypePictPicture Is Nothing, "N", "Y")
                        End If
                    Next iTaskRow
                    .Row = -1
                    .Col = -1
                End With
                SavePracticeRow("practice_tasks", "account_profile_id", New Object() {Nothing, cboApprovalProfile},
                    "require_subject_ind, require_details_ind, require_status_ind, require_priority_ind, require_assigned_ind, require_start_date_ind, " _
                    & "require_follow_up_date_ind, require_expiration_date_ind, require_sub_group1_ind, require_sub_group2_ind, " _
                    & "require_comp_by_ind, require_comp_date_ind, require_comp_reason_ind, default_comp_by_ind, default_comp_date_ind, " _
                    & "no_past_comp_date_ind, no_modification_comp_date_ind, no_modification_comp_user_ind, skip_claim_edit_task_ind",
                    asTasks)
                mabTabDirty(mmTabTasks) = False

            Case mmSQLLoadERAInfo
                ' EFTs page (17).
                LoadPracticeRow("practice_misc", EftMiscColumns, EftMiscControls())
                LoadPracticeRow("practice_defaults", "def_pat_pay_tran", New Object() {Nothing, cboPatPayTransCode}, New String() {Nothing, "mfTCM1,A,P"})
                mabTabLoaded(17) = True

            Case mmSQLSaveASRequireInfo
                ' Scheduling page (2): the appointment requirements grid.
                SavePracticeRow("practice_as", "", New Object() {Nothing}, ASRequireFlagColumns, GridFlags(sprASRequire, 2, 45, 4))
                mabTabDirty(mmTabApptSched) = False

            Case mmSQLSaveChartRequireInfo
                ' Patient information page (1): the chart requirements grid.
                SavePracticeRow("practice_misc", "", New Object() {Nothing}, ChartRequireFlagColumns, GridFlags(sprChartRequire, 2, 46))
                mabTabDirty(mmTabChart) = False

            Case mmSQLSaveRelationRequireInfo
                ' The general page's relationship requirements (MMLoadRelationRequire's rows 2 to 7):
                ' a checked row is one whose flag cell shows a picture.
                Dim asRelat(6) As String
                Dim iRow As Integer
                With sprRelationReq
                    For iRow = 2 To 7
                        .Col = 2
                        .Row = iRow
                        asRelat(iRow - 1) = If(.TypePictPicture Is Nothing, "N", "Y")
                    Next iRow
                    .Row = -1
                    .Col = -1
                End With
                With mcTrans
                    .Init()
                    .Trans = "update"
                    .Table = "practice_misc"
                    .VarColumns = "relat_req_address_ind, relat_req_city_ind, relat_req_state_ind, relat_req_zip_ind, relat_require_dob_ind, relat_require_sex_ind"
                    For iRow = 1 To 6
                        .Vars(iRow) = asRelat(iRow)
                    Next iRow
                    .Where = sWhere
                End With
                ReDim moTrans(0)
                iRet = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))

            Case mmSQLSaveEDIInfo
                ' e-Rx page (29): the EDI login.
                SavePracticeRow("practice_forms", EdiFormsColumns, EdiFormsControls())
                mabTabDirty(mmTabGalraNoEDI) = False

            Case mmSQLSaveEMRInfo
                ' EHR page (30): the practice's encounter flags.
                SavePracticeRow("practice_misc", "set_enc_dt_billable_dt_ind, pat_proc_act_lck_enc_ind", New Object() {Nothing, chkSetEncTSBillableDate, chkAllowActLckEnc})
                mabTabDirty(mmTabEMR) = False

            Case mmSQLLoadEMRInfo
                ' EHR page (30): the title bar and application look choices, then the practice's
                ' encounter flags.
                LoadTitleBarChoices()
                LoadApplicationLookChoices()
                LoadPracticeRow("practice_misc", "set_enc_dt_billable_dt_ind, pat_proc_act_lck_enc_ind", New Object() {Nothing, chkSetEncTSBillableDate, chkAllowActLckEnc})
                mabTabLoaded(30) = True

            Case mmSQLSaveMedicationInfo
                ' Prescription module page (31).
                SavePracticeRow("practice_misc", RxMiscColumns, RxMiscControls())
                mabTabDirty(mmTabMedications) = False

            Case mmSQLLoadMedicationInfo
                LoadPracticeRow("practice_misc", RxMiscColumns, RxMiscControls())
                mabTabLoaded(31) = True

            Case mmSQLLoadOrderModuleInfo
                ' Order management page (32): its lists that no other step fills.
                LoadSelectedPerformingEntities()
                LoadPracticeFavoriteTests()
                LoadGroupToNotify()
                LoadAutoReleaseOption()
                mabTabLoaded(32) = True

            Case mmSQLSaveOrderModuleInfo
                ' Order management page (32): the report system's default reports (the list's
                ' columns 1 and 2, report name and system) with the default printer, replaced for
                ' the system that msDeleteID names, or else the selected one.
                Dim sSystemId As String = msDeleteID
                Dim iReport As Integer
                If String.IsNullOrEmpty(sSystemId) AndAlso cboOMReportSystem.ListIndex >= 0 Then sSystemId = CStr(cboOMReportSystem.ItemData(cboOMReportSystem.ListIndex))
                If Not String.IsNullOrEmpty(sSystemId) Then
                    With mcTrans
                        .Init()
                        .Trans = "delete"
                        .Table = "lab_reports"
                        .Where = sWhere & " and system_id = '" & Replace(sSystemId, "'", "''") & "'"
                    End With
                    ReDim moTrans(0)
                    iRet = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
                    For iReport = 0 To mclstDefaultReports.ListCount - 1
                        With mcTrans
                            .Init()
                            .Trans = "insert"
                            .Table = "lab_reports"
                            .VarColumns = "practice_id, system_id, report_name, printer_id"
                            .Vars(1) = gcMisc.PracticeID
                            .Vars(2) = mclstDefaultReports.CellText(iReport, 2)
                            .Vars(3) = mclstDefaultReports.CellText(iReport, 1)
                            .Vars(4) = If(cboOMDefaultPrinter.ListIndex >= 0, CStr(cboOMDefaultPrinter.ItemData(cboOMDefaultPrinter.ListIndex)), "")
                        End With
                        iRet = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
                    Next iReport
                End If
                msDeleteID = Nothing

            Case mmSQLSaveTaxInfo
                ' Taxes page (33).
                SavePracticeRow("practice_tax", TaxColumns, TaxControls())
                mabTabDirty(mmTabTax) = False

            Case mmSQLSaveResourcesInfo
                ' Resources page (36).
                SaveResourcesInfo()
                mabTabDirty(mmTabResources) = False

            Case mmSQLLoadResourcesInfo
                LoadResourcesInfo()
                mabTabLoaded(36) = True

            Case mmSQLLoadRHIOs
                ' The practice's health information exchanges (external systems), as the enterprise
                ' preferences list the enterprise's.
                With mcTrans
                    .Init()
                    .Trans = "SELECT "
                    .Table = " external_system_pract P WITH(NOLOCK), external_system S WITH(NOLOCK)"
                    .Columns = " P.practice_id, S.external_system_name, P.external_system_id, P.default_content_generator, P.mpi_preferred_ind, P.mpi_ind, P.export_preferred_ind, P.export_ind, P.import_ind "
                    .Where = " WHERE P.external_system_id = S.external_system_id AND P.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
                    .OrderBy = " ORDER BY S.external_system_name "
                End With
                iRet = gcMisc.Process(gcOdbc.DBTransMulti(mclstMultipleRHIOs, mcTrans, miNumCols, mlNumRows))

            Case mmSQLSaveRHIOs
                ' External interface page (22): the exchanges are replaced wholesale, one row per list
                ' entry; columns 9 to 14 show the six flags (a blank picture is 'N').
                Dim bTrans() As MITAREXTransTSType
                Dim iCtr As Integer
                Dim nRHIOs As Integer
                ReDim bTrans(1)
                bTrans(1) = New MITAREXTransTSType
                bTrans(1).Sql = " DELETE external_system_pract WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
                iRet = gcMisc.Process(gcOdbc.DBExecManyTS(bTrans))
                iCtr = 0
                ReDim bTrans(iCtr)
                For nRHIOs = 0 To mclstMultipleRHIOs.ListCount - 1
                    iCtr = iCtr + 1
                    ReDim Preserve bTrans(iCtr)
                    bTrans(iCtr) = New MITAREXTransTSType
                    With bTrans(iCtr)
                        .Init()
                        .Sql = "INSERT INTO external_system_pract (practice_id, external_system_id, default_content_generator, mpi_preferred_ind, mpi_ind, export_preferred_ind, export_ind, import_ind) " _
                        & "VALUES ('" & Replace(gcMisc.PracticeID, "'", "''") _
                        & "', '" & Replace(mclstMultipleRHIOs.TextMatrix(nRHIOs, 2, Nothing), "'", "''") _
                        & "', '" & IIf(TypeOf mclstMultipleRHIOs.CellPicture(nRHIOs, 9, Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage, "N", "Y") _
                        & "', '" & IIf(TypeOf mclstMultipleRHIOs.CellPicture(nRHIOs, 10, Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage, "N", "Y") _
                        & "', '" & IIf(TypeOf mclstMultipleRHIOs.CellPicture(nRHIOs, 11, Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage, "N", "Y") _
                        & "', '" & IIf(TypeOf mclstMultipleRHIOs.CellPicture(nRHIOs, 12, Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage, "N", "Y") _
                        & "', '" & IIf(TypeOf mclstMultipleRHIOs.CellPicture(nRHIOs, 13, Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage, "N", "Y") _
                        & "', '" & IIf(TypeOf mclstMultipleRHIOs.CellPicture(nRHIOs, 14, Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage, "N", "Y") _
                        & "' )"
                    End With
                Next
                If iCtr > 0 Then iRet = gcMisc.Process(gcOdbc.DBExecManyTS(bTrans))
                mabTabDirty(mmTabExternal) = False
        End Select

MMExit:
        moTrans = Nothing
        mbLoading = bWasLoading
        Exit Sub
LocalError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SQL " & iMode)
        Resume MMExit
    End Sub

End Class
