' Handles the report filter form's events for its sort and totals grids, option buttons, filter
' text and date boxes, tab navigation, and column search. Most handlers only set the form-level
' flags mbDirty and mbFilter, and some also set mbSort, mbTotal or mbReorderedColumns, which the
' form's other code reads. Many handlers return early while mbLoading is set, so filling the
' controls from code does not count as a user change. In the grids, a cell whose picture is an
' MITAREXNullImage counts as unchecked, and setting pCheck marks it checked. Tab-list clicks and
' key presses start a one-shot timer whose tick activates the matching tab, and the column find
' stores its string, case setting and last hit row for Find Next.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Search
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Shared
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Shared.Licensing
Imports GalraNo.Epm.Components.Reports.Misc

Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	''' <summary>
	''' Toggles check pictures in the sort grid with linked rules: column 2 and column 3 exclude
	''' each other, column 4 needs column 2 or 3, and column 5 needs column 4. Only a click with
	''' AreaType 5 and Button 1 does anything; any other click changes neither the cells nor the
	''' flags.
	''' </summary>
	Private Sub lstSort_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstSort.ItemClick
		
		Dim lRow As Short
		
		If AreaType = 5 And Button = 1 Then
			
			With mclstSort
				
				' The row comes from the grid's ListIndex and not from the Index argument.
				lRow = CShort(.ListIndex)
				Select Case ColNum
						
					Case 2, 3
						
						' A cell showing the mmNoTotal text cannot be toggled, and leaving here
						' also skips setting the dirty flags.
						If .TextMatrix(lRow, ColNum) = mmNoTotal Then Exit Sub
						
						' A cell counts as unchecked when its picture is an MITAREXNullImage. Any
						' other picture reads as checked.
						If Not TypeOf .CellPicture(lRow, ColNum) Is MITAREXListBox.MITAREXNullImage Then 
							' Unchecking column 2 or 3 also clears columns 4 and 5, because 2 and
							' 3 are exclusive and the row is then left with neither checked.
							.CellPicture(lRow, ColNum) = Nothing
							.CellPicture(lRow, 4) = Nothing
							.CellPicture(lRow, 5) = Nothing
						Else
							.CellPicture(lRow, ColNum) = pCheck
							.CellPictureAlign(lRow, ColNum) = PictureHAlignments.Center
							' Checking one of columns 2 and 3 clears the other, so at most one of
							' them is checked on a row.
							If ColNum = 2 Then
								.CellPicture(lRow, 3) = Nothing
							Else
								.CellPicture(lRow, 2) = Nothing
							End If
							
							'MM-2712
							MMCheckNumSortItems(lRow, ColNum)
							
						End If
						
					Case 4
						
						If .TextMatrix(lRow, ColNum) = mmNoTotal Then Exit Sub
						
						' Unchecking column 4 also clears column 5, which keeps the rule that
						' column 5 is only checked alongside column 4.
						If Not TypeOf .CellPicture(lRow, ColNum) Is MITAREXListBox.MITAREXNullImage Then 
							.CellPicture(lRow, ColNum) = Nothing
							.CellPicture(lRow, 5) = Nothing
						Else
							.CellPicture(lRow, ColNum) = pCheck
							.CellPictureAlign(lRow, ColNum) = PictureHAlignments.Center
							' Checking column 4 on a row where neither 2 nor 3 is checked also
							' checks column 2. For example, a blank row clicked in column 4 ends
							' with columns 2 and 4 checked.
							If TypeOf .CellPicture(lRow, 2) Is MITAREXListBox.MITAREXNullImage And TypeOf .CellPicture(lRow, 3) Is MITAREXListBox.MITAREXNullImage Then
								.CellPicture(lRow, 2) = pCheck
								.CellPictureAlign(lRow, 2) = PictureHAlignments.Center
							End If
						End If
						
					Case 5
						
						If .TextMatrix(lRow, ColNum) = mmNoTotal Then Exit Sub
						
						If Not TypeOf .CellPicture(lRow, ColNum) Is MITAREXListBox.MITAREXNullImage Then 
							.CellPicture(lRow, ColNum) = Nothing
						Else
							' Column 5 can only be checked when column 4 already is; otherwise the
							' message is shown and the flags stay unchanged.
							If TypeOf .CellPicture(lRow, 4) Is MITAREXListBox.MITAREXNullImage Then 
								mcMisc.ShowMessageBox(mmMsgNoPageBreak, MsgBoxStyle.Information, "")
								Exit Sub
							End If
							.CellPicture(lRow, ColNum) = pCheck
							.CellPictureAlign(lRow, ColNum) = PictureHAlignments.Center
						End If
				End Select
				
				' Reached for any qualifying click that did not exit early, including clicks on
				' columns the Select does not handle.
				mbDirty = True
				mbFilter = True
				mbSort = True
				mbReorderedColumns = True
				
			End With
		End If
	End Sub
	
	
	Private Sub lstTempTable_Click(ByRef Index As Short) Handles lstTempTable.LBClick
		
		' Keeps column 0 of the clicked temp-table list at zero width, then recalculates the
		' horizontal extent so the scroll range matches the visible columns.
		With lstTempTable.Item(Index)
			
			If .ColumnWidth(0) <> 0 Then .ColumnWidth(0) = 0
			.RecalcHorizontalExtent
			
		End With
		
	End Sub
	
	Private Sub lstTotals_ColumnSize() Handles lstTotals.ColumnSize
		
		With lstTotals
			
			' Forces column 0 back to zero width after any user resize, so it stays hidden.
			If .ColumnWidth(0) <> 0 Then .ColumnWidth(0) = 0
			.RecalcHorizontalExtent
			
		End With
		
	End Sub
	
	''' <summary>
	''' Toggles check pictures in the totals grid, where columns 2, 3 and 4 exclude one another and
	''' column 5 is independent. Unchecking clears only the clicked cell.
	''' </summary>
	Private Sub lstTotals_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstTotals.ItemClick
		
		Dim lrow As Short
		
		If AreaType = 5 And Button = 1 Then
			
			With mclstTotals
				
				If ColNum = 2 Or ColNum = 3 Or ColNum = 4 Or ColNum = 5 Then
					
					lrow = CShort(.ListIndex)    'MM-12934
					' Exits on a mmNoTotal cell before the checkbox refresh and the flag updates.
					If .TextMatrix(lrow, ColNum) = mmNoTotal Then Exit Sub
					
					If Not TypeOf .CellPicture(lrow, ColNum) Is MITAREXListBox.MITAREXNullImage Then 
						.CellPicture(lrow, ColNum) = Nothing
					Else
						
						.CellPicture(lrow, ColNum) = pCheck
						.CellPictureAlign(lrow, ColNum) = PictureHAlignments.Center
						
						' Column 5 has no case, so checking it leaves columns 2 to 4 as they were.
						Select Case ColNum
								
							Case 2
								
								.CellPicture(lrow, 3) = Nothing
								.CellPicture(lrow, 4) = Nothing
								
							Case 3
								
								.CellPicture(lrow, 2) = Nothing
								.CellPicture(lrow, 4) = Nothing
								
							Case 4
								
								.CellPicture(lrow, 2) = Nothing
								.CellPicture(lrow, 3) = Nothing
								
						End Select
					End If
					
				End If
				
			End With
			
			' Runs after the grid update so it sees the new check state.
			EnableDisableTotalLinesOnlyCheckBox()
			
			mbDirty = True
			mbFilter = True
			mbTotal = True
			mbReorderedColumns = True
			
		End If
		
	End Sub
	
	Private Sub optBadDebt_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optBadDebt.CheckedChanged
		' CheckedChanged fires for both the button being cleared and the one being set, and only
		' the newly checked button goes on. The Checked read is late-bound, which Option Strict
		' Off permits.
		If eventSender.Checked Then
			
			Dim Index As Short = optBadDebt.GetIndex(eventSender)
			If mbLoading Then Exit Sub
			
			mbDirty = True
			mbFilter = True
		End If
	End Sub
	
	Private Sub optIndicator_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optIndicator.CheckedChanged
		If eventSender.Checked Then
			
			Dim Index As Short = optIndicator.GetIndex(eventSender)
			If mbLoading Then Exit Sub
			
			mbDirty = True
			mbFilter = True
		End If
	End Sub
	
	Private Sub optStmt_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optStmt.CheckedChanged
		If eventSender.Checked Then
			
			Dim Index As Short = optStmt.GetIndex(eventSender)
			If mbLoading Then Exit Sub
			
			mbDirty = True
			mbFilter = True
		End If
	End Sub
	
	Private Sub optUnapplied_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optUnapplied.CheckedChanged
		If eventSender.Checked Then
			
			Dim Index As Short = optUnapplied.GetIndex(eventSender)
			If mbLoading Then Exit Sub
			
			mbDirty = True
			mbFilter = True
		End If
	End Sub
	
	Private Sub optUnposted_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optUnposted.CheckedChanged
		If eventSender.Checked Then
			
			Dim Index As Short = optUnposted.GetIndex(eventSender)
            If mbLoading Then Exit Sub

            mbDirty = True
            mbFilter = True

            ' Option index 1 turns the report filter dates on, and every other index turns them
            ' off.
            If Index = 1 Then
                MMToggleReportFilterDates(True)
            Else
                MMToggleReportFilterDates(False)
            End If

        End If
    End Sub

	Private Sub tabFilter_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabFilter.ClickEvent

        ' Processes pending window messages before the panel for the current tab is raised to the
        ' front.
        System.Windows.Forms.Application.DoEvents()

		vseTab(tabFilter.CurrTab).BringToFront()

	End Sub

	Private Sub tabFilter_Switch(ByVal eventSender As System.Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXTabControl.TabSwitchEventArgs) Handles tabFilter.Switch
		
		' A tab's panel is made visible on the first switch to it; the tab order is reset on every
		' switch.
		If vseTab(eventArgs.newTab).Visible = False Then
			
			vseTab(eventArgs.newTab).Visible = True
			vseTab(eventArgs.newTab).BringToFront()
			
		End If
		
		MMSetTabOrder(eventArgs.newTab)
		
	End Sub
	
	Private Sub spnAge_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles spnAge.Change
		Dim Index As Short = spnAge.GetIndex(eventSender)
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub txtCustomDecimal_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtCustomDecimal.Change
		Dim Index As Short = txtCustomDecimal.GetIndex(eventSender)
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub txtEncounterDays_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEncounterDays.TextChanged
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub txtNameRange_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNameRange.TextChanged
		Dim Index As Short = txtNameRange.GetIndex(eventSender)
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub txtCustomChar_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtCustomChar.Change
		Dim Index As Short = txtCustomChar.GetIndex(eventSender)
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub txtCustomDate_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtCustomDate.Change
		Dim Index As Short = txtCustomDate.GetIndex(eventSender)
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub txtCustomInt_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtCustomInt.Change
		Dim Index As Short = txtCustomInt.GetIndex(eventSender)
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub txtCustomMoney_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtCustomMoney.Change
		Dim Index As Short = txtCustomMoney.GetIndex(eventSender)
		mbDirty = True
		mbFilter = True
	End Sub
	
	''' <summary>
	''' Sets only mbDirty and leaves mbFilter unchanged.
	''' </summary>
	Private Sub spnDB_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles spnDB.ValueChanged
		mbDirty = True
	End Sub
	
	Private Sub txtFilterEndDate_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtFilterEndDate.Change
		
		Dim Index As Short = txtFilterEndDate.GetIndex(eventSender)
		
		' Edits made while mbDateChange or mbLoading is set are ignored, so dates set from code
		' neither change the combo nor mark the form dirty.
		If mbDateChange Or mbLoading Then Exit Sub
		
		' A user-typed date makes ComboFindString select the cboFilterDate entry at the same index
		' that matches the string "18".
		mcMisc.ComboFindString(cboFilterDate(Index), CStr(18), 1)
		mbDirty = True
		mbFilter = True
		
	End Sub
	
	Private Sub txtFilterStartDate_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtFilterStartDate.Change
		
		Dim Index As Short = txtFilterStartDate.GetIndex(eventSender)
		
		If mbDateChange Or mbLoading Then Exit Sub
		
		mcMisc.ComboFindString(cboFilterDate(Index), CStr(18), 1)
		mbDirty = True
		mbFilter = True
		
	End Sub
	
	Private Sub txtNumber_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtNumber.Change
		Dim Index As Short = txtNumber.GetIndex(eventSender)
		
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub txtSingleDate_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtSingleDate.Change
		
		Dim Index As Short = txtSingleDate.GetIndex(eventSender)
		
		If mbDateChange Or mbLoading Then Exit Sub
		
		' Same as the range-date handlers, but the combo is taken from cboFilterSingleDate.
		mcMisc.ComboFindString(cboFilterSingleDate(Index), CStr(18), 1)
		mbDirty = True
		mbFilter = True
		
	End Sub
	
	Private Sub txtSubTotalPrefix_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSubTotalPrefix.Change
		
		' Caption and prefix edits also set mbTotal, like changes in the totals grid.
		mbDirty = True
		mbFilter = True
		mbTotal = True
		
	End Sub
	
	Private Sub txtTotalCaption_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTotalCaption.Change
		
		mbDirty = True
		mbFilter = True
		mbTotal = True
		
	End Sub
	
	Public Sub CCOWProcessMessage(ByRef MsgID As QBCalls, ByRef objCaller As Object, ByVal ParamArray avParms() As Object)
		
		' Only ccowmsgFromCKCL is acted on, and it closes the form; every other message is
		' ignored.
		Select Case MsgID
			Case MsgID.ccowmsgFromCKCL
				
				Me.Close()
		End Select
		
	End Sub
	
	' Added 4/12/06
	Private Function MMGetPrimaryEmpFilterData() As String
		
        Dim strPrimaryEmpFilter As String
		
		' Builds a parenthesized list of quoted codes from the two primary checkboxes: both
		' checked gives ('Y','N',''), only Yes gives ('Y'), only No gives ('N'), and neither gives
		' ('').
		MMGetPrimaryEmpFilterData = "('Y','N','')"
		
		If chkPrimaryNo.CheckState = CheckState.Checked And chkPrimaryYes.CheckState = CheckState.Checked Then
			
			strPrimaryEmpFilter = "('Y','N','')"
			
		ElseIf chkPrimaryNo.CheckState = CheckState.Unchecked And chkPrimaryYes.CheckState = CheckState.Checked Then 
			
			strPrimaryEmpFilter = "('Y')"
			
		ElseIf chkPrimaryNo.CheckState = CheckState.Checked And chkPrimaryYes.CheckState = CheckState.Unchecked Then 
			
			strPrimaryEmpFilter = "('N')"
			
		ElseIf chkPrimaryNo.CheckState = CheckState.Unchecked And chkPrimaryYes.CheckState = CheckState.Unchecked Then 
			
			strPrimaryEmpFilter = "('')"
			
		End If
		
		MMGetPrimaryEmpFilterData = strPrimaryEmpFilter
		
	End Function
	
	Private Sub chkPrimaryNo_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPrimaryNo.CheckStateChanged
        If mbLoading = True Then Exit Sub
		
		mbDirty = True
		mbFilter = True
		
	End Sub
	
	Private Sub chkPrimaryYes_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPrimaryYes.CheckStateChanged
        If mbLoading = True Then Exit Sub
		
		mbDirty = True
		mbFilter = True
		
	End Sub
	
	Private Sub UnloadControls(ByVal col As Object)
		
		' Added 4/18/06
		Dim colItems As New ArrayList
		Dim item As Object
		Dim itm As Object
		
		' Collects every non-Nothing element of the control array except index 0 into a separate
		' list first, so the array is not changed while it is being enumerated.
		For Each item In col
			
			If Not (item Is Nothing) Then
				
				If (col.GetIndex(item)) <> 0 Then
					
					colItems.Add(item)
					
				End If
				
			End If
			
		Next item
		
		For Each itm In colItems
			
			' Unloads each collected element by its own index, which leaves element 0 in place.
			col.Unload(col.GetIndex(itm))
			
		Next itm
		
	End Sub
	
	Private Sub _txtFilterStartDate_0_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _txtFilterStartDate_0.Change
		
	End Sub
	
	Private Sub txtCustomCharTo_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtCustomCharTo.Change
		Dim Index As Short = txtCustomCharTo.GetIndex(eventSender)
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub txtCustomDateTo_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtCustomDateTo.Change
		Dim Index As Short = txtCustomDateTo.GetIndex(eventSender)
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub txtCustomDecimalTo_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtCustomDecimalTo.Change
		Dim Index As Short = txtCustomDecimalTo.GetIndex(eventSender)
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub txtCustomIntTo_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtCustomIntTo.Change
		Dim Index As Short = txtCustomIntTo.GetIndex(eventSender)
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub txtCustomMoneyTo_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtCustomMoneyTo.Change
		Dim Index As Short = txtCustomMoneyTo.GetIndex(eventSender)
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub txtCustomDateTime_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtCustomDateTime.Change
		Dim Index As Short = txtCustomDateTime.GetIndex(eventSender)
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub txtCustomDateTimeTo_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtCustomDateTimeTo.Change
		Dim Index As Short = txtCustomDateTimeTo.GetIndex(eventSender)
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub cboContract_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboContract.ClickEvent
        ' The click is passed to mcEventSettings when not running as a report server, even during
        ' loading, because the mbLoading check comes after it.
        If Not (mcODBC.ReportServer) Then
            mcEventSettings.UseObject(cboContract, GalraNo.Epm.Components.EventSettings.EventAction.Click)
        End If
        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True
    End Sub

    Private Sub mtmrLstClick_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtmrLstClick.Tick

        ' Disables itself first so each click or key press produces a single tick.
        mtmrLstClick.Enabled = False

        If lstTabs.ListIndex >= 0 Then

            For lTab As Integer = 0 To tabFilter.NumTabs - 1
                ' Activates each tab whose caption equals the text in column 0 of the selected
                ' list row.
                If lstTabs.TextMatrix(lstTabs.ListIndex, 0) = tabFilter.TabPages.Item(lTab).Text Then
                    ActivateTab(lTab)
                End If
            Next
        End If

    End Sub

    Private Sub lstTabs_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstTabs.ItemClick

        If mbLoading Then Exit Sub

        ' Activation is deferred to the timer tick, so it runs after this handler returns and
        ' reads ListIndex once the list has updated it.
        mtmrLstClick.Interval = 1
        mtmrLstClick.Enabled = True

    End Sub

    Private Sub lstTabs_KeyUpEvent(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstTabs.KeyUpEvent

        If mbLoading Then Exit Sub

        mtmrLstClick.Interval = 1
        mtmrLstClick.Enabled = True

    End Sub

    'AEP-255-Billing-BUGA
    Private Sub chkPatientInsurance_CheckStateChanged(sender As Object, e As EventArgs) Handles chkPatientInsurance.CheckStateChanged
        If mbLoading Then
            Exit Sub
        End If
        mbDirty = True
        mbFilter = True
    End Sub

    Private Sub cmdFindColumns_Click(sender As Object, e As EventArgs) Handles cmdFindColumns.Click
        FindColumnText()
    End Sub

    Private Sub FindColumnText()
        ' Creates the shared search dialog object, which is released at ExitHandler on every path,
        ' including errors.
        Dim cFindCol As New MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook,
                                                      Nothing, gcODBC.SourceApp)

        On Error GoTo ErrHandler
        'Disable CmdFindNext botton 
        cmdFindNext.Enabled = False

        With cFindCol
            'Display Find form
            .DisplayForm = .ModeFindSpread
            ' Runs the find dialog in spread mode, and an empty string or a cancel ends the search
            ' with Find Next left disabled.
            .Mode = .ModeFindSpread
            .Go()

            'Check for null return or CancelClick.
            If .FindString = vbNullString Or .IsCanceled Then
                GoTo ExitHandler
            End If

            'Match Case Var
            msMatchCaseBool = .MatchCase

            'Get the item.
            lstColumns.ListIndex = lstColumns.SearchListRow(0, .FindString, msMatchCaseBool)
            ' On a hit, the row, string and case setting are saved so Find Next can resume from
            ' the row after this one.
            If lstColumns.ListIndex > -1 Then ' If item was found
                'Enable CmdFindNext botton
                'FindNext column index
                SearchColIndex = lstColumns.ListIndex
                'Get search string
                msSearchString = .FindString
                cmdFindNext.Enabled = True

                lstColumns.Focus()
            Else
                mcMisc.ShowMessageBox("Text not found", vbInformation, "")
            End If
        End With


ExitHandler:
        cFindCol = Nothing
        Exit Sub

ErrHandler:
        ' Any runtime error is reported through MMErrorMsg, then control passes to ExitHandler.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "FindColumnText")
        GoTo ExitHandler
    End Sub

    Private Sub cmdFindNext_Click(sender As Object, e As EventArgs) Handles cmdFindNext.Click
        On Error GoTo ErrHandler
        ' Does nothing until a column search has stored a search string.
        If msSearchString = "" Then
            Exit Sub
        End If

        'FindNext foud
        lstColumns.ListIndex = lstColumns.SearchListRow(SearchColIndex + 1, msSearchString, msMatchCaseBool)
        If lstColumns.ListIndex > -1 Then
            'FindNext column index
            SearchColIndex = lstColumns.ListIndex
        ElseIf lstColumns.ListIndex = -1 Then
            ' When no further match is found, Find Next is disabled until a new search succeeds.
            mcMisc.ShowMessageBox("Search Completed", vbInformation, "")
            cmdFindNext.Enabled = False
        End If
ExitHandler:
        Exit Sub
' A runtime error jumps here and simply ends the handler without a message.
ErrHandler:

    End Sub

    Private Sub tabFilter_Load(sender As Object, e As EventArgs) Handles tabFilter.Load

    End Sub

    'CR 60999-GP-1276-P-If user sort any search items in the filter page then the search items in the filter page sort at the beginning in the reports.
    'Added find next option in filter pages Number/Value/Select tab for columns
    Private Sub CmdFindSorting_Click(sender As Object, e As EventArgs) Handles CmdFindSorting.Click
        ' Passes the sorting-tab search to FindSortingOptionText.
        FindSortingOptionText()
    End Sub
End Class
