' Handles clicks and edits on a preferences form, recording which settings the user has changed.
' In the requirement grids, clicking column 2 toggles a cell between the imgCheck image (checked)
' and Nothing (unchecked), then calls SetTabDirty. The chart grid skips rows whose matching
' enterprise preferences are already set. Its row 11 is tied to row 10 of sprASRequire and to the
' SSN-exclusion controls. Combo handlers forward click and key events to
' gcEventSettings.UseObject, and change handlers set mbDirty only when mbLoading is False, so
' values filled in while the form loads do not count as edits.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.EventSettings

Partial Friend Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Variables"
#End Region
#Region "Controls"
#End Region
    ''' <summary>
    ''' Toggles a check in column 2 of the chart-requirement grid, but only for rows the enterprise
    ''' preferences leave open. Because VB's And does not short-circuit, every ElseIf reached runs
    ''' both of its GetEnterprisePref lookups. A click on row 46 therefore queries the preferences
    ''' for each earlier gated row before the toggle branch is reached.
    ''' </summary>
    Private Sub sprChartRequire_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs) Handles sprChartRequire.ClickEvent
        ' Row is read once here because the spread's own Row property is reassigned further down.
        Dim nRow As Integer = eventArgs.Row
        Dim nCol As Integer
        Dim cancel As Boolean

        ' Empty branches make the click do nothing. Rows 0 and 1 are headers, and rows 13 to 46
        ' are locked when their condition holds, so a matching row never reaches the toggle branch
        ' below.
        If nRow = 0 Then 'don't allow for click on the 2 special headers
        ElseIf nRow = 1 Then
        ElseIf nRow = 13 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_ADMISSION_DATE, False) Then
        ElseIf nRow = 14 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_FIRST_NAME, False) Then
        ElseIf nRow = 15 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_LAST_NAME, False) Then
        ElseIf nRow = 16 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_MIDDLE_NAME, False) Then
        ElseIf nRow = 17 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_HOME_PHONE, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_PHONE_USETELECOM, False) = False) Then
        ElseIf nRow = 18 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_SSNNUM, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_PHONE_USETELECOM, False) = False) Then
        ElseIf nRow = 19 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_CELL_PHONE, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_PHONE_USETELECOM, False) = False) Then
        ElseIf nRow = 20 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_PRIMARY_PHONE, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_PHONE_USETELECOM, False) = False) Then
        ElseIf nRow = 21 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_RELATIVE_PHONE_1_LABEL, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_PHONE_USETELECOM, False) = False) Then
        ElseIf nRow = 22 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_RELATIVE_PHONE_1, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_PHONE_USETELECOM, False) = False) Then
        ElseIf nRow = 23 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_DOB, False) Then
        ElseIf nRow = 24 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_INSURANCE, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_PHONE_USETELECOM, False) = False) Then
        ElseIf nRow = 25 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_TYPE, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_PHONE_USETELECOM, False) = False) Then
        ElseIf nRow = 26 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_PACE_INDICATOR_1, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_PACE_INDICATOR_5, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_PACE_CRITICAL, False) = vbNullString) Then
        ElseIf nRow = 27 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_PACE_INDICATOR_2, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_PACE_INDICATOR_6, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_PACE_SOFT_WARN, False) = vbNullString) Then
        ElseIf nRow = 28 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_PACE_INDICATOR_3, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_PACE_INDICATOR_7, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_PACE_ACTIVE_HOLD, False) = vbNullString) Then
        ElseIf nRow = 29 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_PACE_INDICATOR_4, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_PACE_INDICATOR_8, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_PACE_TOP_10, False) = vbNullString) Then
        ElseIf nRow = 30 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_CUSTOM_DATA_FIELD_1, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_CUSTOM_DATA_FIELD_4, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_CUSTOM_DATA_PICKLIST_1_ENABLED, False) = vbNullString) Then
        ElseIf nRow = 31 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_CUSTOM_DATA_FIELD_2, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_CUSTOM_DATA_FIELD_5, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_CUSTOM_DATA_PICKLIST_2_ENABLED, False) = vbNullString) Then
        ElseIf nRow = 32 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_CUSTOM_DATA_FIELD_3, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_CUSTOM_DATA_FIELD_6, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_CUSTOM_DATA_PICKLIST_3_ENABLED, False) = vbNullString) Then
        ElseIf nRow = 33 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_1, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_5, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_DIL_USER_VOICEMAIL_LEFT, False) = vbNullString) Then
        ElseIf nRow = 34 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_2, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_6, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_DIL_USER_CONFIRM, False) = vbNullString) Then
        ElseIf nRow = 35 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_3, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_7, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_DIL_USER_CANCEL, False) = vbNullString) Then
        ElseIf nRow = 36 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_4, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_8, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_DIL_USER_DECEASED, False) = vbNullString) Then
        ElseIf nRow = 37 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_CHARGE_EVER, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_CHARGE_LAST_OCCURRENCE, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_CHARGE_PROFESSIONAL, False) = vbNullString) Then
        ElseIf nRow = 38 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_CHARGE_FACILITY, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_CHARGE_NONE, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_CPT_BODY_SYSTEM, False) = vbNullString) Then
        ElseIf nRow = 39 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_AMB_STAT_ADM_VISIT, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_AMB_STAT_DISCHARGE_VISIT, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_AMB_ADM_TYPE, False) = vbNullString) Then
        ElseIf nRow = 40 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_CPT_SEC_CATS, False) Then
        ElseIf nRow = 41 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_CPT_FACTS, False) Then
        ElseIf nRow = 42 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_DISPOSITION, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_PHONE_USETELECOM, False) = False) Then
        ElseIf nRow = 43 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_NEW_APPT_TYPE, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_PHONE_USETELECOM, False) = False) Then
        ElseIf nRow = 44 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_EVALUATION_REASON, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_PHONE_USETELECOM, False) = False) Then
        ElseIf nRow = 45 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_INDICATOR_TREND_DURING_DROP, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_PHONE_USETELECOM, False) = False) Then
        ElseIf nRow = 46 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_SCHEDULING_INDICATOR_ADMITTING_PHYSICIAN, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EP_PATIENT_PHONE_USETELECOM, False) = False) Then

        ElseIf nRow <= sprChartRequire.MaxRows Then
            ' Only column 2 holds the check picture, so clicks in any other column of an open row
            ' are ignored.
            nCol = eventArgs.Col
            If nCol = 2 Then
                'with sprChartRequire to put the CheckMark
                With sprChartRequire
                    ' The spread's picture property works on its current Col and Row, so both must
                    ' be set to the clicked cell before TypePictPicture is read or written.
                    .Col = eventArgs.Col
                    .Row = nRow
                    ' A cell with no picture counts as unchecked. Assigning imgCheck.Image checks
                    ' it, and assigning Nothing unchecks it.
                    If .TypePictPicture Is Nothing Then
                        .TypePictPicture = imgCheck.Image
                    Else
                        .TypePictPicture = Nothing
                    End If
                    ' Row 11 controls the SSN-exclusion options. The Equals test confirms the
                    ' picture just set is the check image before those controls are enabled.
                    If .Row = 11 And Not .TypePictPicture Is Nothing Then
                        If .TypePictPicture.Equals(imgCheck.Image) Then
                            'enable exclude SSN
                            chkExcludeSSNAll.Enabled = True
                            ' When "exclude all" is checked, the per-item exclusion box is
                            ' meaningless, so it is disabled and cleared. Otherwise the box and
                            ' its label become editable.
                            If chkExcludeSSNAll.CheckState = System.Windows.Forms.CheckState.Checked Then
                                txtExcludeSSN.Enabled = False
                                CType(txtExcludeSSN, System.Windows.Forms.MaskedTextBox).Text = vbNullString
                                lblInfo(18).Enabled = False
                            Else
                                txtExcludeSSN.Enabled = True
                                lblInfo(18).Enabled = True
                            End If
                            ' Marks the General tab dirty and revalidates. The extra parentheses
                            ' pass cancel by value, so anything ValidateData assigns to it is not
                            ' seen here.
                            mabTabDirty(mmTabGeneral) = True
                            ValidateData((cancel))
                        End If
                    ' Unchecking row 11 disables the SSN controls only if the related requirement
                    ' in sprASRequire is also unchecked. For example, if row 10 there still shows
                    ' the check, the controls stay enabled.
                    ElseIf .Row = 11 And .TypePictPicture Is Nothing Then
                        ' Moves sprASRequire to row 10 without changing its column, so the picture
                        ' test reads row 10 in whatever column that grid currently has.
                        If sprASRequire.Row <> 10 Then
                            sprASRequire.Row = 10
                        End If
                        If sprASRequire.Row = 10 And sprASRequire.TypePictPicture Is Nothing Then
                            ' Resets the exclusion label to non-bold and disabled, and clears the
                            ' "exclude all" check and the text box, so no stale exclusion values
                            ' stay behind once SSN is no longer required.
                            lblInfo(18).Font = VB6.FontChangeBold(lblInfo(18).Font, False)
                            lblInfo(18).Enabled = False
                            chkExcludeSSNAll.Enabled = False
                            chkExcludeSSNAll.CheckState = System.Windows.Forms.CheckState.Unchecked
                            txtExcludeSSN.Enabled = False
                            CType(txtExcludeSSN, System.Windows.Forms.MaskedTextBox).Text = vbNullString
                            mabTabDirty(mmTabGeneral) = True
                            ' Clears the picture on the first tab and the picture and colour of
                            ' cell 13 of lstTabs, removing the marker shown for that tab.
                            tabPreferences.TabPicture(0) = Nothing
                            lstTabs.CellPicture(13, 0, vbNullString) = Nothing
                            lstTabs.CellForeColor(13, 0) = Nothing
                        End If
                    End If
                End With
                ' Runs after every column-2 toggle, whichever row was clicked, so any change to
                ' this grid marks the current tab dirty.
                SetTabDirty((True))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same check-toggle pattern for the relation-requirement grid, without any preference-based
    ''' row locking. Only the two header rows are blocked.
    ''' </summary>
    Private Sub sprRelationReq_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs) Handles sprRelationReq.ClickEvent
        Dim nCol As Integer

        ' Rows 0 and 1 are headers. Rows past MaxRows fall through every branch and do nothing.
        If eventArgs.Row = 0 Or eventArgs.Row = 1 Then 'don't allow for click on the 2 special headers
        ElseIf eventArgs.Row <= sprRelationReq.MaxRows Then
            nCol = eventArgs.Col
            If nCol = 2 Then
                'with sprRelationReq to put the CheckMark
                With sprRelationReq
                    ' The current cell is set before the picture is toggled, because
                    ' TypePictPicture acts on the active Col and Row.
                    .Col = eventArgs.Col
                    .Row = eventArgs.Row
                    If .TypePictPicture Is Nothing Then
                        .TypePictPicture = imgCheck.Image
                    Else
                        .TypePictPicture = Nothing
                    End If
                End With
                ' Marks the tab dirty after each toggle so the change is picked up when the tab's
                ' changes are processed.
                SetTabDirty((True))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Toggles task checks in column 2. Besides the two headers, rows 12, 21 and 23 are fixed
    ''' worklist rows that cannot be toggled.
    ''' </summary>
    Private Sub sprTasks_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs) Handles sprTasks.ClickEvent
        Dim nCol As Integer

        ' Each blocked row gets its own empty ElseIf branch, so adding another fixed row means
        ' adding another branch before the MaxRows test.
        If eventArgs.Row = 0 Then 'don't allow for click on the 2 special headers
        ElseIf eventArgs.Row = 1 Then 'don't allow for click on the 2 special headers
        ElseIf eventArgs.Row = 12 Then 'don't allow for click on the extra worklist row
        ElseIf eventArgs.Row = 21 Then 'don't allow for click on the extra worklist row
        ElseIf eventArgs.Row = 23 Then 'don't allow for click on the extra worklist row
        ElseIf eventArgs.Row <= sprTasks.MaxRows Then
            nCol = eventArgs.Col
            If nCol = 2 Then
                'with sprTasks to put the CheckMark
                With sprTasks
                    .Col = eventArgs.Col
                    .Row = eventArgs.Row
                    ' Nothing means unchecked and imgCheck.Image means checked, the same
                    ' convention as the other grids, so the check state is read by testing the
                    ' cell picture.
                    If .TypePictPicture Is Nothing Then
                        .TypePictPicture = imgCheck.Image
                    Else
                        .TypePictPicture = Nothing
                    End If
                End With
                SetTabDirty((True))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fires for any element of the txtAdvisor control array. It marks the tab dirty without
    ''' testing mbLoading, so text filled in while the form loads also sets the tab dirty.
    ''' </summary>
    Private Sub txtAdvisor_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAdvisor.TextChanged
        Dim Index As Short = txtAdvisor.GetIndex(CType(eventSender, System.Windows.Forms.TextBox))

        SetTabDirty((True))
    End Sub
    ''' <summary>
    ''' mbDirty is set only after loading finishes, so values written while the form is being filled
    ''' are not treated as user edits.
    ''' </summary>
    Private Sub txtBillFrequency_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBillFrequency.Change
        If mbLoading = False Then
            mbDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Event settings are notified on every click, even during loading. The tab is marked dirty
    ''' only after loading, so setting the initial selection is not counted as a change.
    ''' </summary>
    Private Sub cboDngMsgMstr_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDngMsgMstr.ClickEvent
        gcEventSettings.UseObject(cboDngMsgMstr, EventAction.FromClickEvent, Nothing)
        If mbLoading = False Then
            SetTabDirty((True))
        End If
    End Sub
    ''' <summary>
    ''' Follows the same loading guard as the other change handlers, setting the form-wide mbDirty
    ''' flag rather than a tab flag.
    ''' </summary>
    Private Sub cboFacilityType_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFacilityType.Change
        If mbLoading = False Then
            mbDirty = True
        End If
    End Sub
    ''' <summary>
    ''' Passes the combo to gcEventSettings with the click action. Other handlers reuse this method
    ''' so each path reports the same way.
    ''' </summary>
    Private Sub cboFacilityType_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFacilityType.ClickEvent
        gcEventSettings.UseObject(cboFacilityType, EventAction.FromClickEvent, Nothing)
    End Sub
    ''' <summary>
    ''' Closing the drop-down reuses the click handler, so picking an item with the mouse and
    ''' closing the list are reported the same way.
    ''' </summary>
    Private Sub cboFacilityType_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFacilityType.CloseUp
        cboFacilityType_ClickEvent(cboFacilityType, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Only the Down arrow is forwarded, as a key-down action. Other keys reach no event-settings
    ''' call here.
    ''' </summary>
    Private Sub cboFacilityType_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboFacilityType.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventSettings.UseObject(cboFacilityType, EventAction.FromKeyDownEvent, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Sets mbDirty for a change in the diagnosis-count combo once loading is done, and does
    ''' nothing while mbLoading is True.
    ''' </summary>
    Private Sub cboNumOfDXOnClaims_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboNumOfDXOnClaims.Change
        If mbLoading = False Then
            mbDirty = True
        End If
    End Sub
    ''' <summary>
    ''' Reports the click to gcEventSettings but does not mark anything dirty. Dirty marking for
    ''' this combo happens only in its Change handler.
    ''' </summary>
    Private Sub cboNumOfDXOnClaims_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboNumOfDXOnClaims.ClickEvent
        gcEventSettings.UseObject(cboNumOfDXOnClaims, EventAction.FromClickEvent, Nothing)
    End Sub
End Class
