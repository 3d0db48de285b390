' Event handlers for the practice preferences form, most of which turn user edits into dirty flags
' while ignoring changes made while mbLoading is true, so populating controls during load is not
' counted as an edit. Handlers use three dirty mechanisms: SetTabDirty(True), a direct mbDirty =
' True, or setting a specific mabTabDirty entry such as mmTabOrderModule or mmTabReport. Several
' combos send Click, CloseUp and LostFocus (or Change and Leave) to one shared routine, so a
' choice is handled the same however it is made. The order-module default report list is edited
' through a popup menu: Add appends chosen .rpt paths tagged with the selected report system ID,
' and Delete removes checked rows and then calls SQL(36). Some checkboxes also enable or clear
' dependent controls, most visibly In Progress and its dependents.
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Search.SearchAddRemove

Partial Friend Class frmPracticePrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	''' <summary>
	''' Only user edits count; while mbLoading is true the form is filling controls itself and the
	''' tab stays clean.
	''' </summary>
	Private Sub cboPatPayTransCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPatPayTransCode.Change
		
		If (mbLoading = False) Then
			SetTabDirty(True)
		End If
		
	End Sub
	
	''' <summary>
	''' Click, CloseUp and LostFocus all call the same routine, so a choice made with the mouse, by
	''' closing the dropdown, or by tabbing away is processed in one way.
	''' </summary>
	Private Sub cboPatPayTransCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPatPayTransCode.Click
		cboPatPayTransCodeClick()
	End Sub
	
	Private Sub cboPatPayTransCode_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPatPayTransCode.CloseUp
		cboPatPayTransCodeClick()
	End Sub
	
	Private Sub cboPatPayTransCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPatPayTransCode.LostFocus
		cboPatPayTransCodeClick()
	End Sub
	
	Private Sub cboRemitProfileLib_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRemitProfileLib.Change
		
		If (mbLoading = False) Then
			SetTabDirty(True)
		End If
		
	End Sub
	
	''' <summary>
	''' Same three-event funnel as the patient payment combo, here into cboRemitProfileLibClick.
	''' </summary>
	Private Sub cboRemitProfileLib_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRemitProfileLib.Click
		cboRemitProfileLibClick()
	End Sub
	
	Private Sub cboRemitProfileLib_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRemitProfileLib.CloseUp
		cboRemitProfileLibClick()
	End Sub
	
	Private Sub cboRemitProfileLib_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRemitProfileLib.LostFocus
		cboRemitProfileLibClick()
	End Sub
	
	Private Sub cboEligProfileLib_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEligProfileLib.Change
		
		If (mbLoading = False) Then
			SetTabDirty(True)
		End If
		
	End Sub
	
	''' <summary>
	''' Same three-event funnel, into cboEligProfileLibClick.
	''' </summary>
	Private Sub cboEligProfileLib_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEligProfileLib.Click
		cboEligProfileLibClick()
	End Sub
	
	Private Sub cboEligProfileLib_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEligProfileLib.CloseUp
		cboEligProfileLibClick()
	End Sub
	
	Private Sub cboEligProfileLib_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEligProfileLib.LostFocus
		cboEligProfileLibClick()
	End Sub
	
	Private Sub cboClmStatusProfileLib_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboClmStatusProfileLib.Change
		
		If (mbLoading = False) Then
			SetTabDirty(True)
		End If
		
	End Sub
	
	''' <summary>
	''' Same three-event funnel, into cboClmStatusProfileLibClick.
	''' </summary>
	Private Sub cboClmStatusProfileLib_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboClmStatusProfileLib.Click
		cboClmStatusProfileLibClick()
	End Sub
	
	Private Sub cboClmStatusProfileLib_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboClmStatusProfileLib.CloseUp
		cboClmStatusProfileLibClick()
	End Sub
	
	Private Sub cboClmStatusProfileLib_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboClmStatusProfileLib.LostFocus
		cboClmStatusProfileLibClick()
	End Sub
	
	Private Sub txtMaxAmt_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxAmt.Change
		
		If (Me.mbLoading = False) Then
			SetTabDirty(True)
		End If
		
	End Sub
	
	''' <summary>
	''' Both CheckedChanged and CheckStateChanged set mbDirty; one toggle may raise both, and
	''' setting a boolean flag twice has the same effect as once.
	''' </summary>
	Private Sub chkAllowActLckEnc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllowActLckEnc.CheckedChanged
		If Not mbLoading Then
			mbDirty = True
		End If
	End Sub
	
	Private Sub chkAllowActLckEnc_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllowActLckEnc.CheckStateChanged
		If Not mbLoading Then
			mbDirty = True
		End If
	End Sub
	
	
	Private Sub txtETMerchantID_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtETMerchantID.Leave
		' The text is not truncated; the user is warned and focus is sent back. For example, a
		' 9-character ID triggers the warning on every exit until it is 8 characters or fewer.
		If Len(txtETMerchantID.Text) > 8 Then
			gcMisc.ShowMessageBox("The Merchant ID entered exceeds the eight character limit.  Please check the Merchant ID", MsgBoxStyle.Exclamation, "")
			txtETMerchantID.Focus()
		End If
	End Sub
	
	Private Sub txtETRegKeyID_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtETRegKeyID.Leave
		' Same check as the Merchant ID with a 16-character limit: 17 characters warn and refocus,
		' 16 pass.
		If Len(txtETRegKeyID.Text) > 16 Then
			gcMisc.ShowMessageBox("The RegKey ID entered exceeds the sixteen character limit.  Please check the RegKey ID", MsgBoxStyle.Exclamation, "")
			txtETRegKeyID.Focus()
		End If
	End Sub
	
	Private Sub lstTabs_KeyUpEvent(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstTabs.KeyUpEvent
		If mbLoading Then Exit Sub
		' Nothing is handled here. The timer is armed with a 1 ms interval, so whatever it drives
		' runs after this key event has returned and the list has finished updating.
		mtmrLstClick.Interval = 1
		mtmrLstClick.Enabled = True
		
	End Sub
	
	Private Sub lstTabs_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstTabs.ItemClick
		If mbLoading Then Exit Sub
		' Same deferral as the key-up handler, so clicks and keyboard navigation both reach the
		' same timer-driven path.
		mtmrLstClick.Interval = 1
		mtmrLstClick.Enabled = True
		
	End Sub
	
	Private Sub _chkExternal_3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkExternal_3.CheckedChanged
		If Not mbLoading Then
			mbDirty = True
		End If
	End Sub
	
    Private Sub _chkExternal_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkExternal_1.CheckedChanged
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub
	
	''' <summary>
	''' Despite its general name, this handler is wired only to chkBillEncDiags.
	''' </summary>
	Private Sub DirtyComponent(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBillEncDiags.CheckedChanged
		If Not mbLoading Then
			mbDirty = True
		End If
	End Sub
	
	Private Sub cmdDrillTests_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDrillTests.Click
		
		' Opens the shared add/remove search in test mode on mclstTestsListing. The tab is marked
		' dirty only when the search reports Items_Added_Flag; any other status leaves the dirty
		' state unchanged.
		Dim litCodeSearch As New SearchAddRemove(gcMisc, gcOdbc, gcPlaybook)
		Dim lsucReturn As AddRemoveStatus
		
		With litCodeSearch
			.Mode = AddRemoveSearchMode.Test_Search
			
			.ListPass = mclstTestsListing
			lsucReturn = .SearchItems
			If lsucReturn = AddRemoveStatus.Items_Added_Flag Then
				SetTabDirty(True)
			End If
		End With
		
		litCodeSearch = Nothing
		
	End Sub
	
	Private Sub _vsePracPref_32_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles _vsePracPref_32.Paint
		
	End Sub
	
	Private Sub chkOMPrintLabRequisitionInd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOMPrintLabRequisitionInd.CheckedChanged
		If mbLoading = False Then
			SetTabDirty(True)
		End If
	End Sub
	
	Private Sub chkOMPrintRadRequisitionInd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOMPrintRadRequisitionInd.CheckedChanged
		If mbLoading = False Then
			SetTabDirty(True)
		End If
	End Sub
	
	Private Sub chkOMNewRadiologyOrders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOMNewRadiologyOrders.CheckedChanged
		If mbLoading = False Then
			SetTabDirty(True)
		End If
	End Sub
	
	Private Sub chkOMNewLabOrders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOMNewLabOrders.CheckedChanged
		If mbLoading = False Then
			SetTabDirty(True)
		End If
	End Sub
	
	Private Sub chkOMMaintainTestFavorites_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOMMaintainTestFavorites.CheckedChanged
		If mbLoading = False Then
			SetTabDirty(True)
		End If
	End Sub
	
	Private Sub lstOMDefaultReports_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstOMDefaultReports.ItemClick
		' Only left-button clicks (Button 1) toggle checks, and an empty list has nothing to
		' toggle.
		If Button <> 1 Then Exit Sub
		
		If mclstDefaultReports.ListCount = 0 Then Exit Sub
		
		If ColNum >= -1 Then
			' Area type 6 is the header. A click on header column 0 flips the list-wide
			' ColumnChecked state, and other header columns are ignored.
			If AreaType = 6 Then 'Column Header
				If ColNum = 0 Then
					mclstDefaultReports.ColumnChecked = Not mclstDefaultReports.ColumnChecked
					If mbLoading = False Then
						SetTabDirty(True)
					End If
				Else
					'We don't need a column header click event
				End If
			Else
				If ColNum = 0 Then
					' A click in the check area of column 0 flips only that row's check. It counts
					' as an edit only when not loading.
					If AreaType = 5 And Button = 1 Then 'User Clicked on Check...toggle the check
						mclstDefaultReports.Checked(Index) = Not mclstDefaultReports.Checked(Index)
						If mbLoading = False Then
							SetTabDirty(True)
						End If
					End If
				End If
			End If
		End If
		
	End Sub
	
	Private Sub lstOMDefaultReports_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstOMDefaultReports.MouseUp
		Dim liCurItem As Short
		
		' Only right-button releases (Button 2) open the menu, and only over an actual row:
		' HitTest gives a negative index for empty space and the routine returns there.
		If Button <> 2 Then Exit Sub
		
		liCurItem = lstOMDefaultReports.HitTest(CInt(X), CInt(Y))
		
		If liCurItem < 0 Then Exit Sub
		
		ListingMenu()
		
	End Sub
	
	''' <summary>
	''' Builds a two-entry popup where Item(1) is Add and Item(2) is Delete, matching the order of
	''' AddItem calls. Add needs a report system selected in cboOMReportSystem, and Delete needs at
	''' least one checked report. The value returned by PopupMenu chooses the action; any value
	''' other than 1 or 2 matches no case and does nothing. The wait cursor is set before the menu
	''' and restored afterward, and the menu object is destroyed at the end.
	''' </summary>
	Private Sub ShowOMReportSystemPopupMenu()
		Dim lclsPopup As Components.PopupMenu.MITAREXPopupMenuList
		Dim liRetVal As Short
		lclsPopup = New Components.PopupMenu.MITAREXPopupMenuList
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		With lclsPopup
			.AddItem("&Add...", 0, True, True, False)
			.AddItem("&Delete", 0, True, True, False)
			If cboOMReportSystem.CtlText <> vbNullString Then
				.Item(1).Enabled = True
				
			Else
				.Item(1).Enabled = False
				
			End If
			
			If mclstDefaultReports.CheckedCount > 0 Then
				.Item(2).Enabled = True
			Else
				.Item(2).Enabled = False
			End If
			
			'Get the return value (number clicked on)
			liRetVal = .PopupMenu(1, Nothing)
			
		End With
		
		Select Case liRetVal
			Case 1 'Add
				
				' The ItemData of the selected report system is passed as the system ID that is
				' stored beside each added report path.
				Call OMSelectReports(cboOMReportSystem.ItemData(cboOMReportSystem.SelectedIndex))
				
			Case 2 'Delete
				
				Call OMDeleteReports()
				
		End Select
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
		lclsPopup.Destroy()
		lclsPopup = Nothing
		
	End Sub
	
	Private Sub cmdMenuReports_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMenuReports.ClickEvent
		
		ShowOMReportSystemPopupMenu()
		
	End Sub
	
	''' <summary>
	''' Lets the user pick one or more Crystal Report (.rpt) files, starting in the application
	''' startup folder, and appends one row per file. Column 1 holds the full path and column 2
	''' holds the system ID. Only FileNames is used, not the dialog result, so when no names come
	''' back nothing is added and the tab is not marked dirty.
	''' </summary>
	Private Sub OMSelectReports(ByVal sSystemID As String)
		
		Dim lclsFileBrowse As OpenFileDialog
		
		Dim llListCnt As Integer
		Dim i As Integer
		
		lclsFileBrowse = New OpenFileDialog
		
		With lclsFileBrowse
			.InitialDirectory = System.Windows.Forms.Application.StartupPath
			.Multiselect = True
			.Filter = "Crystal Report files (*.rpt)|*.rpt"
			.ShowDialog()
		End With
		
		With mclstDefaultReports
			
			' New rows are appended, so each new row index equals the running count. Example: with
			' 3 existing rows and 2 chosen files, rows 3 and 4 are filled and llListCnt ends at 5.
			llListCnt = .ListCount
			
			For i = 0 To lclsFileBrowse.FileNames.Length - 1
				.AddItem(Nothing, -333)
				.CellText(llListCnt, 1) = lclsFileBrowse.FileNames(i)
				.CellText(llListCnt, 2) = sSystemID
				llListCnt += 1
			Next 
			
		End With
		
		' llListCnt includes the existing rows, so the default printer combo is enabled whenever
		' the list is non-empty after the add, even if no file was chosen this time.
		If (llListCnt > 0) Then
			cboOMDefaultPrinter.Enabled = True
		End If
		
		If lclsFileBrowse.FileNames.Length > 0 Then
			SetTabDirty(True)
		End If
		
		
	End Sub
	
	'Removes the checked reports one at a time so the list is not cleared and reloaded.
	Private Sub OMDeleteReports()
		
		Dim liCurRow As Integer
		Dim liEndRow As Integer
		
		liCurRow = 0
		liEndRow = 0
		' With nothing checked there is nothing to delete, so SQL(36) is not run either.
		If mclstDefaultReports.CheckedCount = 0 Then Exit Sub
		
		liEndRow = mclstDefaultReports.ListCount - 1
		
		' The selected report system's ItemData is saved in msDeleteID before SQL(36) runs below.
		msDeleteID = cboOMReportSystem.ItemData(cboOMReportSystem.ListIndex)
		
		' Each pass removes only the first checked row and rescans from the top, because removing
		' a row shifts the rows after it. Example: with rows 1 and 3 checked, pass one removes row
		' 1, old row 3 becomes row 2, and pass two removes it. The loop ends when CheckedCount
		' reaches 0.
		While mclstDefaultReports.CheckedCount > 0
			For liCurRow = 0 To mclstDefaultReports.ListCount - 1
				If mclstDefaultReports.Checked(liCurRow) = True Then
					mclstDefaultReports.RemoveItem(liCurRow, Nothing, False)
					Exit For
				End If
			Next 
            mclstDefaultReports.Refresh()
		End While
		
		liEndRow = mclstDefaultReports.ListCount - 1
		
		' When the last report is removed, the printer combo goes back to its first entry and is
		' disabled. This mirrors OMSelectReports, which enables it once the list has rows.
		If (liEndRow = -1) And (cboOMDefaultPrinter.ListCount > 0) Then
			cboOMDefaultPrinter.SelectedIndex = 0
			cboOMDefaultPrinter.Enabled = False
		End If
		
		Call SQL(36)
		
		' After the deletes, the check state of the remaining rows is cleared.
		mclstDefaultReports.CheckAll(False)
		
	End Sub
	
	Private Sub cboOMReportSystem_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOMReportSystem.Change
		' When the list already has rows, SQL(36) runs first, before LoadDefaultReports loads the
		' reports for the newly selected system. An empty list skips that call.
		If mclstDefaultReports.ListCount > 0 Then
			Call SQL(36)
			' 3. Display the Reports associated with the Practices DefaultPrinter
			Call LoadDefaultReports(cboOMReportSystem.ItemData(cboOMReportSystem.ListIndex))
		Else
			Call LoadDefaultReports(cboOMReportSystem.ItemData(cboOMReportSystem.ListIndex))
		End If
		
		If mbLoading = False Then
			' The order-module entry of mabTabDirty is set directly, together with mbDirty, rather
			' than going through SetTabDirty.
			mabTabDirty(mmTabOrderModule) = True
			mbDirty = True
		End If
		
	End Sub
	
	Private Sub grpOMReports_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpOMReports.Leave
		
		' SQL(36) runs on leaving the reports group only if the order-module tab has been marked
		' dirty, which the report system and default printer handlers do.
		If mabTabDirty(mmTabOrderModule) = True Then
			Call SQL(36)
		End If
		
	End Sub
	
	''' <summary>
	''' Builds a LeaveCell argument from the spread's active column and row and calls the LeaveCell
	''' handler directly, so leaving the whole grid is handled the same way as leaving that cell.
	''' </summary>
	Private Sub sprASUserDefined_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles sprASUserDefined.Leave
		Dim eventArgs As UI.MITAREXSpread.SpreadLeaveCellArgs
		
        eventArgs = New UI.MITAREXSpread.SpreadLeaveCellArgs()
		eventArgs.Col = sprASUserDefined.ActiveCol
		eventArgs.Row = sprASUserDefined.ActiveRow
		
		Call sprASUserDefined_LeaveCell(sender, eventArgs)
		
	End Sub
	
	''' <summary>
	''' Despite the CurrentDate in its name, this handler and the next are wired to
	''' chkSetEncTSBillableDate.
	''' </summary>
	Private Sub chkSetEncTSCurrentDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetEncTSBillableDate.CheckedChanged
		If Not mbLoading Then
			mbDirty = True
		End If
	End Sub
	
	Private Sub chkSetEncTSCurrentDate_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetEncTSBillableDate.CheckStateChanged
		If Not mbLoading Then
			mbDirty = True
		End If
	End Sub
	
	Private Sub chkConfirmIns_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConfirmIns.CheckedChanged
		If Not mbLoading Then
			mbDirty = True
		End If
	End Sub
	
	Private Sub chkOutsource_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOutsource.CheckStateChanged
		
		If mbLoading = False Then
			SetTabDirty(True)
		End If
		
	End Sub
	
	Private Sub _spnData_19_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _spnData_19.ValueChanged
		
		If Me.mbLoading = False Then
			SetTabDirty(True)
		End If
		
	End Sub
	
	Private Sub frmPracticePrefs_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
		Dim KeyAscii As Char = e.KeyChar
		
	End Sub
	
	Private Sub frmPracticePrefs_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Integer = e.KeyValue
		Dim Shift As Keys = e.Modifiers
		
	End Sub
	
	Private Sub chkEHRChargeHoldingTank_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEHRChargeHoldingTank.CheckStateChanged
		If Not mbLoading Then
			mbDirty = True
		End If
	End Sub
	
	Private Sub chkExtChargeHoldingTank_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExtChargeHoldingTank.CheckStateChanged
		If Not mbLoading Then
			mbDirty = True
		End If
	End Sub
	
	Private Sub cboAllowMultiDestination_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAllowMultiDestination.CheckStateChanged
		Dim cColor As System.Drawing.Color
		' The pharmacy interface combo is usable only while multi-destination is checked.
		' Unchecking clears its text and gives it the disabled background color. This runs even
		' during loading, so the loaded state sets the combo; only the dirty flag is guarded.
		cboDefaultPharmInterface.Enabled = cboAllowMultiDestination.CheckState = CheckState.Checked
		If cboAllowMultiDestination.CheckState = CheckState.Checked Then
			cboDefaultPharmInterface.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
		Else
			cboDefaultPharmInterface.Text = String.Empty
			cboDefaultPharmInterface.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
		End If
		If mbLoading = False Then
			SetTabDirty(True)
		End If
	End Sub
	
	Private Sub spnEncLimit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spnEncLimit.ValueChanged
		If Not mbLoading Then
			mbDirty = True
		End If
	End Sub
	
	Private Sub cboOMDefaultPrinter_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOMDefaultPrinter.Change
		
		If mbLoading = False Then
			mabTabDirty(mmTabOrderModule) = True
			mbDirty = True
		End If
		
	End Sub
	
	Private Sub chkRequireUDSHomelessStatus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRequireUDSHomelessStatus.CheckedChanged
		If mbLoading = False Then
			SetTabDirty(True)
		End If
	End Sub
	
	Private Sub chkInProgress_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkInProgress.CheckStateChanged
		
		If mbLoading = False Then
			' While execution is allowed, In Progress cannot be switched off. Setting Checked back
			' to True raises this event again, and that second call finds nothing to change, so no
			' dirty flag is set.
			If chkAllowExecution.Checked = True Then
				chkInProgress.Checked = True
			Else
				If chkInProgress.CheckState = CheckState.Checked Then
					' Turning In Progress on needs confirmation. Yes enables and shows the
					' dependent options. No sets the box back to Unchecked, which raises this
					' event again and goes through the unchecked branch below, clearing and hiding
					' the dependents.
					If gcMisc.ShowMessageBox("Allowing 'In Progress' status cannot be undone once it is turned on.  Are you sure you want to enable this feature?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
						SetTabDirty(True)
						chkAllowExecution.Enabled = True
						chkDefEncToInProgress.Enabled = True
						chkCnvtInProgressInd.Enabled = True
						chkRecurringRentalBilling.Enabled = True
						chkOmitInProgressEncBudPlans.Enabled = True
						chkOmitInProgressEncBudPlans.Visible = True
						chkOmitInProgresEncStmnt.Enabled = True
						chkOmitInProgresEncStmnt.Visible = True
					Else
						chkInProgress.CheckState = CheckState.Unchecked
						
						chkAllowExecution.Enabled = False
						chkDefEncToInProgress.Enabled = False
						chkCnvtInProgressInd.Enabled = False
						chkRecurringRentalBilling.Enabled = False
						chkOmitInProgressEncBudPlans.Enabled = False
						chkOmitInProgressEncBudPlans.Visible = False
						chkOmitInProgresEncStmnt.Enabled = False
						chkOmitInProgresEncStmnt.Visible = False
					End If
				Else
					' Unchecking clears, disables and hides the dependent options, so none can
					' stay set while In Progress is off. Clearing chkCnvtInProgressInd in turn
					' disables chkDefNewEncConvertInprogress through its own handler.
					chkAllowExecution.Enabled = False
					chkAllowExecution.Checked = False
					chkDefEncToInProgress.Enabled = False
					chkDefEncToInProgress.Checked = False
					chkCnvtInProgressInd.Enabled = False
					chkCnvtInProgressInd.Checked = False
					chkRecurringRentalBilling.Enabled = False
					chkRecurringRentalBilling.Checked = False
					chkOmitInProgressEncBudPlans.Enabled = False
					chkOmitInProgressEncBudPlans.Visible = False
					chkOmitInProgressEncBudPlans.Checked = False
					chkOmitInProgresEncStmnt.Checked = False
					chkOmitInProgresEncStmnt.Enabled = False
					chkOmitInProgresEncStmnt.Visible = False
				End If
				' This line runs after either answer to the prompt, so mbDirty is set even when
				' the user declines.
				mbDirty = True
			End If
		End If
		
	End Sub
	
	Private Sub chkDefEncToInProgress_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDefEncToInProgress.CheckStateChanged
		
		If mbLoading = False Then
			SetTabDirty(True)
			mbDirty = True
			' Checked enables the valid location and specialty multi-selects. Unchecking first
			' deselects every item in both, so no selection stays hidden in a disabled control.
			If chkDefEncToInProgress.CheckState = CheckState.Checked Then
				cboEValidLocations.Enabled = True
				cboEValidSpecialities.Enabled = True
			Else
				For Each lItem As Components.UI.MITAREXComboEx.NGComboExItem In cboEValidLocations.Items
					lItem.Selected = False
				Next
				cboEValidLocations.Enabled = False
				For Each lItem As Components.UI.MITAREXComboEx.NGComboExItem In cboEValidSpecialities.Items
					lItem.Selected = False
				Next
				cboEValidSpecialities.Enabled = False
			End If
		End If
	End Sub
	
	Private Sub chkOmitInProgressEncBudPlans_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkOmitInProgressEncBudPlans.CheckStateChanged
		If mbLoading = False Then
			SetTabDirty(True)
			mbDirty = True
		End If
	End Sub
	
	Private Sub chkOmitInProgresEncStmnt_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkOmitInProgresEncStmnt.CheckStateChanged
		If mbLoading = False Then
			SetTabDirty(True)
			mbDirty = True
		End If
	End Sub
	
	Private Sub chkRecurringRentalBilling_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRecurringRentalBilling.CheckStateChanged
		If mbLoading = False Then
			SetTabDirty(True)
			mbDirty = True
		End If
	End Sub
	
	Private Sub chkIncludePendAppr_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkIncludePendAppr.CheckStateChanged
		If mbLoading = False Then
			SetTabDirty(True)
			mbDirty = True
		End If
	End Sub
	
	Private Sub chkCnvtInProgressInd_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCnvtInProgressInd.CheckStateChanged
		
		If mbLoading = False Then
			SetTabDirty(True)
			mbDirty = True
		End If
		' Unlike the dirty flags, this enable state follows the checkbox even during loading, so
		' the loaded value decides whether chkDefNewEncConvertInprogress is usable.
		If chkCnvtInProgressInd.Checked Then
			chkDefNewEncConvertInprogress.Enabled = True
		Else
			chkDefNewEncConvertInprogress.Enabled = False
		End If
		
	End Sub
	
	Private Sub chkEncInProgress_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		
		If mbLoading = False Then
			SetTabDirty(True)
			mbDirty = True
		End If
	End Sub
	
	Private Sub chkLgRptBypass_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLgRptBypass.CheckStateChanged
		If Not mbLoading Then
			mabTabDirty(mmTabReport) = True
			mbDirty = True
			' The bypass floor box is editable only while the bypass is checked. The change is
			' recorded against the report tab entry of mabTabDirty.
			txtLgRptBypassFloor.Enabled = chkLgRptBypass.Checked
		End If
	End Sub
	
	Private Sub txtLgRptBypassFloor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLgRptBypassFloor.TextChanged
		If Not mbLoading Then
			mabTabDirty(mmTabReport) = True
			mbDirty = True
		End If
	End Sub
	
	Private Sub cboOptikPayTran_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOptikPayTran.Change
		' Change, CloseUp and Leave all call the ClickEvent handler with an empty EventArgs, so
		' every way of changing the selection takes one path.
		cboOptikPayTran_ClickEvent(cboOptikPayTran, New System.EventArgs())
	End Sub
	
	
	Private Sub cboOptikPayTran_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOptikPayTran.ClickEvent
		
		' The selection is handed to gcEventSettings to run its click-selected action, and then
		' the form is marked dirty if not loading.
		gcEventSettings.UseObject(cboOptikPayTran, EventSettings.EventAction.Execute_Click_Selected_Event, vbNullString)
		If Me.mbLoading = False Then
			Me.mbDirty = True
		End If
		
	End Sub
	
	Private Sub cboOptikPayTran_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOptikPayTran.CloseUp
		cboOptikPayTran_ClickEvent(cboOptikPayTran, New System.EventArgs())
	End Sub
	
	Private Sub cboOptikPayTran_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboOptikPayTran.KeyDownEvent
		
		' Only the Down arrow is forwarded to gcEventSettings; other keys get no handling here.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboOptikPayTran, EventSettings.EventAction.Process_Down_Arrow_Event, vbNullString)
		End If
		
	End Sub
	
	Private Sub cboOptikPayTran_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOptikPayTran.Leave
		cboOptikPayTran_ClickEvent(cboOptikPayTran, New System.EventArgs())
	End Sub
	
	Private Sub chkSuppressSSN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSuppressSSN.CheckedChanged
		If mbLoading = False Then
			SetTabDirty(True)
		End If
	End Sub
	
	Private Sub chkEnableApptRemindersFromNextMD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableApptRemindersFromNextMD.CheckedChanged
		If mbLoading = False Then
			SetTabDirty(True)
		End If
	End Sub
	
	Private Sub chkNoSlideMinVal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoSlideMinVal.CheckedChanged
		If Not mbLoading Then
			mbDirty = True
		End If
	End Sub
	
	Private Sub chkReposHideExpiredInsInd_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReposHideExpiredInsInd.CheckStateChanged
		If mbLoading = False Then
			SetTabDirty(True)
		End If
	End Sub
	
	Private Sub chkOMMedicalNecessityInd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOMMedicalNecessityInd.CheckedChanged
		If mbLoading = False Then
			SetTabDirty(True)
		End If
	End Sub
	
	Private Sub cboOMLab_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOMLab.Change
		
        If mbLoading = False Then
            SetTabDirty(True)
            ' The lab text is copied into msPrefLabEntity only for user edits; loading does not
            ' overwrite it through this handler.
            msPrefLabEntity = cboOMLab.Text
        End If
		
	End Sub
	
	Private Sub cboOMRadiology_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOMRadiology.Change
		
        If mbLoading = False Then
            SetTabDirty(True)
            ' Same as the lab combo: the radiology text goes into msPrefRadEntity only when not
            ' loading.
            msPrefRadEntity = cboOMRadiology.Text
        End If
		
    End Sub
    Private Sub chkOMAllowFinalSignOffOnlyInd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOMAllowFinalSignOffOnlyInd.CheckedChanged
        If mbLoading = False Then
            SetTabDirty(True)
        End If
    End Sub

    Private Sub chkEnbDefCCProv_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnbDefCCProv.CheckedChanged
        If mbLoading = False Then
            SetTabDirty(True)
        End If
    End Sub

    Private Sub chkBirthMothersFullName_CheckedChanged(sender As Object, e As EventArgs) Handles chkBirthMothersFullName.CheckedChanged
        If mbLoading = False Then
            SetTabDirty(True)
        End If
    End Sub

    ''' <summary>
    ''' The dialog starts at sDefFolder only if that folder exists, otherwise with no selection, and
    ''' it is owned by this form; hWndOwner is not read. OK returns the chosen path, and any other
    ''' result returns sDefFolder unchanged. Example: a default that does not exist, followed by
    ''' Cancel, returns that same string.
    ''' </summary>
    Public Function BrowseFolder(ByVal hWndOwner As Integer, ByRef sDefFolder As String) As String
        Dim lResult As System.Windows.Forms.DialogResult
        Dim lclsFolderBrowse As New System.Windows.Forms.FolderBrowserDialog
        lclsFolderBrowse.Description = String.Empty
        If System.IO.Directory.Exists(sDefFolder) Then
            lclsFolderBrowse.SelectedPath = sDefFolder
        Else
            lclsFolderBrowse.SelectedPath = String.Empty
        End If
        lResult = lclsFolderBrowse.ShowDialog(Me)
        If lResult = System.Windows.Forms.DialogResult.OK Then
            Return lclsFolderBrowse.SelectedPath
        Else
            Return sDefFolder
        End If
    End Function

    Private Sub cmdDrillWebServiceExportPath_Click(sender As Object, e As EventArgs) Handles cmdDrillWebServiceExportPath.Click
        Dim mss As String
        ' Me.Handle is passed to BrowseFolder below, so without a created window handle the
        ' routine stops before showing the dialog.
        If Me.IsHandleCreated = False Then
            Print("no handle")
            Exit Sub
        End If
        ' BrowseFolder returns the default on cancel, so a cancelled dialog leaves the box as it
        ' was.
        mss = txtWebServiceExportPath.Text
        mss = BrowseFolder(Me.Handle.ToInt32, mss)
        ' An empty result happens only when the box was empty and the dialog was not confirmed; in
        ' that case the box keeps its current text.
        If mss <> vbNullString Then
            txtWebServiceExportPath.Text = mss
        End If
    End Sub
    Private Sub txtWebServiceExportPath_Leave(sender As Object, e As EventArgs) Handles txtWebServiceExportPath.Leave
        If mbLoading = False Then
            ' On leaving the box after a user edit, a path that fails ValidateFolderPath sends
            ' focus back, so the user stays in the box until the path passes. This check is
            ' skipped while loading.
            If ValidateFolderPath(txtWebServiceExportPath.Text, True) = False Then
                txtWebServiceExportPath.Focus()
                Exit Sub
            End If
        End If
    End Sub

End Class
