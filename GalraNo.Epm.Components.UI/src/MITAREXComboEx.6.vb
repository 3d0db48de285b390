' Handles keyboard, mouse and appearance events for the combo grid mcbo and the drop-down grid
' mgrid, and defines the item and image classes nested in the control. Both key-up handlers jump
' to the next row whose text starts with the typed letter or digit, searching forward from the
' current row and then wrapping to the top. The mouse handlers share the mbMouseDown flag and move
' row colours between the control's own colours and the system highlight. NGComboExItem finds its
' grid row through FindRowById, and its Selected, Enabled and Text setters write changes back to
' the grid or to the backing data tables.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Class MITAREXComboEx
    Inherits BaseUserControl
	Implements ISupportInitialize

	''' <summary>
	''' When auto key search is on and the grid has at most one band, a letter or digit moves the
	''' active row to a row whose DATA_COL_TEXTBOX text starts with that character, ignoring case.
	''' After that, in multi-select mode, arrow keys clear mbProcessing and Space calls
	''' mgrid_MouseUp.
	''' </summary>
	Private Sub mgrd_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mgrid.KeyUp
		Dim X As Integer
		Dim iIndex As Integer = 0

		With mgrid
			' An empty grid has nothing to search, and the multi-select handling below is skipped
			' as well.
			If .Rows.Count <= 0 Then
				Return
			End If

            If mbAutoKeySearch And mgrid.DisplayLayout.Bands.Count <= 1 Then
                If Not .ActiveRow Is Nothing Then
                    iIndex = .ActiveRow.Index
                End If

                ' Key codes 48-57 are the digit keys and 65-90 are the letter keys, so
                ' Chr(e.KeyCode) gives the character on the key.
                If (e.KeyCode >= 48 And e.KeyCode <= 57) Or (e.KeyCode >= 65 And e.KeyCode <= 90) Then
                    'A through Z number and letters
                    'Lookforward
                    For X = iIndex + 1 To .Rows.Count - 1
                        ' Example: rows "Apple", "Banana", "Avocado" with row 0 active. Pressing A
                        ' scans from index 1, skips Banana and activates Avocado. Pressing A again
                        ' from row 2 finds nothing after it, so the wrap-around pass below lands
                        ' on Apple.
                        If UCase(Chr(e.KeyCode)) = UCase(Strings.Left(.Rows(X).Cells(DATA_COL_TEXTBOX).Text, 1)) Then
                            ' The selection is cleared before activating, so earlier selected rows
                            ' do not stay selected next to the newly active row.
                            .Selected.Rows.Clear()
                            .ActiveRow = .Rows(X)
                            e.Handled = True
                            Exit Sub
                        End If
                    Next X

                    ' The wrap-around pass checks rows 0 through iIndex+1. The bounds check ends
                    ' it when the active row is the last row.
                    For X = 0 To iIndex + 1
                        If X >= .Rows.Count Then
                            Exit For
                        End If
                        If UCase(Chr(e.KeyCode)) = UCase(Strings.Left(.Rows(X).Cells(DATA_COL_TEXTBOX).Text, 1)) Then
                            .Selected.Rows.Clear()
                            .ActiveRow = .Rows(X)
                            e.Handled = True
                            Exit Sub
                        End If
                    Next X
                End If
            End If 'mbAutoKeySearch

			' Everything below applies only to multi-select lists.
			If mbMultiSelect = False Then Exit Sub

			Select Case e.KeyCode
				Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
					mbProcessing = False
				Case Else
					' do nothing
			End Select
		End With

		If e.KeyCode = Keys.Space Then
			' The event args are passed as Nothing. mgrid_MouseUp reads only CheckList, so Space
			' only refreshes the enabled state of the check-all menu items.
			mgrid_MouseUp(Me, Nothing)
		End If

	End Sub

	''' <summary>
	''' mgrid_AfterRowActivate reads this flag to choose between ProcessMulti and copying the
	''' activation to the combo.
	''' </summary>
	Private Sub mcbo_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mcbo.MouseDown
		mbMouseDown = True
	End Sub

	''' <summary>
	''' Does nothing while the drop-down grid is hidden. mgrid_MouseDown also calls this handler
	''' directly with e as Nothing, so NGAfterRowActivate subscribers can receive Nothing for the
	''' event args.
	''' </summary>
	Private Sub mgrid_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mgrid.AfterRowActivate
		Dim iKey As Integer

		If Not mgrid.Visible Then
			Exit Sub
		End If

		If (mbIndented Or mbImage) And Not CheckList Then
			' While Shift is held the stored row is left alone, so it keeps the last row that was
			' activated without Shift.
			If My.Computer.Keyboard.ShiftKeyDown = False Then
				mrowLastSelectedWithoutShiftKey = mgrid.ActiveRow
			End If

			If mbMouseDown Then
				ProcessMulti()
			Else
				' Without a mouse press, the activation is copied to the mcbo row that has the
				' same Key value.
				iKey = CInt(mgrid.ActiveRow.Cells("Key").Value)
				Dim crow As UltraGridRow = GetRowByKey(CStr(iKey), mcbo.DisplayLayout)

				If crow IsNot Nothing Then
					crow.Activate()
				End If
			End If
		End If

		If Not (mgrid.ActiveRow Is Nothing) Then
			If MultiSelect Then
				iKey = CInt(mgrid.ActiveRow.Cells("Key").Value)
				' Subscribers receive the Key cell of the active row converted to Integer.
				RaiseEvent NGAfterRowActivate(iKey, e)
			End If
		End If

	End Sub

	''' <summary>
	''' In single-select mode, the first mouse move after mbKeyDownForMouseMove is set is ignored
	''' and the flag is cleared. Later moves toggle mouse capture on and off until the hot-track
	''' colour becomes the system highlight.
	''' </summary>
	Private Sub mcbo_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mcbo.MouseMove
		If MultiSelect = True Then Exit Sub
		If mbKeyDownForMouseMove Then
			mbKeyDownForMouseMove = False
			Exit Sub
		End If

		Dim oColor As Color = mcbo.DisplayLayout.Override.HotTrackRowAppearance.BackColor

		' The hot-track colour also acts as a marker: mcbo_MouseEnterElement sets it to Highlight,
		' so this branch stops running once the pointer has entered an element.
		If oColor.Equals(SystemColors.Highlight) = False Then

			mcbo.Capture = True
			mcbo.Capture = False
		End If

	End Sub

	''' <summary>
	''' Gives selected and active rows the control's own colours so that only the hot-tracked row
	''' shows the highlight. mcbo_MouseLeaveElement restores the highlight colours.
	''' </summary>
	Private Sub mcbo_MouseEnterElement(ByVal sender As Object, ByVal e As UIElementEventArgs) Handles mcbo.MouseEnterElement
		If MultiSelect = True Then Exit Sub

		mcbo.DisplayLayout.Override.SelectedRowAppearance.BackColor = BackColor
		mcbo.DisplayLayout.Override.SelectedRowAppearance.ForeColor = ForeColor

		mcbo.DisplayLayout.Override.ActiveRowAppearance.BackColor = BackColor
		mcbo.DisplayLayout.Override.ActiveRowAppearance.ForeColor = ForeColor

		mcbo.DisplayLayout.Override.HotTrackRowAppearance.BackColor = System.Drawing.SystemColors.Highlight
		mcbo.DisplayLayout.Override.HotTrackRowAppearance.ForeColor = SystemColors.HighlightText

	End Sub

	''' <summary>
	''' Works like mcbo_MouseMove, and also applies the same colour scheme that
	''' mgrid_MouseEnterElement sets.
	''' </summary>
	Private Sub mgrid_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mgrid.MouseMove
		If MultiSelect = True Then Exit Sub

		If mbKeyDownForMouseMove Then
			mbKeyDownForMouseMove = False
			Exit Sub
		End If

		Dim oColor As Color = mgrid.DisplayLayout.Override.HotTrackRowAppearance.BackColor

		If oColor.Equals(SystemColors.Highlight) = False Then
			mgrid.Capture = True
			mgrid.Capture = False

			mgrid.DisplayLayout.Override.SelectedRowAppearance.BackColor = BackColor
			mgrid.DisplayLayout.Override.SelectedRowAppearance.ForeColor = ForeColor

			mgrid.DisplayLayout.Override.ActiveRowAppearance.BackColor = BackColor
			mgrid.DisplayLayout.Override.ActiveRowAppearance.ForeColor = ForeColor

			mgrid.DisplayLayout.Override.HotTrackRowAppearance.BackColor = System.Drawing.SystemColors.Highlight
			mgrid.DisplayLayout.Override.HotTrackRowAppearance.ForeColor = SystemColors.HighlightText

		End If
	End Sub

	Private Sub mgrid_MouseEnterElement(ByVal sender As Object, ByVal e As UIElementEventArgs) Handles mgrid.MouseEnterElement
		If MultiSelect = True Then Exit Sub

		' set appearance to AxCombo colors
		mgrid.DisplayLayout.Override.SelectedRowAppearance.BackColor = BackColor
		mgrid.DisplayLayout.Override.SelectedRowAppearance.ForeColor = ForeColor

		mgrid.DisplayLayout.Override.ActiveRowAppearance.BackColor = BackColor
		mgrid.DisplayLayout.Override.ActiveRowAppearance.ForeColor = ForeColor

		' set appearance colors back to normal, shutting off ugly invert state
		mgrid.DisplayLayout.Override.HotTrackRowAppearance.BackColor = SystemColors.Highlight
		mgrid.DisplayLayout.Override.HotTrackRowAppearance.ForeColor = SystemColors.HighlightText
	End Sub

	''' <summary>
	''' For a row whose key maps to a disabled NGComboExItem, the Text cell is made non-editable.
	''' Rows with a Nothing or DBNull key are skipped. Any failure in the conversion or the lookup
	''' is swallowed by the empty Catch, so row initialization always continues.
	''' </summary>
	Private Sub mcbo_InitializeRow(
		ByVal sender As System.Object, _
		ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) _
			Handles mcbo.InitializeRow
		Try
			If e.Row.Cells("Key").Value IsNot Nothing AndAlso Not TypeOf e.Row.Cells("Key").Value Is DBNull Then
				Dim iKey As Integer = CInt(e.Row.Cells("Key").Value)
				Dim oLi As NGComboExItem = ListItems(iKey)
				If oLi IsNot Nothing AndAlso Not oLi.Enabled Then
					e.Row.Cells("Text").Activation = Activation.NoEdit
				End If
			End If
		Catch
		End Try
    End Sub

	''' <summary>
	''' Only for multi-select, indented or image lists. Escape, Tab and Return commit the choice
	''' through ProcessMulti. Tab then moves focus to the next control in the parent form's tab
	''' order, or to the previous one with Shift.
	''' </summary>
	Private Sub mgrid_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) Handles mgrid.PreviewKeyDown
		If Not mbMultiSelect AndAlso Not mbIndented AndAlso Not mbImage Then Exit Sub
		Select Case e.KeyCode
			Case Keys.Escape, Keys.Tab, Keys.Return
				ProcessMulti()
				If e.KeyCode = Keys.Tab Then
					If Not e.Shift Then
						If Not ParentForm.GetNextControl(Me, True) Is Nothing Then
							ParentForm.GetNextControl(Me, True).Focus()
						End If
					Else
						If Not ParentForm.GetNextControl(Me, False) Is Nothing Then
							ParentForm.GetNextControl(Me, False).Focus()
						End If
					End If
				End If
		End Select
	End Sub


	''' <summary>
	''' Right clicks are ignored. A click inside the active row scroll region, minus the vertical
	''' scroll bar width, sets mbMouseDown and runs mgrid_AfterRowActivate at once, so the row that
	''' is still active goes through ProcessMulti.
	''' </summary>
	Private Sub mgrid_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mgrid.MouseDown
		Dim bClickedOnGrid As Boolean = False

		If (e.Button And MouseButtons.Right) = MouseButtons.Right Then
			Exit Sub
		End If
		' Check that the current cell location is valid.
		If Not mgrid.ActiveRowScrollRegion Is Nothing Then
			'// Get the current row's rectangle.  Adjust the rectangle to
			'// exclude the vertical scroll bar.
			bClickedOnGrid = New Rectangle(mgrid.ActiveRowScrollRegion.Rect.Left, mgrid.ActiveRowScrollRegion.Rect.Top, mgrid.ActiveRowScrollRegion.Rect.Width - SystemInformation.VerticalScrollBarWidth, mgrid.ActiveRowScrollRegion.Rect.Height).Contains(e.X, e.Y)
		End If

		' Example: for a region at Left 0 and Width 200 with a 17-pixel scroll bar, the test
		' rectangle spans x 0 to 182, so a click on the scroll bar at x 190 leaves bClickedOnGrid
		' False.
		If bClickedOnGrid Then
			mbMouseDown = True

			mgrid_AfterRowActivate(Me, Nothing)    ' this will process the previously selected row
		End If

	End Sub

	''' <summary>
	''' Same first-character jump as mgrid_KeyUp, but for the combo rows and only in single-select
	''' mode. The search starts after miCboKeyDownIndex, not after the active row, and the selection
	''' is not cleared. MRU drop-down combos are skipped.
	''' </summary>
	Private Sub mcbo_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mcbo.KeyUp
		Dim X As Integer
		Dim iIndex As Integer = 0

		If ComboStyle = NGComboBoxStyle.MRUDropDownCombo Then
			Exit Sub
		End If
		' Alt+F is left alone, so that combination does not jump to a row starting with F.
		If e.KeyCode = Keys.F And e.Alt = True Then
			Exit Sub
		End If

		If Not MultiSelect Then
			With mcbo
				If .Rows.Count <= 0 Then
					Exit Sub
				End If
				If (e.KeyCode >= 48 And e.KeyCode <= 57) Or (e.KeyCode >= 65 And e.KeyCode <= 90) Then
					'A through Z number and letters
					'Lookforward
					For X = miCboKeyDownIndex + 1 To .Rows.Count - 1
						If UCase(Chr(e.KeyCode)) = UCase(Strings.Left(.Rows(X).Cells(DATA_COL_TEXTBOX).Text, 1)) Then
							.ActiveRow = .Rows(X)
							e.Handled = True
							Exit Sub
						End If
					Next X

					' Wraps around to the top and stops at the last row, as in mgrid_KeyUp.
					For X = 0 To miCboKeyDownIndex + 1
						If X >= .Rows.Count Then
							Exit For
						End If
						If UCase(Chr(e.KeyCode)) = UCase(Strings.Left(.Rows(X).Cells(DATA_COL_TEXTBOX).Text, 1)) Then
							.ActiveRow = .Rows(X)
							e.Handled = True
							Exit Sub
						End If
					Next X
				End If
			End With
		End If
	End Sub

	''' <summary>
	''' Restores the highlight colours on selected and active rows, undoing mcbo_MouseEnterElement.
	''' Because of On Error Resume Next, a failing assignment is skipped and the next one still
	''' runs.
	''' </summary>
	Private Sub mcbo_MouseLeaveElement(ByVal sender As Object, ByVal e As UIElementEventArgs) Handles mcbo.MouseLeaveElement
		On Error Resume Next
		If MultiSelect = True Then Exit Sub
		mcbo.DisplayLayout.Override.SelectedRowAppearance.BackColor = System.Drawing.SystemColors.Highlight

		mcbo.DisplayLayout.Override.SelectedRowAppearance.ForeColor = System.Drawing.SystemColors.HighlightText

		mcbo.DisplayLayout.Override.ActiveRowAppearance.BackColor = System.Drawing.SystemColors.Highlight

		mcbo.DisplayLayout.Override.ActiveRowAppearance.ForeColor = System.Drawing.SystemColors.HighlightText
	End Sub

	Private Sub mcbo_Layout(ByVal sender As Object, ByVal e As LayoutEventArgs) Handles mcbo.Layout
	End Sub

	Private Sub mgrid_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles mgrid.Paint
	End Sub

	Private Sub mcbo_BackColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mcbo.BackColorChanged
	End Sub

	Private Sub mcbo_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles mcbo.Resize
	End Sub

	Private Sub mcbo_PaddingChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mcbo.PaddingChanged
	End Sub

	Private Sub MITAREXComboEx_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
	End Sub
	Private Sub mnuCheckAll_Click(sender As Object, e As EventArgs) Handles mnuCheckAll.Click
		ToggleCheckBoxes(True)
	End Sub

	Private Sub mnuUnCheckAll_Click(sender As Object, e As EventArgs) Handles mnuUnCheckAll.Click
		ToggleCheckBoxes(False)
	End Sub

	''' <summary>
	''' The check-all and uncheck-all menu items are enabled only for check lists. This handler is
	''' also reached from the Space key in mgrid_KeyUp.
	''' </summary>
	Private Sub mgrid_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mgrid.MouseUp
		mnuCheckAll.Enabled = CheckList
		mnuUnCheckAll.Enabled = CheckList
	End Sub
	''' <summary>
	''' Sets the CheckBox cell of every top-level row and of each row in its first child band, and
	''' copies each change to the combo through SelectCboRow. After that, a special case unchecks
	''' one row for two named controls on one form.
	''' </summary>
	Private Sub ToggleCheckBoxes(ByVal bChecked As Boolean)
        Dim urParentRow As UltraGridRow
		Dim urChildRow As UltraGridRow

		If CheckList Then
            For Each urParentRow In mgrid.Rows
                urParentRow.Cells("CheckBox").Value = bChecked
                SelectCboRow(urParentRow, bChecked)

                ' Only the first child band of each row is visited.
                If urParentRow.ChildBands IsNot Nothing Then

                    For Each urChildRow In urParentRow.ChildBands(0).Rows
                        urChildRow.Cells("CheckBox").Value = bChecked
                        SelectCboRow(urChildRow, bChecked)
                    Next

                End If

            Next

        End If

        ' For cboRace or _cboUDS_5 on frmAMPerson, Check All leaves the top-level row whose third
        ' cell reads "Declined to specify" unchecked. Only its check box cell is reset;
        ' SelectCboRow is not called again for it.
        If Me.ParentForm.Name.Equals("frmAMPerson") AndAlso (Me.Name.Equals("cboRace") Or Me.Name.Equals("_cboUDS_5")) Then
			'if User clicked Check All and UnCheck All
            If bChecked AndAlso CheckList Then

                'Loop thru rows and select all but Declined to specify row.
                For Each urParentRow In mgrid.Rows
                    If urParentRow.Cells(2).Text.Equals("Declined to specify") Then

                        'If bChecked is true all except Declined to specify will be checked.
                        urParentRow.Cells("CheckBox").Value = Not bChecked

                    End If

                Next

            End If

        End If
	End Sub

	''' <summary>
	''' In multi-select mode the tooltip shows the full combo text, which may not fit in the box. An
	''' empty text sets no tooltip.
	''' </summary>
	Private Sub mcbo_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles mcbo.MouseEnter
		If MultiSelect AndAlso Me.AsCombo.Text <> String.Empty Then
			mcboToolTip.SetToolTip(Me.AsCombo, Me.AsCombo.Text)
		End If
	End Sub

	Private Sub mcbo_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles mcbo.MouseLeave
		If MultiSelect Then
			mcboToolTip.SetToolTip(Me.AsCombo, String.Empty)
		End If
	End Sub

	''' <summary>
	''' Gives the same tooltip over lblNoInput, keyed to that label; leaving the label clears it.
	''' </summary>
	Private Sub lblNoInput_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles lblNoInput.MouseEnter
		If MultiSelect AndAlso Me.AsCombo.Text <> String.Empty Then
			mcboToolTip.SetToolTip(Me.lblNoInput, Me.AsCombo.Text)
		End If
	End Sub

	Private Sub lblNoInput_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles lblNoInput.MouseLeave
		If MultiSelect Then
			mcboToolTip.SetToolTip(Me.lblNoInput, String.Empty)
		End If
	End Sub

''' <summary>
''' Keeps only the owning combo; the index, name and image passed to the constructor are not stored.
''' </summary>
Public Class NGComboExImageItem
	Private mcbo As MITAREXComboEx

	Public Sub New(ByVal cbo As MITAREXComboEx, Optional ByVal Index As Integer = -1, _
	Optional ByVal ImageName As String = Nothing, Optional ByVal SelImage As Object = Nothing)

		mcbo = cbo

	End Sub

End Class

''' <summary>
''' Stores images in the base Hashtable, keyed by image name.
''' </summary>
Public Class NGComboExImageCollection
	Inherits System.Collections.Hashtable
	Private mhtItems As New Hashtable
	Private mcbo As MITAREXComboEx

	Private miTotalCount As Integer = -1

	''' <summary>
	''' Declared without Overrides, so it runs only when called through this type. A call through a
	''' Hashtable reference clears only the base table and leaves miTotalCount unchanged.
	''' </summary>
	Public Sub Clear()
		mhtItems.Clear()
		MyBase.Clear()
		miTotalCount = -1
	End Sub

	Public Sub New(ByVal cbo As MITAREXComboEx)
		mcbo = cbo
	End Sub

	Public ReadOnly Property Count() As Integer
		Get
			Return MyBase.Count
		End Get
	End Property

	''' <summary>
	''' SelImage must be a Bitmap, or CType throws. The bitmap is made transparent in place, so the
	''' caller's own bitmap object changes. Adding an existing name replaces its image, and a
	''' Nothing name makes the Hashtable indexer throw.
	''' </summary>
	Public Function Add(Optional ByVal Index As Integer = -1, _
	Optional ByVal ImageName As String = Nothing, Optional ByVal SelImage As Object = Nothing) As NGComboExImageItem
		Dim item As NGComboExImageItem

		Dim img As Image = Nothing
		Dim b As Bitmap = CType(SelImage, Bitmap)
		b.MakeTransparent()
		item = New NGComboExImageItem(mcbo, Index, ImageName, b)

		MyBase.Item(ImageName) = b
		Return item

	End Function

End Class

Partial Public Class NGComboExItem

	''' <summary>
	''' The owning control, reached by every setter that writes back to the grids or data tables.
	''' </summary>
	Private mcbo As MITAREXComboEx
	Private msText As String = String.Empty
	Private moItemData As Object = Nothing
	''' <summary>
	''' Stays -1 until ItemIndex or Index is set; FindRowById, Enabled and Text all use it as the
	''' item's position or key.
	''' </summary>
	Private miItemIndex As Integer = -1
	Private moTagVariant As Object = Nothing
	Private miIndentation As Integer = 0
	Private mbEnabled As Boolean = True
	Private msKey As String = String.Empty

	''' <summary>
	''' Index, Image, SelImage and Selected are accepted but not stored, so ItemIndex keeps its -1
	''' default until it is assigned.
	''' </summary>
	Public Sub New(ByVal cbo As MITAREXComboEx, Optional ByVal Index As Integer = -1, _
	Optional ByVal Key As String = Nothing, Optional ByVal Text As String = Nothing, _
	Optional ByVal Image As Image = Nothing, Optional ByVal SelImage As Image = Nothing, _
	Optional ByVal Indentation As Integer = 0, Optional ByVal Selected As Boolean = False, _
	Optional ByVal Enabled As Boolean = True, Optional ByVal TagVariant As Object = Nothing, _
	Optional ByVal ItemData As Object = Nothing)

		mcbo = cbo
		msKey = Key
		msText = Text
		moItemData = ItemData
		moTagVariant = TagVariant
		miIndentation = Indentation
		mbEnabled = Enabled

	End Sub

	''' <summary>
	''' For check lists, the setter also locks or unlocks the mgrid top-level row at position
	''' miItemIndex. Otherwise the value is only stored, and mcbo_InitializeRow reads it when combo
	''' rows are initialized.
	''' </summary>
	<Browsable(False)>
	Public Property Enabled() As Boolean
		Get
			Return mbEnabled
		End Get
		Set(ByVal Value As Boolean)
			mbEnabled = Value
			If mcbo.CheckList Then
				If Value Then
					mcbo.mgrid.Rows(Me.miItemIndex).Activation = Activation.AllowEdit
				Else
					mcbo.mgrid.Rows(Me.miItemIndex).Activation = Activation.NoEdit
				End If

			End If

		End Set
	End Property
	''' <summary>
	''' Shares miItemIndex with Index; either name reads and writes the same value.
	''' </summary>
	<Browsable(False)>
	Public Property ItemIndex() As Integer
		Get
			Return miItemIndex
		End Get
		Set(ByVal Value As Integer)
			miItemIndex = Value
		End Set
	End Property
	<Browsable(False)>
	Public Property TagVariant() As Object
		Get
			Return moTagVariant
		End Get
		Set(ByVal Value As Object)
			moTagVariant = Value
		End Set
	End Property
	<Browsable(False)>
	Public Property ItemData() As Object
		Get
			Return moItemData
		End Get
		Set(ByVal Value As Object)
			moItemData = Value
		End Set
	End Property
	Public Property Index() As Integer
		Get
			Return miItemIndex
		End Get
		Set(ByVal Value As Integer)
			miItemIndex = Value
		End Set
	End Property
	''' <summary>
	''' Searches mgrid rows for check lists and combo rows otherwise, comparing id with each row's
	''' first cell, since RowsCounter stays 0. Returns Nothing when nothing matches. One named
	''' check-list control uses a plain linear search; every other case works out a child position
	''' from the child counts.
	''' </summary>
	Private Function FindRowById(ByVal id As Integer) As UltraGridRow
		Dim oRow As UltraGridRow = Nothing
		Dim idOffSet As Boolean = False
		Dim RowsCounter As Integer = 0

		Dim urowRows As RowsCollection

		If mcbo.CheckList Then
			urowRows = mcbo.mgrid.Rows
		Else
			urowRows = mcbo.AsCombo.Rows
		End If

		' Linear search: each top-level row is checked first, then the rows of its first child
		' band, and the first match is returned.
		If mcbo.CheckList AndAlso mcbo.AccessibleName = "_cboInput_109" Then
		  
		  'return urow for REFERRED BY dropDown since items in dropdown is not sorted
		  '-------------------------------------------------------------------------
		  For Each urow As UltraGridRow In urowRows
		      If CInt(urow.Cells(RowsCounter).Value) = id Then
		          oRow = urow
		          Exit For
		      Else

		          If Not urow.ChildBands Is Nothing Then
		              If urow.ChildBands.Count > 0 Then
		                  For Each urowChild As UltraGridRow In urow.ChildBands(0).Rows
		                      If CInt(urowChild.Cells(RowsCounter).Value) = id Then
		                          oRow = urowChild
		                          Return oRow
		                      End If
		                  Next
		              End If
		          End If
		      End If

		  Next
        Else
            ' ChildCol maps a top-level row position to its first child band row count; ParentCol
            ' maps the same position to that row's key.
            Dim ChildCol As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
            Dim ParentCol As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
            Dim OEMStartIndex As Integer = -1
            Dim pEMStartIndex As Integer = 0
            Dim RunningTotal As Integer = 0
            Dim pRowCount As Integer = urowRows.Count
            Dim ParentIndex As Integer = -1

            For i As Integer = 0 To pRowCount - 1
                ' Filling stops at the first top-level row without child bands, so both maps cover
                ' only the leading rows that have them.
                If urowRows(i).ChildBands Is Nothing Then Exit For
                ChildCol.Add(i, urowRows(i).ChildBands(0).Rows.Count)
                ParentCol.Add(i, CInt(urowRows(i).Cells(RowsCounter).Value))
            Next

            RunningTotal = 0
            Dim OEMRunnigTotal As Integer = 0
            ' Example: child counts 3 and 4 with id 6. The first check 6 <= 3 fails, so
            ' RunningTotal becomes 3 and OEMRunnigTotal 1. The second check 6 <= 3+4+1 holds, so
            ' the loop exits with RunningTotal 3.
            For Each attr As KeyValuePair(Of Integer, Integer) In ChildCol
                If id <= (RunningTotal + attr.Value + OEMRunnigTotal) Then
                    'index found
                    Exit For
                End If
                RunningTotal = RunningTotal + attr.Value + OEMRunnigTotal
                OEMRunnigTotal = OEMRunnigTotal + 1
            Next

            For i As Integer = 0 To pRowCount - 1

                ' For any id other than 1, each parent from map position 2 whose key is below id
                ' overwrites RunningTotal. The last such parent wins, giving its key minus 1 when
                ' it directly follows row i, and id minus 1 otherwise.
                If Not id = 1 Then
                    For j As Integer = 0 To ParentCol.Count - 1
                        If Not j <= 1 AndAlso id > CInt(ParentCol(j)) Then
                            'This fixes the 1st Referred KEY selected bug
                            If (j - 1) = i Then
                                RunningTotal = CInt(ParentCol(j)) - 1
                            Else
                                RunningTotal = id - 1
                            End If

                        End If
                    Next
                End If

                ' ParentIndex was set while visiting an earlier top-level row. The child at that
                ' position is tried in this row's first band; an out-of-range lookup throws, is
                ' swallowed, and the search goes on.
                If ParentIndex >= 0 Then
                    Try
                        Dim p = urowRows(i).ChildBands(0).Rows(ParentIndex)
                        If Not p Is Nothing Then
                            oRow = p
                            Exit For
                        End If
                    Catch ex As Exception
                        'nop
                    End Try
                End If

                ' A top-level row whose own key equals id is returned directly.
                If CInt(urowRows(i).Cells(RowsCounter).Value) = id Then
                    oRow = urowRows(i)
                    Exit For
                Else
                    If Not urowRows(i).ChildBands Is Nothing Then
                        If urowRows(i).ChildBands.Count > 0 Then
                            ' Example: RunningTotal 3 and id 6 give 6-3 = 3, which is not above 3,
                            ' so ParentIndex = 6-5 = 1 and the next top-level row's second child
                            ' is tried. When id - pEMStartIndex is 1, ParentIndex keeps its
                            ' earlier value.
                            If id > urowRows(i).ChildBands(0).Rows.Count Then
                                pEMStartIndex = RunningTotal
                                'checks fix for the 10th Referred KEY selected bug
                                If (id - pEMStartIndex) <> 1 Then
                                    If (id - pEMStartIndex) > pEMStartIndex Then
                                        ParentIndex = 0
                                    Else
                                        'This data row merge now my START with 3
                                        ParentIndex = id - (pEMStartIndex + 2)

                                    End If

                                End If
                            Else
                                'exist in this CHILD row
                                ParentIndex = id - (pEMStartIndex + 1)

                                ' Example: with pEMStartIndex 0 and id 2, ParentIndex is 1, the
                                ' second child of this row. A failed lookup continues the search
                                ' with the next top-level row.
                                Try
                                    Dim p = urowRows(i).ChildBands(0).Rows(ParentIndex)
                                    If Not p Is Nothing Then
                                        oRow = p
                                        Exit For
                                    End If
                                Catch ex As Exception
                                    'nop
                                End Try
                            End If

                        End If
                    End If

                End If

            Next
        End If

		Return oRow
	End Function
    ''' <summary>
    ''' Reads the CheckBox cell for check lists and the grid row's Selected state otherwise; it is
    ''' False when no row is found.
    ''' </summary>
    <Browsable(False)>
	Public Property Selected() As Boolean
		Get
			Dim oRow As UltraGridRow = Nothing
			oRow = Me.FindRowById(Me.miItemIndex)

			If oRow Is Nothing Then Return False

			If mcbo.CheckList Then
				Return CType(oRow.Cells("CheckBox").Value, Boolean)
			Else
				Return oRow.Selected
			End If
		End Get

		Set(ByVal Value As Boolean)
			' mbProcessing is raised only for plain single-select lists. It is cleared at the end
			' in every case, even if other code had set it before.
			Dim oRow As UltraGridRow = Nothing

			If Not mcbo.MultiSelect AndAlso _
			   Not mcbo.mbIndented AndAlso _
			   Not mcbo.mbImage Then mcbo.mbProcessing = True

			oRow = Me.FindRowById(Me.miItemIndex)

			If Not oRow Is Nothing Then
				If mcbo.CheckList Then
					oRow.Cells("CheckBox").Value = Value
				Else
					oRow.Selected = Value
				End If
			End If

			' ProcessSelected runs only when selecting, never when deselecting, and only while
			' GrandeItemList is False.
			If mcbo.GrandeItemList = False And Value = True Then
				mcbo.ProcessSelected()
			End If

			mcbo.mbProcessing = False
		End Set
	End Property

	<Browsable(False)>
	Public Property Text() As String
		Get
			Return msText
		End Get
		Set(ByVal Value As String)
			msText = Value
			If mcbo.Indented Then
                ' Indented items are numbered from 1: item 1 writes column 3 of mDataChild row 0.
                ' Plain items write column 2 of mcboData row miItemIndex. An item still at index
                ' -1 fails here.
                mcbo.mDataChild.Rows.Item(miItemIndex - 1).Item(3) = Value
            Else
                mcbo.mcboData.Rows.Item(miItemIndex).Item(2) = Value
            End If
		End Set
	End Property

	''' <summary>
	''' The value is only stored; the shown code does not push it to any grid.
	''' </summary>
	<Browsable(False)>
	Public Property Indentation() As Integer
		Get
			Return miIndentation
		End Get
		Set(ByVal Value As Integer)
			miIndentation = Value
		End Set
	End Property

End Class

End Class
