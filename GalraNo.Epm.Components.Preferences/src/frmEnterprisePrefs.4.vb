' Moves the form's enterprise preferences, storage location and external system settings between
' its controls and the database, with one Sub that picks its work from the SQLCalls value it is
' given. Each database call follows the same pattern: mcTrans is reset with Init and given a
' statement type, table, column lists and a where clause, then the shared moTrans array is filled
' with controls and passed to a gcOdbc routine whose status goes through gcMisc.Process. The
' position of a control in moTrans matches the position of a name in Columns, and mcTrans.Vars
' matches VarColumns the same way, so the two lists must be edited together. The load cases fill
' the controls and adjust what is visible. The save cases write the preference row in several
' passes, reset some practice level flags, and rebuild the enterprise's external system rows. Any
' runtime error is reported through gcMisc.MMErrorMsg, and the rest of that case is skipped.
Imports GalraNo.Shared.Licensing
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Base
Imports GalraNo.EPM.Components
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc.TransTypeFormat
Imports GalraNo.Epm.Components.CCowMisc
Partial Friend Class frmEnterprisePrefs
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Runs one database task for the form, chosen by eCall. It reads from and writes to the form's
    ''' controls, mcTrans, moTrans and the dirty flags mbEnterpriseChartDirty, mbBatchGroupingsDirty
    ''' and mbCCProcessingChkDirty. Every statement is limited to gcMisc.EnterpriseID. Within that
    ''' value, each single quote is doubled before it goes into the SQL text, so an ID such as A'B
    ''' is sent as 'A''B'.
    ''' </summary>
    Private Sub SQL(ByRef eCall As SQLCalls)

        ' Batch of raw SQL or stored procedure calls for gcOdbc.DBExecManyTS. It is sized 0 to 1,
        ' and only slot 1 is ever filled, following the 1-based use of the other arrays here.
        Dim b() As MITAREXTransTSType
        ReDim b(1)
        ' lRet receives each gcMisc.Process result. ii, j and ix are loop and slot counters for
        ' the spread reads. nRHIOs is reused both as a list counter when the combo items are built
        ' and as the grid row index when external systems are saved.
        Dim lRet As Short, ii As Short, j As Short, nRHIOs As Short
        Dim ix As Short
        Dim oTrans() As Object
        ' Receives cell contents from the spread GetText and GetCellValue calls before they are
        ' trimmed and copied into mcTrans.Vars.
        Dim v As Object = Nothing

        'L O C A L
        On Error GoTo LocalError

        'M O D I F Y
        Select Case eCall
            ' Saves the storage path into the storage row described as 'Enterprise Storage',
            ' updating it if it exists and inserting it if it does not.
            Case SQLCalls.eExecute
                ' Makes the path end with a backslash before it is stored, so "D:\Images" is saved
                ' as "D:\Images\". The textbox is updated too, so the user sees the value that was
                ' saved.
                If txtStoragePath.Text.EndsWith("\") = False Then txtStoragePath.Text = txtStoragePath.Text + "\" : txtStoragePath.Refresh()
                With mcTrans
                    .Init()
                    .Trans = "update"
                    .Table = "storage"
                    .Columns = "connection_info"
                    ' connection_info comes from the control in moTrans(1), while storage_type is
                    ' a literal passed through Vars(1).
                    .VarColumns = "storage_type"
                    moTrans(1) = txtStoragePath
                    .Vars(1) = "FILE"
                    .Signature = SignatureFormat.sfDefault
                    .Where = "where description =  '" & "Enterprise Storage" & "'"
                End With
                ' Tries the update first. mcTrans.Rows, read next, tells whether any storage row
                ' matched the description.
                lRet = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))

                ' No matching row means the storage entry has never been created, so one is
                ' inserted with a new GUID key and the same description that the update's where
                ' clause looks for. Later saves then take the update path.
                If mcTrans.Rows = 0 Then
                    With mcTrans
                        .Init()
                        .Trans = "insert"
                        .Table = "storage"
                        .Columns = "connection_info"
                        ' The seven VarColumns pair in order with Vars(1) through Vars(7). The
                        ' storage_id gets a GUID, the description is fixed so the update above can
                        ' find it, and the type is FILE with the three flags set to N.
                        .VarColumns = "storage_id, description, storage_type, delete_ind, note, import_ind, use_impersonation_ind"
                        moTrans(1) = txtStoragePath
                        .Vars(1) = gcOdbc.CreateGUID
                        .Vars(2) = "Enterprise Storage"
                        .Vars(3) = "FILE"
                        .Vars(4) = "N"
                        .Vars(5) = "Auto Created By File Maint."
                        .Vars(6) = "N"
                        .Vars(7) = "N"
                        .Signature = SignatureFormat.sfNone
                    End With
                    lRet = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))
                End If
            ' Loads the external systems linked to this enterprise into lstRHIOs. Each row joins
            ' external_system_ent to external_system by external_system_id to get the system name,
            ' and the rows are sorted by that name.
            Case SQLCalls.eGetRHIOList
                With mcTrans
                    .Init()
                    .Trans = "SELECT "
                    .Table = " external_system_ent E WITH(NOLOCK), external_system S WITH(NOLOCK)"
                    .Columns = " E.enterprise_id, S.external_system_name, E.external_system_id, E.default_content_generator, E.mpi_preferred_ind, E.mpi_ind, E.export_preferred_ind, E.export_ind, E.import_ind "
                    .Where = " WHERE E.external_system_id = S.external_system_id AND E.enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
                    .OrderBy = " ORDER BY S.external_system_name "
                End With
                ' DBTransMulti fills the list directly from the select and reports the shape of
                ' the result through miNumCols and mlNumRows.
                lRet = gcMisc.Process(gcOdbc.DBTransMulti(lstRHIOs, mcTrans, miNumCols, mlNumRows))
                'Get the EMPI URL from the DB
                GetEMPI_url()

            ' Uses the full preference column list only to pair controls with columns.
            ' DBSetMaxLengths is handed these pairs instead of a read, and the case then sets
            ' license based visibility and builds the fixed combo lists.
            Case SQLCalls.eGetPrefs
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "enterprise_prefs"
                    .Columns = "ud_demo1, ud_demo2, ud_demo3, ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10"
                    ' Column order here fixes each moTrans slot. Counting from 1, ud_demo1 to
                    ' ud_demo10 are slots 1 to 10, so provider_subgrouping1 is slot 11 and
                    ' EMPI_url is slot 58. The two literal null columns sit at slots 63 and 64,
                    ' which are bound to Nothing below.
                    .Columns = .Columns & " ,provider_subgrouping1, provider_subgrouping2, stored_proc_path, stored_proc_display " _
                      & " ,location_subgrouping1, location_subgrouping2, self_pay_description, payer_subgrouping1, payer_subgrouping2 " _
                      & " ,compress_image_ind,ics_max_search_results,ics_impersonate_user,ics_impersonate_domain,ics_impersonate_password " _
                      & " ,ics_impersonate_ind,ics_storage_path,ics_remote_scanning_ind" _
                      & " ,ud_demographic1, ud_demographic2, ud_demographic3, ud_demographic4 " _
                      & " ,require_ud_demographic1_ind, require_ud_demographic2_ind, require_ud_demographic3_ind " _
                      & " ,require_ud_demographic4_ind, enterprise_patient_alert_ind, uds_field_ind, req_homeless_uds_ind " _
                      & " ,req_mig_wrkr_uds_ind, req_lang_bar_uds_ind, req_prim_cov_uds_ind " _
                      & " ,location_mstr_caption ,ics_chart_alert_ind,ics_enable_cat_ind " _
                      & " ,max_ocr_documents, ics_max_scanning_services, enterprise_chart_ind, enterprise_chart_default_ind " _
                      & " ,ics_max_dpi, contract_subgrouping1, contract_subgrouping2, req_pub_hsng_pri_care_uds_ind, req_school_hlth_ctr_uds_ind, multi_co_pay_ind " _
                      & " ,enterprise_pat_bal_alert_ind, ext_edit_payer_id_nbr, external_id, EMPI_url, reason_code_subgrouping1, reason_code_subgrouping2, batch_groupings_ind " _
                      & " ,ics_printwatermark_ind, null, null, req_tribal_affiliation_uds_ind, req_blood_quantum_uds_ind, req_comm_code_ind " _
                      & " ,enterprise_allergy_ind, enterprise_case_ind, req_head_household_ind, req_ihs_el_sts_uds_ind, req_trib_class_uds_ind " _
                      & " ,req_decendancy_uds_ind, req_fam_info_uds_ind, req_veteran_status_uds_ind, med_sum_ccd_url, allow_demoex_edit_ind, cc_process_ind ,lock_interval " _
                      & " ,adv_sim_mode_ind, pricing_region_selfpay_lib_id, pricing_region_lib_id, defined_pricing1_name, defined_pricing2_name, trans_batch_category_ind, trans_batch_category " _
                      & " ,ics_remotescan_clientonly, task_subgrouping1, task_subgrouping2, diagnosis_subgrouping1, diagnosis_subgrouping2, imm_query_service_url ,national_provider_id " _
                      & " ,ud_vendor_match1,ud_vendor_match2,ud_vendor_match3,ud_vendor_match4,ud_vendor_match5,ud_vendor_match6,ud_vendor_match7,ud_vendor_match8,ud_vendor_match9,ud_vendor_match10 " _
                      & " ,def_lib_if_sIM_not_found_ind, def_lib_if_sIM_not_found_alert" _
                      & " ,req_eff_loc_pricing_reg_ind"
                    .Where = "where enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
                End With
                ' txtCD(0) to txtCD(9) line up with ud_demo1 to ud_demo10.
                moTrans(1) = txtCD(0)
                moTrans(2) = txtCD(1)
                moTrans(3) = txtCD(2)
                moTrans(4) = txtCD(3)
                moTrans(5) = txtCD(4)
                moTrans(6) = txtCD(5)
                moTrans(7) = txtCD(6)
                moTrans(8) = txtCD(7)
                moTrans(9) = txtCD(8)
                moTrans(10) = txtCD(9)
                moTrans(11) = txtProvSub1
                moTrans(12) = txtProvSub2
                moTrans(13) = txtFileName
                moTrans(14) = txtAppName
                moTrans(15) = txtLocSub1
                moTrans(16) = txtLocSub2
                moTrans(17) = txtSelfPay
                moTrans(18) = txtPayerSub1
                moTrans(19) = txtPayerSub2
                moTrans(20) = chkCompression
                moTrans(21) = sspMaxResults
                moTrans(22) = txtImpersonateUserName
                moTrans(23) = txtImpersonateDomain
                moTrans(24) = txtImpersonatePassword
                moTrans(25) = chkImpersonate
                moTrans(26) = txtStoragePath
                moTrans(27) = chkRemoteScanning
                ' Slots 28 to 35 line up with ud_demographic1 to ud_demographic4 and
                ' require_ud_demographic1_ind to require_ud_demographic4_ind. They are left as
                ' Nothing, so no control is paired with those columns in this pass.
                moTrans(28) = Nothing
                moTrans(29) = Nothing
                moTrans(30) = Nothing
                moTrans(31) = Nothing
                moTrans(32) = Nothing
                moTrans(33) = Nothing
                moTrans(34) = Nothing
                moTrans(35) = Nothing
                moTrans(36) = chkEnterprisePatAlert
                moTrans(37) = chkDisplayUDS
                moTrans(38) = chkRequireUDS(0)
                moTrans(39) = chkRequireUDS(1)
                moTrans(40) = chkRequireUDS(2)
                moTrans(41) = chkRequireUDS(3)
                moTrans(42) = txtLocationMstr
                moTrans(43) = chkEnableAlerts
                moTrans(44) = chkCategory
                moTrans(45) = spnMaxOCRDocuments
                moTrans(46) = sspMaxScanningServices
                moTrans(47) = chkEnterpriseChartInd
                moTrans(48) = chkEnterpriseChartDefaultInd
                ' ics_max_dpi is paired with spnMaxDPI here. In eGetPrefsII the same column is
                ' read through VarColumns instead.
                moTrans(49) = spnMaxDPI
                moTrans(50) = txtContractSub1
                moTrans(51) = txtContractSub2
                moTrans(52) = chkRequireUDS(4)
                moTrans(53) = chkRequireUDS(5)
                moTrans(54) = chkMultiCoPayInd
                moTrans(55) = chkEnterprisePatBalAlert
                moTrans(56) = txt3MEditPayerID
                moTrans(58) = txtEMPIUrl
                moTrans(59) = txtReasonCodeSub1
                moTrans(60) = txtReasonCodeSub2
                moTrans(61) = chkBatchGroupings
                moTrans(62) = chkPrintWatermark
                ' Nothing here keeps the two literal null columns from shifting the slots after
                ' them. Slot 65 then lines up with req_tribal_affiliation_uds_ind.
                moTrans(63) = Nothing
                moTrans(64) = Nothing
                moTrans(65) = chkRequireUDS(8)
                moTrans(66) = chkRequireUDS(9)
                moTrans(67) = chkReqCommCode
                moTrans(68) = chkShowDur
                moTrans(69) = chkEntCaseMgmt
                moTrans(70) = chkReqHOH
                moTrans(71) = chkReqIHSEligStatus
                moTrans(72) = chkReqTribalClassification
                moTrans(73) = chkReqDecendancy
                moTrans(74) = chkReqFamilyInfo
                moTrans(75) = chkReqVeteranStatus
                moTrans(77) = chkAllowDemogExEdit
                moTrans(78) = chkCCProcessing
                moTrans(79) = txtLockInterval
                moTrans(80) = chkEnableAdvSim
                moTrans(81) = cboDefPricingRegionSelfPay
                moTrans(82) = cboDefPricingRegionLib
                moTrans(83) = txtUserDefinedPrice1
                moTrans(84) = txtUserDefinedPrice2
                moTrans(85) = chkBatchTransaction
                moTrans(86) = txtBatchTransaction
                moTrans(87) = chkRSMClientOnly
                moTrans(88) = txtTaskSubGrp1
                moTrans(89) = txtTaskSubGrp2
                moTrans(90) = txtDiagSub1
                moTrans(91) = txtDiagSub2
                moTrans(92) = txtImmQuerySerUrl
                moTrans(93) = txtNationalProviderId
                moTrans(94) = txtUDVendorMatch1
                moTrans(95) = txtUDVendorMatch2
                moTrans(96) = txtUDVendorMatch3
                moTrans(97) = txtUDVendorMatch4
                moTrans(98) = txtUDVendorMatch5
                moTrans(99) = txtUDVendorMatch6
                moTrans(100) = txtUDVendorMatch7
                moTrans(101) = txtUDVendorMatch8
                moTrans(102) = txtUDVendorMatch9
                moTrans(103) = txtUDVendorMatch10
                moTrans(104) = chkUseDefaultLib
                moTrans(105) = txtAlert
                moTrans(106) = chkRequireEffLoc
                ' DBSetMaxLengths receives the control list with mcTrans describing the columns;
                ' the row is not loaded into the controls in this case.
                lRet = gcMisc.Process(gcOdbc.DBSetMaxLengths(moTrans, mcTrans))
                ' The save chart note checkbox is shown only when the pImaging2 license validates.
                chkSaveChartNoteMN.Visible = gcLicense.ValidateLicense(License.Product.pImaging2)
                ' The payer ID textbox and its label appear only with a valid pPTEVB license.
                ' Without it the text is cleared as well as hidden, so a value left in the control
                ' is not written back by eUpdatePrefs, which binds txt3MEditPayerID to
                ' ext_edit_payer_id_nbr.
                If gcLicense.ValidateLicense(License.Product.pPTEVB) = True Then
                    txt3MEditPayerID.Visible = True
                    lbl3MEditPayerID.Visible = True
                Else
                    txt3MEditPayerID.Text = Nothing
                    txt3MEditPayerID.Visible = False
                    lbl3MEditPayerID.Visible = False
                End If

                With cboClientDefinedLookup
                    .Clear()
                    .ListItems.Add(-1, , "<none>",,, 0, False, True)
                    For nRHIOs = 1 To 14
                        .ListItems.Add(-1, , "Client Defined " & nRHIOs,,, 0, False, True, nRHIOs)
                    Next
                End With
                cboClientDefinedLookup.Visible = True

                ' Builds the orientation list bound to ics_watermark_orientation in eGetPrefsII
                ' and eUpdatePrefs. Bottom, Top, Left and Right carry 1 to 4 in that order.
                With cboWatermarkOrientation
                    .Clear()
                    .ListItems.Add(-1, , "Bottom",,, 0, False, True, 1)
                    .ListItems.Add(-1, , "Top",,, 0, False, True, 2)
                    .ListItems.Add(-1, , "Left",,, 0, False, True, 3)
                    .ListItems.Add(-1, , "Right",,, 0, False, True, 4)
                End With

            ' Reads the stored preference row into the controls. The result goes through the same
            ' position rule, and one extra value, ics_max_dpi, is read through VarColumns.
            Case SQLCalls.eGetPrefsII
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "enterprise_prefs"
                    ' The first 30 columns are ud_demo1 to ud_demo10, require_ud_demo1_ind to
                    ' require_ud_demo10_ind, and the ten chart flags. Their slots are Nothing
                    ' below, so this read does not place them in any control.
                    .Columns = "ud_demo1, ud_demo2, ud_demo3, ud_demo4,ud_demo5,ud_demo6,ud_demo7,ud_demo8,ud_demo9, ud_demo10"
                    .Columns = .Columns & " ,require_ud_demo1_ind, require_ud_demo2_ind,require_ud_demo3_ind, require_ud_demo4_ind"
                    .Columns = .Columns & " ,require_ud_demo5_ind, require_ud_demo6_ind,require_ud_demo7_ind, require_ud_demo8_ind"
                    .Columns = .Columns & " ,require_ud_demo9_ind, require_ud_demo10_ind,require_ud_demo1_chart_ind, require_ud_demo2_chart_ind"
                    .Columns = .Columns & " ,require_ud_demo3_chart_ind, require_ud_demo4_chart_ind,require_ud_demo5_chart_ind"
                    .Columns = .Columns & " ,require_ud_demo6_chart_ind, require_ud_demo7_chart_ind, require_ud_demo8_chart_ind"
                    .Columns = .Columns & " ,require_ud_demo9_chart_ind, require_ud_demo10_chart_ind,provider_subgrouping1, provider_subgrouping2"
                    .Columns = .Columns & " ,practice_payers_ind,practice_providers_ind,stored_proc_path, stored_proc_display,emr_manual_charge_process_ind"
                    .Columns = .Columns & " ,save_chart_note_ind, archive_claim_files_ind"
                    .Columns = .Columns & " ,archive_statements_ind, archive_era_files_ind,max_chart_notes_bytes, location_subgrouping1"
                    .Columns = .Columns & " ,location_subgrouping2, self_pay_description,ext_manual_charge_process_ind, payer_subgrouping1"
                    .Columns = .Columns & " ,payer_subgrouping2, archive_ack_files_ind,tasks_claim_edits_ind, tasks_bill_proc_ind"
                    .Columns = .Columns & " ,compress_image_ind,ics_max_search_results,ics_impersonate_user,ics_impersonate_domain,ics_impersonate_password"
                    .Columns = .Columns & " ,ics_impersonate_ind,ics_storage_path, write_EPM_info_to_XML_ind, clinic_rate_site_ind"
                    .Columns = .Columns & " ,archive_277_files_ind,ics_remote_scanning_ind"
                    .Columns = .Columns & " ,ud_demographic1, ud_demographic2, ud_demographic3, ud_demographic4"
                    .Columns = .Columns & " ,require_ud_demographic1_ind, require_ud_demographic2_ind, require_ud_demographic3_ind"
                    .Columns = .Columns & " ,require_ud_demographic4_ind, enterprise_patient_alert_ind, uds_field_ind, req_homeless_uds_ind"
                    .Columns = .Columns & " ,req_mig_wrkr_uds_ind,req_lang_bar_uds_ind, req_prim_cov_uds_ind,location_mstr_caption"
                    .Columns = .Columns & " ,ics_chart_alert_ind,ics_enable_cat_ind, max_ocr_documents,lookup_ud_demo_nbr"
                    .Columns = .Columns & " ,ics_max_scanning_services, enterprise_chart_ind, enterprise_chart_default_ind, contract_subgrouping1"
                    .Columns = .Columns & " ,contract_subgrouping2, req_pub_hsng_pri_care_uds_ind, req_school_hlth_ctr_uds_ind"
                    .Columns = .Columns & " ,multi_co_pay_ind, enterprise_pat_bal_alert_ind,practice_quick_file_ind, ext_edit_payer_id_nbr"
                    .Columns = .Columns & " ,external_id, EMPI_url,  reason_code_subgrouping1, reason_code_subgrouping2, batch_groupings_ind"
                    .Columns = .Columns & " ,ics_printwatermark_ind, ics_watermark_text, ics_watermark_orientation, ics_watermark_fontsize"
                    .Columns = .Columns & " ,null, null, req_tribal_affiliation_uds_ind, req_blood_quantum_uds_ind"
                    .Columns = .Columns & " ,req_comm_code_ind, enterprise_allergy_ind, enterprise_case_ind, req_head_household_ind  "
                    .Columns = .Columns & " ,req_ihs_el_sts_uds_ind, req_trib_class_uds_ind, req_decendancy_uds_ind, req_fam_info_uds_ind, req_veteran_status_uds_ind, med_sum_ccd_url  "
                    .Columns = .Columns & " ,allow_demoex_edit_ind ,lock_interval, cc_process_ind, adv_sim_mode_ind, pricing_region_selfpay_lib_id, pricing_region_lib_id, defined_pricing1_name, defined_pricing2_name, trans_batch_category_ind, trans_batch_category  "
                    .Columns = .Columns & " ,ics_remotescan_clientonly, task_subgrouping1, task_subgrouping2, diagnosis_subgrouping1, diagnosis_subgrouping2, imm_query_service_url ,birth_mothers_name_ind, national_provider_id  "
                    .Columns = .Columns & " ,ud_vendor_match1,ud_vendor_match2,ud_vendor_match3,ud_vendor_match4,ud_vendor_match5,ud_vendor_match6,ud_vendor_match7,ud_vendor_match8,ud_vendor_match9,ud_vendor_match10 "
                    .Columns = .Columns & " ,def_lib_if_sIM_not_found_ind, def_lib_if_sIM_not_found_alert"
                    .Columns = .Columns & " ,req_eff_loc_pricing_reg_ind"
                    ' ics_max_dpi is the only VarColumn, so after the read its value is in
                    ' mcTrans.Vars(1) instead of a control.
                    .VarColumns = "ics_max_dpi"
                    .Where = "where enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
                End With
                moTrans(1) = Nothing
                moTrans(2) = Nothing
                moTrans(3) = Nothing
                moTrans(4) = Nothing
                moTrans(5) = Nothing
                moTrans(6) = Nothing
                moTrans(7) = Nothing
                moTrans(8) = Nothing
                moTrans(9) = Nothing
                moTrans(10) = Nothing
                moTrans(11) = Nothing
                moTrans(12) = Nothing
                moTrans(13) = Nothing
                moTrans(14) = Nothing
                moTrans(15) = Nothing
                moTrans(16) = Nothing
                moTrans(17) = Nothing
                moTrans(18) = Nothing
                moTrans(19) = Nothing
                moTrans(20) = Nothing
                moTrans(21) = Nothing
                moTrans(22) = Nothing
                moTrans(23) = Nothing
                moTrans(24) = Nothing
                moTrans(25) = Nothing
                moTrans(26) = Nothing
                moTrans(27) = Nothing
                moTrans(28) = Nothing
                moTrans(29) = Nothing
                moTrans(30) = Nothing
                ' provider_subgrouping1 is the 31st column, which is why the bound controls start
                ' at slot 31.
                moTrans(31) = txtProvSub1
                moTrans(32) = txtProvSub2
                moTrans(33) = chkPracPayers
                moTrans(34) = chkPracProviders
                moTrans(35) = txtFileName
                moTrans(36) = txtAppName
                moTrans(37) = chkEMRManualChargeProc
                moTrans(38) = chkSaveChartNoteMN
                moTrans(39) = chkArchiveEClaimFiles
                moTrans(40) = chkArchiveStatements
                moTrans(41) = chkArchiveERAFiles
                moTrans(42) = spnImageSize
                ' FormatCol gives certain slots their own format class on top of the plain control
                ' binding. Here slot 42, max_chart_notes_bytes, is formatted with clsTTFLoNumber.
                mcTrans.FormatCol(42) = clsTTFLoNumber 'FRC-8250
                moTrans(43) = txtLocSub1
                moTrans(44) = txtLocSub2
                moTrans(45) = txtSelfPay
                moTrans(46) = chkExtManualChargeProc
                moTrans(47) = txtPayerSub1
                moTrans(48) = txtPayerSub2
                moTrans(49) = chkArchiveClaimAckFiles
                moTrans(50) = chkTasksClaimEdits
                moTrans(51) = chkTasksBillProc
                moTrans(52) = chkCompression
                moTrans(53) = sspMaxResults
                mcTrans.FormatCol(53) = clsTTFNumNoComma 'FRC-8250
                moTrans(54) = txtImpersonateUserName
                moTrans(55) = txtImpersonateDomain
                moTrans(56) = txtImpersonatePassword
                moTrans(57) = chkImpersonate
                moTrans(58) = txtStoragePath
                ' The value for write_EPM_info_to_XML_ind goes through str_chkWriteEPMInfoToXml
                ' instead of a checkbox control.
                moTrans(59) = str_chkWriteEPMInfoToXml
                moTrans(60) = chkEncounterRateBilling
                moTrans(61) = chkArchiveClaim277Files
                moTrans(62) = chkRemoteScanning
                ' Slots 63 to 70 line up with ud_demographic1 to ud_demographic4 and
                ' require_ud_demographic1_ind to require_ud_demographic4_ind. They are not bound
                ' to controls in this read.
                moTrans(63) = Nothing
                moTrans(64) = Nothing
                moTrans(65) = Nothing
                moTrans(66) = Nothing
                moTrans(67) = Nothing
                moTrans(68) = Nothing
                moTrans(69) = Nothing
                moTrans(70) = Nothing
                moTrans(71) = chkEnterprisePatAlert
                moTrans(72) = chkDisplayUDS
                moTrans(73) = chkRequireUDS(0)
                moTrans(74) = chkRequireUDS(1)
                moTrans(75) = chkRequireUDS(2)
                moTrans(76) = chkRequireUDS(3)
                moTrans(77) = txtLocationMstr
                moTrans(78) = chkEnableAlerts
                moTrans(79) = chkCategory
                moTrans(80) = spnMaxOCRDocuments
                ' lookup_ud_demo_nbr is bound to the combo whose items carry the values 1 to 14,
                ' built in eGetPrefs.
                moTrans(81) = cboClientDefinedLookup
                moTrans(82) = sspMaxScanningServices
                mcTrans.FormatCol(82) = clsTTFLoNumber 'FRC-8250
                moTrans(83) = chkEnterpriseChartInd
                moTrans(84) = chkEnterpriseChartDefaultInd
                moTrans(85) = txtContractSub1
                moTrans(86) = txtContractSub2
                moTrans(87) = chkRequireUDS(4)
                moTrans(88) = chkRequireUDS(5)
                moTrans(89) = chkMultiCoPayInd
                moTrans(90) = chkEnterprisePatBalAlert
                moTrans(91) = chkPracticeQuickFile
                moTrans(92) = txt3MEditPayerID
                moTrans(94) = txtEMPIUrl
                moTrans(95) = txtReasonCodeSub1
                moTrans(96) = txtReasonCodeSub2
                moTrans(97) = chkBatchGroupings
                moTrans(98) = chkPrintWatermark
                moTrans(99) = txtWatermark
                ' The watermark text, orientation combo and font size take slots 99 to 101,
                ' matching ics_watermark_text, ics_watermark_orientation and
                ' ics_watermark_fontsize.
                mcTrans.FormatCol(99) = clsTTFNoDelimAndNumeric 'FRC-8250
                moTrans(100) = cboWatermarkOrientation
                moTrans(101) = sspFontSize
                mcTrans.FormatCol(101) = clsTTFNumNoComma 'FRC-8250
                ' Nothing at slots 102 and 103 keeps the two literal null columns aligned, so
                ' req_tribal_affiliation_uds_ind lands on slot 104.
                moTrans(102) = Nothing
                moTrans(103) = Nothing
                moTrans(104) = chkRequireUDS(8)
                moTrans(105) = chkRequireUDS(9)
                moTrans(106) = chkReqCommCode
                moTrans(107) = chkShowDur
                moTrans(108) = chkEntCaseMgmt
                moTrans(109) = chkReqHOH
                moTrans(110) = chkReqIHSEligStatus
                moTrans(111) = chkReqTribalClassification
                moTrans(112) = chkReqDecendancy
                moTrans(113) = chkReqFamilyInfo
                moTrans(114) = chkReqVeteranStatus
                moTrans(116) = chkAllowDemogExEdit
                moTrans(117) = txtLockInterval
                mcTrans.FormatCol(117) = clsTTFNumNoComma 'FRC-8250
                moTrans(118) = chkCCProcessing
                moTrans(119) = chkEnableAdvSim
                moTrans(120) = cboDefPricingRegionSelfPay
                moTrans(121) = cboDefPricingRegionLib
                moTrans(122) = txtUserDefinedPrice1
                moTrans(123) = txtUserDefinedPrice2
                moTrans(124) = chkBatchTransaction
                moTrans(125) = txtBatchTransaction
                moTrans(126) = chkRSMClientOnly
                moTrans(127) = txtTaskSubGrp1
                moTrans(128) = txtTaskSubGrp2
                moTrans(129) = txtDiagSub1
                moTrans(130) = txtDiagSub2
                moTrans(131) = txtImmQuerySerUrl
                moTrans(132) = chkBirthMothersFullName
                moTrans(133) = txtNationalProviderId
                moTrans(134) = txtUDVendorMatch1
                moTrans(135) = txtUDVendorMatch2
                moTrans(136) = txtUDVendorMatch3
                moTrans(137) = txtUDVendorMatch4
                moTrans(138) = txtUDVendorMatch5
                moTrans(139) = txtUDVendorMatch6
                moTrans(140) = txtUDVendorMatch7
                moTrans(141) = txtUDVendorMatch8
                moTrans(142) = txtUDVendorMatch9
                moTrans(143) = txtUDVendorMatch10
                moTrans(144) = chkUseDefaultLib
                moTrans(145) = txtAlert
                moTrans(146) = chkRequireEffLoc
                ' A single row read. The controls in moTrans receive their columns, and
                ' ics_max_dpi arrives in Vars(1).
                lRet = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))
                ' spnMaxDPI is overwritten only when a DPI value came back. An empty result leaves
                ' the control's current value unchanged.
                If mcTrans.Vars(1) <> vbNullString Then spnMaxDPI.CtlText = mcTrans.Vars(1)
                ' The impersonation and remote scanning frames follow their checkboxes as loaded
                ' from the row, so the extra settings are shown only when the feature is on.
                If chkImpersonate.CheckState = CheckState.Checked Then
                    fraImpersonate.Visible = True
                Else
                    fraImpersonate.Visible = False
                End If
                If chkRemoteScanning.CheckState = CheckState.Checked Then
                    fraRemoteScanning.Visible = True
                Else
                    fraRemoteScanning.Visible = False
                End If
                MoveWatermarkFrame()
            ' Saves the form in several passes. The first is the main preference update from
            ' controls. The second writes the client defined and insurance spreads. The third
            ' writes the card processing vendor spread. Between them, conditional follow-up
            ' statements run, and finally the external system rows are replaced.
            Case SQLCalls.eUpdatePrefs
                ' GetEMPI_url runs before mgExternal_id is copied into txtExternalSystem. That
                ' textbox is bound to external_id below, so it must hold the value before the
                ' slots are filled.
                GetEMPI_url()
                txtExternalSystem.Text = mgExternal_id
                With mcTrans
                    .Init()
                    .Trans = "update"
                    .Table = "enterprise_prefs"
                    ' The list starts with provider_subgrouping1, so slot 1 is txtProvSub1. The UD
                    ' demographic columns are not in this list; they are written by the spread
                    ' update that follows.
                    .Columns = .Columns & " provider_subgrouping1, provider_subgrouping2"
                    .Columns = .Columns & " ,practice_payers_ind, practice_providers_ind, stored_proc_path, stored_proc_display, emr_manual_charge_process_ind"
                    .Columns = .Columns & " ,save_chart_note_ind, archive_claim_files_ind,archive_statements_ind, archive_era_files_ind, max_chart_notes_bytes"
                    .Columns = .Columns & " ,location_subgrouping1, location_subgrouping2, self_pay_description,ext_manual_charge_process_ind"
                    .Columns = .Columns & " ,payer_subgrouping1, payer_subgrouping2, archive_ack_files_ind, tasks_claim_edits_ind, tasks_bill_proc_ind"
                    .Columns = .Columns & " ,compress_image_ind,ics_max_search_results,ics_impersonate_user,ics_impersonate_domain,ics_impersonate_password"
                    .Columns = .Columns & " ,ics_impersonate_ind,ics_storage_path, write_EPM_info_to_XML_ind, clinic_rate_site_ind, archive_277_files_ind"
                    .Columns = .Columns & " ,ics_remote_scanning_ind, enterprise_patient_alert_ind, uds_field_ind, req_homeless_uds_ind"
                    .Columns = .Columns & " ,req_mig_wrkr_uds_ind, req_lang_bar_uds_ind, req_prim_cov_uds_ind,location_mstr_caption,ics_chart_alert_ind"
                    .Columns = .Columns & " ,ics_enable_cat_ind, max_ocr_documents, lookup_ud_demo_nbr"
                    .Columns = .Columns & " ,ics_max_scanning_services, enterprise_chart_ind, enterprise_chart_default_ind, ics_max_dpi, contract_subgrouping1"
                    .Columns = .Columns & " ,contract_subgrouping2, req_pub_hsng_pri_care_uds_ind, req_school_hlth_ctr_uds_ind"
                    .Columns = .Columns & " ,multi_co_pay_ind, enterprise_pat_bal_alert_ind,practice_quick_file_ind, external_id, EMPI_url"
                    .Columns = .Columns & " ,reason_code_subgrouping1,reason_code_subgrouping2, batch_groupings_ind,ics_printwatermark_ind"
                    .Columns = .Columns & " ,ics_watermark_text, ics_watermark_orientation, ics_watermark_fontsize, req_race_ind"
                    .Columns = .Columns & " ,req_ethnicity_ind, req_tribal_affiliation_uds_ind, req_blood_quantum_uds_ind, req_comm_code_ind"
                    .Columns = .Columns & " ,enterprise_allergy_ind, enterprise_case_ind, req_head_household_ind, ext_edit_payer_id_nbr "
                    .Columns = .Columns & " ,req_ihs_el_sts_uds_ind, req_trib_class_uds_ind, req_decendancy_uds_ind, req_fam_info_uds_ind, req_veteran_status_uds_ind, med_sum_ccd_url "
                    .Columns = .Columns & " ,allow_demoex_edit_ind, lock_interval, cc_process_ind, adv_sim_mode_ind, pricing_region_selfpay_lib_id, pricing_region_lib_id, defined_pricing1_name, defined_pricing2_name, trans_batch_category_ind, trans_batch_category "
                    .Columns = .Columns & " ,ics_remotescan_clientonly, task_subgrouping1, task_subgrouping2, diagnosis_subgrouping1, diagnosis_subgrouping2, imm_query_service_url ,birth_mothers_name_ind, national_provider_id   "
                    .Columns = .Columns & " ,ud_vendor_match1,ud_vendor_match2,ud_vendor_match3,ud_vendor_match4,ud_vendor_match5,ud_vendor_match6,ud_vendor_match7,ud_vendor_match8,ud_vendor_match9,ud_vendor_match10 "
                    .Columns = .Columns & " ,def_lib_if_sIM_not_found_ind, def_lib_if_sIM_not_found_alert"
                    .Columns = .Columns & " ,req_eff_loc_pricing_reg_ind"

                    .Where = "where enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
                    .Signature = SignatureFormat.sfNone
                End With
                moTrans(1) = txtProvSub1
                moTrans(2) = txtProvSub2
                moTrans(3) = chkPracPayers
                moTrans(4) = chkPracProviders
                moTrans(5) = txtFileName
                moTrans(6) = txtAppName
                moTrans(7) = chkEMRManualChargeProc
                moTrans(8) = chkSaveChartNoteMN
                moTrans(9) = chkArchiveEClaimFiles
                moTrans(10) = chkArchiveStatements
                moTrans(11) = chkArchiveERAFiles
                moTrans(12) = spnImageSize
                ' Numeric spinner values are sent through clsTTFNumNoComma so the column receives
                ' the number without thousands separators.
                mcTrans.FormatCol(12) = clsTTFNumNoComma 'FRC-8250
                moTrans(13) = txtLocSub1
                moTrans(14) = txtLocSub2
                moTrans(15) = txtSelfPay
                moTrans(16) = chkExtManualChargeProc
                moTrans(17) = txtPayerSub1
                moTrans(18) = txtPayerSub2
                moTrans(19) = chkArchiveClaimAckFiles
                moTrans(20) = chkTasksClaimEdits
                moTrans(21) = chkTasksBillProc
                moTrans(22) = chkCompression
                moTrans(23) = sspMaxResults
                mcTrans.FormatCol(23) = clsTTFNumNoComma 'FRC-8250
                moTrans(24) = txtImpersonateUserName
                moTrans(25) = txtImpersonateDomain
                moTrans(26) = txtImpersonatePassword
                moTrans(27) = chkImpersonate
                moTrans(28) = txtStoragePath
                moTrans(29) = str_chkWriteEPMInfoToXml
                moTrans(30) = chkEncounterRateBilling
                moTrans(31) = chkArchiveClaim277Files
                moTrans(32) = chkRemoteScanning
                moTrans(33) = chkEnterprisePatAlert
                moTrans(34) = chkDisplayUDS
                moTrans(35) = chkRequireUDS(0)
                moTrans(36) = chkRequireUDS(1)
                moTrans(37) = chkRequireUDS(2)
                moTrans(38) = chkRequireUDS(3)
                moTrans(39) = txtLocationMstr
                moTrans(40) = chkEnableAlerts
                moTrans(41) = chkCategory
                moTrans(42) = spnMaxOCRDocuments
                moTrans(43) = cboClientDefinedLookup
                moTrans(44) = sspMaxScanningServices
                mcTrans.FormatCol(44) = clsTTFNumNoComma  'FRC-8250
                moTrans(45) = chkEnterpriseChartInd
                moTrans(46) = chkEnterpriseChartDefaultInd
                moTrans(47) = spnMaxDPI
                moTrans(48) = txtContractSub1
                moTrans(49) = txtContractSub2
                moTrans(50) = chkRequireUDS(4)
                moTrans(51) = chkRequireUDS(5)
                moTrans(52) = chkMultiCoPayInd
                moTrans(53) = chkEnterprisePatBalAlert
                moTrans(54) = chkPracticeQuickFile
                moTrans(55) = txtExternalSystem
                ' external_id and the two pricing region combos use clsTTFNoDelim.
                mcTrans.FormatCol(55) = clsTTFNoDelim 'FRC-8250-quickfix
                moTrans(56) = txtEMPIUrl
                moTrans(57) = txtReasonCodeSub1
                moTrans(58) = txtReasonCodeSub2
                moTrans(59) = chkBatchGroupings
                moTrans(60) = chkPrintWatermark
                moTrans(61) = txtWatermark
                mcTrans.FormatCol(61) = clsTTFNoDelimAndNumeric 'FRC-8250
                moTrans(62) = cboWatermarkOrientation
                moTrans(63) = sspFontSize
                mcTrans.FormatCol(63) = clsTTFNumNoComma 'FRC-8250
                ' Slots 64 and 65 line up with req_race_ind and req_ethnicity_ind and are bound to
                ' Nothing. The spread update below also lists both columns in its VarColumns and
                ' supplies a value for them.
                moTrans(64) = Nothing
                moTrans(65) = Nothing
                moTrans(66) = chkRequireUDS(8)
                moTrans(67) = chkRequireUDS(9)
                moTrans(68) = chkReqCommCode
                moTrans(69) = chkShowDur
                moTrans(70) = chkEntCaseMgmt
                moTrans(71) = chkReqHOH
                ' ext_edit_payer_id_nbr sits at slot 72 in this list, after
                ' req_head_household_ind, which is a different position from the read cases.
                moTrans(72) = txt3MEditPayerID
                moTrans(73) = chkReqIHSEligStatus
                moTrans(74) = chkReqTribalClassification
                moTrans(75) = chkReqDecendancy
                moTrans(76) = chkReqFamilyInfo
                moTrans(77) = chkReqVeteranStatus
                moTrans(79) = chkAllowDemogExEdit
                moTrans(80) = txtLockInterval
                mcTrans.FormatCol(80) = clsTTFNumNoComma 'FRC-8250
                moTrans(81) = chkCCProcessing
                moTrans(82) = chkEnableAdvSim
                moTrans(83) = cboDefPricingRegionSelfPay
                mcTrans.FormatCol(83) = clsTTFNoDelim 'FRC-8250-quickfix
                moTrans(84) = cboDefPricingRegionLib
                mcTrans.FormatCol(84) = clsTTFNoDelim 'FRC-8250-quickfix
                moTrans(85) = txtUserDefinedPrice1
                moTrans(86) = txtUserDefinedPrice2
                moTrans(87) = chkBatchTransaction
                moTrans(88) = txtBatchTransaction
                moTrans(89) = chkRSMClientOnly
                moTrans(90) = txtTaskSubGrp1
                moTrans(91) = txtTaskSubGrp2
                moTrans(92) = txtDiagSub1
                moTrans(93) = txtDiagSub2
                moTrans(94) = txtImmQuerySerUrl
                moTrans(95) = chkBirthMothersFullName
                moTrans(96) = txtNationalProviderId
                moTrans(97) = txtUDVendorMatch1
                moTrans(98) = txtUDVendorMatch2
                moTrans(99) = txtUDVendorMatch3
                moTrans(100) = txtUDVendorMatch4
                moTrans(101) = txtUDVendorMatch5
                moTrans(102) = txtUDVendorMatch6
                moTrans(103) = txtUDVendorMatch7
                moTrans(104) = txtUDVendorMatch8
                moTrans(105) = txtUDVendorMatch9
                moTrans(106) = txtUDVendorMatch10
                moTrans(107) = chkUseDefaultLib
                moTrans(108) = txtAlert
                moTrans(109) = chkRequireEffLoc
                ' First pass: writes every control bound above to the enterprise row.
                lRet = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))

                With mcTrans
                    .Init()
                    .Trans = "update"
                    .Table = "enterprise_prefs"
                    ' Second pass: 57 VarColumns, all filled from spreads through mcTrans.Vars.
                    ' The order is ud_demo1 to ud_demo14 and ud_demographic1 to ud_demographic4
                    ' (Vars 1 to 18), then 19 require flags (19 to 37), the 14 chart flags (38 to
                    ' 51), the four race and ethnicity show flags (52 to 55), and ud_Ins1 and
                    ' ud_Ins2 (56 and 57).
                    .VarColumns = "ud_demo1, ud_demo2, ud_demo3, ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10, ud_demo11, ud_demo12, ud_demo13, ud_demo14 " _
                                   & ", ud_demographic1, ud_demographic2, ud_demographic3, ud_demographic4 " _
                                   & ",require_ud_demo1_ind, require_ud_demo2_ind,require_ud_demo3_ind, require_ud_demo4_ind " _
                                   & ",require_ud_demo5_ind, require_ud_demo6_ind,require_ud_demo7_ind, require_ud_demo8_ind " _
                                   & ",require_ud_demo9_ind, require_ud_demo10_ind,require_ud_demo11_ind, require_ud_demo12_ind, require_ud_demo13_ind, require_ud_demo14_ind " _
                                   & ", req_race_ind, require_ud_demographic2_ind, require_ud_demographic3_ind, require_ud_demographic4_ind, req_ethnicity_ind, require_ud_demo1_chart_ind, require_ud_demo2_chart_ind, require_ud_demo3_chart_ind, require_ud_demo4_chart_ind,require_ud_demo5_chart_ind " _
                                   & ",require_ud_demo6_chart_ind, require_ud_demo7_chart_ind, require_ud_demo8_chart_ind, require_ud_demo9_chart_ind, require_ud_demo10_chart_ind " _
                                   & ", require_ud_demo11_chart_ind, require_ud_demo12_chart_ind, require_ud_demo13_chart_ind, require_ud_demo14_chart_ind" _
                                   & ", race_show_general_ind, ethnicity_show_general_ind, race_show_UDS_ind, ethnicity_show_UDS_ind" _
                                   & ", ud_Ins1, ud_Ins2 "
                    .Where = "where enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
                    .Signature = SignatureFormat.sfNone
                End With
                With sprClientDefined
                    .Col = 2
                    ' moTrans is re-dimensioned so no control from the first pass is carried into
                    ' this update. Only the VarColumns values are written.
                    ReDim moTrans(58)
                    j = 1
                    ' Walks spread columns 1 to 5 and rows 1 to 19. j advances only when a cell is
                    ' used, so the order of the checks decides which VarColumn each cell fills.
                    For ix = 1 To 5
                        For ii = 1 To 19
                            .Col = ix
                            .Row = ii
                            Select Case (ix - 1)
                                ' Column 1, rows 1 to 18, is read as text: 14 ud_demo captions
                                ' followed by the four ud_demographic captions, which are Vars 1
                                ' to 18. Row 19 is skipped.
                                Case 0    'ud_demo's
                                    If .Row <= 18 Then
                                        .GetText(1, ii, v)
                                        mcTrans.Vars(j) = Trim(CStr(v))
                                        j = j + 1
                                    End If
                                ' Column 2 is a picture flag for all 19 rows, giving Vars 19 to
                                ' 37. A cell with no picture becomes N and any picture becomes Y,
                                ' so the columns always get Y or N.
                                Case 1    'require ud's
                                    .Col = 2
                                    If (.TypePictPicture Is Nothing) Then
                                        mcTrans.Vars(j) = "N" 'can't set var to null
                                    Else
                                        mcTrans.Vars(j) = "Y"
                                    End If
                                    j = j + 1
                                ' Column 3 uses only rows 1 to 14, the chart flags for ud_demo1 to
                                ' ud_demo14, which are Vars 38 to 51.
                                Case 2    'require ud demographic 1 - race
                                    If .Row <= 14 Then
                                        If (.TypePictPicture Is Nothing) Then
                                            mcTrans.Vars(j) = "N" 'can't set var to null
                                        Else
                                            mcTrans.Vars(j) = "Y"
                                        End If
                                        j = j + 1
                                    End If
                                ' Columns 4 and 5 use only rows 15 and 19. This gives four values,
                                ' in order: column 4 row 15, column 4 row 19, column 5 row 15 and
                                ' column 5 row 19. They fill race_show_general_ind,
                                ' ethnicity_show_general_ind, race_show_UDS_ind and
                                ' ethnicity_show_UDS_ind, which are Vars 52 to 55, leaving j at
                                ' 56.
                                Case 3, 4
                                    If .Row = 15 Or .Row = 19 Then
                                        If (.TypePictPicture Is Nothing) Then
                                            mcTrans.Vars(j) = "N" 'can't set var to null
                                        Else
                                            mcTrans.Vars(j) = "Y"
                                        End If
                                        j = j + 1
                                    End If
                            End Select
                        Next
                    Next
                End With

                ' The two insurance captions are read from rows 1 and 2 of column 1 into Vars 56
                ' and 57, the last two VarColumns, ud_Ins1 and ud_Ins2.
                With sprInsuranceClientDef
                    .Col = 1
                    ' start at top of spread again
                    .Row = 1
                    .GetText(1, 1, v) ' col,row,value
                    mcTrans.Vars(56) = Trim(CStr(v))
                    .Col = 1
                    .Row = 2
                    .GetText(1, 2, v)
                    mcTrans.Vars(57) = Trim(CStr(v))
                End With
                ' Second pass: writes the spread values to the enterprise row.
                lRet = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))
                ' The stored procedure runs only when the enterprise chart box is checked and has
                ' been changed during this edit. It passes the enterprise ID and the default chart
                ' checkbox converted by GetCheckValueAsChar.
                If (chkEnterpriseChartInd.CheckState = CheckState.Checked) And (mbEnterpriseChartDirty = True) Then
                    b(1) = New MITAREXTransTSType
                    With b(1).Procedure
                        .Init()
                        .ProcedureName = "ng_add_patient_ent_chart"
                        .AddParmVar("pi_enterprise_id", gcMisc.EnterpriseID, 0)
                        .AddParmVar("pi_enterprise_chart_ind", GetCheckValueAsChar(chkEnterpriseChartDefaultInd.CheckState), 0)
                    End With
                    lRet = gcMisc.Process(gcOdbc.DBExecManyTS(b))
                End If
                ' Unchecking batch groupings, once the flag is dirty, also turns
                ' batch_groupings_ind to N for every practice in this enterprise that still has it
                ' set to Y.
                If (chkBatchGroupings.CheckState = CheckState.Unchecked) And (mbBatchGroupingsDirty = True) Then
                    b = Nothing
                    ReDim b(1)
                    b(1) = New MITAREXTransTSType
                    b(1).Sql = "Update practice_misc set batch_groupings_ind = 'N' " _
                            & "where practice_id in (select practice_id from practice where enterprise_id = '" _
                            & Replace(gcMisc.EnterpriseID, "'", "''") & "') and batch_groupings_ind = 'Y'"
                    lRet = gcMisc.Process(gcOdbc.DBExecManyTS(b))
                End If
                ' Unchecking credit card processing does the same for cc_process_ind in
                ' practice_misc, touching only rows that are currently Y.
                If (chkCCProcessing.CheckState = CheckState.Unchecked) And (mbCCProcessingChkDirty = True) Then
                    b = Nothing
                    ReDim b(1)
                    b(1) = New MITAREXTransTSType
                    b(1).Sql = "Update practice_misc set cc_process_ind = 'N' " _
                            & "where practice_id in (select practice_id from practice where enterprise_id = '" _
                            & Replace(gcMisc.EnterpriseID, "'", "''") & "') and cc_process_ind = 'Y'"
                    lRet = gcMisc.Process(gcOdbc.DBExecManyTS(b))
                End If
                With mcTrans
                    .Init()
                    .Trans = "update"
                    .Table = "enterprise_prefs"
                    ' Third pass: eight vendor values, grouped as two names, two flags, two user
                    ' names and two passwords, each for vendor 1 then vendor 2.
                    .VarColumns = "cc_vendor_1_name, cc_vendor_2_name, cc_vendor_1_ind, cc_vendor_2_ind, cc_vendor_1_user_name, cc_vendor_2_user_name, cc_vendor_1_pwd, cc_vendor_2_pwd "
                    .Where = "where enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
                    .Signature = SignatureFormat.sfNone
                End With
                ' Walks four spread columns across two rows, so j runs from 1 to 8 in the same
                ' order as the VarColumns. For example, column 3 row 2 is cc_vendor_2_user_name at
                ' Vars(6).
                With sprCCProcessing
                    .Col = 2
                    ReDim moTrans(8)
                    j = 1
                    For ix = 1 To 4
                        For ii = 1 To 2
                            .Col = ix
                            .Row = ii
                            Select Case (ix - 1)
                                Case 0    'vendor names
                                    .GetText(1, ii, v)
                                    mcTrans.Vars(j) = Trim(CStr(v))
                                    j = j + 1
                                Case 1    'vendor ind
                                    .Col = 2
                                    If (.TypePictPicture Is Nothing) Then
                                        mcTrans.Vars(j) = "N" 'can't set var to null
                                    Else
                                        mcTrans.Vars(j) = "Y"
                                    End If
                                    j = j + 1
                                ' Column 3, the user names, is read with GetText and trimmed.
                                ' Column 4, the passwords, is read with GetCellValue and is not
                                ' trimmed.
                                Case 2
                                    .GetText(3, ii, v)
                                    mcTrans.Vars(j) = Trim(CStr(v))
                                    j = j + 1
                                Case 3
                                    .GetCellValue(4, ii, v)
                                    mcTrans.Vars(j) = CStr(v)
                                    j = j + 1
                            End Select
                        Next
                    Next
                End With
                ' Third pass: writes the vendor settings.
                lRet = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))
                '>>> Begin KLUDGE...to correct incorrect data...
                'ticket 43544, update the advanced sim enabled = must set the apply TAX by line to Y
                'if the preference is set Y
                ' Klug for updating when person has enabled the [Enable Advanced Sim Invoicing Mode]
                If chkEnableAdvSim.Checked = True Then
                    ' When advanced sim mode is on, every practice_tax row for the practices of
                    ' this enterprise is set to apply tax by line. This reuses slot 1 of b, which
                    ' is still allocated from the earlier steps.
                    b(1) = New MITAREXTransTSType
                    b(1).Sql = "UPDATE practice_tax " _
                    & "SET apply_tx_by_line_ind = 'Y' " _
                    & "FROM enterprise_prefs EP WITH(NOLOCK) " _
                    & "INNER JOIN practice P WITH(NOLOCK) ON P.enterprise_id = EP.enterprise_id " _
                    & "INNER JOIN practice_tax PT WITH(NOLOCK)ON P.practice_id = PT.practice_id " _
                    & "WHERE EP.enterprise_id = '" _
                            & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
                    lRet = gcMisc.Process(gcOdbc.DBExecManyTS(b))
                End If
                '<<< End KLUDGE >>>
                'External system############
                'Query Save to external_system_ent table
                Dim bTrans() As MITAREXTransTSType
                Dim iCtr As Integer
                'START- rollback external_system_ent table
                ReDim bTrans(1)
                bTrans(1) = New MITAREXTransTSType
                ' The enterprise's external system rows are deleted first, and then each grid row
                ' is inserted fresh. This makes the table match the grid, including rows that were
                ' removed in the form.
                bTrans(1).Sql = " DELETE external_system_ent WHERE enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
                lRet = gcMisc.Process(gcOdbc.DBExecManyTS(bTrans))
                Erase bTrans
                bTrans = Nothing
                'END- rollback external_system_ent table
                iCtr = 0
                ' bTrans(0) stays empty, and the inserts fill slots 1 to ListCount. If the grid
                ' has no rows, only the delete has effect, and DBExecManyTS is still called with
                ' the single empty slot.
                ReDim bTrans(iCtr)
                For nRHIOs = 0 To mclstMultipleRHIOs.ListCount - 1
                    iCtr = iCtr + 1
                    ReDim Preserve bTrans(iCtr)
                    bTrans(iCtr) = New MITAREXTransTSType
                    With bTrans(iCtr)
                        .Init()
                        ' Grid column 2 holds external_system_id. Columns 9-14 hold the six flags
                        ' in the order of the INSERT column list, default_content_generator
                        ' through import_ind. A cell showing MITAREXNullImage means 'N'; any other
                        ' picture means 'Y'.
                        .Sql = "INSERT INTO external_system_ent (enterprise_id, external_system_id, default_content_generator, mpi_preferred_ind, mpi_ind, export_preferred_ind, export_ind, import_ind) " _
                        & "VALUES ('" & Replace(gcMisc.EnterpriseID, "'", "''") _
                        & "', '" & Replace(mclstMultipleRHIOs.TextMatrix(nRHIOs, 2, Nothing), "'", "''") _
                        & "', '" & IIf(TypeOf mclstMultipleRHIOs.CellPicture(nRHIOs, 9, Nothing) Is MITAREXListBox.MITAREXNullImage, "N", "Y") _
                        & "', '" & IIf(TypeOf mclstMultipleRHIOs.CellPicture(nRHIOs, 10, Nothing) Is MITAREXListBox.MITAREXNullImage, "N", "Y") _
                        & "', '" & IIf(TypeOf mclstMultipleRHIOs.CellPicture(nRHIOs, 11, Nothing) Is MITAREXListBox.MITAREXNullImage, "N", "Y") _
                        & "', '" & IIf(TypeOf mclstMultipleRHIOs.CellPicture(nRHIOs, 12, Nothing) Is MITAREXListBox.MITAREXNullImage, "N", "Y") _
                        & "', '" & IIf(TypeOf mclstMultipleRHIOs.CellPicture(nRHIOs, 13, Nothing) Is MITAREXListBox.MITAREXNullImage, "N", "Y") _
                        & "', '" & IIf(TypeOf mclstMultipleRHIOs.CellPicture(nRHIOs, 14, Nothing) Is MITAREXListBox.MITAREXNullImage, "N", "Y") _
                        & "' )"
                        .Signature = SignatureFormat.sfNone
                    End With
                Next
                ' Runs all the inserts in one DBExecManyTS call, after the delete's separate call.
                lRet = gcMisc.Process(gcOdbc.DBExecManyTS(bTrans))
                Erase bTrans
                bTrans = Nothing
        End Select

        GoTo Exit_Renamed
        '

LocalError:     'L O C A L   E R R O R
        ' Reports the error with the form's type name and "SQL", then falls through to the shared
        ' cleanup. Any statements after the failing one in that case do not run.
        gcMisc.MMErrorMsg(Err, Information.TypeName(Me), "SQL")
        GoTo Exit_Renamed
        '

Exit_Renamed:
        ' Cleanup runs on both the normal path and the error path. It drops oTrans and clears
        ' every slot of b.
        oTrans = Nothing
        Array.Clear(b, 0, b.Length)
    End Sub

End Class
