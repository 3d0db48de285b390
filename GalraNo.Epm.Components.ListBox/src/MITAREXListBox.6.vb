Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

Partial Public Class MITAREXListBox
	Inherits GalraNo.Epm.Components.UI.MITAREXReleaserControl

#Region " UltraGrid Event Handling Code "

	Private Sub grd_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd.AfterRowActivate

		'If it's disabled don't want to fire the activate row event.
		If grd.Enabled = False Then
			' A disabled grid gets its disabled look back, and no activation events are raised.
			SetDisabled()
			Exit Sub
		End If

		'Fire an event that will let control2 set attributes based on what item
		'is about to be jumped to
		If mbIgnoreEvent Then Exit Sub
		If mbLoading Then Exit Sub
		If Me.BulkUpdate Then Exit Sub

		' A Ctrl-click activates the row as it toggles selection. Clearing ActiveRow keeps a
		' deselected row from becoming active.
		If MultiSelect AndAlso My.Computer.Keyboard.CtrlKeyDown Then
			'to deselect a row in multiselect, a row will be activated, but it should not be active
			AsGrid.ActiveRow = Nothing
			Exit Sub
		ElseIf mbFirstTimeActiveRow AndAlso MultiBand Then
			' idea here is to not activate the first row as it is often slow 
			mbFirstTimeActiveRow = False
			Exit Sub
		End If

		If Not AsGrid.ActiveRow Is Nothing Then

			'Set the cell colors
			If Me.mbCellEventHandling Then ClearSelected()

			Dim iMyListIndex As Integer
			If MultiBand Then
				' In multiband lists the list index is read from the "__key" cell, not the row
				' position. A row with an empty "__key" (a header row) keeps the list index and
				' raises no caret change.
				If String.IsNullOrEmpty(AsGrid.ActiveRow.Cells("__key").Value) Then Exit Sub
				iMyListIndex = CType(AsGrid.ActiveRow.Cells("__key").Value, Int32)
			Else
				iMyListIndex = AsGrid.ActiveRow.Index
			End If

			' Caret events fire only when the index actually changes. Activating the same row
			' again raises nothing.
			If miListIndex <> iMyListIndex Then
				miListIndex = iMyListIndex

				If Me.mbMouseDown OrElse (Not Me.BulkUpdate AndAlso AsGrid.Focused) Then

					If Me.mbChgEntryMode Then
						' here so Caret Changes Can be fired during cell entry mode
						mbIgnoreEvent = True
						miCaretIndex = iMyListIndex
						mtmrCaretChange.Interval = 1
						mtmrCaretChange.Enabled = True
					ElseIf (Me.CellEventHandling AndAlso Not NoFocusSelect) Then
						'all col lists need this for now...
						' do nothing here until timer Fires...
						mbIgnoreEvent = True
						miCaretIndex = iMyListIndex
						mtmrCaretChange.Interval = 1
						mtmrCaretChange.Enabled = True
					Else
						RaiseEvent CaretChange(iMyListIndex)
						RaiseEvent LBCaretChange(Me, iMyListIndex)
					End If
					If MultiBand AndAlso Not AutoRespond Then
						If Me.TreeLineStyle = ListboxTreeLineStyle.treeShown Then
							SendClick(1)
						End If
					End If
				End If
			End If
		Else
			' With no active row the list index is -1.
			miListIndex = -1
		End If
	End Sub

	Private Sub grd_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles grd.MouseDown
		Try
			mptClick = AsControl.PointToClient(Cursor.Position)

			mbLeftButtonClick = (e.Button = MouseButtons.Left)

			mbMouseDown = True
			mbDoSort = False

			' A new mouse down starts with drag off. Only a non-right-button press on a cell turns
			' it back on.
			mbCanDrag = False  ' don't want to drag if mouse down on row/cell

			Dim myCell As UltraGridCell
			Dim iX As Integer

			Dim element As UIElement = grd.DisplayLayout.UIElement.ElementFromPoint(New Point(e.X, e.Y))

			If element Is Nothing Then
				Exit Sub
			End If

			myCell = CType(element.GetContext(GetType(UltraGridCell)), UltraGridCell)

			If MultiSelect And (AsGrid.DisplayLayout.Override.CellClickAction <> CellClickAction.RowSelect) Then
				If Not myCell Is Nothing Then
					If Not myCell.Row Is Nothing Then
						If My.Computer.Keyboard.CtrlKeyDown = False AndAlso My.Computer.Keyboard.ShiftKeyDown = False Then
							AsGrid.Selected.Rows.Clear()
							AsGrid.Selected.Cells.Clear()
							' Remember the plain-clicked row as the anchor for a later Shift-click
							' range.
							miLastRowClickIndex = myCell.Row.Index
						ElseIf My.Computer.Keyboard.ShiftKeyDown Then
							' With no anchor (-1), Shift-click selects nothing.
							If miLastRowClickIndex > -1 Then
								AsGrid.Selected.Rows.Clear()
								' The step direction follows the anchor. A For with Step 1 from a
								' higher to a lower index would run zero times.
								If miLastRowClickIndex > myCell.Row.Index Then
									For iX = miLastRowClickIndex To myCell.Row.Index Step -1
										AsGrid.Rows(iX).Selected = True
									Next
								Else
									For iX = miLastRowClickIndex To myCell.Row.Index Step 1
										AsGrid.Rows(iX).Selected = True
									Next
								End If
							End If
						ElseIf My.Computer.Keyboard.CtrlKeyDown Then
							myCell.Row.Selected = Not myCell.Row.Selected
							AsGrid.ActiveRow = Nothing
						End If
					End If
				End If
			End If

			If Not myCell Is Nothing Then

				' Right-click selects only the row under the cursor, so popup commands have a row
				' to act on. Focus errors are swallowed so the row is still activated.
				If e.Button = Windows.Forms.MouseButtons.Right Then
					'in the multiselect grid, this is done to make sure some entry is available to identify
					'the popup operations selected
					grd.Selected.Rows.Clear()
					If Not myCell.Row Is Nothing Then
						If Not Me.Focused Then
							Try
								AsControl.Focus()
							Catch
							End Try
						End If
						myCell.Row.Activate()
						If Not grd.ActiveRow Is Nothing Then
							grd.ActiveRow.Selected = True
						End If
					End If
				Else
					'this fixes bug 16782.
					'in-line edit of rows causes dragging
					mbCanDrag = True
				End If
			End If
		Catch
			'this fix gets us by an invalid cast exception, but we get into an infinite loop on multiselect
			'lists, so just don't do it for multiselect
			If Not MultiSelect Then
				' After an exception the click point is re-read, except in multiselect lists.
				mptClick = AsControl.PointToClient(Cursor.Position)
			End If
		End Try

	End Sub

	Private Sub grd_BeforeSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeSelectChangeEventArgs) Handles grd.BeforeSelectChange
		' Selection cannot change while the control is disabled.
		e.Cancel = Not mbEnabled
	End Sub

	Private Sub grd_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles grd.InitializeRow

		''set band 1 to white
		''set band 2 to parent row color (not dependent on selection)
		If Me.IsLedgerLook = True Then
			If e.Row.Band.Index > 0 Then
				' Ledger look: child rows take their parent's stripe colour. A parent at index 3
				' (odd) gives the alternate colour, and one at index 2 gives the normal colour.
				If e.Row.ParentRow.Index Mod 2 = 1 Then
					e.Row.Appearance.BackColor = AsGrid.DisplayLayout.Override.RowAlternateAppearance.BackColor
				Else
					e.Row.Appearance.BackColor = AsGrid.DisplayLayout.Override.RowAppearance.BackColor
				End If
			End If
		End If

		' Fixed row height applies only to single-line lists without check boxes.
		If (grd.DisplayLayout.Override.CellMultiLine <> DefaultableBoolean.True) AndAlso Not mbCheckBox Then
			e.Row.Height = miRowHeight
		End If

		If Not e.ReInitialize Then
		End If
	End Sub

	Private Sub MITAREXListBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
		Me.CheckLedgerLook()
	End Sub

	Private Sub grd_InitializeLayout1(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles grd.InitializeLayout

		If mbOnlyDrawVertBorders = True Then
			With e.Layout
				With .Override
					.BorderStyleRow = UIElementBorderStyle.None
					.BorderStyleCell = UIElementBorderStyle.None
				End With
			End With
		End If
	End Sub

	Public Property IsSizing() As Boolean
		Get
			Return mbIsSizing
		End Get
		Set(ByVal Value As Boolean)
			mbIsSizing = Value
		End Set
	End Property

	Private Sub grd_AfterColPosChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterColPosChangedEventArgs) Handles grd.AfterColPosChanged

		If mbDoingPosChanged Then Exit Sub
		If Me.IsSizing Then Exit Sub

		' Setting width, hidden or position on the other bands raises AfterColPosChanged again.
		' The flag makes those nested calls return at the top, and Finally clears it even if a
		' band throws.
		mbDoingPosChanged = True
		' Only the first moved or sized header is copied from band 0 to the bands below, matched
		' by column index.
		Dim miInitialColumnIndex As Integer = e.ColumnHeaders(0).Column.Index

		Try
			Dim I As Integer
			For I = 1 To (AsGrid.DisplayLayout.Bands.Count - 1)
				' Exit For, not a skip: once a band has fewer columns than this index, no later
				' band is synced either.
				If miInitialColumnIndex > (AsGrid.DisplayLayout.Bands(I).Columns.Count - 1) Then Exit For

				With AsGrid.DisplayLayout.Bands(I).Columns(miInitialColumnIndex)
					If .Width <> AsGrid.DisplayLayout.Bands(0).Columns(miInitialColumnIndex).Width Then
						.Width = AsGrid.DisplayLayout.Bands(0).Columns(miInitialColumnIndex).Width
					End If

					If .Hidden <> AsGrid.DisplayLayout.Bands(0).Columns(miInitialColumnIndex).Hidden Then
						.Hidden = AsGrid.DisplayLayout.Bands(0).Columns(miInitialColumnIndex).Hidden
					End If

					.Header.VisiblePosition = AsGrid.DisplayLayout.Bands(0).Columns(miInitialColumnIndex).Header.VisiblePosition

				End With
			Next I
		Finally
			mbDoingPosChanged = False
		End Try

		' Column events are suppressed only when both ignoring and loading. Band syncing above
		' still runs in that case.
		If mbIgnoreEvent AndAlso mbLoading Then Exit Sub

		If e.PosChanged = PosChanged.Sized Then
			RaiseEvent ColumnSize()
			RaiseEvent LBColumnSize(Me)
		ElseIf e.PosChanged = PosChanged.Moved Then
			RaiseEvent ColumnsReordered()
			RaiseEvent LBColumnsReordered(Me)
		End If
	End Sub

	Private Sub grd_BeforeSortChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeSortChangeEventArgs) Handles grd.BeforeSortChange
		' A sort runs only while mbDoSort is set. Mouse down and each allowed sort clear it, so
		' every sort needs it set again.
		If mbDoSort = False Then
			e.Cancel = True
		Else
			Try
				If AsGrid.ActiveRow Is Nothing Then
					' The active row's index is kept as the sort position, or 0 when there is no
					' active row.
					miListSortIndex = 0
				Else
					miListSortIndex = AsGrid.ActiveRow.Index
				End If

				If e.SortedColumns.Count <= 0 Then Exit Sub

				' A header click made while the resize cursor shows is a column resize, not a
				' sort.
				If Cursor.Current = Cursors.SizeWE Then
					e.Cancel = True
					Exit Sub
				End If

				' mbDoSort is True in this branch, so this lets the sort proceed.
				e.Cancel = Not mbDoSort
				' Records that a sort was requested while the control was hidden.
				mbNeedToSort = Not Me.Visible
				mbDoSort = False
			Catch
			End Try
		End If
	End Sub

	Private Sub grd_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles grd.DoubleClickCell
		'added this to store active cell for OnDoubleClickCell()
		'used to make sure Text box click event to check for duplicate by project type name
		miActiveCell = e.Cell.Column.Index
	End Sub

	Private Sub grd_BeforeColPosChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeColPosChangedEventArgs) Handles grd.BeforeColPosChanged

		If mbLoading Then Exit Sub

		mbColPosChanged = True

		If MultiBand Then
			If e.PosChanged = PosChanged.Moved Then
				' OrElse binds looser than AndAlso, so the first visible column is always fixed.
				' Other headers are fixed only when their Tag is the string "FIXED"; the TypeOf
				' test keeps non-string tags out of the comparison.
				If e.ColumnHeaders(0).VisiblePosition = 0 OrElse (TypeOf e.ColumnHeaders(0).Tag Is String) AndAlso e.ColumnHeaders(0).Tag = "FIXED" Then
					e.Cancel = True
					Exit Sub
				End If
			End If
			If e.PosChanged = PosChanged.Sized Then
				' Columns with locked width cannot be resized in multiband lists.
				If e.ColumnHeaders(0).Column.LockedWidth Then
					e.Cancel = True
				End If
			End If
		End If
	End Sub

	Private Sub tmrFireActivate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFireActivate.Tick
		tmrFireActivate.Enabled = False
		' The handler is called directly with Nothing args, so it must not read e.
		grd_AfterRowActivate(Me, Nothing)
	End Sub

	Private Sub grd_BeforeColRegionScroll(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeColRegionScrollEventArgs) Handles grd.BeforeColRegionScroll
		Me.SizeSplitterScrolls()
	End Sub

	Private Sub grd_AfterColRegionSize(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ColScrollRegionEventArgs)
		Me.SizeSplitterScrolls()
	End Sub

	Private Sub grd_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles grd.MouseMove
		Dim lastElement As UIElement
		Dim rowOnItem As RowUIElement
		Dim allRowsAtPoint As IEnumerable
		Dim row As UltraGridRow

		Dim sngX As Single
		Dim sngY As Single
		Dim iButton As Int16
		Dim iShift As Int16

		sngX = e.X
		sngY = e.Y

		If e.Button = Windows.Forms.MouseButtons.Left Then
			iButton = 1
		ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
			iButton = 2
		Else
			iButton = 0
		End If
		If My.Computer.Keyboard.ShiftKeyDown Then
			iShift = 1
		Else
			iShift = 0
		End If

		mptCurrent = New Point(e.X, e.Y)

		If Not grd.DisplayLayout.UIElement.ElementFromPoint(e.Location) Is Nothing Then
			rowOnItem = TryCast(grd.DisplayLayout.UIElement.ElementFromPoint(e.Location).GetAncestor(GetType(RowUIElement)), RowUIElement)

			If Not rowOnItem Is Nothing Then
				row = rowOnItem.Row
				allRowsAtPoint = row.Band.GetRowEnumerator(GridRowType.DataRow)
			End If
		End If

		' Get the last UIElement entered by the user:
		lastElement = grd.DisplayLayout.UIElement.LastElementEntered
		' There might be a cell or row enclosed in the UIElement, investigate
		If Not lastElement Is Nothing Then
			' See if the current element is a cell
			Dim cell As UltraGridCell = TryCast(lastElement.GetContext(GetType(UltraGridCell)), UltraGridCell)
			Dim row2 As UltraGridRow = TryCast(lastElement.GetContext(GetType(UltraGridRow)), UltraGridRow)
			Dim RowCount As Double

			RowCount = grd.DisplayLayout.Rows.Count

			If grd.ClientRectangle.Contains(e.X, e.Y) Then
				RaiseEvent MouseMove(iButton, iShift, sngX, sngY)

				If Not cell Is Nothing And Not allRowsAtPoint Is Nothing And Not row Is Nothing Then
					' Only child rows raise MouseEnter. The row position is counted among data
					' rows of its band.
					If Not cell.Row.ParentRow Is Nothing Then
						'dont want this to fire if a header is passed in
						RaiseEvent MouseEnter(cell.Column.Index, allRowsAtPoint.Cast(Of UltraGridRow)().ToList().IndexOf(row), sngX, sngY, cell.Width, cell.Height, cell.Row.ParentRow.Index)
					End If
				End If

				'when dragging, grd_mouseUp is getting fired prior to grd_mousemove which is causing the drag action
				'to not work correctly.  See comment within grd_mouseup that starts with this is here so we test the 
				'flag...
				If mbCanDrag Then
					RaiseEvent LBMouseMove(Me, iButton, iShift, sngX, sngY)
					RaiseEvent DragStarting(iButton, iShift)
					RaiseEvent LBDragStarting(Me, iButton, iShift)
				End If

			End If
		End If
	End Sub

	Private Sub grd_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles grd.DragOver
		' Any drag is accepted. The drop passes data stored under this control's type as its
		' format.
		e.Effect = DragDropEffects.All
	End Sub

	Private Sub grd_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles grd.DragDrop
		Dim sngX As Single
		Dim sngY As Single

		sngX = e.X
		sngY = e.Y

		RaiseEvent DragDropEvent(grd.Parent, sngX, sngY)
		RaiseEvent LBDragDrop(Me, e.Data.GetData(Me.GetType), sngX, sngY)

		mbCanDrag = False
	End Sub

	Private Sub grd_DragLeave(ByVal sender As Object, ByVal e As EventArgs) Handles grd.DragLeave
		mbCanDrag = False
	End Sub

	Private Sub grd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd.DoubleClick
		' The double click stops the pending single-click timer so grd_Clicked does not also run.
		tmrClick.Enabled = False
		Me.OnDoubleClick(e)
	End Sub

	Private Sub tmrClick_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrClick.Tick
		' A tick queued before the timer was disabled is ignored.
		If Not tmrClick.Enabled Then Return
		tmrClick.Enabled = False
		grd_Clicked()
	End Sub

	Private Sub me_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd.LostFocus
		KeepSelected(False)
	End Sub

	Private Sub me_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd.GotFocus

		' me_Enter and grd_GotFocus both handle grd.GotFocus.
		If mbCellEventHandling And NoFocusStyle = ListboxNoFocusStyle.noFocusNothing Then Exit Sub
		KeepSelected(True)
		' since a row is always selected in multiband lists, reset to index 0 if nothing selected
		'             this eliminates the need for the FIRST panel in status bar.
		If MultiBand Then
			' Multiband lists always have a current row once focused: the first row is chosen if
			' none is.
			If ListCount > 0 Then
				If ListIndex < 0 Then
					ListIndex = 0
				End If
			End If
		End If
	End Sub

	Private Sub KeepSelected(ByVal bSelected As Boolean)
		'If it's disabled there is no color to keep selected
		If Not mbEnabled Then Exit Sub
		' With cell event handling on, selection colours are left alone unless NoFocusSelect is
		' set.
		If mbNoFocusSelect = False Then
			If mbCellEventHandling = True Then Exit Sub
		End If


		' Keep-selection and frame styles keep highlight colours after focus leaves. Other styles
		' switch to InactiveBorder on focus loss.
		If (NoFocusStyle = ListboxNoFocusStyle.noFocusKeepSel) OrElse (NoFocusStyle = ListboxNoFocusStyle.noFocusFrame) Then
			SetStandardColors()
		Else  'Color may need set to default color
			If bSelected Then
				SetStandardColors()
			Else
				AsGrid.DisplayLayout.Override.SelectedRowAppearance.BackColor = SystemColors.InactiveBorder
				AsGrid.DisplayLayout.Override.SelectedRowAppearance.ForeColor = ForeColor

				AsGrid.DisplayLayout.Override.ActiveRowAppearance.BackColor = SystemColors.InactiveBorder
				AsGrid.DisplayLayout.Override.ActiveRowAppearance.ForeColor = ForeColor

			End If
		End If

	End Sub

	Private Sub SetStandardColors()
		If Not mbEnabled Then Exit Sub
		If AsGrid.DisplayLayout Is Nothing Then Exit Sub

		'these are applied to the active non-editing cell
		AsGrid.DisplayLayout.Override.ActiveRowAppearance.BackColor = SystemColors.Highlight
		AsGrid.DisplayLayout.Override.ActiveRowAppearance.ForeColor = SystemColors.HighlightText
		AsGrid.DisplayLayout.Override.ActiveCellAppearance.BackColor = SystemColors.Highlight
		AsGrid.DisplayLayout.Override.ActiveCellAppearance.ForeColor = SystemColors.HighlightText


		' In multiband lists only the active row is highlighted. Selected rows keep the control's
		' own background.
		If Me.MultiBand Then
			AsGrid.DisplayLayout.Override.SelectedRowAppearance.BackColor = Me.BackColor
			AsGrid.DisplayLayout.Override.SelectedRowAppearance.ForeColor = ForeColor
			AsGrid.DisplayLayout.Override.SelectedCellAppearance.BackColor = Color.White
			AsGrid.DisplayLayout.Override.SelectedCellAppearance.ForeColor = ForeColor
		Else
			AsGrid.DisplayLayout.Override.SelectedRowAppearance.BackColor = SystemColors.Highlight
			AsGrid.DisplayLayout.Override.SelectedRowAppearance.ForeColor = SystemColors.HighlightText

			AsGrid.DisplayLayout.Override.SelectedCellAppearance.BackColor = SystemColors.Highlight
			AsGrid.DisplayLayout.Override.SelectedCellAppearance.ForeColor = SystemColors.HighlightText

		End If
	End Sub

	Private Sub SetCellEditingColors()
		AsGrid.DisplayLayout.Override.RowAppearance.BackColor = Me.BackColor
		AsGrid.DisplayLayout.Override.RowAppearance.ForeColor = Me.ForeColor

		AsGrid.DisplayLayout.Override.ActiveRowAppearance.BackColor = Me.BackColor
		AsGrid.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Me.ForeColor

		AsGrid.DisplayLayout.Override.SelectedRowAppearance.BackColor = Me.BackColor
		AsGrid.DisplayLayout.Override.SelectedRowAppearance.ForeColor = Me.ForeColor


		AsGrid.DisplayLayout.Override.SelectedCellAppearance.BackColor = Color.White
		AsGrid.DisplayLayout.Override.SelectedCellAppearance.ForeColor = Me.ForeColor
		AsGrid.DisplayLayout.Override.ActiveCellAppearance.BackColor = Color.White
		AsGrid.DisplayLayout.Override.ActiveCellAppearance.ForeColor = Me.ForeColor
	End Sub

	Private Sub grd_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd.GotFocus
		'getting reactivated row appearance visible when changing tabs 

		If mbCellEventHandling Then
			If grd.Selected.Rows.Count <= 0 AndAlso grd.Rows.Count > 0 AndAlso grd.ActiveRow Is Nothing Then
				Select Case NoFocusStyle
					Case ListboxNoFocusStyle.noFocusKeepSel
						grd.DisplayLayout.Override.ActiveRowAppearance.BorderAlpha = Infragistics.Win.Alpha.Transparent
						grd.DisplayLayout.Override.ActiveRowAppearance.BorderColor = System.Drawing.Color.Bisque
				End Select
			End If
		End If
	End Sub

	Private Sub tmrEnableEvents_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrEnableEvents.Tick
		' The timer is stopped first so grid events are re-enabled once per start.
		tmrEnableEvents.Enabled = False
		grd.EventManager.AllEventsEnabled = True
		Me.ResumeLayout()
	End Sub

	Private Sub grd_BeforeRowActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles grd.BeforeRowActivate

	End Sub

	Private Sub MITAREXListBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
		' Focus entering the control moves to the grid, which raises the grid GotFocus handlers.
		AsGrid.Focus()
	End Sub

	Public Function ScrollBarVisibility(ByVal gridControl As UltraGrid) As System.Windows.Forms.ScrollBars
		Dim iScrollTest As Integer
		iScrollTest = 0

		If gridControl.DisplayLayout.ColScrollRegions.Count > 0 AndAlso gridControl.DisplayLayout.RowScrollRegions.Count > 0 Then

			' Get a RowColRegionIntersectionUIElement for the grid's first column and
			' row scroll regions
			'

			Dim isect As RowColRegionIntersectionUIElement = gridControl.DisplayLayout.ColScrollRegions(0).GetUIElement(gridControl.DisplayLayout.RowScrollRegions(0))

			'********** Checks for the scrollbars in the column region.(Horizontal)
			' Get the uielement of ScrollbarUIElement type for the first selected column
			Dim scrollbar As ColScrollbarUIElement = TryCast(isect.Parent.GetDescendant(GetType(ColScrollbarUIElement)), ColScrollbarUIElement)

			If Not scrollbar Is Nothing Then
				iScrollTest = iScrollTest + 1
			End If

			'********** Checks for the scrollbars in the row region.(Vertical)
			' Get the uielement of ScrollbarUIElement type for the first selected column
			Dim rscrollbar As RowScrollbarUIElement = TryCast(isect.Parent.GetDescendant(GetType(RowScrollbarUIElement)), RowScrollbarUIElement)
			If Not rscrollbar Is Nothing Then
				iScrollTest = iScrollTest + 2
			End If

		End If
		' Each scroll bar found adds its flag: horizontal adds 1 and vertical adds 2, so both give
		' 3, which is ScrollBars.Both, and neither gives 0, which is None.
		Return CType(iScrollTest, System.Windows.Forms.ScrollBars)
	End Function

#End Region

End Class
