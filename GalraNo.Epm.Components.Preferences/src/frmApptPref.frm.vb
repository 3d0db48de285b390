' Edits appointment-scheduling preferences, either for the signed-in user or, in
' default-preference mode, for a named preference set stored under user id -97. Go sets the
' multiview permission flag and shows the form modally. SQL loads, inserts or updates one as_prefs
' row by binding form controls to numbered moTrans slots that match the order of the mcTrans
' column list; in default mode it also reads or writes the set's description in
' default_user_prefs. MMLoadResources fills the resource list and moves a multiview's saved
' resources to the top, checked, in their saved order. The event handlers only set mbDirty, and
' mbGroupsDirty for multiview changes, apart from forwarding clicks and list-open keys to
' gcEventSettings.
#Region "Imports"

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Utilities

#End Region

Partial Friend Class frmApptPref
    Inherits NGEPMBaseForm

#Region "Methods"

    ''' <summary>
    ''' Always loads every undeleted resource of the practice into mclstResource; when a multiview
    ''' id is given it then reads that view's saved resources and reorders and checks them, so the
    ''' list shows the view's selection first.
    ''' </summary>
    Private Sub MMLoadResources(ByRef sMultiviewID As String)
        Dim iStatus As Short

        ' Only a new record still being loaded with no multiview gets a "Default" group created
        ' before the list is filled.
        If mbNewRecord And mbLoading And sMultiviewID = vbNullString Then
            MMCreateMultiGroup("Default")
        End If

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "resources"
            ' List columns by position: 0 is resource_id (matched below), 1 is an empty
            ' placeholder, 2 is the description and 3 is delete_ind with null turned into an empty
            ' string, which the removal loop below tests for "Y".
            .Columns = "resource_id, '', description, isnull(delete_ind,'')"
            ' Every value placed inside a quoted SQL literal goes through DBCheckSingleQuotes
            ' first; keep that for any new condition.
            .Where = "where practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and delete_ind = 'N'"
            .OrderBy = "order by description"
        End With
        iStatus = gcMisc.Process(gcOdbc.DBTransMulti(mclstResource, mcTrans, miNumCols, mlNumRows))
        ' With no multiview the list keeps description order with nothing checked, and the method
        ' returns before the selection and cursor reset at its end.
        If sMultiviewID = vbNullString Then
            Exit Sub
        End If

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "sched_user_resources sur, resources r"
            .Columns = "r.resource_id, sur.seq_nbr"
            ' The user id is -97 in default-preference mode and the current user otherwise, the
            ' same rule SQL uses, so both read rows for the same owner.
            .Where = "where r.practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID.ToString) & "' and sur.practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID.ToString) & "' and r.resource_id = sur.resource_id " &
            "and sur.user_id = '" & IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & "' and sur.multiview_id = '" & gcOdbc.DBCheckSingleQuotes(sMultiviewID) & "' " &
            "and r.delete_ind = 'N' and user_pref_id = '" & gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
            .OrderBy = "order by sur.seq_nbr"
        End With
        ' masSQLData is 1-based; column 1 holds resource_id and rows arrive in seq_nbr order,
        ' which becomes the list order below.
        iStatus = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))

        Dim scnt As String
        Dim i As Short
        Dim I2 As Short
        Dim iMax As Short

        Dim lstR As MITAREXListBox = mclstResource

        ' The count is taken once; MoveItem only reorders, so it stays valid through the loops.
        i = lstR.ListCount
        For I2 = 1 To mlNumRows
            scnt = Trim(masSQLData(1, I2))
            ' Linear search for the saved id; Exit For stops at the first match, and a saved id
            ' not in the list is skipped without error.
            For iMax = 0 To i - 1
                If lstR.TextMatrix(iMax, 0, Nothing) = scnt Then
                    ' Saved row n goes to list index n-1 and is checked, e.g. the row with the
                    ' second-lowest seq_nbr lands at index 1, so checked items form a block at the
                    ' top in saved order.
                    lstR.MoveItem(iMax, I2 - 1, False) '1 based sql array vs 0 based resource ar
                    lstR.Checked(I2 - 1) = True
                    Exit For
                End If
            Next
        Next

        lstR.ListIndex = 0
        'removes resource from list if use does not have access to the practice resource
        If Not gcSecurity.CheckOperation(P_SCHED_MULTIRESOURCE) Then
            ' Without the multi-resource operation every item is checked, so the removal loop
            ' below removes nothing.
            For i = lstR.ListCount To 1 Step -1
                lstR.Checked(i - 1) = True
            Next
        End If
        ' Walking from the end keeps indexes not yet visited unchanged when RemoveItem deletes an
        ' entry.
        For i = lstR.ListCount To 1 Step -1
            If lstR.Checked(i - 1) = False Then
                ' An item is removed only when it is unchecked and its column 3 is "Y"; checked
                ' items always stay.
                If lstR.TextMatrix(i - 1, 3, Nothing) = "Y" Then
                    lstR.RemoveItem(i - 1, Nothing, False)
                End If
            End If
        Next
        ' Selection is reset to the first item after moves and removals may have shifted it.
        lstR.ListIndex = 0
        lstR.Selected(lstR.ListIndex) = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' mbMultiView is set from the multiview operation right before the modal ShowDialog, so Go
    ''' returns only after the form closes.
    ''' </summary>
    Public Sub Go()
        If gcSecurity.CheckOperation(P_SCHED_MULTIVIEW) Then
            mbMultiView = True
        Else
            mbMultiView = False
        End If
        ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs one of three database actions chosen by iMode: load preferences into the controls,
    ''' insert a new row, or update the existing row.
    ''' </summary>
    Private Sub SQL(ByRef iMode As Short)

        ' Any error jumps to ErrHand, which reports it under the name "ApptPreferenceSQL" and then
        ' leaves through Cleanup.
        On Error GoTo ErrHand
        Dim sValues(,) As String = Nothing
        Dim iNumCols As Short
        Dim iNumRows As Integer
        Dim iStatus As Short
        Select Case iMode
            Case mmSQLGetPrefs 'Load
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "as_prefs"
                    ' These 35 columns fill moTrans(1) to moTrans(35) by position;
                    ' as_def_multiview_id is not among them here but is read as a variable column,
                    ' so the load mapping has one slot fewer than the insert and update mappings.
                    .Columns = "as_update_minutes, as_resources_per_screen, as_start_time,as_start_tab, as_def_resources_ind, as_show_cat_events_ind, as_category_tooltips_ind, as_def_appt_lookup_interval, as_appointment_conf_ind, as_kept_appts_ind, as_resources_first_ind, as_disp_chains_first_ind, as_appt_quick_book_ind, as_checked_out_appts_ind, as_def_searchahead_appts, as_mo_ind, as_tu_ind, as_we_ind, as_th_ind, as_fr_ind, as_sa_ind, as_su_ind, as_np_ind, as_nearest_location, as_preferred_resources_ind, as_preferred_events_ind, as_event_chains_ind, as_default_distance_ind, as_def_end_time_interval, as_susp_apt_srch_frm_wl_ind, as_dis_res_int_multi_ind, as_appt_link_resched_ind, as_disp_wkflow_sts_clr_ind, as_disp_event_color_ind, as_refresh_lookup_ind  "
                    ' Variable columns come back in mcTrans.Vars, in this order, instead of into
                    ' controls.
                    .VarColumns = "as_def_multiview_id, as_def_appt_status"
                    ' user_id is compared unquoted here, while MMLoadResources quotes it.
                    .Where = "where practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and user_id = " &
                    IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & " and user_pref_id = '" & gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
                    ' FormatCol indexes refer to positions in the Columns list above, so inserting
                    ' or removing a column requires renumbering these six entries and the moTrans
                    ' slots.
                    .FormatCol(1) = TransTypeFormat.tiMONEY
                    .FormatCol(2) = TransTypeFormat.tiMONEY
                    .FormatCol(9) = TransTypeFormat.tiMONEY
                    .FormatCol(15) = TransTypeFormat.tiMONEY
                    .FormatCol(16) = TransTypeFormat.tiMONEY
                    .FormatCol(25) = TransTypeFormat.tiMONEY
                End With
                ' Slot n receives column n; changing either list alone shifts every later control
                ' onto the wrong column.
                moTrans(1) = spnDuration(0)
                moTrans(2) = spnDuration(1)
                moTrans(3) = cboStartTime
                moTrans(4) = cboView
                moTrans(5) = chkEventResource
                moTrans(6) = chkCategory
                moTrans(7) = chkTooltips
                moTrans(8) = cboDefApptDate
                moTrans(9) = chkAppConf
                moTrans(10) = chkKeptAppts
                moTrans(11) = chkResourceClass
                moTrans(12) = chkDisplayChain
                moTrans(13) = chkApptQuickBookMode
                moTrans(14) = chkCheckedOutAppts
                moTrans(15) = spnSearchNextAppt
                moTrans(16) = chkSearchDayOfWeek(0)
                moTrans(17) = chkSearchDayOfWeek(1)
                moTrans(18) = chkSearchDayOfWeek(2)
                moTrans(19) = chkSearchDayOfWeek(3)
                moTrans(20) = chkSearchDayOfWeek(4)
                moTrans(21) = chkSearchDayOfWeek(5)
                moTrans(22) = chkSearchDayOfWeek(6)
                moTrans(23) = chkSearchDayOfWeek(7)
                moTrans(24) = spnNearestFacility
                moTrans(25) = chkPreferred(0)
                moTrans(26) = chkPreferred(1)
                moTrans(27) = chkPreferred(2)
                moTrans(28) = chkDistance
                moTrans(29) = cboDefaultEndDateInterval
                moTrans(30) = chkSuspApptSearchfromWaitlist
                moTrans(31) = chkDisplayResourceIntervals
                moTrans(32) = chkDisplayApptLinkReschedInd
                moTrans(33) = chkDisplayWorkflowStatus
                moTrans(34) = chkDisplayEventColor
                moTrans(35) = chkRefreshApptLookup
                iStatus = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
                ' The default multiview id and appointment status are kept in fields because
                ' insert and update write msDefApptStatus back through Vars.
                msDefMultiviewID = mcTrans.Vars(1)
                msDefApptStatus = mcTrans.Vars(2)

                ' No row means the preferences were never saved: the record is marked new, the
                ' start time falls back to the practice default or the first list item,
                ' spnDuration(1) becomes 5, and the method exits before the description load and
                ' SetDefaultStatusPref.
                If mcTrans.Rows = 0 Then
                    'There were no records, so set some defaults
                    mbNewRecord = True
                    gcMisc.ComboFindString(cboDefApptDate, 3, Nothing)
                    gcMisc.ComboFindString(cboStartTime, gcOdbc.GetPracticePref(PreferenceKeyID.APPTS_PREF_DEFAULT_DAY_VIEW_START_TIME, False), Nothing)
                    If cboStartTime.ListIndex = -1 Then
                        cboStartTime.ListIndex = 0
                    End If
                    spnDuration(1).Text = "5"
                    Exit Sub
                Else
                    ' An existing row whose start time matches no combo item falls back to the
                    ' practice default, then to the first item.
                    If (Not mbNewRecord) And (cboStartTime.ListIndex = -1) Then
                        gcMisc.ComboFindString(cboStartTime, gcOdbc.GetPracticePref(PreferenceKeyID.APPTS_PREF_DEFAULT_DAY_VIEW_START_TIME, False), Nothing)

                        If cboStartTime.ListIndex = -1 Then
                            cboStartTime.ListIndex = 0
                        End If
                    End If
                End If

                ' Only a keyed preference set has a description row to show in txtUserPrefName.
                If msKeyID <> vbNullString Then
                    With mcTrans
                        .Init()
                        .Trans = "select"
                        .Table = "default_user_prefs"
                        .Columns = "description"
                        .Where = "where user_pref_id = '" & gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
                    End With
                    ' This status is not passed through gcMisc.Process; sValues is 1-based, so (1,
                    ' 1) is the first row's description.
                    iStatus = gcOdbc.DBLoadArray(mcTrans, sValues, iNumCols, iNumRows, Nothing)
                    If iNumRows > 0 Then
                        txtUserPrefName.Text = Trim(sValues(1, 1))
                    End If
                End If
                SetDefaultStatusPref()
            Case mmSQLInsert 'Insert
                ' In default mode the default_user_prefs row with its description is written
                ' before the as_prefs row, and both rows use the same msKeyID.
                If mbDefaultUserPrefMode Then
                    If msKeyID = "00000000-0000-0000-0000-000000000000" Then
                        msKeyID = gcOdbc.CreateGUID
                    End If
                    With mcTrans
                        .Init()
                        .Trans = "insert"
                        .Table = "default_user_prefs"
                        .VarColumns = "practice_id, user_pref_id, delete_ind, pref_type"
                        .Columns = "description"
                        .Vars(1) = gcMisc.PracticeID
                        .Vars(2) = msKeyID
                        .Vars(3) = "N"
                        ' pref_type is sent as the string "1" because VarFormat(4) marks it as a
                        ' SQL string.
                        .Vars(4) = "1"
                        .VarFormat(4) = TransTypeFormat.tiSQLSTR
                        .Signature = SignatureFormat.tiSIG
                    End With
                    moTrans(1) = txtUserPrefName
                    iStatus = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
                End If
                With mcTrans
                    .Init()
                    .Trans = "insert"
                    .Table = "as_prefs"
                    .VarColumns = "practice_id, user_id, user_pref_id, as_def_appt_status"
                    ' Here as_def_multiview_id is the seventh column, so cboDefMultiview takes
                    ' slot 7 and every control after it sits one slot higher than in the load
                    ' mapping, 36 slots in all.
                    .Columns = "as_update_minutes, as_resources_per_screen, as_start_time,as_start_tab, as_def_resources_ind, as_show_cat_events_ind,as_def_multiview_id, as_category_tooltips_ind, as_def_appt_lookup_interval, as_appointment_conf_ind, as_kept_appts_ind, as_resources_first_ind, as_disp_chains_first_ind, as_appt_quick_book_ind, as_checked_out_appts_ind, as_def_searchahead_appts, as_mo_ind, as_tu_ind, as_we_ind, as_th_ind, as_fr_ind, as_sa_ind, as_su_ind, as_np_ind, as_nearest_location, as_preferred_resources_ind, as_preferred_events_ind, as_event_chains_ind, as_default_distance_ind, as_def_end_time_interval, as_susp_apt_srch_frm_wl_ind, as_dis_res_int_multi_ind, as_appt_link_resched_ind, as_disp_wkflow_sts_clr_ind, as_disp_event_color_ind, as_refresh_lookup_ind  "
                    .Signature = SignatureFormat.tiSIG
                End With
                moTrans(1) = spnDuration(0)
                moTrans(2) = spnDuration(1)
                moTrans(3) = cboStartTime
                moTrans(4) = cboView
                moTrans(5) = chkEventResource
                moTrans(6) = chkCategory
                moTrans(7) = cboDefMultiview
                moTrans(8) = chkTooltips
                moTrans(9) = cboDefApptDate
                moTrans(10) = chkAppConf
                moTrans(11) = chkKeptAppts
                moTrans(12) = chkResourceClass
                moTrans(13) = chkDisplayChain
                moTrans(14) = chkApptQuickBookMode
                moTrans(15) = chkCheckedOutAppts
                moTrans(16) = spnSearchNextAppt
                moTrans(17) = chkSearchDayOfWeek(0)
                moTrans(18) = chkSearchDayOfWeek(1)
                moTrans(19) = chkSearchDayOfWeek(2)
                moTrans(20) = chkSearchDayOfWeek(3)
                moTrans(21) = chkSearchDayOfWeek(4)
                moTrans(22) = chkSearchDayOfWeek(5)
                moTrans(23) = chkSearchDayOfWeek(6)
                moTrans(24) = chkSearchDayOfWeek(7)
                moTrans(25) = spnNearestFacility
                moTrans(26) = chkPreferred(0)
                moTrans(27) = chkPreferred(1)
                moTrans(28) = chkPreferred(2)
                moTrans(29) = chkDistance
                moTrans(30) = cboDefaultEndDateInterval
                moTrans(31) = chkSuspApptSearchfromWaitlist
                moTrans(32) = chkDisplayResourceIntervals
                moTrans(33) = chkDisplayApptLinkReschedInd
                moTrans(34) = chkDisplayWorkflowStatus
                moTrans(35) = chkDisplayEventColor
                moTrans(36) = chkRefreshApptLookup
                ' Vars follow VarColumns order: practice, owner (-97 in default mode), preference
                ' key, then the default appointment status.
                mcTrans.Vars(1) = gcMisc.PracticeID
                mcTrans.Vars(2) = IIf(mbDefaultUserPrefMode, -97, gcMisc.User)
                mcTrans.Vars(3) = msKeyID
                mcTrans.Vars(4) = msDefApptStatus
                iStatus = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
            Case mmSQLUpdate 'Update

                ' The update keys on the same practice, owner and preference key as the load, and
                ' writes the same 36 controls as the insert; only the appointment status goes
                ' through Vars(1).
                With mcTrans
                    .Init()
                    .Trans = "update"
                    .Table = "as_prefs"
                    .VarColumns = "as_def_appt_status "
                    .Columns = "as_update_minutes, as_resources_per_screen, as_start_time,as_start_tab, as_def_resources_ind, as_show_cat_events_ind,as_def_multiview_id, as_category_tooltips_ind, as_def_appt_lookup_interval, as_appointment_conf_ind, as_kept_appts_ind, as_resources_first_ind, as_disp_chains_first_ind, as_appt_quick_book_ind, as_checked_out_appts_ind, as_def_searchahead_appts, as_mo_ind, as_tu_ind, as_we_ind, as_th_ind, as_fr_ind, as_sa_ind, as_su_ind, as_np_ind, as_nearest_location, as_preferred_resources_ind, as_preferred_events_ind, as_event_chains_ind, as_default_distance_ind, as_def_end_time_interval, as_susp_apt_srch_frm_wl_ind, as_dis_res_int_multi_ind, as_appt_link_resched_ind, as_disp_wkflow_sts_clr_ind, as_disp_event_color_ind,as_refresh_lookup_ind   "
                    .Where = "where practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and user_id = " &
                    IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & " and user_pref_id = '" & gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
                End With
                moTrans(1) = spnDuration(0)
                moTrans(2) = spnDuration(1)
                moTrans(3) = cboStartTime
                moTrans(4) = cboView
                moTrans(5) = chkEventResource
                moTrans(6) = chkCategory
                moTrans(7) = cboDefMultiview
                moTrans(8) = chkTooltips
                moTrans(9) = cboDefApptDate
                moTrans(10) = chkAppConf
                moTrans(11) = chkKeptAppts
                moTrans(12) = chkResourceClass
                moTrans(13) = chkDisplayChain
                moTrans(14) = chkApptQuickBookMode
                moTrans(15) = chkCheckedOutAppts
                moTrans(16) = spnSearchNextAppt
                moTrans(17) = chkSearchDayOfWeek(0)
                moTrans(18) = chkSearchDayOfWeek(1)
                moTrans(19) = chkSearchDayOfWeek(2)
                moTrans(20) = chkSearchDayOfWeek(3)
                moTrans(21) = chkSearchDayOfWeek(4)
                moTrans(22) = chkSearchDayOfWeek(5)
                moTrans(23) = chkSearchDayOfWeek(6)
                moTrans(24) = chkSearchDayOfWeek(7)
                moTrans(25) = spnNearestFacility
                moTrans(26) = chkPreferred(0)
                moTrans(27) = chkPreferred(1)
                moTrans(28) = chkPreferred(2)
                moTrans(29) = chkDistance
                moTrans(30) = cboDefaultEndDateInterval
                moTrans(31) = chkSuspApptSearchfromWaitlist
                moTrans(32) = chkDisplayResourceIntervals
                moTrans(33) = chkDisplayApptLinkReschedInd
                moTrans(34) = chkDisplayWorkflowStatus
                moTrans(35) = chkDisplayEventColor
                moTrans(36) = chkRefreshApptLookup
                mcTrans.Vars(1) = msDefApptStatus
                mcTrans.Signature = SignatureFormat.tiSIG
                iStatus = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))

                ' In default mode the set's description is also saved, so a renamed set updates
                ' both tables.
                If mbDefaultUserPrefMode Then
                    With mcTrans
                        .Init()
                        .Trans = "update"
                        .Table = "default_user_prefs"
                        .Columns = "description"
                        .Where = "where user_pref_id = '" & gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
                    End With
                    moTrans(1) = txtUserPrefName
                    iStatus = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
                End If
        End Select
' Shared exit for the success path and the error path; it releases the description array.
Cleanup:
        sValues = Nothing
        Exit Sub
ErrHand:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ApptPreferenceSQL")
        GoTo Cleanup
    End Sub


    ''' <summary>
    ''' Typing in the default appointment date marks the form changed.
    ''' </summary>
    Private Sub cboDefApptDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDefApptDate.Change
        mbDirty = True
    End Sub

    Private Sub cboDefApptDate_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cboDefApptDate.ClickEvent
        ' Clicks are forwarded to gcEventSettings as ClickEvent actions; CloseUp and Leave reuse
        ' this handler.
        gcEventSettings.UseObject(cboDefApptDate, EventAction.ClickEvent, Nothing)
    End Sub

    Private Sub cboDefApptDate_CloseUp(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cboDefApptDate.CloseUp
        ' Closing the dropdown runs the same click handling as a mouse click.
        cboDefApptDate_ClickEvent(cboDefApptDate, New System.EventArgs())
    End Sub

    Private Sub cboDefApptDate_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboDefApptDate.KeyDownEvent
        ' Only the Down key is treated as opening the list; other keys are ignored here.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventSettings.UseObject(cboDefApptDate, EventAction.ListOpen, Nothing)
        End If
    End Sub

    Private Sub cboDefApptDate_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cboDefApptDate.Leave
        ' Leaving the field also runs the click handling, so event settings see the final
        ' selection.
        cboDefApptDate_ClickEvent(cboDefApptDate, New System.EventArgs())
    End Sub

    Private Sub cboDefApptStatus_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDefApptStatus.Change
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Unlike the other click handlers this one also sets mbDirty, and Leave and CloseUp call it,
    ''' so merely leaving the status combo marks the form changed.
    ''' </summary>
    Private Sub cboDefApptStatus_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cboDefApptStatus.ClickEvent
        mbDirty = True
        gcEventSettings.UseObject(cboDefApptStatus, EventAction.ClickEvent, Nothing)
    End Sub

    Private Sub cboDefApptStatus_CloseUp(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cboDefApptStatus.CloseUp
        cboDefApptStatus_ClickEvent(cboDefApptStatus, New System.EventArgs())
    End Sub

    Private Sub cboDefApptStatus_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboDefApptStatus.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventSettings.UseObject(cboDefApptStatus, EventAction.ListOpen, Nothing)
        End If
    End Sub

    Private Sub cboDefApptStatus_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cboDefApptStatus.Leave
        cboDefApptStatus_ClickEvent(cboDefApptStatus, New System.EventArgs())
    End Sub

    Private Sub cboDefaultEndDateInterval_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDefaultEndDateInterval.Change
        mbDirty = True
    End Sub

    Private Sub cboDefaultEndDateInterval_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cboDefaultEndDateInterval.ClickEvent
        ' Only the click is forwarded for the end-date interval; its Change event sets the dirty
        ' flag.
        gcEventSettings.UseObject(cboDefaultEndDateInterval, EventAction.ClickEvent, Nothing)
    End Sub

    ''' <summary>
    ''' Each preference checkbox sets mbDirty on any check-state change, including changes made
    ''' while values are loaded.
    ''' </summary>
    Private Sub chkDisplayApptLinkReschedInd_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkDisplayApptLinkReschedInd.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkDisplayEventColor_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkDisplayEventColor.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkDisplayWorkflowStatus_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkDisplayWorkflowStatus.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkDisplayResourceIntervals_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkDisplayResourceIntervals.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkDistance_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkDistance.CheckStateChanged
        mbDirty = True
    End Sub

    ''' <summary>
    ''' The default multiview touches both the preference row and the multiview groups, so both
    ''' flags are set.
    ''' </summary>
    Private Sub cboDefMultiview_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDefMultiview.Change
        mbDirty = True
        mbGroupsDirty = True
    End Sub


    ''' <summary>
    ''' Switching multiview stores the current group's resource selection before MMLoadResources
    ''' overwrites the list with the new group's, then records the new group as current; reversing
    ''' these steps would save the new group's list under the old name.
    ''' </summary>
    Private Sub cboMultiview_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMultiview.ClickEvent

        On Error GoTo ErrHand

        ' While the form is loading only the flags are set, so no group is saved or reloaded.
        If Not mbLoading Then
            MMUpdateMultiGroups(msCurrMultiGroup)
            MMLoadResources(cboMultiview.Text)
            msCurrMultiGroup = cboMultiview.Text
        End If

        mbDirty = True
        mbGroupsDirty = True

        Exit Sub

ErrHand:
        ' Errors are reported under the name "cboMultiview_Click", and the method then ends
        ' without setting the dirty flags.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "cboMultiview_Click")

    End Sub

    ''' <summary>
    ''' The body is empty, so every message passed here is ignored.
    ''' </summary>
    Public Sub MMProcessMessage(ByVal MsgID As QBCalls, ByVal objCaller As Object, ByVal ParamArray avparms() As Object)

    End Sub

    ''' <summary>
    ''' A changed start time marks the preferences for saving.
    ''' </summary>
    Private Sub cboStartTime_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboStartTime.Change
        mbDirty = True
    End Sub


    ''' <summary>
    ''' A changed default view marks the preferences for saving.
    ''' </summary>
    Private Sub cboView_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboView.Change
        mbDirty = True
    End Sub


    ''' <summary>
    ''' Toggling appointment confirmation marks the preferences for saving.
    ''' </summary>
    Private Sub chkAppConf_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAppConf.CheckStateChanged
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Toggling quick book mode marks the preferences for saving.
    ''' </summary>
    Private Sub chkApptQuickBookMode_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkApptQuickBookMode.CheckStateChanged
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Toggling category display marks the preferences for saving.
    ''' </summary>
    Private Sub chkCategory_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCategory.CheckStateChanged
        mbDirty = True
    End Sub
#End Region

End Class
