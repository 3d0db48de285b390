' LoadControls prepares the person form for display and editing. It binds controls to person
' columns through the shared mcTrans descriptor and moTrans control array, applies field lengths,
' and fills race lists according to the modification mode and the enterprise race preferences. It
' then binds the patient and UDS fields and loads patient status, the enterprise chart flag, the
' picture display, household data, help texts, locations and the notification preference
' checkboxes. mcTrans and moTrans are reused by every section, so each section calls Init and sets
' its slots before the database call that reads them.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
Imports GalraNo.[Shared].ExternalMpi

Partial Class frmAMPerson
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	Private Sub LoadControls()
        Dim i As Short
        Dim iAnswer As Short
        Dim iInput As Short
        Dim lRows As Integer
        Dim iNumCols As Short
        Dim asRaceData(,) As String
        Dim asUDSData(,) As String
        Dim asNotific(,) As String
        ' The left position of the first notification checkbox; locationField starts here and
        ' moves right as each checkbox is placed.
        Const ICON_COLUMN_WIDTH As Integer = 160

        ' Index of the race item to re-select after a list is filled; -1 means no item was
        ' selected.
        Dim imageFlag As Integer = 0

        '3189 - Add controls for transaction access and set Combo style to dropdownlist
        'To give readonly access Controls disable Combo, Maskedtexbox, textbox/EPMDateTextBoxControl for respective form .
        'Add the control to each transaction in the code as we'd normally do.
        'Adding controls to the array of transaction objects in a Form load and disabling them in Epm AccessControlTransAccess
        'method was used before for this, but providers wish to have the ability to use the drop-down to see values, populate state combobox,etc..
        'But at the same time avoid modificaiton to the data.

        If Not gcSecurity.CheckOperation(PermPosOperation.Modify) Then
            ' Only these nine combos are switched to a drop-down list; all other controls keep
            ' their style.
            cboRace.ComboStyle = MITAREXComboEx.NGComboBoxStyle.DropDownList
            cboLang.ComboStyle = MITAREXComboEx.NGComboBoxStyle.DropDownList
            cboReligion.ComboStyle = MITAREXComboEx.NGComboBoxStyle.DropDownList
            cboChurch.ComboStyle = MITAREXComboEx.NGComboBoxStyle.DropDownList
            cboEthnicity.ComboStyle = MITAREXComboEx.NGComboBoxStyle.DropDownList
            cboAddressType.ComboStyle = MITAREXComboEx.NGComboBoxStyle.DropDownList
            cboSecAddressType.ComboStyle = MITAREXComboEx.NGComboBoxStyle.DropDownList
            cboPrefix.ComboStyle = MITAREXComboEx.NGComboBoxStyle.DropDownList
            cboSuffix.ComboStyle = MITAREXComboEx.NGComboBoxStyle.DropDownList
        End If

        ' For the person table, the Nth name in Columns pairs with moTrans(N). Slots 1 to 26 are
        ' the text fields and slots 27 to 33 are the church, religion, country, county and
        ' language combos. This is why country and county appear twice: once for the primary
        ' address controls (0) and once for the secondary address controls (1).
        With mcTrans
            .Init()
            .Table = "person"
            .Columns = "first_name, middle_name, last_name, prior_last_name, address_line_1, address_line_2, " & _
                        "city, email_address, day_phone_ext, sec_address_line_1, sec_address_line_2, sec_city, " & _
                        "zip, sec_zip, nickname, int_work_phone, int_home_phone, other_id_number, alt_phone_ext, home_phone_comment, " & _
                        "day_phone_comment, alt_phone_comment, sec_home_phone_comment, email_address_comment, cell_phone, cell_phone_comment"
            .Columns = .Columns & ", church, religion, country, country, county, county, language"
            ' iInput is increased before each assignment, so slots stay contiguous from 1 and a
            ' slot that is skipped only shifts the slots after it.
            iInput = 1
            moTrans(iInput) = txtFirst
            iInput = iInput + 1
            moTrans(iInput) = txtMiddle
            iInput = iInput + 1
            moTrans(iInput) = txtLast
            iInput = iInput + 1
            moTrans(iInput) = txtPrev
            iInput = iInput + 1
            moTrans(iInput) = txtAddress1(0)
            iInput = iInput + 1
            moTrans(iInput) = txtAddress2(0)
            iInput = iInput + 1
            moTrans(iInput) = txtCity(0)
            iInput = iInput + 1
            moTrans(iInput) = txtContactEmail
            iInput = iInput + 1
            moTrans(iInput) = txtContactExt(1)
            iInput = iInput + 1
            moTrans(iInput) = txtAddress1(1)
            iInput = iInput + 1
            moTrans(iInput) = txtAddress2(1)
            iInput = iInput + 1
            moTrans(iInput) = txtCity(1)
            iInput = iInput + 1
            moTrans(iInput) = txtZip(0)
            iInput = iInput + 1
            moTrans(iInput) = txtZip(1)
            iInput = iInput + 1
            moTrans(iInput) = txtNickname
            iInput = iInput + 1
            moTrans(iInput) = txtIntWorkPhone
            iInput = iInput + 1
            moTrans(iInput) = txtIntHomePhone
            iInput = iInput + 1
            moTrans(iInput) = txtOtherIDNbr
            iInput = iInput + 1
            moTrans(iInput) = txtContactExt(2)
            iInput = iInput + 1
            moTrans(iInput) = txtContactComment(0)
            iInput = iInput + 1
            moTrans(iInput) = txtContactComment(1)
            iInput = iInput + 1
            moTrans(iInput) = txtContactComment(2)
            iInput = iInput + 1
            moTrans(iInput) = txtContactComment(3)
            iInput = iInput + 1
            moTrans(iInput) = txtContactComment(4)
            iInput = iInput + 1
            moTrans(iInput) = txtContactPhone(4)
            iInput = iInput + 1
            moTrans(iInput) = txtContactComment(5)
            iInput = iInput + 1
            moTrans(iInput) = cboChurch
            ' Each combo's code list is set on the same slot as the combo, before iInput moves on,
            ' so the list and the control stay paired.
            .CodeListFile(iInput) = "ml_church"
            iInput = iInput + 1
            moTrans(iInput) = cboReligion
            .CodeListFile(iInput) = "ml_religion"
            iInput = iInput + 1
            moTrans(iInput) = cboCountry(0)
            .CodeListFile(iInput) = "ml_country"
            iInput = iInput + 1
            moTrans(iInput) = cboCountry(1)
            .CodeListFile(iInput) = "ml_country"
            iInput = iInput + 1
            moTrans(iInput) = cboCounty(0)
            .CodeListFile(iInput) = "ml_county"
            iInput = iInput + 1
            moTrans(iInput) = cboCounty(1)
            .CodeListFile(iInput) = "ml_county"
            iInput = iInput + 1
            moTrans(iInput) = cboLang
            .CodeListFile(iInput) = "ml_language"
            iInput = iInput + 1
            moTrans(iInput) = cboState(0)
            .CodeListFile(iInput) = "ct_state"
            iInput = iInput + 1
            moTrans(iInput) = cboState(1)
            .CodeListFile(iInput) = "ct_state"
            iInput = iInput + 1
            moTrans(iInput) = cboSex
            .CodeListFile(iInput) = "ct_sex"
            iInput = iInput + 1
            moTrans(iInput) = cboEthnicity
            .CodeListFile(iInput) = "ml_ethnicity"
            iInput = iInput + 1
            moTrans(iInput) = cboMrtlStat
            .CodeListFile(iInput) = "ct_mar_status"
            iInput = iInput + 1
            moTrans(iInput) = cboStudStat
            .CodeListFile(iInput) = "ct_stud_stat"
            iInput = iInput + 1
            moTrans(iInput) = cboRelation
            .CodeListFile(iInput) = "ct_relation"
            'contact preference
            If gcODBC.GetPracticePref(PreferenceKeyID.ContactPref, False) Then
                iInput = iInput + 1
                moTrans(iInput) = cboContactPref
                .CodeListFile(iInput) = "ml_contact_pref"
            End If
            iInput = iInput + 1
            moTrans(iInput) = cboAddressType
            .CodeListFile(iInput) = "ml_address_type"
            iInput = iInput + 1
            moTrans(iInput) = cboSecAddressType
            .CodeListFile(iInput) = "ml_address_type"

            iInput = iInput + 1
            moTrans(iInput) = cboPrefix
            .CodeListFile(iInput) = "ml_name_prefix"
            iInput = iInput + 1
            moTrans(iInput) = cboSuffix
            .CodeListFile(iInput) = "ml_name_suffix"

        End With

        ' Runs while the person binding is still in mcTrans and moTrans, before the descriptor is
        ' reset for the race queries below.
        i = gcMisc.Process(gcODBC.DBSetMaxLengths(moTrans, mcTrans, Nothing))

        ' Race lists are filled only in these modes. In any other mode both the existing-person
        ' branch and the new-person branch below are skipped.
        If meMode = ModificationMode.ngUpdatePerson Or _
           meMode = ModificationMode.ngUpdatePatient Or _
           meMode = ModificationMode.ngAddPatient Or _
           meMode = ModificationMode.ngAddPerson Or _
           meMode = ModificationMode.ngUpdateApptSched Or _
           meMode = ModificationMode.ngUpdateInsured Or _
           meMode = ModificationMode.ngUpdateRelationship Or _
           meMode = ModificationMode.ngUpdateEncounterGuarantor Or _
           meMode = ModificationMode.ngUpdateEncounterAutoFlow Or _
           meMode = ModificationMode.ngUpdateCaseGuarantor Or _
           meMode = ModificationMode.ngUpdateHOH Or _
           meMode = ModificationMode.ngUpdateGuarantor Or _
           meMode = ModificationMode.ngUpdateContact Then
            ' Starts the race result array empty, so a query that returns no rows leaves nothing
            ' from an earlier load behind.
            ReDim asRaceData(0, 0)
            If Not String.IsNullOrEmpty(msPersonID) Then
                ' When both race preferences are on, the ordered-races preference takes precedence
                ' and only cboRace gets the leading set-race-order item.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTIPLE_RACES_ORDERED_ENABLED, False) Then
                    cboRace.Clear()
                    cboRace.ListItems.Add(-1, Nothing, ngSetRaceOrder, Nothing, Nothing, 0, False, True, Nothing, Nothing)
                ElseIf gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTIPLE_UDS_RACES_ORDERED_ENABLED, False) Then
                    cboUDS(5).Clear()
                    cboUDS(5).ListItems.Add(-1, Nothing, ngSetRaceOrder, Nothing, Nothing, 0, False, True, Nothing, Nothing)
                End If

                ' If an order is stored for this person, the order loaders fill the list.
                ' Otherwise the master list is merged with the person's race rows below.
                If DoesRaceOrderExists(msPersonID) Then
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTIPLE_RACES_ORDERED_ENABLED, False) Then
                        LoadRaceOrder()
                    ElseIf gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTIPLE_UDS_RACES_ORDERED_ENABLED, False) Then
                        LoadUDSRaceOrder()
                    End If
                Else
                    With mcTrans
                        .Init()
                        ' CTE1 unions the cached, undeleted master race items for enterprise
                        ' '00000' or the current enterprise, each with order 0, with the person's
                        ' race_xref rows. CTE2 numbers the rows per item id by race_order
                        ' descending and keeps RN = 1. For example, if item X comes back as (X,
                        ' order 0) from the master list and (X, order 2) from the person, only the
                        ' order-2 row survives, and that row marks X as selected.
                        .Trans = ";WITH CTE1 AS (SELECT "
                        .Columns = "mstr_list_item_desc, mstr_list_item_id,0 as race_order "
                        .Table = "mstr_lists"
                        .Where = " WHERE cache_ind = 'Y' and (enterprise_id = '00000' or enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & _
                                    "') AND mstr_list_type='race' and delete_ind='N' " & _
                                  "UNION Select race, race_item_id,race_order from person_race_xref where person_id = " & _
                                  "'" & Replace(msPersonID, "'", "''") & "' " & _
                                  ") , CTE2 AS (SELECT mstr_list_item_desc, mstr_list_item_id,race_order, " & _
                                   "row_number() OVER ( partition by mstr_list_item_id order by  race_order desc) RN " & _
                                  " from CTE1) SELECT mstr_list_item_desc, mstr_list_item_id, race_order from cte2 " & _
                                  "where RN =1 order by mstr_list_item_desc"
                        'Replacing Race columns with modified CTE2 columns to update cache flag of race.
                        If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTIPLE_UDS_RACES_ORDERED_ENABLED, False) Then
                            ' Slot 1 is pointed at the combo that matches the preference, and the
                            ' DBQueryToSkip format is set on that slot for the ml_race code list.
                            moTrans(1) = cboUDS(5)
                        ElseIf gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTIPLE_RACES_ORDERED_ENABLED, False) Then
                            moTrans(1) = cboRace
                        End If
                        .CodeListFile(1) = "ml_race"
                        .CodeListFileFormat(1) = GalraNo.Epm.Components.Odbc.TransTypeFormat.DBQueryToSkip
                    End With

                    ' The rows are loaded 1-based. Column 1 is the description, column 2 the item
                    ' id and column 3 the race_order, which the loop below reads.
                    iAnswer = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asRaceData, iNumCols, lRows, Nothing))
                    If lRows > 0 Then
                        imageFlag = -1
                        ' mbProcessing stays True while the items are added. Each row with a
                        ' nonzero race_order is selected, and imageFlag keeps the index of the
                        ' last one.
                        For i = 1 To lRows
                            cboRace.mbProcessing = True
                            cboRace.ListItems.Add(-1, Nothing, QPTrim(asRaceData(1, i)), Nothing, Nothing, 0, False, True, QPTrim(asRaceData(2, i)), Nothing)
                            If QPTrim(asRaceData(3, i)) <> "0" Then
                                cboRace.ListItems(cboRace.ListItems.Count - 1).Selected = True
                                imageFlag = cboRace.ListItems.Count - 1
                            End If
                        Next
                        cboRace.mbProcessing = False
                        ' After mbProcessing is cleared, the last selected item is selected once
                        ' more, so one selection happens with the flag off.
                        If imageFlag > -1 Then cboRace.ListItems(imageFlag).Selected = True
                    End If

                End If
            ElseIf gcEMPI.MPIMode = NGCEMPI.ngMPIMode.Enabled Then
                ReDim asRaceData(0, 0)
                ' This MPI branch runs only for a new person whose race text arrived in msRace as
                ' ';'-separated descriptions.
                If String.IsNullOrEmpty(msPersonID) AndAlso (Not String.IsNullOrEmpty(msRace)) Then
                    Dim asrace As String() = msRace.Split(";")

                    With mcTrans
                        .Init()
                        .Trans = "Select"
                        .Columns = "mstr_list_item_id"
                        .Table = "mstr_lists"
                        .Where = "where mstr_list_type = 'race'"

                        ' Builds an OR group. For example, "A;B" gives "where mstr_list_type =
                        ' 'race' and (mstr_list_item_desc = 'A' or mstr_list_item_desc = 'B')".
                        ' Each description is trimmed and its quotes are doubled.
                        For i = 0 To asrace.Length - 1
                            If i = 0 Then
                                .Where = .Where & " and ("
                            End If
                            .Where = .Where & "mstr_list_item_desc = '" & Replace(Trim(asrace(i)), "'", "''") & "'"
                            If i < asrace.Length - 1 Then
                                .Where = .Where & " or "
                            End If
                        Next

                        ' After the For loop, i equals the number of parts. Split returns at least
                        ' one part for non-empty text, so the opening parenthesis is always
                        ' closed.
                        If i > 0 Then
                            .Where = .Where & ")"
                        End If

                        'Loading cbo control based on the preference set.
                        If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTIPLE_UDS_RACES_ORDERED_ENABLED, False) Then
                            moTrans(1) = cboUDS(5)
                        ElseIf gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTIPLE_RACES_ORDERED_ENABLED, False) Then
                            moTrans(1) = cboRace
                        End If
                        .CodeListFile(1) = "ml_race"
                        .CodeListFileFormat(1) = GalraNo.Epm.Components.Odbc.TransTypeFormat.DBQueryToSkip
                    End With


                    iAnswer = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asRaceData, iNumCols, lRows, Nothing))

                    ' The existing cboRace items are matched, and no items are added here, so the
                    ' list must already have entries.
                    If lRows > 0 And cboRace.ListCount > 0 Then
                        imageFlag = -1
                        For i = 1 To lRows
                            For j As Int32 = 0 To cboRace.ListItems.Count - 1
                                ' Compares the first tab-delimited field of the item text with
                                ' column 1 of the row, ignoring case. Exit For ends only the inner
                                ' loop, so the next row is still checked.
                                If LCase(gcMisc.StringParse(cboRace.ListItems(j).Text, Chr(9), 1, 1)) = LCase(asRaceData(1, i)) Then
                                    cboRace.mbProcessing = True
                                    cboRace.ListItems(j).Selected = True
                                    imageFlag = j
                                    Exit For
                                End If
                            Next
                        Next
                        cboRace.mbProcessing = False
                        If imageFlag > -1 Then cboRace.ListItems(imageFlag).Selected = True
                    End If
                End If
            End If
            ' For a new person, the chosen combo is cleared and given the set-race-order item. It
            ' is then filled with the master race list sorted by description.
            If String.IsNullOrEmpty(msPersonID) Then
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTIPLE_RACES_ORDERED_ENABLED, False) Then
                    cboRace.Clear()
                    cboRace.ListItems.Add(-1, Nothing, ngSetRaceOrder, Nothing, Nothing, 0, False, True, Nothing, Nothing)
                ElseIf gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTIPLE_UDS_RACES_ORDERED_ENABLED, False) Then
                    cboUDS(5).Clear()
                    cboUDS(5).ListItems.Add(-1, Nothing, ngSetRaceOrder, Nothing, Nothing, 0, False, True, Nothing, Nothing)
                End If

                With mcTrans
                    .Init()
                    .Trans = "SELECT "
                    .Columns = "mstr_list_item_desc, mstr_list_item_id  "
                    .Table = "mstr_lists"
                    .Where = "  WHERE cache_ind = 'Y' and (enterprise_id = '00000' or " & _
                             " enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "') AND mstr_list_type = 'race' and delete_ind = 'N'  "

                    .OrderBy = " order by mstr_lists.mstr_list_item_desc"

                    'Loading cbo control based on the preference set.
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTIPLE_UDS_RACES_ORDERED_ENABLED, False) Then
                        moTrans(1) = cboUDS(5)
                    ElseIf gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTIPLE_RACES_ORDERED_ENABLED, False) Then
                        moTrans(1) = cboRace
                    End If
                    .CodeListFile(1) = "ml_race"
                    .CodeListFileFormat(1) = GalraNo.Epm.Components.Odbc.TransTypeFormat.DBQueryToSkip
                End With

                ' This query uses the form-level miNumCols and mlNumRows counters, not the local
                ' lRows used above.
                iAnswer = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asUDSData, miNumCols, mlNumRows, Nothing))

                ' The two preferences are checked separately, so when both are on, both cboRace
                ' and cboUDS(5) receive the full list.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTIPLE_RACES_ORDERED_ENABLED, False) Then
                    If mlNumRows > 0 Then
                        For i = 1 To mlNumRows
                            cboRace.mbProcessing = True
                            cboRace.ListItems.Add(-1, Nothing, Trim(asUDSData(1, i)), Nothing, Nothing, 0, False, True, Trim(asUDSData(2, i)), Nothing)
                        Next
                        cboRace.mbProcessing = False
                    End If
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTIPLE_UDS_RACES_ORDERED_ENABLED, False) Then
                    If mlNumRows > 0 Then
                        For i = 1 To mlNumRows
                            cboUDS(5).mbProcessing = True
                            cboUDS(5).ListItems.Add(-1, Nothing, Trim(asUDSData(1, i)), Nothing, Nothing, 0, False, True, Trim(asUDSData(2, i)), Nothing)
                        Next
                        cboUDS(5).mbProcessing = False
                    End If
                End If
            End If
        End If

        'add uds fields to the person screen.
        With mcTrans
            ' The patient table binding pairs med_rec_nbr with slot 1 and privacy_notice_notes
            ' with slot 2. Code lists are keyed to the slots of the combos assigned below. Slot 9
            ' gets neither a code list nor a control here, and slot 14 (a checkbox) and slot 19 (a
            ' date) have no code list.
            .Init()
            .Table = "patient"
            .Columns = "med_rec_nbr, privacy_notice_notes"

            .CodeListFile(3) = "ML_privacy_notice"
            .CodeListFile(4) = "ml_uds_homeless_status"
            .CodeListFile(5) = "ml_uds_migrant_worker_status"
            .CodeListFile(6) = "ml_uds_language_barrier"
            .CodeListFile(7) = "ml_uds_pub_hsng_pri_care"
            .CodeListFile(8) = "ml_uds_school_hlth_ctr"
            .CodeListFile(10) = "ml_ethnicity"
            .CodeListFile(11) = "ml_uds_tribal_affiliation"
            .CodeListFile(12) = "ml_uds_blood_quantum"
            .CodeListFile(13) = "ct_uds_veteran_status"
            .CodeListFile(15) = "ml_uds_IHS_elig_status"
            .CodeListFile(16) = "ml_uds_tribal_classification"
            .CodeListFile(17) = "ml_uds_decendancy"
            .CodeListFile(18) = "ml_uds_community_code"

        End With

        ' The slots must match the CodeListFile indices set above, for example slot 13 is
        ' cboUDS(9) with ct_uds_veteran_status.
        moTrans(1) = txtMedRec
        moTrans(2) = txtNoticeNotes
        moTrans(3) = cboNotice
        moTrans(4) = cboUDS(0)
        moTrans(5) = cboUDS(1)
        moTrans(6) = cboUDS(2)
        moTrans(7) = cboUDS(3)
        moTrans(8) = cboUDS(4)
        moTrans(10) = cboUDS(6)
        moTrans(11) = cboUDS(7)
        moTrans(12) = cboUDS(8)
        moTrans(13) = cboUDS(9)
        moTrans(14) = chkConsentToTreat
        moTrans(15) = cboUDS(10)
        moTrans(16) = cboUDS(11)
        moTrans(17) = cboUDS(12)
        moTrans(18) = cboCommCode
        moTrans(19) = txtConsentToTreatDate

        ' Runs after the patient slots are set and before mcTrans is reset for the status query.
        i = gcMisc.Process(gcODBC.DBSetMaxLengths(moTrans, mcTrans, Nothing))

        ' Lists the patient statuses for the current practice. ISNULL counts a missing delete flag
        ' as not deleted, and the results are sorted by description.
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "patient_status_mstr"
            .Columns = "description, patient_status_id"
            .Where = "Where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND ISNULL(delete_ind,'N') <> 'Y' "
            .OrderBy = "ORDER BY description"

        End With
        iAnswer = gcMisc.Process(gcODBC.DBLoadMulti(cboPatientStatus, mcTrans, miNumCols, mlNumRows))

        ' A single-column binding. The change-reason combo in slot 1 is formatted as a code combo
        ' backed by ml_pat_status_chng_reason.
        With mcTrans
            .Init()
            .Table = "patient_status"
            .Columns = "patient_status_rsn_chng_id"
            moTrans(1) = cboStatusChngReason
            .FormatCol(1) = GalraNo.Epm.Components.Odbc.TransTypeFormat.DBTypePCodeCombo
            .CodeListFile(1) = "ml_pat_status_chng_reason"


        End With

        i = gcMisc.Process(gcODBC.DBSetMaxLengths(moTrans, mcTrans, Nothing))

        'Enterprise Chart project
        chkEnterpriseChart.Visible = mbEntChartInd
        ' A new person takes the default chart flag, except when the source application is
        ' ImmunizationUI. In that case the check state is left unchanged here.
        If msPersonID = "" Then
            If mbEntChartInd And Not geSource = SourceApplication.ImmunizationUI Then
                chkEnterpriseChart.CheckState = IIf(msDefEntChartInd = "Y", CheckState.Checked, CheckState.Unchecked)
            End If
        Else
            ' Reads the enterprise chart flag for this person and enterprise into mcTrans.Vars(1).
            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "patient_enterprise_chart"
                .VarColumns = "enterprise_chart_ind"
                .Where = "WHERE enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & _
                         "' AND person_id = '" & Replace(msPersonID, "'", "''") & "'"
            End With
            i = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
            ' Only "Y" checks the box; any other returned value leaves it unchecked.
            msEntPatientInd = mcTrans.Vars(1)
            chkEnterpriseChart.CheckState = IIf(msEntPatientInd = "Y", CheckState.Checked, CheckState.Unchecked)
        End If

        'Add new Page Visual to display the Picture
        'Do this here becuase on form switch picture control says getting object is being used by another process
        With Me.igPic
            ' Insets the picture by one pixel on each side of its panel. The background is set to
            ' the system control color, and the page is cleared before Update.
            Call .SetBounds(1, 1, Me.igPicPanel.Width - 2, Me.igPicPanel.Height - 2)
            .Display = New ImageGear.Display.ImGearPageDisplay
            .Display.Layout.FitMode = ImageGear.Display.ImGearFitModes.FIT_TO_DEVICE
            .Display.Background.Color.Red = System.Drawing.SystemColors.Control.R
            .Display.Background.Color.Green = System.Drawing.SystemColors.Control.G
            .Display.Background.Color.Blue = System.Drawing.SystemColors.Control.B
            .Page = Nothing
            .Update()
        End With

        'Find the person id of the head of household for the current person
        msHOHID = Nothing
        ' The household frame is disabled when no head of household is found. The sliding fee list
        ' loads for every existing person either way.
        If msPersonID <> "" Then
            msHOHID = GetHOHID()
            If msHOHID = Nothing Then
                fraUDS(1).Enabled = False
            Else
                MMLoadFamilyInfoList()
            End If
            MMLoadSlidingFeeList()
        Else
            fraUDS(0).Enabled = False
            ' This text is added to the end of the UDS help below, so it has to be set before
            ' ctlHelpUDS is built.
            msGuarantorHelpText = "This information is not editable for a new person/patient."
        End If

        ' Each help control is given Mode and HelpText before Go is called.
        With Me.ctlHelpPrivacy
            .Mode = 1
            .HelpText = "Privacy Notice Information is stored at the " & vbCrLf & _
                        "practice level and is only available when a " & vbCrLf & _
                        "chart exists or is created."
            .Go()
        End With

        With Me.ctlHelpUDS
            .Mode = 1
            .HelpText = _
                "The head of household must be set before you can enter family size and income.  The head of household can only be" & vbCrLf & _
                "set for patients (a chart exists).  Changes to the Family Information will affect the patient head of household settings." & vbCrLf & msGuarantorHelpText
            .Go()
        End With

        With Me.ctlHelpPatientStatusDesignation
            .Mode = 1
            .HelpText = "Patient Status Designation and Immunization Home Location will be reported to the Immunization Registry " & vbCrLf & _
                        "for Practices that are configured to report this information. " & vbCrLf & _
                        "Selections are stored when chosen on patients with a chart created."
            .Go()
        End With

        With Me.ctlHelpSupportRoles
            .Mode = 1
            .HelpText = "Please note the demographic information for support roles and relationships are stored as separate records within the application.  " & _
                        "Therefore any modifications made to one record will not update corresponding demographic records for the other."
            .Go()
        End With

        ' Consent is available only when GetExternalId returns text.
        If GetExternalId() = String.Empty Then
            cmdConsent.Enabled = False
        End If

        'To allow Mother Father name from UI-2150
        If (gcODBC.GetEnterprisePref(4166, False) And gcODBC.GetPracticePref(2150, False)) Then
            grpBirthMothersFullName.Visible = True
        Else
            grpBirthMothersFullName.Visible = False
            lstRelations.Height = 150
            grpRelationshipInfo.Height = 172

        End If

        'Loads Immune Home Location drop down
        With mcTrans
            ' Fills the immunization home location combo with locations whose delete flag is null
            ' or not 'Y', sorted by name.
            .Init()
            .Trans = "SELECT "
            .Columns = "l.location_name,l.location_id"
            .Table = "location_mstr l "
            .Where = "where (l.delete_ind IS NULL OR l.delete_ind <> 'Y')"
            .OrderBy = "Order by l.location_name"
        End With
        iAnswer = gcMisc.Process(gcODBC.DBTransMulti(cboImmuneHomeLocation, mcTrans, miNumCols, mlNumRows))

        'Initialize Notification Control Initially
        ReDim asNotific(0, 0)
        Dim locationField As Integer = ICON_COLUMN_WIDTH
        ' This counter also receives the row count of the preference query. It starts at 0 so that
        ' the check at the end moves the controls back whenever no preferences are loaded.
        msNumOfNoticPrefchecked = 0
        InitializeNotificPrefIcon()
        If gcODBC.GetPracticePref(PreferenceKeyID.PatientCommunication, False) Then
            With mcTrans
                .Init()
                .Trans = "select"
                .Table = "notification_pref"
                .Columns = "not_pref_code_type, not_contact_method_type  "
                .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
            End With
            ' Column 1 of each row is the preference code type and column 2 is the contact method
            ' type, which is passed to DisplayIcons.
            iAnswer = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asNotific, iNumCols, msNumOfNoticPrefchecked, Nothing))
            If (msNumOfNoticPrefchecked > 0) Then

                lblImageNotification.Visible = True
                lblCheckBoxNotification.Visible = True
                lblPhoneEmailNotification.Visible = True
                lblNotificPrefSeparator.Visible = True
                panelNotificationPref.Visible = True
                chkOptOut.Visible = True
                ' Each method's checkbox goes at locationField, its icon right after it, and the
                ' next start is the icon's right edge plus 5. For example, with a 60-wide checkbox
                ' and a 20-wide icon, the email checkbox is at 160, its icon at 220 and the next
                ' method starts at 245. Codes other than EM, PC, PO, ST and VR are ignored.
                For iArrayIndex As Integer = 1 To msNumOfNoticPrefchecked
                    Select Case asNotific(1, iArrayIndex).ToString()
                        Case "EM"
                            ' The dictionary flag places each checkbox only once, even when
                            ' several rows share a code type. The per-row icon work after the If
                            ' still runs for every row.
                            If Not msIsNotifPrefIconVisible("IsEmailSelected") Then
                                msIsNotifPrefIconVisible("IsEmailSelected") = True
                                chkEmail.Visible = True
                                imgEmailChk.Visible = True
                                ' The email checkbox and its icon are placed from locationField.
                                chkEmail.Left = locationField
                                imgEmailChk.Left = locationField + chkEmail.Width
                                locationField = imgEmailChk.Left + imgEmailChk.Width + 5
                                If gcODBC.GetPracticePref(PreferenceKeyID.CommunicationSelChkbx, False) Then
                                    chkEmail.Checked = True
                                End If
                            End If
                            ' The email icon and its tooltip are set for every EM row, whether or
                            ' not the checkbox was already placed.
                            imgEmail.Visible = True
                            mstooltipNotificRef.SetToolTip(imgEmail, ngEmailToolTipMessage)
                        Case "PC"
                            If Not msIsNotifPrefIconVisible("IsPhoneSelected") Then
                                msIsNotifPrefIconVisible("IsPhoneSelected") = True
                                chkPhoneCall.Visible = True
                                imgPhoneChk.Visible = True
                                chkPhoneCall.Left = locationField
                                imgPhoneChk.Left = locationField + chkPhoneCall.Width
                                locationField = imgPhoneChk.Left + imgPhoneChk.Width + 5
                                If gcODBC.GetPracticePref(PreferenceKeyID.CommunicationSelChkbx, False) Then
                                    chkPhoneCall.Checked = True
                                End If
                            End If
                            ' Called for every PC row, with that row's contact method.
                            DisplayIcons("PC", asNotific(2, iArrayIndex))

                        Case "PO"
                            ' The portal checkbox is placed without checking the dictionary flag
                            ' first. It is checked, and IsPatientPortol is set, when the
                            ' enrollment check for PersonID succeeds.
                            msIsNotifPrefIconVisible("IsPortalSelected") = True
                            chkPortal.Visible = True
                            chkPortal.Left = locationField
                            locationField = chkPortal.Left + chkPortal.Width + 5
                            If IsPersonEnrolledInNextMD(PersonID) Then
                                chkPortal.Checked = True
                                IsPatientPortol = True
                            End If

                        Case "ST"
                            If Not msIsNotifPrefIconVisible("IsSmsSelected") Then
                                msIsNotifPrefIconVisible("IsSmsSelected") = True
                                chkSMS.Visible = True
                                imgSmsChk.Visible = True
                                chkSMS.Left = locationField
                                imgSmsChk.Left = locationField + chkSMS.Width
                                locationField = imgSmsChk.Left + imgSmsChk.Width + 5
                                If gcODBC.GetPracticePref(PreferenceKeyID.CommunicationSelChkbx, False) Then
                                    chkSMS.Checked = True
                                End If
                            End If
                            DisplayIcons("ST", asNotific(2, iArrayIndex))

                        Case "VR"
                            If Not msIsNotifPrefIconVisible("IsVoiceSelected") Then
                                msIsNotifPrefIconVisible("IsVoiceSelected") = True
                                chkVoice.Visible = True
                                imgVoiceChk.Visible = True
                                chkVoice.Left = locationField
                                imgVoiceChk.Left = locationField + chkVoice.Width
                                locationField = imgVoiceChk.Left + imgVoiceChk.Width + 5
                                If gcODBC.GetPracticePref(PreferenceKeyID.CommunicationSelChkbx, False) Then
                                    chkVoice.Checked = True
                                End If
                            End If
                            DisplayIcons("VR", asNotific(2, iArrayIndex))

                    End Select


                Next
            End If
        End If
        ' Runs when the communication preference is off or the query returned no rows.
        If msNumOfNoticPrefchecked = 0 Then
            MoveControlsToOldLocation()
        End If
    End Sub


End Class
