#Region " Imports "

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Printer

#End Region

Partial Friend Class frmUserPrefs
    Inherits NGEPMBaseForm

    Private Sub SQL(ByRef iType As Short)
        'UPGRADE_NOTE: BlockID was upgraded to BlockID_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        Dim Times, BlockID_Renamed As Short
        Dim MaskedTime As Integer
        Dim MaskedRow As Integer
        Dim msaSQLs() As MITAREXTransTSType
        Dim asAdvisorView(,) As String = Nothing
        Dim asUserIDs(,) As String = Nothing
        Dim bViewsLoaded As Boolean
        Dim iResult As Short
        Dim lIndex As Integer = Nothing
        Dim lRow As Integer
        Dim aoControls(2) As Object
        Dim tComboItem As MITAREXComboEx.NGComboExItem
        Dim tGeneral As MITAREXTransType
        Dim sOrderBy As String = String.Empty
        Dim sDefaultUser As String = String.Empty
        Dim sDefaultGroup As String = String.Empty
        Dim sDefaultAnnot1 As String = String.Empty
        Dim sDefaultAnnot2 As String = String.Empty
        On Error GoTo ErrorHandler

        Select Case iType
            Case mmLoadDefaults
                With mcTrans
                    .Init()
                    .Table = "epm_user_pref"
                    .Columns = "session_settings_ind"

                    moTrans(1) = chkSessionSetting
                    moTrans(2) = cboEditor

                    .CodeListFile(2) = "ct_note_editor"
                End With

                gcMisc.Process(gcOdbc.DBSetMaxLengths(moTrans, mcTrans))
                With cboToolbar
                    .ListItems.Add(-1, , "Blue", , , , , , "LEE BACKGROUND")
                    .ListItems.Add(-1, , "Tan", , , , , , "GREEN TOOLBAR")
                    .ListItems.Add(-1, , "Grey", , , , , , "GREY TOOLBAR")
                    .ListItems.Add(-1, , "Orange", , , , , , "ORANGE TOOLBAR")
                    .ListItems.Add(-1, , "Red", , , , , , "RED TOOLBAR")
                End With

                'Load Combo for Cursor start field in Enc lookups
                With cboCursorStart
                    .ListItems.Add(-1, , "Birth Date", , , , , , "BD")
                    .ListItems.Add(-1, , "Enc Number", , , , , , "EN")
                    .ListItems.Add(-1, , "Home Phone", , , , , , "HP")
                    .ListItems.Add(-1, , "Last Name", , , , , , "LN")
                    .ListItems.Add(-1, , "Med Rec Nbr", , , , , , "MRN")
                    .ListItems.Add(-1, , "Policy Nbr", , , , , , "PN")
                    .ListItems.Add(-1, , "Social Sec Nbr", , , , , , "SSN")
                End With

                With mcTrans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "icd_category_mstr"
                    .VarColumns = "description, icd_category_id"
                    .OrderBy = "ORDER BY description"
                End With
                gcMisc.Process(gcOdbc.DBTransMulti(Me.cboDiagCategory, mcTrans, Times, MaskedRow))

                cboQuickIndex.Clear()
                If gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.nForm, False) Then
                    With mcTrans
                        .Init()
                        .Trans = "Select"
                        .Table = "quick_index_mstr qm inner join practice_mstr_files pm on pm.mstr_file_id=qm.quick_index_id "
                        .Columns = "description,quick_index_id"
                        .Where = "where pm.practice_id = '" & gcMisc.PracticeID & "' "
                        .OrderBy = "order by description"
                    End With
                    gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, asUserIDs, Times, MaskedRow))

                    If MaskedRow >= 1 Then
                        cboQuickIndex.ListItems.Add(-1, , "<none>", , , , , , Nothing)
                        For MaskedTime = 1 To MaskedRow
                            cboQuickIndex.ListItems.Add(-1, , Trim(asUserIDs(1, MaskedTime)), , , , , , Trim(asUserIDs(2, MaskedTime)))
                        Next
                    End If
                End If

                With mcTrans
                    .Init()
                End With

                moTrans(1) = cboDefaultDocType
                moTrans(2) = cboTaskCategory
                If Not gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.nForm, False) Then
                    moTrans(3) = cboQuickIndex
                    mcTrans.CodeListFile(3) = "mf_quick_index_mstr,description,quick_index_id"
                End If
                mcTrans.CodeListFile(1) = "mf_doc_type_mstr,description,doc_type_id"
                mcTrans.CodeListFile(2) = "mf_todo_categ_list,categ_name,categ_id"

                gcMisc.Process(gcOdbc.DBSetMaxLengths(moTrans, mcTrans))

                With cboFitTo
                    .AddItem("<none>", -1)
                    .AddItem("Actual Size", 1)
                    .AddItem("Height", 2)
                    .AddItem("Width", 3)
                    .AddItem("Window", 4)
                End With

                'fill annotation items, set defaults
                cboDefaultAnnotation1.Clear()
                cboDefaultAnnotation2.Clear()

                tGeneral = New MITAREXTransType()
                With tGeneral
                    .Init()
                    aoControls(1) = cboDefaultAnnotation1
                    aoControls(2) = cboDefaultAnnotation2
                    .CodeListFile(1) = "ml_sys annotation items"
                    .FormatCol(1) = TransTypeFormat.ngNoFormat
                    .CodeListFile(2) = "ml_sys annotation items"
                    .FormatCol(2) = TransTypeFormat.ngNoFormat
                End With
                gcMisc.Process(gcOdbc.DBSetMaxLengths(aoControls, tGeneral))

                'changed assigned to checks
                cboUser.Clear() 'user_id from avaialble
                With cboUser
                    .Clear()
                    .Sorted = False
                    .MultiSelect = True
                    .CheckList = True
                End With

                With mcTrans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "user_group_xref ugx, security_groups sg , user_mstr um"
                    .Columns = "distinct um.first_name, um.last_name, um.user_id"
                    .Where = "where sg.group_id = ugx.group_id  and um.user_id=ugx.user_id  and sg.practice_id = '" & gcMisc.PracticeID & "' and um.delete_ind <> 'Y' "
                    .OrderBy = " order by um.last_name, um.first_name"
                    .FormatCol(1) = TransTypeFormat.ngName
                End With
                gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, asUserIDs, Times, MaskedRow))
                If MaskedRow > 0 Then
                    cboUser.ListItems.Add(-1, , "Users", , , , , False, Nothing, Nothing)
                    For MaskedTime = 1 To MaskedRow
                        cboUser.ListItems.Add(-1, , Trim(asUserIDs(1, MaskedTime)), , , 5, , True, Trim(asUserIDs(2, MaskedTime)), TaskAssignedToConstants.ngAssignedToUsers)
                    Next
                End If

                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "task_workgroup_mstr "
                    .Columns = "workgroup_name, workgroup_id"
                    .Where = "where practice_id = '" & gcMisc.PracticeID & "'"
                    .OrderBy = " order by workgroup_name"
                End With
                gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, asUserIDs, Times, MaskedRow))
                If MaskedRow > 0 Then
                    cboUser.ListItems.Add(-1, , "Task Workgroups", , , , , False, Nothing, Nothing)
                    For MaskedTime = 1 To MaskedRow
                        cboUser.ListItems.Add(-1, , Trim(asUserIDs(1, MaskedTime)), , , 5, , True, Trim(asUserIDs(2, MaskedTime)), TaskAssignedToConstants.ngAssignedToGroups)
                    Next
                End If

                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "templates "
                    .Columns = " template_name, template_id"
                    .Where = " where template_type='medical_records' or template_type='demographics'"
                    .OrderBy = " order by template_name"
                End With
                gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, asUserIDs, Times, MaskedRow))
                If MaskedRow > 0 Then
                    cboDefaultTemplate.ListItems.Add(-1, , "<none>", , , , , , Nothing)
                    For MaskedTime = 1 To MaskedRow
                        cboDefaultTemplate.ListItems.Add(-1, , Trim(asUserIDs(1, MaskedTime)), , , , , , Trim(asUserIDs(2, MaskedTime)))
                    Next
                End If

                'load the default rendering control
                cboDefaultRendering.Clear()
                With cboDefaultRendering
                    .AddItem("<none>", -1)
                    .AddItem("Primary Care Provider", 1)
                    .AddItem("Rendering Provider", 2)
                End With

            Case mmDeleteCustomChart
                With mcTrans
                    .Init()
                    .Trans = "DELETE"
                    .Table = "ics_custom_chart"
                    .Where = "WHERE user_id = " & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " and custom_chart_id='" & mclstCustomCharts.TextMatrix(mclstCustomCharts.ListIndex, _
                                                                                                                                                     0) & "'" & " and user_pref_id = '" & msKeyID & "'"
                End With
                gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))

            Case mmLoadICS

                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "ics_custom_chart "
                    .Columns = "custom_chart_id, description, user_id"
                    .Where = " where user_id=" & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " and user_pref_id = '" & msKeyID & "'"
                    .OrderBy = "order by seq_nbr"
                End With
                iResult = gcOdbc.DBLoadArray(mcTrans, asUserIDs, Times, MaskedRow)

                With mclstCustomCharts
                    .Clear()
                    For BlockID_Renamed = 1 To MaskedRow
                        .AddItem(asUserIDs(1, BlockID_Renamed) & ControlChars.Tab & asUserIDs(2, BlockID_Renamed) & ControlChars.Tab, BlockID_Renamed)
                    Next
                End With

            Case mmGetData

                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "epm_user_pref"
                    .Columns = "def_note_editor, session_settings_ind, toolbar_tooltips_ind, toolbar_captions_ind, alerts_showcontinuous_ind, fee_ticket_preview_ind, fee_ticket_options_ind "
                    .Columns &= " ,appt_lookup_limit, acct_lookup_limit, claim_lookup_limit, elig_lookup_limit, payer_lookup_limit, people_lookup_limit, enc_lookup_limit "
                    .Columns &= " ,letters_lookup_limit, worklog_lookup_limit, mapi_logon_ind, advisor_logon_ind, advisor_change_practice_ind, tasks_forecolor, tasks_sort_col "
                    .Columns &= " ,quick_index_id, use_barcode_ind, preview_image_ind, tasks_refresh_worklog_ind, waitlist_lookup_limit, show_my_batches_ind, active_batch_first_ind "
                    .Columns &= " ,batch_lookup_limit, use_windows_printer_only_ind, cache_ud_data_ind, cache_patient_data_ind, suspend_app_sync_ind, default_today_for_task_ind"
                    .Columns &= " ,disable_signature_warning_ind, multiple_viewer_ind, default_doc_type_id, default_todo_category_id"
                    .Columns &= " ,ics_emr_template_id, annotation_font_size,annotation_font, auto_post_scan_ind, eob_redact_normal_ind"
                    .Columns &= " ,default_print_annotations_ind, default_print_notes_ind, default_watermark_text_ind, default_watermark_text"
                    .Columns &= " ,expand_results_ind, print_page_notes_ind"
                    .Columns &= " ,use_default_rendering_prov_ind, retain_doctype_on_clear_ind, spool_each_page_ind, suspend_epm_emr_sync_ind"
                    .Columns &= " ,single_patient_barcoding_ind, pad_mrn_barcode_ind, cache_ics_doc_types_ind, user_merchant_id, user_regkey_id, disable_auto_batch_secure_ind, " & _
                                " toolbar_background, disable_annotation_save_ind  "
                    .Columns &= " , lkup_crsr_start_fld, display_claim_img_ind ,searchlist_refresh_ind, toolbar_small_ind, ics_signature_font, ics_signature_font_size, phonetic_search_ind, ics_new_search_ind "
                    .Columns &= " , user_swipe_mid, user_non_swipe_mid, user_terminal_id, user_store_id, def_dx_category_ind, icd_category_id "
                    .Columns &= " , ac_rpt_main_title, ac_show_prac_title_ind, ac_show_rpt_type_ind, ac_show_date_ind, ac_show_target_enc_info_ind "
                    .VarColumns = "user_id, enc_display, tasks_sort_order, mail_default_outlook_ind"
                    .VarColumns &= " ,viewer_fit_to_value,default_task_user_id,default_task_group_id,toolbar_annotation_1,toolbar_annotation_2, single_click_signature_ind, annotation_color, use_default_rendering_prov_id, ics_signature_color "
                    .Where = "where user_id = " & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " and user_pref_id = '" & msKeyID & "'"

                    moTrans(1) = cboEditor
                    moTrans(2) = chkSessionSetting
                    moTrans(3) = chkToolbarToolTips
                    moTrans(4) = chkToolbarCaptions
                    moTrans(5) = chkShowAlerts
                    moTrans(6) = chkFeeTicketPreview
                    moTrans(7) = chkFeeTicketOptions
                    moTrans(8) = spnLimit(1)
                    .FormatCol(8) = TransTypeFormat.ngNumber
                    moTrans(9) = spnLimit(0)
                    .FormatCol(9) = TransTypeFormat.ngNumber
                    moTrans(10) = spnLimit(2)
                    .FormatCol(10) = TransTypeFormat.ngNumber
                    moTrans(11) = spnLimit(3)
                    .FormatCol(11) = TransTypeFormat.ngNumber
                    moTrans(12) = spnLimit(4)
                    .FormatCol(12) = TransTypeFormat.ngNumber
                    moTrans(13) = spnLimit(5)
                    .FormatCol(13) = TransTypeFormat.ngNumber
                    moTrans(14) = spnLimit(6)
                    .FormatCol(14) = TransTypeFormat.ngNumber
                    moTrans(15) = spnLimit(7)
                    .FormatCol(15) = TransTypeFormat.ngNumber
                    moTrans(16) = spnLimit(8)
                    .FormatCol(16) = TransTypeFormat.ngNumber
                    moTrans(17) = chkMAPILogon
                    moTrans(18) = chkAdvisor(0)
                    moTrans(19) = chkAdvisor(1)
                    moTrans(20) = cboTasksColor
                    moTrans(21) = cboTasksSortCol
                    moTrans(22) = cboQuickIndex
                    moTrans(23) = chkBarcode
                    moTrans(24) = chkPreview
                    moTrans(25) = chkTasksRefresh
                    moTrans(26) = spnLimit(9)
                    .FormatCol(26) = TransTypeFormat.ngNumber
                    moTrans(27) = chkSecure(0)
                    moTrans(28) = chkSecure(1)
                    moTrans(29) = spnLimit(10)
                    .FormatCol(29) = TransTypeFormat.ngNumber
                    moTrans(30) = chkDefault
                    moTrans(31) = chkCacheUDData
                    moTrans(32) = chkCachePatientData
                    moTrans(33) = chkPreventSync
                    moTrans(34) = chkDefaultToday
                    moTrans(35) = chkSignatureWarning
                    moTrans(36) = chkNewViewer
                    moTrans(37) = cboDefaultDocType
                    moTrans(38) = cboTaskCategory
                    moTrans(39) = cboDefaultTemplate
                    moTrans(40) = spnFontSize
                    .FormatCol(40) = TransTypeFormat.ngNumber
                    moTrans(41) = txtFont
                    .FormatCol(41) = TransTypeFormat.ngString
                    moTrans(42) = chkAutoPost
                    moTrans(43) = chkRedactNormal
                    moTrans(44) = chkPrintAnnotations
                    moTrans(45) = chkPrintICSNotes
                    moTrans(46) = chkWatermarkText
                    moTrans(47) = txtWatermarkText
                    moTrans(48) = chkExpandResults
                    moTrans(49) = chkPrintPageNotes
                    moTrans(51) = chkDocTypeClearing
                    moTrans(52) = chkPrintPagesIndividually
                    moTrans(53) = chkSuspendEPMEMRSync
                    moTrans(54) = chkSinglePatientBC
                    moTrans(55) = chkPadMRNBarcode
                    moTrans(56) = chkCacheDocTypes
                    moTrans(57) = txtUserETMerchantID
                    moTrans(58) = txtUserETRegKeyID
                    moTrans(59) = chkDisableAutoSecure
                    moTrans(60) = cboToolbar
                    moTrans(61) = chkDisableAnnotationSave
                    'Load the drop down beside cursor start field on Encounter Lookups.
                    moTrans(62) = cboCursorStart
                    moTrans(63) = chkDisplayICSImages
                    'load refresh checkbox in searchList
                    moTrans(64) = chkRefresh
                    moTrans(65) = chkSmallToolbar
                    moTrans(66) = txtSingatureFont
                    .FormatCol(66) = TransTypeFormat.ngString
                    moTrans(67) = spnSignatureSize
                    .FormatCol(67) = TransTypeFormat.ngNumber
                    moTrans(68) = chkPhoneticSearch
                    moTrans(69) = chkNewSearchOption
                    moTrans(70) = txtUserETSwipeMID
                    moTrans(71) = txtUserETNoSwipeMID
                    moTrans(72) = txtUserETTerminalID
                    moTrans(73) = txtUserETStoreID
                    moTrans(74) = chkDiagCategory
                    moTrans(75) = cboDiagCategory
                    moTrans(76) = txtRptMainTitle
                    moTrans(77) = chkPracticeTitle
                    moTrans(78) = chkReportType
                    moTrans(79) = chkDateTime
                    moTrans(80) = chkTargetEncInfo
                End With
                gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))

                'If not, change the value after the singletransaction so it has the correct value when loading the form.
                If txtFont.Text = "NULL" Then
                    txtFont.Text = Nothing
                End If

                If txtSingatureFont.Text = "NULL" Then
                    txtSingatureFont.Text = Nothing
                End If

                'In case annotation color is nothing, set it to black.
                If mcTrans.Vars(11).ToString = Nothing Then
                    mcTrans.Vars(11) = "0"
                End If

                If mcTrans.Vars(13).ToString = Nothing Then
                    mcTrans.Vars(13) = "0"
                End If

                'Defect 8684: Set the default main title if nothing loaded out of Preference
                If txtRptMainTitle.Text.Trim = String.Empty Then
                    txtRptMainTitle.Text = "Anesthesia Audit Report"
                End If

                'set color rectange
                txtColor.BackColor = ColorTranslator.FromOle(mcTrans.Vars(11))
                'to have the dotted line appear after the annotation color has been assigned.
                txtColor.Text = Nothing

                'set signaturecolor preference
                txtSignatureColor.BackColor = ColorTranslator.FromOle(mcTrans.Vars(13))
                'to have the dotted line appear after the annotation color has been assigned.
                txtSignatureColor.Text = Nothing

                msSaveTSUser = mcTrans.Timestamp

                'set values
                If mcTrans.Vars(10) = "Y" Then
                    chkSingleClickSignature.CheckState = System.Windows.Forms.CheckState.Checked
                End If


                If mcTrans.Vars(5) <> Nothing Then
                    cboFitTo.ListIndex = CShort(mcTrans.Vars(5))
                End If

                If mcTrans.Vars(12) <> Nothing Then
                    cboDefaultRendering.ListIndex = CShort(mcTrans.Vars(12))
                End If

                sDefaultUser = mcTrans.Vars(6)
                sDefaultGroup = mcTrans.Vars(7)
                sDefaultAnnot1 = mcTrans.Vars(8)
                sDefaultAnnot2 = mcTrans.Vars(9)

                'determine selected default annotation
                For Each tComboItem In cboDefaultAnnotation1.ListItems
                    If tComboItem.TagVariant = sDefaultAnnot1 Then
                        tComboItem.Selected = True
                    End If
                Next
                tComboItem = Nothing

                For Each tComboItem In cboDefaultAnnotation2.ListItems
                    If tComboItem.TagVariant = sDefaultAnnot2 Then
                        tComboItem.Selected = True
                    End If
                Next
                tComboItem = Nothing


                'determine selected default assigned to
                For Each tComboItem In cboUser.ListItems
                    If tComboItem.TagVariant = sDefaultUser _
                     And sDefaultUser <> Nothing _
                     And tComboItem.ItemData = TaskAssignedToConstants.ngAssignedToUsers Then

                        tComboItem.Selected = True
                        msSelectedUser = tComboItem.TagVariant

                    End If
                    If tComboItem.TagVariant = sDefaultGroup _
                     And sDefaultGroup <> Nothing _
                     And TaskAssignedToConstants.ngAssignedToGroups = tComboItem.ItemData Then

                        tComboItem.Selected = True
                        msSelectedGroup = tComboItem.TagVariant

                    End If
                Next
                tComboItem = Nothing

                mbNewRecord = (mcTrans.Vars(1) = Nothing)

                If mcTrans.Vars(2) = "D" Then
                    optByVDate.Checked = True
                Else
                    optByVID.Checked = True
                End If

                Select Case UCase(mcTrans.Vars(3))
                    Case "A"
                        optTasksSortOrder(0).Checked = True
                    Case "D"
                        optTasksSortOrder(1).Checked = True
                End Select

                If mcTrans.Vars(4) = "Y" Then
                    optDefaultMail(1).Checked = True
                Else
                    optDefaultMail(0).Checked = True
                End If


                'Fix 2214 - Set enabled and disabled
                If gcOdbc.GetPracticePref(PreferenceKeyID.PhoneticSearchOption, False) Then
                    chkPhoneticSearch.Enabled = True
                Else
                    chkPhoneticSearch.Enabled = False
                End If

                If gcOdbc.GetUserPref(PreferenceKeyID.UseNewSearch, False) Then
                    chkNewSearchOption.Checked = True
                Else
                    chkNewSearchOption.Checked = False
                End If

                'get advisor views

                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "advisor_user_views av"
                    .Columns = "user_id"
                    .Where = "where av.user_id = " & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " and user_pref_id = '" & msKeyID & "' and " & _
                             " av.practice_id = '" & gcMisc.PracticeID() & "'"
                End With
                iResult = gcOdbc.DBLoadArray(mcTrans, asAdvisorView, Times, MaskedRow)

                If MaskedRow > 0 Then
                    bViewsLoaded = True
                Else
                    bViewsLoaded = False
                End If

                With mcTrans
                    .Init()
                    .Trans = "select distinct"
                    .Table = "advisor_groups ag left join advisor_user_views av on (ag.group_id = av.group_id and av.user_id = " & _
                        IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " and av.practice_id = '" & gcMisc.PracticeID() & "' and av.user_pref_id = '" & msKeyID & "') " & _
                        "left join advisor_metrics am on (ag.group_id = am.group_id and (" & _
                         IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & _
                        " = 0 or " & "(am.perm_pos in (" & _
                        GetAdvisorPermissions() & ") or am.perm_pos = 0))) "

                    .Columns = "ag.group_id, ag.group_desc, av.display_row, av.display_column, max(am.perm_pos), av.user_id, ag.display_row, ag.display_column"
                    .Where = "where ag.group_id <> '" & 8 & "' and " _
                             & " ag.group_id NOT IN (select distinct group_id from advisor_range_groups where group_id NOT IN (" _
                             & " select ag.group_id from advisor_range_groups ag , advisor_user_views av " _
                             & "where ag.group_id = av.group_id and user_id = " & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " and practice_id = '" & gcMisc.PracticeID() & "' and av.user_pref_id = '" & msKeyID & "'" _
                             & " UNION select min(group_id) from advisor_range_groups " _
                             & " where range_group_id NOT IN " _
                             & " (select range_group_id from advisor_range_groups ag , advisor_user_views av " _
                             & "where ag.group_id = av.group_id and user_id = " & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " and practice_id = '" & gcMisc.PracticeID() & "' and av.user_pref_id = '" & msKeyID & "') " _
                             & " group by range_group_id " _
                             & ")) "

                    .OrderBy = "GROUP BY ag.group_id, ag.group_desc, av.display_row, av.display_column, av.user_id, ag.display_row, ag.display_column ORDER BY av.user_id DESC, av.display_column ASC, av.display_row ASC, ag.display_column ASC, ag.display_row ASC"
                End With

                iResult = gcOdbc.DBLoadArray(mcTrans, asAdvisorView, Times, MaskedRow)

                With mclstTableLeft
                    .Clear()
                    lRow = 1
                    For lIndex = 1 To MaskedRow
                        If IsNumeric(asAdvisorView(5, lIndex)) Then
                            .AddItem(asAdvisorView(1, lIndex) & vbTab & Nothing & vbTab & asAdvisorView(2, lIndex), lIndex)
                            If IsNumeric(asAdvisorView(3, lIndex)) And IsNumeric(asAdvisorView(4, lIndex)) Then
                                If CInt(asAdvisorView(3, lIndex)) >= 0 _
                                 And CInt(asAdvisorView(4, lIndex)) = 1 Then
                                    .Checked(lRow - 1) = True
                                Else
                                    .Checked(lRow - 1) = False
                                End If
                            Else
                                'If advisor views are loaded (thus the user has saved preferences before),
                                'don't send the default advisor group over
                                If bViewsLoaded = False And CInt(asAdvisorView(8, lIndex)) = 1 Then
                                    .Checked(lRow - 1) = True
                                Else
                                    .Checked(lRow - 1) = False
                                End If

                            End If
                            lRow = lRow + 1
                        End If
                    Next
                End With

                'For right list

                With mcTrans
                    .Init()
                    .Trans = "select distinct"
                    .Table = "advisor_groups ag left join advisor_user_views av on (ag.group_id = av.group_id and av.user_id = " & _
                        IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " and av.practice_id = '" & gcMisc.PracticeID() & "' and av.user_pref_id = '" & msKeyID & "') " & _
                        "left join advisor_metrics am on (ag.group_id = am.group_id and (" & _
                         IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " = 0 or (am.perm_pos in " & _
                        "(" & GetAdvisorPermissions() & ") or am.perm_pos = 0))) "


                    .Columns = "ag.group_id, ag.group_desc, av.display_row, av.display_column, max(am.perm_pos), av.user_id, ag.display_row, ag.display_column"
                    .Where = "where ag.group_id <> '" & 8 & "' and " _
                             & " ag.group_id NOT IN (select distinct group_id from advisor_range_groups where group_id NOT IN (" _
                             & " select ag.group_id from advisor_range_groups ag , advisor_user_views av " _
                             & "where ag.group_id = av.group_id and user_id = " & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " and practice_id = '" & gcMisc.PracticeID() & "' and av.user_pref_id = '" & msKeyID & "' " _
                             & " UNION select min(group_id) from advisor_range_groups " _
                             & " where range_group_id NOT IN " _
                             & " (select range_group_id from advisor_range_groups ag , advisor_user_views av " _
                             & "where ag.group_id = av.group_id and user_id = " & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " and practice_id = '" & gcMisc.PracticeID() & "' and av.user_pref_id = '" & msKeyID & "') " _
                             & " group by range_group_id " _
                             & ")) "
                    .OrderBy = "GROUP BY ag.group_id, ag.group_desc, av.display_row, av.display_column, av.user_id, ag.display_row, ag.display_column ORDER BY av.user_id DESC, av.display_column DESC, av.display_row ASC, ag.display_column DESC, ag.display_row ASC"
                End With

                iResult = gcOdbc.DBLoadArray(mcTrans, asAdvisorView, Times, MaskedRow)

                With mclstTableRight
                    .Clear()
                    lRow = 1
                    For lIndex = 1 To MaskedRow
                        If IsNumeric(asAdvisorView(5, lIndex)) Then
                            .AddItem(asAdvisorView(1, lIndex) & vbTab & Nothing & vbTab & asAdvisorView(2, lIndex), lIndex)
                            If IsNumeric(asAdvisorView(3, lIndex)) And IsNumeric(asAdvisorView(4, lIndex)) Then
                                If CInt(asAdvisorView(3, lIndex)) >= 0 _
                                 And CInt(asAdvisorView(4, lIndex)) = 2 Then
                                    .Checked(lRow - 1) = True
                                Else
                                    .Checked(lRow - 1) = False
                                End If
                            Else
                                'If advisor views are loaded (thus the user has saved preferences before),
                                'don't send the default advisor group over
                                If bViewsLoaded = False And CInt(asAdvisorView(8, lIndex)) = 2 Then
                                    .Checked(lRow - 1) = True
                                Else
                                    .Checked(lRow - 1) = False
                                End If

                            End If
                            lRow = lRow + 1
                        End If
                    Next
                End With

                If mbDefaultUserPrefMode Then
                    With mcTrans
                        .Init()
                        .Trans = "select"
                        .Table = "default_user_prefs"
                        .Columns = "description"
                        .Where = "where user_pref_id = '" & msKeyID & "'"
                    End With
                    iResult = gcOdbc.DBLoadArray(mcTrans, asUserIDs, Times, MaskedRow)
                    If MaskedRow > 0 Then
                        txtUserPrefName.Text = Trim(asUserIDs(1, 1))
                    End If
                End If
            Case mmUpdateData
                With mcTrans
                    .Init()
                    .Trans = "update"
                    .Table = "epm_user_pref"
                    .Columns = "def_note_editor, session_settings_ind, toolbar_tooltips_ind, toolbar_captions_ind, alerts_showcontinuous_ind, fee_ticket_preview_ind, fee_ticket_options_ind, appt_lookup_limit, acct_lookup_limit, " & _
                               "claim_lookup_limit, elig_lookup_limit, payer_lookup_limit, people_lookup_limit, enc_lookup_limit, letters_lookup_limit, worklog_lookup_limit, mapi_logon_ind, " & _
                               "advisor_logon_ind, advisor_change_practice_ind, tasks_forecolor, tasks_sort_col, quick_index_id,use_barcode_ind,preview_image_ind, tasks_refresh_worklog_ind, waitlist_lookup_limit, show_my_batches_ind, " & _
                               "active_batch_first_ind, batch_lookup_limit,use_windows_printer_only_ind "
                    .Columns &= " , cache_ud_data_ind, cache_patient_data_ind,suspend_app_sync_ind,default_today_for_task_ind"
                    .Columns &= " ,disable_signature_warning_ind,multiple_viewer_ind,default_doc_type_id,default_todo_category_id"
                    .Columns &= " ,ics_emr_template_id,annotation_font_size"
                    .Columns &= " ,annotation_font, auto_post_scan_ind,eob_redact_normal_ind"
                    .Columns &= " ,default_print_annotations_ind, default_print_notes_ind, default_watermark_text_ind, default_watermark_text"
                    .Columns &= " , expand_results_ind, single_click_signature_ind, print_page_notes_ind"
                    .Columns &= " , use_default_rendering_prov_ind, retain_doctype_on_clear_ind, spool_each_page_ind, suspend_epm_emr_sync_ind"
                    .Columns &= " , single_patient_barcoding_ind, pad_mrn_barcode_ind, cache_ics_doc_types_ind, user_merchant_id, user_regkey_id, disable_auto_batch_secure_ind,  toolbar_background  "
                    .Columns &= " , disable_annotation_save_ind, lkup_crsr_start_fld, display_claim_img_ind, searchlist_refresh_ind, toolbar_small_ind, ics_signature_font, ics_signature_font_size, phonetic_search_ind, ics_new_search_ind "
                    .Columns &= " , user_swipe_mid, user_non_swipe_mid, user_terminal_id, user_store_id, def_dx_category_ind, icd_category_id"
                    .Columns &= " , ac_rpt_main_title, ac_show_prac_title_ind, ac_show_rpt_type_ind, ac_show_date_ind, ac_show_target_enc_info_ind"

                    .VarColumns = "enc_display, tasks_sort_order, mail_default_outlook_ind, viewer_fit_to_value,default_task_user_id,default_task_group_id,toolbar_annotation_1,toolbar_annotation_2,annotation_color,use_default_rendering_prov_id,ics_signature_color"

                    .Where = "where user_id = " & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " and user_pref_id = '" & msKeyID & "'"
                    .Signature = SignatureFormat.ngTimestampk

                    moTrans(1) = cboEditor
                    moTrans(2) = chkSessionSetting
                    moTrans(3) = chkToolbarToolTips
                    moTrans(4) = chkToolbarCaptions
                    moTrans(5) = chkShowAlerts
                    moTrans(6) = chkFeeTicketPreview
                    moTrans(7) = chkFeeTicketOptions
                    moTrans(8) = spnLimit(1)
                    .FormatCol(8) = TransTypeFormat.ngNumber
                    moTrans(9) = spnLimit(0)
                    .FormatCol(9) = TransTypeFormat.ngNumber
                    moTrans(10) = spnLimit(2)
                    .FormatCol(10) = TransTypeFormat.ngNumber
                    moTrans(11) = spnLimit(3)
                    .FormatCol(11) = TransTypeFormat.ngNumber
                    moTrans(12) = spnLimit(4)
                    .FormatCol(12) = TransTypeFormat.ngNumber
                    moTrans(13) = spnLimit(5)
                    .FormatCol(13) = TransTypeFormat.ngNumber
                    moTrans(14) = spnLimit(6)
                    .FormatCol(14) = TransTypeFormat.ngNumber
                    moTrans(15) = spnLimit(7)
                    .FormatCol(15) = TransTypeFormat.ngNumber
                    moTrans(16) = spnLimit(8)
                    .FormatCol(16) = TransTypeFormat.ngNumber
                    moTrans(17) = chkMAPILogon
                    moTrans(18) = chkAdvisor(0)
                    moTrans(19) = chkAdvisor(1)
                    moTrans(20) = cboTasksColor
                    moTrans(21) = cboTasksSortCol
                    moTrans(22) = cboQuickIndex
                    .FormatCol(22) = TransTypeFormat.ngString
                    moTrans(23) = chkBarcode
                    moTrans(24) = chkPreview
                    moTrans(25) = chkTasksRefresh
                    moTrans(26) = spnLimit(9)
                    .FormatCol(26) = TransTypeFormat.ngNumber
                    moTrans(27) = chkSecure(0)
                    moTrans(28) = chkSecure(1)
                    moTrans(29) = spnLimit(10)
                    .FormatCol(29) = TransTypeFormat.ngNumber
                    moTrans(30) = chkDefault
                    moTrans(31) = chkCacheUDData
                    moTrans(32) = chkCachePatientData
                    moTrans(33) = chkPreventSync
                    moTrans(34) = chkDefaultToday
                    moTrans(35) = chkSignatureWarning
                    moTrans(36) = chkNewViewer
                    moTrans(37) = cboDefaultDocType
                    .FormatCol(37) = TransTypeFormat.ngString
                    moTrans(38) = cboTaskCategory
                    .FormatCol(38) = TransTypeFormat.ngString
                    moTrans(39) = cboDefaultTemplate
                    .FormatCol(39) = TransTypeFormat.ngString
                    moTrans(40) = spnFontSize
                    .FormatCol(40) = TransTypeFormat.ngNumber
                    'We're going to save a null if it's empty because validating for NOT EMPTY
                    'next time will cause problems
                    moTrans(41) = txtFont
                    .FormatCol(41) = TransTypeFormat.ngString
                    moTrans(42) = chkAutoPost
                    moTrans(43) = chkRedactNormal
                    moTrans(44) = chkPrintAnnotations
                    moTrans(45) = chkPrintICSNotes
                    moTrans(46) = chkWatermarkText
                    moTrans(47) = txtWatermarkText
                    moTrans(48) = chkExpandResults
                    moTrans(49) = chkSingleClickSignature
                    moTrans(50) = chkPrintPageNotes
                    moTrans(52) = chkDocTypeClearing
                    moTrans(53) = chkPrintPagesIndividually
                    moTrans(54) = chkSuspendEPMEMRSync
                    moTrans(55) = chkSinglePatientBC
                    moTrans(56) = chkPadMRNBarcode
                    moTrans(57) = chkCacheDocTypes
                    moTrans(58) = txtUserETMerchantID
                    moTrans(59) = txtUserETRegKeyID
                    moTrans(60) = chkDisableAutoSecure
                    moTrans(61) = cboToolbar
                    moTrans(62) = chkDisableAnnotationSave
                    'Load the drop down beside cursor start field on Encounter Lookup forms.
                    moTrans(63) = cboCursorStart
                    moTrans(64) = chkDisplayICSImages
                    'load refresh checkbox in searchList
                    moTrans(65) = chkRefresh
                    moTrans(66) = chkSmallToolbar
                    moTrans(67) = txtSingatureFont
                    .FormatCol(67) = TransTypeFormat.ngString
                    moTrans(68) = spnSignatureSize
                    .FormatCol(68) = TransTypeFormat.ngNumber
                    moTrans(69) = chkPhoneticSearch
                    moTrans(70) = chkNewSearchOption
                    moTrans(71) = txtUserETSwipeMID
                    moTrans(72) = txtUserETNoSwipeMID
                    moTrans(73) = txtUserETTerminalID
                    moTrans(74) = txtUserETStoreID
                    moTrans(75) = chkDiagCategory
                    moTrans(76) = cboDiagCategory
                    .FormatCol(76) = TransTypeFormat.ngString
                    moTrans(77) = txtRptMainTitle
                    moTrans(78) = chkPracticeTitle
                    moTrans(79) = chkReportType
                    moTrans(80) = chkDateTime
                    moTrans(81) = chkTargetEncInfo

                End With

                'determine selected default assigned to
                For Each tComboItem In cboUser.ListItems
                    If tComboItem.Selected Then
                        Select Case CType(tComboItem.ItemData, TaskAssignedToConstants)
                            Case TaskAssignedToConstants.ngAssignedToUsers
                                sDefaultUser = tComboItem.TagVariant
                            Case TaskAssignedToConstants.ngAssignedToGroups
                                sDefaultGroup = tComboItem.TagVariant
                        End Select
                    End If
                Next
                tComboItem = Nothing

                For Each tComboItem In cboDefaultAnnotation1.ListItems
                    If tComboItem.Selected Then
                        mcTrans.Vars(7) = CStr(tComboItem.TagVariant)
                    End If
                Next
                tComboItem = Nothing


                For Each tComboItem In cboDefaultAnnotation2.ListItems
                    If tComboItem.Selected Then
                        mcTrans.Vars(8) = CStr(tComboItem.TagVariant)
                    End If
                Next
                tComboItem = Nothing

                mcTrans.VarFormat(7) = TransTypeFormat.ngString
                mcTrans.VarFormat(8) = TransTypeFormat.ngString
                mcTrans.Vars(9) = ColorTranslator.ToOle(txtColor.BackColor)
                'save the signature color
                mcTrans.Vars(11) = ColorTranslator.ToOle(txtSignatureColor.BackColor)

                mcTrans.Vars(5) = sDefaultUser
                mcTrans.Vars(6) = sDefaultGroup
                mcTrans.VarFormat(5) = TransTypeFormat.ngString
                mcTrans.VarFormat(6) = TransTypeFormat.ngString

                mcTrans.Vars(4) = cboFitTo.ListIndex

                If cboDefaultRendering.ListIndex = -1 Then
                    mcTrans.Vars(10) = Nothing
                Else
                    mcTrans.Vars(10) = cboDefaultRendering.ListIndex
                End If

                If optByVDate.Checked = True Then
                    mcTrans.Vars(1) = "D"
                Else
                    mcTrans.Vars(1) = "I"
                End If

                If optTasksSortOrder(0).Checked = True Then
                    mcTrans.Vars(2) = "A"
                Else
                    If optTasksSortOrder(1).Checked = True Then
                        mcTrans.Vars(2) = "D"
                    Else
                        mcTrans.Vars(2) = "A"
                    End If
                End If

                If optDefaultMail(1).Checked = True Then
                    mcTrans.Vars(3) = "Y"
                Else
                    mcTrans.Vars(3) = "N"
                End If

                mcTrans.Timestamp = msSaveTSUser

                gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))

                If mbDefaultUserPrefMode Then
                    With mcTrans
                        .Init()
                        .Trans = "update"
                        .Table = "default_user_prefs"
                        .Columns = "description"
                        .Where = "where user_pref_id = '" & msKeyID & "'"
                    End With
                    moTrans(1) = txtUserPrefName
                    gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))
                End If

                With mcTrans
                    .Init()
                    .Trans = "update"
                    .VarColumns = "acct_bal_display_ind, appt_date_display_ind, cob1_bal_display_ind, cob2_bal_display_ind, cob3_bal_display_ind, enc_ins_bal_display_ind, " & _
                                  "enc_pat_pay_display_ind, enc_bal_display_ind, financial_class_display_ind, location_display_ind, primary_payer_display_ind, referring_display_ind, rendering_display_ind "
                    .Table = "user_wl_mgr_display_prefs"
                    .Where = "where user_id = " & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & _
                                    " and user_pref_id = '" & msKeyID & "'"
                    With sprWLMgrColumnDisplay
                        For Times = 1 To 13
                            .Row = Times
                            .Col = 2
                            If .TypePictPicture Is Nothing Then
                                mcTrans.Vars(Times) = "N"
                            Else
                                mcTrans.Vars(Times) = "Y"
                            End If
                        Next
                    End With

                End With

                gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))

            Case mmSaveAdvisorTableDisplay
                ReDim msaSQLs(1)
                ReDim msaSQLs(mclstTableLeft.ListCount + 2)
                For Times = 1 To mclstTableLeft.ListCount + 2
                    msaSQLs(Times) = New MITAREXTransTSType()
                Next
                sOrderBy = "DELETE FROM advisor_user_views "
                sOrderBy = sOrderBy & "where user_id = " & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " and " & _
                            "user_pref_id = '" & msKeyID & "' and practice_id = '" & gcMisc.PracticeID() & "' "
                'Sending clear advisor view sql
                msaSQLs(1).Sql = sOrderBy
                'This table doesn't need a TS or RV.

                sOrderBy = "INSERT advisor_user_views "
                sOrderBy = sOrderBy & "(practice_id, user_id, group_id, display_row, display_column, user_pref_id) "
                sOrderBy = sOrderBy & "VALUES ('" & gcMisc.PracticeID() & "'" & ", '" & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & "'" & ", '" & "8" & "'" & ", '0'" & ", '1', '" & msKeyID & "') "
                Times = 2
                msaSQLs(2).Sql = sOrderBy
                msaSQLs(2).Signature = SignatureFormat.ngTimestampk

                For BlockID_Renamed = 0 To (mclstTableLeft.ListCount - 1)
                    If mclstTableLeft.Checked(BlockID_Renamed) = True Then
                        Times = Times + 1
                        MaskedTime = BlockID_Renamed

                        sOrderBy = "INSERT advisor_user_views "
                        sOrderBy = sOrderBy & "(practice_id, user_id, group_id, display_row, display_column, user_pref_id) "
                        sOrderBy = sOrderBy & "VALUES ('" & gcMisc.PracticeID() & "'" & ", '" & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & "'" & ", '" & mclstTableLeft.TextMatrix(MaskedTime, 0) & "'" & ", '" & MaskedTime + 1 & "'" & ", '1', '" & msKeyID & "') "
                        msaSQLs(Times).Sql = sOrderBy
                        msaSQLs(Times).Signature = SignatureFormat.ngTimestampk
                    End If
                Next

                For BlockID_Renamed = 0 To (mclstTableRight.ListCount - 1)
                    If mclstTableRight.Checked(BlockID_Renamed) = True Then
                        Times = Times + 1
                        MaskedTime = BlockID_Renamed

                        sOrderBy = "INSERT advisor_user_views "
                        sOrderBy = sOrderBy & "(practice_id, user_id, group_id, display_row, display_column, user_pref_id) "
                        sOrderBy = sOrderBy & "VALUES ('" & gcMisc.PracticeID() & "'" & ", '" & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & "'" & ", '" & mclstTableRight.TextMatrix(MaskedTime, 0) & "'" & ", '" & MaskedTime + 1 & "'" & ", '2', '" & msKeyID & "') "
                        msaSQLs(Times).Sql = sOrderBy
                        msaSQLs(Times).Signature = SignatureFormat.ngTimestampk
                    End If
                Next

                iResult = gcOdbc.DBExecManyTS(msaSQLs, False, False)

            Case mmSaveCustomCharts
                ReDim msaSQLs(mclstCustomCharts.ListCount)
                For Times = 0 To mclstCustomCharts.ListCount - 1
                    msaSQLs(Times + 1) = New MITAREXTransTSType()
                Next

                For BlockID_Renamed = 0 To (mclstCustomCharts.ListCount - 1)
                    sOrderBy = "update ics_custom_chart "
                    sOrderBy = sOrderBy & "set seq_nbr= " & BlockID_Renamed
                    sOrderBy = sOrderBy & " where custom_chart_id='" _
                            & mclstCustomCharts.TextMatrix(BlockID_Renamed, 0) _
                            & "' and user_id=" _
                            & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User)
                    sOrderBy = sOrderBy & " and user_pref_id = '" & msKeyID & "'"
                    msaSQLs(BlockID_Renamed + 1).Sql = sOrderBy
                    msaSQLs(BlockID_Renamed + 1).Signature = SignatureFormat.ngTimestampAlt
                Next
                iResult = gcOdbc.DBExecManyTS(msaSQLs, False, False)

            Case mmInsertData
                If mbDefaultUserPrefMode Then
                    With mcTrans
                        .Init()
                        .Trans = "insert"
                        .Table = "default_user_prefs"
                        .VarColumns = "practice_id, user_pref_id, delete_ind, pref_type"
                        .Columns = "description"
                        .Vars(1) = gcMisc.PracticeID
                        .Vars(2) = msKeyID
                        .Vars(3) = "N"
                        .Vars(4) = "0"
                        .VarFormat(4) = TransTypeFormat.ngNumber
                        .Signature = SignatureFormat.ngTimestampk

                        moTrans(1) = txtUserPrefName
                    End With
                    gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))
                End If

                With mcTrans
                    .Init()
                    .Trans = "insert"
                    .Table = "epm_user_pref"
                    .Columns = "def_note_editor, session_settings_ind,toolbar_tooltips_ind, toolbar_captions_ind, alerts_showcontinuous_ind, fee_ticket_preview_ind, fee_ticket_options_ind, appt_lookup_limit, acct_lookup_limit," & _
                               "claim_lookup_limit, elig_lookup_limit, payer_lookup_limit, people_lookup_limit, enc_lookup_limit, letters_lookup_limit, worklog_lookup_limit, mapi_logon_ind, advisor_logon_ind, advisor_change_practice_ind, tasks_forecolor, tasks_sort_col,quick_index_id,use_barcode_ind,preview_image_ind, tasks_refresh_worklog_ind, waitlist_lookup_limit, show_my_batches_ind, active_batch_first_ind, batch_lookup_limit, "
                    .Columns &= "use_windows_printer_only_ind, cache_ud_data_ind, cache_patient_data_ind, suspend_app_sync_ind, default_today_for_task_ind, "
                    .Columns &= "disable_signature_warning_ind, multiple_viewer_ind, default_doc_type_id, default_todo_category_id, ics_emr_template_id, "
                    .Columns &= "annotation_font_size, annotation_font, auto_post_scan_ind, eob_redact_normal_ind"
                    .Columns &= " ,default_print_annotations_ind, default_print_notes_ind, default_watermark_text_ind, default_watermark_text"
                    .Columns &= " , expand_results_ind, single_click_signature_ind, print_page_notes_ind"
                    .Columns &= " , use_default_rendering_prov_ind, retain_doctype_on_clear_ind, spool_each_page_ind, suspend_epm_emr_sync_ind "
                    .Columns &= " , single_patient_barcoding_ind, pad_mrn_barcode_ind, cache_ics_doc_types_ind, user_merchant_id, user_regkey_id, disable_auto_batch_secure_ind, toolbar_background  "
                    .Columns &= " , disable_annotation_save_ind, lkup_crsr_start_fld, display_claim_img_ind  , searchlist_refresh_ind, toolbar_small_ind, ics_signature_font, ics_signature_font_size, phonetic_search_ind, ics_new_search_ind "
                    .Columns &= " , user_swipe_mid, user_non_swipe_mid, user_terminal_id, user_store_id, def_dx_category_ind, icd_category_id "
                    .Columns &= " , ac_rpt_main_title, ac_show_prac_title_ind, ac_show_rpt_type_ind, ac_show_date_ind, ac_show_target_enc_info_ind"
                    .VarColumns = "user_id, enc_display, tasks_sort_order"
                    .VarColumns &= " ,viewer_fit_to_value,default_task_user_id,default_task_group_id,toolbar_annotation_1,toolbar_annotation_2,annotation_color, user_pref_id,use_default_rendering_prov_id,ics_signature_color, mail_default_outlook_ind"
                    .Signature = SignatureFormat.ngTimestampk

                    moTrans(1) = cboEditor
                    .FormatCol(1) = TransTypeFormat.ngString
                    moTrans(2) = chkSessionSetting
                    moTrans(3) = chkToolbarToolTips
                    moTrans(4) = chkToolbarCaptions
                    moTrans(5) = chkShowAlerts
                    moTrans(6) = chkFeeTicketPreview
                    moTrans(7) = chkFeeTicketOptions
                    moTrans(8) = spnLimit(1)
                    .FormatCol(8) = TransTypeFormat.ngNumber
                    moTrans(9) = spnLimit(0)
                    .FormatCol(9) = TransTypeFormat.ngNumber
                    moTrans(10) = spnLimit(2)
                    .FormatCol(10) = TransTypeFormat.ngNumber
                    moTrans(11) = spnLimit(3)
                    .FormatCol(11) = TransTypeFormat.ngNumber
                    moTrans(12) = spnLimit(4)
                    .FormatCol(12) = TransTypeFormat.ngNumber
                    moTrans(13) = spnLimit(5)
                    .FormatCol(13) = TransTypeFormat.ngNumber
                    moTrans(14) = spnLimit(6)
                    .FormatCol(14) = TransTypeFormat.ngNumber
                    moTrans(15) = spnLimit(7)
                    .FormatCol(15) = TransTypeFormat.ngNumber
                    moTrans(16) = spnLimit(8)
                    .FormatCol(16) = TransTypeFormat.ngNumber
                    moTrans(17) = chkMAPILogon
                    moTrans(18) = chkAdvisor(0)
                    moTrans(19) = chkAdvisor(1)
                    moTrans(20) = cboTasksColor
                    moTrans(21) = cboTasksSortCol
                    moTrans(22) = cboQuickIndex
                    .FormatCol(22) = TransTypeFormat.ngString
                    moTrans(23) = chkBarcode
                    moTrans(24) = chkPreview
                    moTrans(25) = chkTasksRefresh
                    moTrans(26) = spnLimit(9)
                    .FormatCol(26) = TransTypeFormat.ngNumber
                    moTrans(27) = chkSecure(0)
                    moTrans(28) = chkSecure(1)
                    moTrans(29) = spnLimit(10)
                    .FormatCol(29) = TransTypeFormat.ngNumber
                    moTrans(30) = chkDefault
                    moTrans(31) = chkCacheUDData
                    moTrans(32) = chkCachePatientData
                    moTrans(33) = chkPreventSync
                    moTrans(34) = chkDefaultToday
                    moTrans(35) = chkSignatureWarning
                    moTrans(36) = chkNewViewer
                    moTrans(37) = cboDefaultDocType
                    .FormatCol(37) = TransTypeFormat.ngString
                    moTrans(38) = cboTaskCategory
                    .FormatCol(38) = TransTypeFormat.ngString
                    moTrans(39) = cboDefaultTemplate
                    .FormatCol(39) = TransTypeFormat.ngString
                    moTrans(40) = spnFontSize
                    .FormatCol(40) = TransTypeFormat.ngNumber
                    'We're going to save a null if it's empty because validating for NOT EMPTY
                    'next time will cause problems
                    moTrans(41) = txtFont
                    .FormatCol(41) = TransTypeFormat.ngString
                    moTrans(42) = chkAutoPost
                    moTrans(43) = chkRedactNormal
                    moTrans(44) = chkPrintAnnotations
                    moTrans(45) = chkPrintICSNotes
                    moTrans(46) = chkWatermarkText
                    moTrans(47) = txtWatermarkText
                    moTrans(48) = chkExpandResults
                    moTrans(49) = chkSingleClickSignature
                    moTrans(50) = chkPrintPageNotes
                    moTrans(52) = chkDocTypeClearing
                    moTrans(53) = chkPrintPagesIndividually
                    moTrans(54) = chkSuspendEPMEMRSync
                    moTrans(55) = chkSinglePatientBC
                    moTrans(56) = chkPadMRNBarcode
                    moTrans(57) = chkCacheDocTypes
                    moTrans(58) = txtUserETMerchantID
                    moTrans(59) = txtUserETRegKeyID
                    moTrans(60) = chkDisableAutoSecure
                    moTrans(61) = cboToolbar
                    moTrans(62) = chkDisableAnnotationSave
                    moTrans(63) = cboCursorStart
                    moTrans(64) = chkDisplayICSImages
                    'load refresh checkbox in searchList
                    moTrans(65) = chkRefresh
                    moTrans(66) = chkSmallToolbar
                    moTrans(67) = txtSingatureFont
                    .FormatCol(67) = TransTypeFormat.ngString
                    moTrans(68) = spnSignatureSize
                    .FormatCol(68) = TransTypeFormat.ngNumber
                    moTrans(69) = chkPhoneticSearch
                    moTrans(70) = chkNewSearchOption
                    moTrans(71) = txtUserETSwipeMID
                    moTrans(72) = txtUserETNoSwipeMID
                    moTrans(73) = txtUserETTerminalID
                    moTrans(74) = txtUserETStoreID
                    moTrans(75) = chkDiagCategory
                    moTrans(76) = cboDiagCategory
                    .FormatCol(76) = TransTypeFormat.ngString
                    moTrans(77) = txtRptMainTitle
                    moTrans(78) = chkPracticeTitle
                    moTrans(79) = chkReportType
                    moTrans(80) = chkDateTime
                    moTrans(81) = chkTargetEncInfo
                End With
                'determine selected default assigned to
                For Each tComboItem In cboUser.ListItems
                    If tComboItem.Selected Then
                        Select Case CType(tComboItem.ItemData, TaskAssignedToConstants)
                            Case TaskAssignedToConstants.ngAssignedToUsers
                                sDefaultUser = tComboItem.TagVariant
                            Case TaskAssignedToConstants.ngAssignedToGroups
                                sDefaultGroup = tComboItem.TagVariant
                        End Select
                    End If
                Next
                tComboItem = Nothing

                For Each tComboItem In cboDefaultAnnotation1.ListItems
                    If tComboItem.Selected Then
                        mcTrans.Vars(7) = CStr(tComboItem.TagVariant)
                    End If
                Next
                tComboItem = Nothing

                For Each tComboItem In cboDefaultAnnotation2.ListItems
                    If tComboItem.Selected Then
                        mcTrans.Vars(8) = CStr(tComboItem.TagVariant)
                    End If
                Next
                tComboItem = Nothing

                mcTrans.VarFormat(7) = TransTypeFormat.ngString
                mcTrans.VarFormat(8) = TransTypeFormat.ngString
                mcTrans.Vars(9) = ColorTranslator.ToOle(txtColor.BackColor)
                mcTrans.Vars(12) = ColorTranslator.ToOle(txtSignatureColor.BackColor)
                mcTrans.Vars(5) = sDefaultUser
                mcTrans.VarFormat(5) = TransTypeFormat.ngString
                mcTrans.Vars(6) = sDefaultGroup
                mcTrans.VarFormat(6) = TransTypeFormat.ngString

                mcTrans.Vars(4) = cboFitTo.ListIndex

                If cboDefaultRendering.ListIndex = -1 Then
                    mcTrans.Vars(11) = Nothing
                Else
                    mcTrans.Vars(11) = cboDefaultRendering.ListIndex
                End If

                mcTrans.Vars(1) = IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User)

                If optByVDate.Checked = True Then
                    mcTrans.Vars(2) = "D"
                Else
                    mcTrans.Vars(2) = "I"
                End If

                If optTasksSortOrder(0).Checked = True Then
                    mcTrans.Vars(3) = "A"
                Else
                    If optTasksSortOrder(1).Checked = True Then
                        mcTrans.Vars(3) = "D"
                    Else
                        mcTrans.Vars(3) = "A"
                    End If
                End If

                mcTrans.Vars(10) = msKeyID   'used the user_pref_id to store the preference key id

                If optDefaultMail(1).Checked = True Then
                    mcTrans.Vars(13) = "Y"
                Else
                    mcTrans.Vars(13) = "N"
                End If

                mcTrans.Timestamp = msSaveTSUser
                gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))
                With mcTrans
                    .Init()
                    .Trans = "insert"

                    .VarColumns = "acct_bal_display_ind, appt_date_display_ind, cob1_bal_display_ind, cob2_bal_display_ind, cob3_bal_display_ind, " & _
                                  "enc_ins_bal_display_ind, enc_pat_pay_display_ind, enc_bal_display_ind, financial_class_display_ind, location_display_ind, " & _
                                  "primary_payer_display_ind, referring_display_ind, rendering_display_ind, user_id, user_pref_id "

                    .Table = "user_wl_mgr_display_prefs"
                    .Where = "where user_id = " _
                             & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) _
                             & " and user_pref_id = '" & msKeyID & "'"


                    With sprWLMgrColumnDisplay

                        For BlockID_Renamed = 1 To 13
                            .Row = BlockID_Renamed
                            .Col = 2
                            If .TypePictPicture Is Nothing Then
                                mcTrans.Vars(BlockID_Renamed) = "N"
                            Else
                                mcTrans.Vars(BlockID_Renamed) = "Y"
                            End If
                        Next

                    End With
                    mcTrans.Vars(BlockID_Renamed) = IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User)
                    mcTrans.Vars(BlockID_Renamed + 1) = msKeyID   'used the user_pref_id to store the preference key id

                    mcTrans.Signature = SignatureFormat.ngTimestampk
                End With

                gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))


        End Select

ExitSub:
        tGeneral = Nothing
        System.Array.Clear(aoControls, 0, aoControls.Length)


        'Exit here to avoid the error routine
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")
        GoTo ExitSub
    End Sub

End Class
