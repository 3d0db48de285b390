' Event handlers and one loader for the appointment preferences form. Every edit sets the general
' mbDirty flag. Edits to an ordered list also set a per-section flag (groups, daily, search-ahead
' resources, preferred events, event chains, custom tooltips), and cmdOK_Click uses these flags to
' decide which sections to write after the main insert or update. Promote and demote buttons come
' in index pairs per list: one button moves the item one row, the other moves it to the end. Load
' fills every list and then clears the flags. FormClosing offers to save by calling cmdOK_Click,
' which clears mbDirty before it closes the form so the prompt does not appear again.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.CcowMisc

Partial Friend Class frmApptPref
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Events"
    ''' <summary>
    ''' Sets only the general mbDirty flag and no section flag. Its effect is to stop cmdOK_Click
    ''' from taking its early "nothing changed" close.
    ''' </summary>
    Private Sub chkCheckedOutAppts_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCheckedOutAppts.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkDisplayChain_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisplayChain.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkEventResource_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEventResource.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkKeptAppts_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkKeptAppts.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkPreferred_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkPreferred.CheckStateChanged
        Dim Index As Short = chkPreferred.GetIndex(eventSender)

        mbDirty = True
    End Sub

    Private Sub chkResourceClass_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkResourceClass.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkTooltips_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTooltips.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkSuspApptSearchfromWaitlist_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSuspApptSearchfromWaitlist.CheckStateChanged
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Closing goes through frmApptPref_FormClosing, so unsaved changes still raise the save prompt
    ''' from this button.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Button indices 0 to 11 map to the ordered lists, and the flag set here controls which
    ''' section cmdOK_Click rewrites. The section flag is set before the empty and no-selection
    ''' checks, but mbDirty is set only when an item actually moves.
    ''' </summary>
    Private Sub cmdDemote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDemote.ClickEvent
        Dim Index As Short = cmdDemote.GetIndex(eventSender)
        Dim clstControl As MITAREXListBox = Nothing
        Dim iRowNum As Short

        ' Index 0 is the resource group list and 1 is the daily list. After that, each list has a
        ' pair of indices: the lower one moves one row and the higher one moves to the bottom.
        Select Case Index
            Case 0
                clstControl = mclstResource
                mbGroupsDirty = True
            Case 1
                clstControl = mclstDaily
                mbDailyDirty = True
            Case 2, 3
                clstControl = mclstPreferredResources
                mbSearchAheadResDirty = True
            Case 4, 5
                clstControl = mclstPreferredEvents
                mbPrefEventsDirty = True
            Case 6, 7
                clstControl = mclstPreferredEventChains
                mbPrefEventChainsDirty = True
            Case 8, 9
                clstControl = mclstCustomToolTips
                mbCustomToolTipsDirty = True
            Case 10, 11
                clstControl = mclstDefaultResources
                mbSearchAheadResDirty = True
        End Select

        ' An empty list or a list with no selection (ListIndex -1) leaves the order unchanged and
        ' shows no message.
        If clstControl.Items.Count = 0 Then
            Exit Sub
        End If

        iRowNum = clstControl.ListIndex
        If iRowNum < 0 Then
            Exit Sub
        End If

        ' With 5 items, the last row is index 4. Demoting row 4 shows the warning instead of
        ' moving it.
        If iRowNum = clstControl.ListCount - 1 Then 'is it already at the bottom?
            modPass.gcMisc.ShowMessageBox("The selected item cannot be demoted further.", MsgBoxStyle.Exclamation, "")
        Else
            Select Case Index
                ' Single-step move: row iRowNum and the row below it trade places, and the
                ' selection follows the item. For example, demoting row 1 leaves the item at row
                ' 2, selected.
                Case 0, 1, 2, 4, 6, 8, 10
                    With clstControl
                        .MoveItem(iRowNum + 1, iRowNum, False)
                        .ListIndex = iRowNum + 1
                        .Selected(iRowNum + 1) = True
                    End With
                ' Move to bottom: the selected item goes to ListCount - 1 and the last row is
                ' selected. Demoting row 1 of 5 puts that item at row 4.
                Case 3, 5, 7, 9, 11
                    With clstControl
                        .MoveItem(iRowNum, .ListCount - 1, False)
                        .MoveItem(.ListCount - 1, .ListCount - 1, False)
                        .ListIndex = .ListCount - 1
                        .Selected(.ListCount - 1) = True
                    End With
            End Select
            mbDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Shows a New/Rename/Delete menu for multi-view groups and runs the chosen action through the
    ''' MMCreateMultiGroup, MMRenameMultiGroup or MMDeleteMultiGroup routines.
    ''' </summary>
    Private Sub cmdMenu_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMenu.ClickEvent
        Dim frmLocal As frmMultiViewGroup
        Dim sTitle As String = String.Empty
        Dim iNewMode As Short
        Dim PopupObj As New MITAREXPopupMenuList

        With PopupObj
            .AddItem("&New...", 0, True, True, False) ' 1st, can edit always
            .AddItem("&Rename...", 0, True, True, False)
            .AddItem("&Delete", 0, True, True, False)

            'default multigroup
            'should always be default, cannot rename/delete this
            If cboMultiview.Text = vbNullString Then
                .Item(2).Enabled = False
                .Item(3).Enabled = False
            End If

            ' With one group or fewer in the combo, Delete is disabled so at least one group
            ' always remains.
            If cboMultiview.ListCount <= 1 Then .Item(3).Enabled = False

            ' Returns the 1-based position of the chosen item. Any value other than 1, 2 or 3
            ' falls through the Select below and does nothing.
            iNewMode = .PopupMenu(-1, cmdMenu)
        End With

        Select Case iNewMode
            Case 1
                'create new multiview group prompt
                frmLocal = New frmMultiViewGroup
                With frmLocal
                    .FormCaption = "New Multi-View Group"
                    .MsgPanel = "Enter name for the new Multi-View group"
                    ' New passes a blank Mode. Rename passes the current group name, which the
                    ' prompt receives as its starting value.
                    .Mode = " "
                    .MaxChars = CStr(30)
                    .EnableUponInput = True
                    .Go()
                    sTitle = Trim(.RESULT)
                    ' A group is created only when the prompt returns Status 1 and a name that is
                    ' not blank after trimming. Names are limited to 30 characters by MaxChars.
                    If .Status = 1 And sTitle <> vbNullString Then
                        MMCreateMultiGroup(sTitle)
                    End If
                End With
            Case 2
                'rename multiview group prompt
                frmLocal = New frmMultiViewGroup
                With frmLocal
                    .FormCaption = "Rename Multi-View Group"
                    .MsgPanel = "Rename this Multi-View group to"
                    .Mode = cboMultiview.Text
                    .MaxChars = CStr(30)
                    .EnableUponInput = True
                    .Go()
                    sTitle = Trim(.RESULT)
                    ' Same acceptance rule as New. The rename acts on the group currently shown in
                    ' cboMultiview.
                    If .Status = 1 And sTitle <> vbNullString Then
                        MMRenameMultiGroup(sTitle)
                    End If
                End With
            Case 3
                'delete multiview group prompt
                MMDeleteMultiGroup()
        End Select

        ' The popup object is destroyed here on every path, including when no item was chosen.
        PopupObj.Destroy()
        PopupObj = Nothing
    End Sub

    ''' <summary>
    ''' Saves the preferences and closes the form. FormClosing also calls this to perform its save,
    ''' and judges success by whether mbDirty is still set afterwards.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim bAllValid As Boolean = True
        Dim sProcessName As String

        ' If validation fails, the method exits with mbDirty unchanged. A save started from
        ' FormClosing then cancels the close.
        If Not ValidateData(bAllValid) Then Exit Sub
        ' Nothing changed on an existing record, so the form closes without touching the database.
        ' New mode always saves, even without edits.
        If Not mbDirty And myMode <> mmModeNew Then
            Call cmdClose_Click(cmdClose, New System.EventArgs())
            Exit Sub
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' The status preference string is built before the SQL insert or update runs.
        BuildDefaultStatusPrefString()

        ' A new record writes the daily fields and the multi-view groups unconditionally, but the
        ' resource, event, chain and tooltip sections only when their flags are set. An update
        ' writes each section only when its own flag is set.
        If mbNewRecord Then
            SQL(mmSQLInsert)
            MMUpdateDailyFields()
            MMUpdateMultiGroups(msCurrMultiGroup)
            If mbSearchAheadResDirty Then
                MMUpdatePreferredResources()
                MMUpdateDefaultResources()
            End If
            If mbPrefEventsDirty Then MMUpdatePreferredEvents()
            If mbPrefEventChainsDirty Then MMUpdatePreferredEventChains()
            If mbCustomToolTipsDirty Then MMUpdateCustomToolTips()
        Else
            SQL(mmSQLUpdate)
            If mbGroupsDirty Then
                MMUpdateMultiGroups(msCurrMultiGroup)
            End If
            If mbDailyDirty Then
                MMUpdateDailyFields()
            End If
            If mbSearchAheadResDirty Then
                MMUpdatePreferredResources()
                MMUpdateDefaultResources()
            End If
            If mbPrefEventsDirty Then MMUpdatePreferredEvents()
            If mbPrefEventChainsDirty Then MMUpdatePreferredEventChains()
            If mbCustomToolTipsDirty Then MMUpdateCustomToolTips()
        End If

        ' Cleared before Me.Close so that the FormClosing handler, which this close triggers, sees
        ' no pending changes and does not prompt again.
        mbDirty = False

        ' Drops the cached scheduling preferences so the next read loads the newly saved values.
        modPass.gcOdbc.ResetCache(PrefCacheID.Scheduling)


        sProcessName = "Scheduler"
        ' Other forms are notified only when a form named "Scheduler" is open.
        If FormLoaded(sProcessName) Then
            gcPlaybook.MMPostMessage(QBCalls.NotifyPreferencesUpdate, Nothing)
        End If

        ' In default-user mode a reset message is also posted, with this form as the argument.
        If mbDefaultUserPrefMode Then
            gcPlaybook.MMPostMessage(QBCalls.ResetPreferences, Me)
        End If

        Me.Close()

        ' Runs after Me.Close has returned, so the refresh flag is set once the form has already
        ' closed.
        If myMode = mmModeNew Then gbRefreshFormScheduler = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Mirrors cmdDemote_ClickEvent with the same index-to-list mapping and flag rules, moving
    ''' items toward row 0.
    ''' </summary>
    Private Sub cmdPromote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPromote.ClickEvent
        Dim Index As Short = cmdPromote.GetIndex(eventSender)
        Dim clstControl As MITAREXListBox = Nothing
        Dim iRowNum As Short

        Select Case Index
            Case 0
                clstControl = mclstResource
                mbGroupsDirty = True
            Case 1
                clstControl = mclstDaily
                mbDailyDirty = True
            Case 2, 3
                clstControl = mclstPreferredResources
                mbSearchAheadResDirty = True
            Case 4, 5
                clstControl = mclstPreferredEvents
                mbPrefEventsDirty = True
            Case 6, 7
                clstControl = mclstPreferredEventChains
                mbPrefEventChainsDirty = True
            Case 8, 9
                clstControl = mclstCustomToolTips
                mbCustomToolTipsDirty = True
            Case 10, 11
                clstControl = mclstDefaultResources
                mbSearchAheadResDirty = True
        End Select

        If clstControl.Items.Count = 0 Then
            Exit Sub
        End If

        iRowNum = clstControl.ListIndex
        If iRowNum < 0 Then
            Exit Sub
        End If

        ' Row 0 is already the top, so the warning is shown instead of a move.
        If iRowNum = 0 Then 'is it already at the top?
            modPass.gcMisc.ShowMessageBox("The selected item cannot be promoted further.", MsgBoxStyle.Exclamation, "")
        Else
            Select Case Index
                Case 0, 1, 2, 4, 6, 8, 10
                    With clstControl
                        ' Single-step promote: for example, the item at row 3 moves to row 2 and
                        ' stays selected.
                        .MoveItem(iRowNum, iRowNum - 1, False)
                        .ListIndex = iRowNum - 1
                        .Selected(iRowNum - 1) = True
                    End With
                Case 3, 5, 7, 9, 11
                    With clstControl
                        ' Move to top: the item goes to row 0 whatever its current position, and
                        ' row 0 is selected.
                        .MoveItem(iRowNum, 0, False)
                        .ListIndex = 0
                        .Selected(0) = True
                    End With
            End Select
            mbDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the form in a fixed order. Lists and combos are set up before the preference query,
    ''' and the saved preferences are then loaded into them. mbLoading stays True for the whole
    ''' sequence.
    ''' </summary>
    Private Sub frmApptPref_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        mbLoading = True
        mbNewRecord = False

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        gcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusLoading, Nothing)
        ' When no key was supplied, a fixed GUID string is used so that queries embedding msKeyID,
        ' such as the one in MMLoadComboMultiviews, still get a well-formed value.
        If msKeyID = vbNullString Then msKeyID = "00000000-0000-0000-0000-000000000000"
        HelpFile = HelpFileEnum.mmPopup
        HelpTopic = HelpTopicEnum.Appt_Group

        ' The list boxes are configured before any of the MMLoad routines fill them.
        SetTabOrder()
        MMSetupListBoxes()
        MMPositionControls()
        MMAddComboViewItems()
        MMLoadStatusCombo()
        MMLoadDefEndTimeCombo()
        SQL(mmSQLGetPrefs)
        MMFormUseObjects()
        MMLoadDailyItems()
        ' Resources are loaded for msDefMultiviewID before the multi-view combos are filled.
        MMLoadResources(msDefMultiviewID)
        MMLoadComboMultiviews()
        MMLoadUserResourcePrefs()
        MMLoadUserResourceDefaults()
        MMLoadUserEventsPrefs()
        MMLoadUserEventChainsPrefs()
        MMLoadCustomToolTips()


        tabPrefs.TabsPerPage = 4

        'initialize these because if they do a ok or save immediately
        'after entering the form then these will not be updated otherwise
        ValidateData(False)

        gcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusClear, Nothing)
        ' Loading and ValidateData can fire change handlers that set dirty flags. Clearing them
        ' here means a freshly opened form counts as unchanged.
        mbDirty = False
        mbGroupsDirty = False
        mbDailyDirty = False
        mbSearchAheadResDirty = False
        mbPrefEventsDirty = False
        mbPrefEventChainsDirty = False

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        mbLoading = False
    End Sub

    ''' <summary>
    ''' Asks whether to save when there are unsaved changes, unless the CCOW helper reports that
    ''' changes should not be saved. The local Cancel value is copied back to eventArgs in Finally,
    ''' so each exit path decides whether the form stays open.
    ''' </summary>
    Private Sub frmApptPref_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim iAns As Short
        ' The CCOW helper is created here if it does not exist yet, because its flag is read just
        ' below.
        If gcCCOWMisc Is Nothing Then gcCCOWMisc = New NGEPMCCCOWMisc
        Try
            If mbDirty And Not gcCCOWMisc.CCOWDoNotSaveChanges Then
                iAns = modPass.gcMisc.ShowMessageBox("Do you want to save your changes?", CType(MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, MsgBoxStyle), "")
                Select Case iAns
                    Case MsgBoxResult.Cancel
                        Cancel = True
                        Exit Sub
                    Case MsgBoxResult.No
                        ' Answering No closes the form without saving. Cancel stays False.
                        Exit Sub
                End Select
                ' Yes saves through the normal OK path, with the same validation and writes as
                ' clicking OK.
                Call cmdOK_Click(cmdOK, New System.EventArgs)
                ' mbDirty still set means the save did not complete, for example because
                ' validation failed, so the form stays open.
                If mbDirty Then
                    Cancel = True
                    Exit Sub
                End If
            End If
        Catch x As Exception
            Throw x
        Finally
            eventArgs.Cancel = Cancel
        End Try

    End Sub

    ''' <summary>
    ''' Releases the form's working objects once it has closed, and clears the key and default
    ''' multi-view ID so that nothing from this session is carried forward.
    ''' </summary>
    Private Sub frmApptPref_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Clears the elements of moTrans; the array object itself is kept.
        Array.Clear(moTrans, 0, moTrans.Length)

        'UPGRADE_NOTE: Object masSQLData may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        masSQLData = Nothing
        'UPGRADE_NOTE: Object mclstDaily may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mclstDaily = Nothing
        'UPGRADE_NOTE: Object mclstResource may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mclstResource = Nothing
        mclstPreferredResources = Nothing
        mclstDefaultResources = Nothing
        'UPGRADE_NOTE: Object mclstPreferredEvents may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mclstPreferredEvents = Nothing
        'UPGRADE_NOTE: Object mclstPreferredEventChains may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mclstPreferredEventChains = Nothing
        'UPGRADE_NOTE: Object mclstCustomToolTips may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mclstCustomToolTips = Nothing
        'UPGRADE_NOTE: Object mcTrans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mcTrans = Nothing
        ' The shared popup menu is destroyed before its reference is dropped.
        mnuPopup.Destroy()
        'UPGRADE_NOTE: Object mnuPopup may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mnuPopup = Nothing
        'UPGRADE_NOTE: Object mcSchedMisc may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mcSchedMisc = Nothing
        msDefMultiviewID = vbNullString
        msKeyID = vbNullString
    End Sub

    ''' <summary>
    ''' A left-button click (Button 1) in column 1 with AreaType 5 toggles that row's check mark and
    ''' marks the daily section for saving. Any other click is ignored.
    ''' </summary>
    Private Sub lstDaily_ItemClick(ByVal Index As Integer, ByVal ColNum As Int16, ByVal AreaType As Int16, ByVal Button As Int16, ByVal Shift As Int16) Handles lstDaily.ItemClick
        Select Case ColNum
            Case 1
                If AreaType = 5 And Button = 1 Then
                    mclstDaily.Checked(Index) = Not mclstDaily.Checked(Index)
                    mbDirty = True
                    mbDailyDirty = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' A right-click (Button 2) on a row opens the shared popup menu: item 1 checks every row and
    ''' item 2 unchecks every row.
    ''' </summary>
    Private Sub lstDaily_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstDaily.MouseUp
        Dim lXRow As Short
        Dim i As Short

        If Button <> 2 Then Exit Sub

        ' HitTest gives a negative row when the click lands outside any item, and then no menu is
        ' shown.
        lXRow = lstDaily.HitTest(CInt(X), CInt(Y))
        If lXRow < 0 Then Exit Sub

        With mnuPopup
            .Refresh()
            i = .PopupMenu(-1, Nothing)
            ' A result below 1 means the menu was dismissed, so no flags are set.
            If i < 1 Then Exit Sub

            Select Case i
                Case 1
                    mclstDaily.CheckAll(True)
                Case 2
                    mclstDaily.CheckAll(False)
            End Select
        End With

        ' Any item chosen from the menu marks the daily section for saving, even if that item was
        ' not 1 or 2.
        mbDirty = True
        mbDailyDirty = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Same toggle rule as lstDaily_ItemClick, except that a change here marks the multi-view group
    ''' section for saving.
    ''' </summary>
    Private Sub lstResource_ItemClick(ByVal Index As Integer, ByVal ColNum As Int16, ByVal AreaType As Int16, ByVal Button As Int16, ByVal Shift As Int16) Handles lstResource.ItemClick
        Select Case ColNum
            Case 1
                If AreaType = 5 And Button = 1 Then
                    mclstResource.Checked(Index) = Not mclstResource.Checked(Index)
                    mbDirty = True
                    mbGroupsDirty = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same right-click menu handling as lstDaily_MouseUp, applied to the resource group list.
    ''' </summary>
    Private Sub lstResource_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstResource.MouseUp
        Dim lXRow As Short
        Dim i As Short

        If Button <> 2 Then Exit Sub

        lXRow = lstResource.HitTest(CInt(X), CInt(Y))
        If lXRow < 0 Then Exit Sub

        With mnuPopup
            .Refresh()
            i = .PopupMenu(-1, Nothing)
            If i < 1 Then Exit Sub

            Select Case i
                Case 1
                    mclstResource.CheckAll(True)
                Case 2
                    mclstResource.CheckAll(False)
            End Select
        End With

        mbDirty = True
        mbGroupsDirty = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' A toggle here sets mbSearchAheadResDirty, which makes cmdOK_Click rewrite both the preferred
    ''' and the default resources.
    ''' </summary>
    Private Sub lstPreferredResources_ItemClick(ByVal Index As Integer, ByVal ColNum As Int16, ByVal AreaType As Int16, ByVal Button As Int16, ByVal Shift As Int16) Handles lstPreferredResources.ItemClick
        Select Case ColNum
            Case 1
                If AreaType = 5 And Button = 1 Then
                    mclstPreferredResources.Checked(Index) = Not mclstPreferredResources.Checked(Index)
                    mbDirty = True
                    mbSearchAheadResDirty = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same right-click check-all and uncheck-all menu as the daily list, applied to the preferred
    ''' resources.
    ''' </summary>
    Private Sub lstPreferredResources_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstPreferredResources.MouseUp
        Dim lXRow As Short
        Dim i As Short

        If Button <> 2 Then Exit Sub

        lXRow = lstPreferredResources.HitTest(CInt(X), CInt(Y))
        If lXRow < 0 Then Exit Sub

        With mnuPopup
            .Refresh()
            i = .PopupMenu(-1, Nothing)
            If i < 1 Then Exit Sub

            Select Case i
                Case 1
                    mclstPreferredResources.CheckAll(True)
                Case 2
                    mclstPreferredResources.CheckAll(False)
            End Select
        End With

        mbDirty = True
        mbSearchAheadResDirty = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' The check box is in column 2 in this list, not column 1. A toggle here shares the
    ''' search-ahead resource flag with the preferred resources list.
    ''' </summary>
    Private Sub lstDefaultResources_ItemClick(ByVal Index As Integer, ByVal ColNum As Int16, ByVal AreaType As Int16, ByVal Button As Int16, ByVal Shift As Int16) Handles lstDefaultResources.ItemClick
        Select Case ColNum
            Case 2
                If AreaType = 5 And Button = 1 Then
                    mclstDefaultResources.Checked(Index) = Not mclstDefaultResources.Checked(Index)
                    mbDirty = True
                    mbSearchAheadResDirty = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' A toggle here marks the preferred events section so that cmdOK_Click calls
    ''' MMUpdatePreferredEvents.
    ''' </summary>
    Private Sub lstPreferredEvents_ItemClick(ByVal Index As Integer, ByVal ColNum As Int16, ByVal AreaType As Int16, ByVal Button As Int16, ByVal Shift As Int16) Handles lstPreferredEvents.ItemClick
        Select Case ColNum
            Case 1
                If AreaType = 5 And Button = 1 Then
                    mclstPreferredEvents.Checked(Index) = Not mclstPreferredEvents.Checked(Index) 'set the checkbox
                    mbDirty = True
                    mbPrefEventsDirty = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same right-click menu handling as the other lists, applied to the preferred events.
    ''' </summary>
    Private Sub lstPreferredEvents_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstPreferredEvents.MouseUp
        Dim lXRow As Short
        Dim i As Short

        If Button <> 2 Then Exit Sub

        lXRow = lstPreferredEvents.HitTest(CInt(X), CInt(Y))
        If lXRow < 0 Then Exit Sub

        With mnuPopup
            .Refresh()
            i = .PopupMenu(-1, Nothing)
            If i < 1 Then Exit Sub

            Select Case i
                Case 1
                    mclstPreferredEvents.CheckAll(True)
                Case 2
                    mclstPreferredEvents.CheckAll(False)
            End Select
        End With

        mbDirty = True
        mbPrefEventsDirty = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' A toggle here marks the preferred event chains section for saving.
    ''' </summary>
    Private Sub lstPreferredEventChains_ItemClick(ByVal Index As Integer, ByVal ColNum As Int16, ByVal AreaType As Int16, ByVal Button As Int16, ByVal Shift As Int16) Handles lstPreferredEventChains.ItemClick
        Select Case ColNum
            Case 1
                If AreaType = 5 And Button = 1 Then
                    mclstPreferredEventChains.Checked(Index) = Not mclstPreferredEventChains.Checked(Index) 'set the checkbox
                    mbDirty = True
                    mbPrefEventChainsDirty = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same right-click menu handling, applied to the preferred event chains.
    ''' </summary>
    Private Sub lstPreferredEventChains_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstPreferredEventChains.MouseUp
        Dim lXRow As Short
        Dim i As Short

        If Button <> 2 Then Exit Sub

        lXRow = lstPreferredEventChains.HitTest(CInt(X), CInt(Y))
        If lXRow < 0 Then Exit Sub

        With mnuPopup
            .Refresh()
            i = .PopupMenu(-1, Nothing)
            If i < 1 Then Exit Sub

            Select Case i
                Case 1
                    mclstPreferredEventChains.CheckAll(True)
                Case 2
                    mclstPreferredEventChains.CheckAll(False)
            End Select
        End With

        mbDirty = True
        mbPrefEventChainsDirty = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' A toggle here marks the custom tooltip section for saving.
    ''' </summary>
    Private Sub lstCustomToolTips_ItemClick(ByVal Index As Integer, ByVal ColNum As Int16, ByVal AreaType As Int16, ByVal Button As Int16, ByVal Shift As Int16) Handles lstCustomToolTips.ItemClick
        Select Case ColNum
            Case 1
                If AreaType = 5 And Button = 1 Then
                    mclstCustomToolTips.Checked(Index) = Not mclstCustomToolTips.Checked(Index) 'set the checkbox
                    mbDirty = True
                    mbCustomToolTipsDirty = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same right-click menu handling, applied to the custom tooltips.
    ''' </summary>
    Private Sub lstCustomToolTips_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstCustomToolTips.MouseUp
        Dim lXRow As Short
        Dim i As Short

        If Button <> 2 Then Exit Sub

        lXRow = lstCustomToolTips.HitTest(CInt(X), CInt(Y))
        If lXRow < 0 Then Exit Sub

        With mnuPopup
            .Refresh()
            i = .PopupMenu(-1, Nothing)
            If i < 1 Then Exit Sub

            Select Case i
                Case 1
                    mclstCustomToolTips.CheckAll(True)
                Case 2
                    mclstCustomToolTips.CheckAll(False)
            End Select
        End With

        mbDirty = True
        mbCustomToolTipsDirty = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' The tooltip delay is saved with the custom tooltip section, so changing it sets that
    ''' section's flag as well as mbDirty.
    ''' </summary>
    Private Sub spnCustomToolTipDelay_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnCustomToolTipDelay.ValueChanged
        mbDirty = True
        mbCustomToolTipsDirty = True

    End Sub

    ''' <summary>
    ''' Sets only mbDirty. The index of the spinner that changed is not used to pick a section.
    ''' </summary>
    Private Sub spnDuration_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnDuration.Change
        Dim Index As Short = spnDuration.GetIndex(eventSender)

        mbDirty = True
    End Sub

    Private Sub spnNearestFacility_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnNearestFacility.ValueChanged
        mbDirty = True
    End Sub

    Private Sub spnSearchNextAppt_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnSearchNextAppt.ValueChanged
        mbDirty = True
    End Sub
#End Region

#Region "MFs"
    ''' <summary>
    ''' Reads the distinct multi-view IDs saved for this practice, user and preference key, then
    ''' fills both cboDefMultiview and cboMultiview with them. Each combo selects the entry that
    ''' matches msDefMultiviewID. A matching entry in cboMultiview also becomes msCurrMultiGroup.
    ''' </summary>
    Private Sub MMLoadComboMultiviews()
        Dim lRowNum As Short
        Dim iRowNum As Short
        Dim lR_Val As Short

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        With mcTrans
            .Init()
            .Trans = "select distinct"
            .Table = "sched_user_resources"
            .Columns = "multiview_id"
            ' In default-user mode the user ID in the filter is -97 instead of the logged-in user,
            ' so the shared default rows are read.
            .Where = "where practice_id = '" & modPass.gcMisc.PracticeID & "' and user_id = " & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & " and user_pref_id = '" & msKeyID & "'"
            .OrderBy = "order by multiview_id"
        End With

        ' DBLoadArray fills masSQLData, with column 1 holding the ID and rows numbered from 1 to
        ' mlNumRows. The loops below rely on that layout.
        lR_Val = modPass.gcMisc.Process(modPass.gcOdbc.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))

        With cboDefMultiview
            .Clear()
            For lRowNum = 1 To mlNumRows
                .ListItems.Add(-1, Nothing, Trim(masSQLData(1, lRowNum)), Nothing, Nothing, 0, False, True, Trim(masSQLData(1, lRowNum)), Nothing)
            Next lRowNum

            ' Selects each row in turn until one matches msDefMultiviewID, ignoring case. For
            ' example, rows "A" and "B" with ID "b" stop at index 1. With no match the loop ends
            ' with the last row selected.
            For iRowNum = 0 To .ListCount - 1
                .ListIndex = iRowNum
                If UCase(.Text) = UCase(msDefMultiviewID) Then
                    Exit For
                End If
            Next iRowNum
            ' With no saved rows, a single "Default" entry is added after the search, and the line
            ' below then selects it.
            If mlNumRows = 0 Then .ListItems.Add(-1, Nothing, "Default", Nothing, Nothing, 0, False, True, "Default", Nothing)
            If .ListIndex = -1 And .ListCount > 0 Then .ListIndex = 0
        End With                    'cbo DEF item

        With cboMultiview
            .Clear()
            For lRowNum = 1 To mlNumRows
                .ListItems.Add(-1, Nothing, Trim(masSQLData(1, lRowNum)), Nothing, Nothing, 0, False, True, Trim(masSQLData(1, lRowNum)), Nothing)
            Next lRowNum
            ' Here "Default" is added before the search, so a msDefMultiviewID of "default"
            ' matches it and sets msCurrMultiGroup.
            If mlNumRows = 0 Then .ListItems.Add(-1, Nothing, "Default", Nothing, Nothing, 0, False, True, "Default", Nothing)
            For iRowNum = 0 To .ListCount - 1
                .ListIndex = iRowNum
                If UCase(.Text) = UCase(msDefMultiviewID) Then
                    msCurrMultiGroup = msDefMultiviewID
                    Exit For
                End If
            Next iRowNum
            ' ListIndex is still -1 only if the search loop never ran. When the combo has items,
            ' the first one is then selected.
            If .ListIndex = -1 And .ListCount > 0 Then .ListIndex = 0
        End With                      'cbo MULTI

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
#End Region
End Class
