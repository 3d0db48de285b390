' Handles several parts of the practice preferences form: holiday list maintenance, deleting
' charge sequence CPT4 ranges, the form's load and close lifecycle, option buttons that mark
' settings dirty or record a transaction spread method, and loading user-defined label spreads
' from practice_ud. Each database routine reuses the shared mcTrans descriptor. It calls Init,
' fills in Trans, Table, Columns and Where, then hands it to gcOdbc with moTrans, and clears
' moTrans afterwards. mbLoading is raised for the whole of the Load event so change handlers do
' not mark the form dirty. mbDirty and mbForceUnload decide whether FormClosing prompts the user
' to save.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Utilities.TypeUtilities
Imports GalraNo.Shared.Helper.Utilities


Partial Friend Class frmPracticePrefs
    Inherits NGEPMBaseForm

    'Does the delete for the third tab on the Charges preferences tab
    Private Sub DeleteCPT4Range()
        ' Any error is reported through MMErrorMsg and then jumps to ExitSub, so moTrans is
        ' cleared on both the normal and the error path.
        On Error GoTo ErrorHandler

        Dim lStatus As Short

        'Do a delete
        With mcTrans
            .Init()
            .Trans = "delete"
            .Table = "practice_chg_hld_tank_seq"
            ' The range text comes from column 0 of the row at lstChgSeq.ListIndex, so a row must
            ' be selected. Embedded single quotes are doubled so they stay literal inside the
            ' quoted SQL value.
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and cpt4_code_range = '" & Replace(lstChgSeq.CellText(lstChgSeq.ListIndex, 0), "'", "''") & "'"
        End With
        ' The status from gcMisc.Process is stored in lStatus. The list reload below runs whatever
        ' that status is, but an error raised here jumps past the reload.
        lStatus = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))

        'Show the expanded list
        LoadCPT4Ranges()
ExitSub:
        moTrans = Nothing
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteCPT4Range")
        GoTo ExitSub

    End Sub

    ''' <summary>
    ''' Builds a three-item New/Open/Delete menu and runs the chosen action. The list is reloaded
    ''' afterwards, whatever was chosen. When bFromCmdAdmin is True the menu is shown against
    ''' cmdAdmin; otherwise it is shown with -1 and no control.
    ''' </summary>
    Private Sub ShowHolidaysPopupMenu(Optional ByRef bFromCmdAdmin As Boolean = False)

        Dim lResponse As Short
        Dim mcHPM As New MITAREXPopupMenuList
        Dim mfrmPracticeHoliday As New frmPracticeHoliday

        'Show a cursor
        Cursor.Current = Cursors.WaitCursor

        'Setup the menu object
        With mcHPM
            ' Items are numbered from 1 in the order they are added, so New, Open and Delete
            ' become items 1, 2 and 3. These numbers are the Case values matched below.
            .AddItem("&New...", 0, True, True, False)
            .AddItem("&Open...", 0, True, True, False)
            .AddItem("&Delete", 0, True, True, False)

            'Enable/Disable
            If lstHolidays.ListCount = 0 Then
                .Item(1).Enabled = True
                .Item(2).Enabled = False
                .Item(3).Enabled = False
            Else
                .Item(1).Enabled = True
                .Item(2).Enabled = True
                .Item(3).Enabled = True
            End If
        End With

        'Popup the menu
        If bFromCmdAdmin = True Then
            lResponse = mcHPM.PopupMenu(2, cmdAdmin)
        Else
            lResponse = mcHPM.PopupMenu(-1, Nothing)
        End If

        ' lResponse is the index of the chosen item. Any other value runs no action, but the list
        ' is still reloaded and the menu destroyed below.
        Select Case lResponse
            Case 1
                'Add a new holiday
                With mfrmPracticeHoliday
                    ' New mode with no HolidayID tells the holiday form to create a record rather
                    ' than open an existing one.
                    .FormMode = frmPracticeHoliday.FormModes.mmModeNew
                    .HolidayID = Nothing
                    .Go()
                End With
            Case 2
                'Edit the holiday code
                EditHoliday()
            Case 3
                'Delete the selected holiday
                DeleteHoliday()
        End Select

        'Reload the list
        LoadHolidays()

        'Reset the mouse cursor to the user
        Cursor.Current = Cursors.Default

        'Destroy the menu object
        mcHPM.Destroy()
        ' The menu is destroyed before the reference is dropped, so it is torn down on every pass
        ' through this method.
        mcHPM = Nothing

    End Sub

    ''' <summary>
    ''' Opens the holiday form in edit mode for the selected row. Column 1 of the list holds the
    ''' holiday id, the same column DeleteHoliday uses. Errors end the edit through ErrorHandler.
    ''' </summary>
    Private Sub EditHoliday()
        On Error GoTo ErrorHandler
        Dim mfrmPracticeHoliday As frmPracticeHoliday

        mfrmPracticeHoliday = New frmPracticeHoliday

        With mfrmPracticeHoliday
            .FormMode = frmPracticeHoliday.FormModes.mmModeEdit
            .HolidayID = lstHolidays.CellText(lstHolidays.ListIndex, 1)
            .Go()
        End With

ExitSub:
        Exit Sub
ErrorHandler:
        ' Any error here ends the edit and shows an error message, like the delete routines.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "EditHoliday")
        ' Resume clears the pending error state as it leaves, where the delete routines use GoTo.
        Resume ExitSub

    End Sub

    ''' <summary>
    ''' Deletes the selected holiday row for the current practice. Unlike DeleteCPT4Range it does
    ''' not reload the list itself; ShowHolidaysPopupMenu reloads after calling it.
    ''' </summary>
    Private Sub DeleteHoliday()

        On Error GoTo ErrorHandler
        Dim lStatus As Short

        'Do a delete
        With mcTrans
            .Init()
            .Trans = "delete"
            .Table = "practice_holidays"
            ' holiday_id is taken from column 1 of the selected row, with single quotes doubled so
            ' they stay literal in the SQL string.
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and holiday_id = '" & Replace(lstHolidays.CellText(lstHolidays.ListIndex, 1), "'", "''") & "'"

        End With
        lStatus = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))

ExitSub:
        ' moTrans is released on both the success path and the error path.
        moTrans = Nothing
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteHoliday")
        GoTo ExitSub

    End Sub

    ''' <summary>
    ''' Double-clicking a body row with the left button opens that holiday for editing, then reloads
    ''' the list so any changes made in the holiday form appear.
    ''' </summary>
    Private Sub lstHolidays_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstHolidays.ItemDblClick

        'Only allow editing from the body, and only if the left mouse button
        ' was pressed before the double click event.
        If AreaType <> 5 Then
            Exit Sub
        End If

        If Button <> 1 Then
            Exit Sub
        End If

        'Edit the holiday
        EditHoliday()

        'Reload the list
        LoadHolidays()

    End Sub

    Private Sub lstHolidays_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstHolidays.MouseUp

        'Only show the popup menu when the right mouse button is clicked on a valid
        ' list item
        If Button <> 2 Then
            Exit Sub
        End If

        If lstHolidays.HitTest(X, Y) < 0 Then
            Exit Sub
        End If

        ' False means the menu is not anchored to cmdAdmin, unlike the admin button path.
        ShowHolidaysPopupMenu(False)

    End Sub

    ''' <summary>
    ''' The order of steps matters. mbLoading is set before any control is filled, so change
    ''' handlers skip dirty marking. The dirty flags are cleared only at the end, which discards
    ''' anything the setup steps triggered. The tab flag arrays must be sized before the loop that
    ''' resets them.
    ''' </summary>
    Private Sub frmPracticePrefs_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        '**************************************************************************************
        ' Name:   frmPracticePrefs_Load
        ' Descrip:  Do the load here.
        ' Assumes: No Knowns
        ' Returns: No explicit returns.
        '
        '**************************************************************************************
        Dim liTab As Short

        'Put wait icon in place
        Cursor.Current = Cursors.WaitCursor

        'Start the clock
        Call gcPlaybook.MMStatusMsg(StatusMsgCalls.StartClock, Nothing)

        'Start out as not dirty by setting this to true (forces a check)
        'then setting it false.

        mbLoading = True

        'Set the tab order
        SetTabOrder(0)

        'Setup help
        MyBase.HelpFile = HelpFileEnum.Utils
        MyBase.HelpTopic = HelpTopicEnum.mnuPrefPreferencesApp

        'Setup the form
        MMFormUseObjects()
        MMSetupSpinControls()
        'Set the class in the printing module
        Call InitializePrintingTree(Me)

        'Make whatever array size you're ever going to need
        Erase mabTabLoaded
        Erase mabTabDirty
        ReDim mabTabLoaded(mmMaxTabs)
        ReDim mabTabDirty(mmMaxTabs)

        'Setup the misc module access for some of the SQLs
        SQL(SingleQueryEnum.qSQLSetPrefChargePreview) '16
        SQL(SingleQueryEnum.qSQLSetPrefMedNecPeriod) '17
        SQL(SingleQueryEnum.qSQLPenPeopleProviders) '40
        ShowPrefRHIOListCheckMark()
        LoadSIMExc()
        'Make all tabs "non-active" and "prep them to be Dirty"
        For liTab = 0 To tabPreferences.NumTabs - 1
            mabTabLoaded(liTab) = False
            mabTabDirty(liTab) = False

            vsePracPref(liTab).TabStop = False
        Next liTab

        ValidateData(False)

        ' The tax caption is checked only when roll-up tax is already checked at load.
        If chkRollUpTax.CheckState = CheckState.Checked Then
            ValidateTaxCaption()
        End If

        'Disable taskbar items from the help menu
        Call HideOptions()

        LoadTabList()

        'Get the first tab
        Call ActivateTab(0)

        'Loads the combo boxes and display defaults (nopatient_selected) init will call the loadoptions.
        Call InitForm()

        ' Only users with the report service permission can change the report server list and
        ' report production. When they can, the day count is enabled only while
        ' chkReportProduction is checked.
        If gcSecurity.CheckOperation(PermPosOperation.SetupReportService) Then
            mclstRptSvrRpts.Enabled = True
            chkReportProduction.Enabled = True
            If chkReportProduction.Checked Then
                nupReportDays.Enabled = True
            Else
                nupReportDays.Enabled = False
            End If
        Else
            ' The report list is switched off through its Disabled property, while the other
            ' controls use Enabled.
            mclstRptSvrRpts.Disabled = True
            chkReportProduction.Enabled = False
            nupReportDays.Enabled = False
        End If

        ' The apply-to-all check box is available only with the one-click management permission.
        If gcSecurity.CheckOperation(PermPosOperation.ManageOneClick) Then
            chkOMCDCAppyToAll.Enabled = True
        Else
            chkOMCDCAppyToAll.Enabled = False
        End If

        ' The default convert-in-progress option for new encounters is usable only while the
        ' convert-in-progress indicator is checked.
        If chkCnvtInProgressInd.CheckState = CheckState.Checked Then
            chkDefNewEncConvertInprogress.Enabled = True
        Else
            chkDefNewEncConvertInprogress.Enabled = False
        End If

        LoadBHBaseMinuteRounding()

        'Change to the first tab.
        tabPreferences.CurrTab = 0
        tabPreferences.TabHeight = 290

        'Stop the timer
        Call gcPlaybook.MMStatusMsg(StatusMsgCalls.StopClock, Nothing)

        'Set dirty flag to false
        mbDirty = False
        mbBHRoundingDirty = False
        mbLoading = False

        mbForceUnload = False

        'Take the wait icon out of place for the cursor
        Cursor.Current = Cursors.Default

    End Sub


    ''' <summary>
    ''' When mbForceUnload is set, the handler returns at once, skipping both the save prompt and
    ''' disposal. Otherwise, a dirty form or patient info bar triggers the prompt. Cancel keeps the
    ''' form open and No closes without saving. Any other answer runs cmdOK_Click, and the close is
    ''' cancelled if anything is still dirty afterwards.
    ''' </summary>
    Private Sub frmPracticePrefs_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '*******************************************************************************
        'Description:  Intercept the Form's unload event and prompt user w/changes made
        'Parameters:   See MSDN VB help on the Form_Closing event 's params for details
        'Returns:      Boolean cancel set true or false
        '*******************************************************************************
        Dim lResponse As Short
        ' bCancel starts from the incoming Cancel value. The Finally block writes it back even
        ' when Exit Sub leaves the Try early, so a Cancel answer really keeps the form open.
        Dim bCancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As CloseReason = eventArgs.CloseReason

        'If the form is dirty, then prompt user
        If mbForceUnload Then
            Exit Sub
        End If

        Try
            If mbDirty = True Or ctrlPatientInfoBar.IsDirty = True Then

                'Ask the user if they want to save or not.
                lResponse = gcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "")

                If lResponse = MsgBoxResult.Cancel Then
                    bCancel = True
                    Exit Sub
                ElseIf lResponse = MsgBoxResult.No Then
                    Exit Sub
                Else
                    ' The save runs through the OK button's handler. The dirty flags are then
                    ' checked again to detect a save that did not complete.
                    cmdOK_Click(cmdOK, New System.EventArgs())
                    If mbDirty = True Or ctrlPatientInfoBar.IsDirty = True Then
                        bCancel = True
                        Exit Sub
                    End If
                End If
            End If

            'Now disconnect the objects
            RemoveHandler lstPrinting.MouseUp, AddressOf lstPrinting_MouseUp
            RemoveHandler lstHolidays.MouseUp, AddressOf lstHolidays_MouseUp
            RemoveHandler lstChgSeq.MouseUp, AddressOf lstChgSeq_MouseUp
            RemoveHandler lstOMDefaultReports.MouseUp, AddressOf lstOMDefaultReports_MouseUp
            ' sprASUserDefined serves as the marker for the whole group, so the spreads and lists
            ' are disposed only once even if FormClosing runs again.
            If Not sprASUserDefined.IsDisposed Then
                sprASUserDefined.Dispose()
                sprChartRequire.Dispose()
                sprContractEdits.Dispose()
                sprPeopleProvider.Dispose()
                sprPreferences.Dispose()
                sprRelationReq.Dispose()
                sprSlidingFeeAlerts.Dispose()
                sprTasks.Dispose()
                sprAutoFlow(0).Dispose()
                sprAutoFlow(1).Dispose()
                sprASRequire.Dispose()

                lstRptSvrRpts.Dispose()
                lstPrinting.Dispose()
                lstHolidays.Dispose()
                lstChgSeq.Dispose()
                lstOMTests.Dispose()
                lstOMDefaultReports.Dispose()
                lstTabs.Dispose()
            End If
        Catch ex As Exception
            Throw ex
        Finally
            eventArgs.Cancel = bCancel
        End Try

    End Sub

    ''' <summary>
    ''' Releases the form's cached arrays, lists and transaction objects once the close has gone
    ''' through.
    ''' </summary>
    Private Sub frmPracticePrefs_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        masAutoFlowLocations = Nothing
        masAutoFlowSequences = Nothing
        moTrans = Nothing
        mclstAutoFlow = Nothing
        mclstRptSvrRpts = Nothing
        mcTrans = Nothing
        mclsMN = Nothing
        tmpPrinterPrefsList = Nothing
    End Sub

    ''' <summary>
    ''' Toggles the check box with the same index as the clicked image. IIf treats any non-zero
    ''' state as true, so Checked (1) becomes Unchecked and Unchecked (0) becomes Checked. The check
    ''' box's own handler is then called with that check box as the sender.
    ''' </summary>
    Private Sub imgCreditCard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles imgCreditCard.Click

        Dim Index As Short = imgCreditCard.GetIndex(eventSender)
        chkCreditCard(Index).CheckState = CType(IIf(chkCreditCard.Item(Index).CheckState, CheckState.Unchecked, CheckState.Checked), CheckState)
        chkCreditCard_CheckStateChanged(chkCreditCard.Item(Index), New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Same toggle as the image click: clicking a credit card label flips the matching check box
    ''' and runs its handler.
    ''' </summary>
    Private Sub lblCreditCard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblCreditCard.Click

        Dim Index As Short = lblCreditCard.GetIndex(eventSender)
        chkCreditCard(Index).CheckState = CType(IIf(chkCreditCard.Item(Index).CheckState, CheckState.Unchecked, CheckState.Checked), CheckState)
        chkCreditCard_CheckStateChanged(chkCreditCard.Item(Index), New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Only a click in column 1 flips the row's check and marks the tab dirty. Clicks in other
    ''' columns do nothing.
    ''' </summary>
    Private Sub lstRptSvrRpts_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstRptSvrRpts.ItemClick

        Select Case ColNum
            Case 1
                With mclstRptSvrRpts
                    .Checked(Index) = Not .Checked(Index)
                End With
                'Set dirty here.
                SetTabDirty(True)
        End Select
    End Sub


    Private Sub optBal_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optBal.CheckedChanged
        ' Only the button that has just become checked acts. The event from the button being
        ' unchecked is ignored, so each switch is handled once.
        If eventSender.Checked Then
            Dim Index As Short = optBal.GetIndex(eventSender)

            ' During load the handler stops here, so it neither marks the tab dirty nor adjusts
            ' the patient-balance-only encounter option.
            If mbLoading = True Then Exit Sub
            SetTabDirty(True)

            'If patient balance was checked from account aging or statements
            'tabs, set the patient balance only encounter checkbox accordingly.
            If Index = 0 Then
                If optBal(Index).Checked = True Then
                    EnablePatientBalOnlyEncounters(True)
                Else
                    EnablePatientBalOnlyEncounters(False)
                End If
            Else
                If optBal(Index).Checked = True Then
                    EnablePatientBalOnlyEncounters(False)
                Else
                    EnablePatientBalOnlyEncounters(True)
                End If
            End If
        End If
    End Sub

    Private Sub optBreak_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optBreak.CheckedChanged
        If eventSender.Checked Then
            Dim Index As Short = optBreak.GetIndex(eventSender)
            If Not mbLoading Then SetTabDirty(True)
        End If
    End Sub


    ''' <summary>
    ''' Records FIFO as the spread method for the selected source. masTransSpreadOptions(source, n)
    ''' keeps one slot per method: 1 FIFO, 2 weighted, 3 FIFO PRD. Choosing one clears the other
    ''' two. For example, with source 1 selected, (1,1) is set to FIFO and (1,2) and (1,3) become
    ''' Nothing.
    ''' </summary>
    Private Sub optFIFO_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFIFO.CheckedChanged
        Dim iSource As Integer

        If eventSender.Checked Then

            'If new screen parms, check to make sure something is
            'selected before dumping the values passed from the
            'transaction preferences screen

            If cboTranSpreadSource.ListIndex = -1 Then
                ' With no selection in the combo, the source falls back to the item at
                ' miSpreadSourceIndex.
                iSource = CInt(cboTranSpreadSource.ListItems(miSpreadSourceIndex).ItemData)
            Else
                iSource = CInt(cboTranSpreadSource.ListItems(cboTranSpreadSource.ListIndex).ItemData)
            End If

            If iSource = 2 Then
                masTransSpreadOptions(2, 1) = gcTransMisc.mmSpreadFIFO
                masTransSpreadOptions(2, 2) = Nothing
                masTransSpreadOptions(2, 3) = Nothing
            ElseIf iSource = 1 Then
                masTransSpreadOptions(1, 1) = gcTransMisc.mmSpreadFIFO
                masTransSpreadOptions(1, 2) = Nothing
                masTransSpreadOptions(1, 3) = Nothing
            End If


            ' Sets the form-wide mbDirty flag rather than calling SetTabDirty.
            If Not mbLoading Then mbDirty = True
        End If

    End Sub

    ''' <summary>
    ''' Records FIFO PRD in slot 3 and clears slots 1 and 2. This happens for source 1 only; for
    ''' other sources no slot changes, although the form is still marked dirty.
    ''' </summary>
    Private Sub optFIFOPRD_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptFIFOPRD.CheckedChanged

        Dim iSource As Integer

        If eventSender.Checked Then

            'If new screen parms, check to make sure something is
            'selected before dumping the values passed from the
            'transaction preferences screen

            If cboTranSpreadSource.ListIndex = -1 Then
                iSource = CInt(cboTranSpreadSource.ListItems(miSpreadSourceIndex).ItemData)
            Else
                iSource = CInt(cboTranSpreadSource.ListItems(cboTranSpreadSource.ListIndex).ItemData)
            End If

            If iSource = 1 Then
                'We currently don't support FIFOPRD from the payment screen

                masTransSpreadOptions(1, 3) = gcTransMisc.mmSpreadFIFOPRD
                masTransSpreadOptions(1, 2) = Nothing
                masTransSpreadOptions(1, 1) = Nothing
            End If


            If Not mbLoading Then mbDirty = True
        End If

    End Sub
    Private Sub optIBMode_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optIBMode.CheckedChanged
        If eventSender.Checked Then
            Dim Index As Short = optIBMode.GetIndex(eventSender)
            If Not mbLoading Then SetTabDirty(True)
        End If
    End Sub

    ''' <summary>
    ''' Records the weighted method in slot 2 for source 1 or 2 and clears slots 1 and 3, matching
    ''' the FIFO handler's layout.
    ''' </summary>
    Private Sub optWgtDist_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optWgtDist.CheckedChanged

        Dim iSource As Integer

        If eventSender.Checked Then

            'If new screen parms, check to make sure something is
            'selected before dumping the values passed from the
            'transaction preferences screen

            If cboTranSpreadSource.ListIndex = -1 Then
                iSource = CInt(cboTranSpreadSource.ListItems(miSpreadSourceIndex).ItemData)
            Else
                iSource = CInt(cboTranSpreadSource.ListItems(cboTranSpreadSource.ListIndex).ItemData)
            End If

            If iSource = 2 Then
                masTransSpreadOptions(2, 1) = Nothing
                masTransSpreadOptions(2, 3) = Nothing
                masTransSpreadOptions(2, 2) = gcTransMisc.mmSpreadWeightedDisp
            ElseIf iSource = 1 Then
                masTransSpreadOptions(1, 1) = Nothing
                masTransSpreadOptions(1, 3) = Nothing
                masTransSpreadOptions(1, 2) = gcTransMisc.mmSpreadWeightedDisp
            End If


            If Not mbLoading Then mbDirty = True
        End If
    End Sub

    Private Sub optChargeMidLevel_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optChargeMidLevel.CheckedChanged
        If eventSender.Checked Then
            Dim Index As Short = optChargeMidLevel.GetIndex(eventSender)
            If Not mbLoading Then mbDirty = True
        End If
    End Sub
    ''' <summary>
    ''' With bRead True, reads message and href_link into txtAdvisor(0) and txtAdvisor(1); with
    ''' bRead False, writes those two boxes back. Column 2 uses the toInt format when reading and
    ''' toQuote when updating. Column 1 is quoted both ways.
    ''' </summary>
    Private Sub MMAdvisorMsg(ByRef bRead As Boolean)

        On Error GoTo ErrorHandler

        'Dimension objects and variables.

        Dim miStatus As Short

        '------------------------------------------------------------------------------

        With mcTrans
            .Init()
            If bRead Then
                .Trans = "select"
                .FormatCol(2) = TransTypeFormat.toInt
            Else
                .Trans = "update"
                .FormatCol(2) = TransTypeFormat.toQuote
            End If
            .Table = "advisor_messages"
            .Columns = "message,href_link"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND group_id = 8" 'GroupID 8 is for Med Nec Prefs
            .FormatCol(1) = TransTypeFormat.toQuote
        End With
        'NOTE:  when adding more prefs, need to modify this to use a collection.
        ReDim moTrans(2)
        moTrans(1) = txtAdvisor(0)
        moTrans(2) = txtAdvisor(1)

        miStatus = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
        ' The link text is trimmed after both a read and an update.
        txtAdvisor(1).Text = Trim(txtAdvisor(1).Text)

ExitFunction:
        moTrans = Nothing
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "MMAdvisorMsg")
        GoTo ExitFunction

    End Sub

    ''' <summary>
    ''' Fills sprPreferences with one row per selected practice_ud column, in the order the columns
    ''' are listed. For example, ud_enc3 goes to row 3, column 1. Only the first record returned is
    ''' used.
    ''' </summary>
    Private Sub MMLoadVisitUDSpread()
        Dim laDbList As String(,) = Nothing
        Dim liCount As Short
        Dim liIndex As Short
        Dim liStatus As Short

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "practice_ud"
            .Columns = "ud_enc1, ud_enc2, ud_enc3, ud_enc4, ud_enc5, ud_enc6, ud_enc7, " & "ud_enc8, ud_enc9, ud_enc10, ud_enc11, ud_enc12, " & "ud_enc13, ud_enc14, ud_enc15, ud_enc16, ud_enc17, ud_enc18, ud_enc19, ud_enc20, " & "ud_enc21, ud_enc22, ud_enc23, ud_enc24, ud_enc25, ud_enc26, ud_enc27, ud_enc28, ud_enc29, ud_enc30, ud_enc31, ud_enc32, ud_enc33, ud_enc34, " & "ud_enc35, ud_enc36, ud_enc37, ud_enc38, ud_enc39, ud_enc40, ud_enc41, ud_enc42, ud_enc43, ud_enc44, ud_enc45, ud_enc46, ud_enc47, ud_enc48, " & "ud_enc49, ud_enc50, ud_enc51, ud_enc52, ud_enc53, ud_enc54, " & "ud_clinical1, ud_clinical2, ud_clinical3, ud_clinical4, " & "ud_billing_collections1, ud_billing_collections2, ud_billing_collections3, ud_billing_collections4 "
            .Where = "where practice_id = '" & gcMisc.PracticeID & "'"
        End With

        ' DBLoadArray sets the shared miNumCols and mlNumRows fields, which are overwritten by
        ' each load. laDbList is indexed column first and from 1, so laDbList(liCount, 1) is
        ' column liCount of the first record.
        liStatus = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, laDbList, miNumCols, mlNumRows, Nothing))
        liIndex = 0

        With sprPreferences
            ' The spread gets exactly as many rows as there are columns returned, so changing the
            ' column list also changes the spread size.
            .MaxRows = miNumCols
            For liCount = 1 To miNumCols
                ' liIndex rises in step with liCount, so each column's text lands on the row with
                ' the same number.
                liIndex = liIndex + 1
                .Row = liIndex
                .Col = 1
                .Text = Trim(laDbList(liCount, 1))
            Next liCount
            .Row = -1
            .Col = -1
        End With

    End Sub

    ''' <summary>
    ''' Fills sprPeopleProvider in the same column-per-row way as MMLoadVisitUDSpread. The twelve
    ''' columns ud_pat_prov1 to ud_pat_prov12 become rows 1 to 12, taken from the first record only.
    ''' </summary>
    Private Sub MMLoadPatientProviderUDSpread()
        Dim laDbList As String(,) = Nothing
        Dim liColCount As Short
        Dim liIndex As Short
        Dim liStatus As Short

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "practice_ud"
            .Columns = "ud_pat_prov1, ud_pat_prov2, ud_pat_prov3, ud_pat_prov4, ud_pat_prov5, ud_pat_prov6, " & "ud_pat_prov7, ud_pat_prov8, ud_pat_prov9, ud_pat_prov10, " & "ud_pat_prov11, ud_pat_prov12 "
            .Where = "where practice_id = '" & gcMisc.PracticeID & "'"
        End With

        ' DBLoadArray again resets the shared miNumCols and mlNumRows fields, and miNumCols sizes
        ' the spread below.
        liStatus = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, laDbList, miNumCols, mlNumRows, Nothing))
        liIndex = 0

        With sprPeopleProvider
            .MaxRows = miNumCols
            For liColCount = 1 To miNumCols
                liIndex = liIndex + 1
                .Row = liIndex
                .Col = 1
                .Text = Trim(laDbList(liColCount, 1))
            Next liColCount
            .Row = -1
            .Col = -1
        End With

    End Sub

End Class
