' Adds cell-level appearance, text, font, insertion and tree-mode members to a list box whose
' items live in an Infragistics UltraGrid (AsGrid, grd) bound to the DataTable m_dtData. Most
' members look up a row through GetRow or GetRowByKey and do nothing, or return a default, when no
' row is found. Colours passed to the colour properties are made fully opaque before they reach
' the grid. AddItem spreads tab-separated text across columns while mbLoading is set, and puts the
' previously active row back when it finishes. Turning on MultiBand adds hidden "__parent" and
' "__key" columns, and TopIndex and AddItem then use "__key" as the row identity.
Option Strict Off
Option Explicit On

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports GalraNo.Epm.Components.UI


Partial Public Class MITAREXListBox
	Inherits UI.MITAREXReleaserControl
	Implements IListBoxEvents


	Property CellSelectBackColor(ByVal iRow As Integer, ByVal iCol As Integer) As Color
        Get
            Dim oGridRow As Infragistics.Win.UltraWinGrid.UltraGridRow
            oGridRow = GetRowByKey(iRow)
            If oGridRow Is Nothing Then
                Return AsGrid.DisplayLayout.Override.SelectedCellAppearance.BackColor
            Else
                Return oGridRow.Cells(iCol).SelectedAppearance.BackColor
            End If
        End Get
		Set(ByVal Value As Color)
			Dim clr As Color
			Dim aRow As UltraGridRow
			mbSelectColorSet = True
			aRow = GetRowByKey(iRow.ToString)
			' FromArgb(255, Value) keeps the RGB and forces alpha to 255, so a colour with alpha
			' 128 is stored fully opaque.
			clr = System.Drawing.Color.FromArgb(255, Value)
			If aRow Is Nothing Then
				AsGrid.DisplayLayout.Override.SelectedCellAppearance.BackColor = clr
			Else
				' The grid-wide active and selected appearances are cleared before the per-cell
				' colours below are applied.
				AsGrid.DisplayLayout.Override.ActiveRowAppearance = Nothing
				AsGrid.DisplayLayout.Override.SelectedRowAppearance = Nothing
				AsGrid.DisplayLayout.Override.SelectedCellAppearance = Nothing
				AsGrid.DisplayLayout.Override.ActiveCellAppearance = Nothing
				mbNoFocusSelect = False
				' Choosing SystemColors.Highlight sets mbNoFocusSelect and restores the standard
				' colours instead of painting the cell background, but the selected and disabled
				' colours below are still set.
				If Value.Equals(System.Drawing.SystemColors.Highlight) Then
					mbNoFocusSelect = True
					Me.SetStandardColors()
				Else
					aRow.Cells(iCol).Appearance.BackColor = clr
				End If
				aRow.Cells(iCol).SelectedAppearance.BackColor = clr
				aRow.Cells(iCol).Appearance.BackColorDisabled2 = clr
			End If
		End Set
	End Property

	Property SelectForeColor() As Color
		Get
			If Not mclrSelectFore.IsEmpty Then
				SelectForeColor = mclrSelectFore
			Else
				SelectForeColor = AsGrid.DisplayLayout.Override.SelectedRowAppearance.ForeColor
			End If
		End Get
		Set(ByVal Value As Color)
			' The colour is stored as given, but the grid receives it with alpha forced to 255.
			mclrSelectFore = Value
			AsGrid.DisplayLayout.Override.SelectedRowAppearance.ForeColor = System.Drawing.Color.FromArgb(255, Value)
		End Set
	End Property

	Property SelectBackColor() As Color
		Get
			If Not mclrSelectBack.IsEmpty Then
				SelectBackColor = mclrSelectBack
			Else
				SelectBackColor = AsGrid.DisplayLayout.Override.SelectedRowAppearance.BackColor
			End If
		End Get
		Set(ByVal Value As Color)
			' The active row gets the same background as selected rows, so both look alike.
			mbSelectColorSet = True
			mclrSelectBack = Value
			AsGrid.DisplayLayout.Override.SelectedRowAppearance.BackColor = System.Drawing.Color.FromArgb(255, Value)
			AsGrid.DisplayLayout.Override.ActiveRowAppearance.BackColor = System.Drawing.Color.FromArgb(255, Value)
		End Set
	End Property

	''' <summary>
	''' With bValidate, a cell in edit mode leaves it through the grid's ExitEditMode action;
	''' without it, pending changes to the active cell are cancelled. The result is True on every
	''' path.
	''' </summary>
	Public Function EndEdit(ByVal bValidate As Boolean) As Boolean
		If bValidate Then
			If AsGrid.ActiveCell IsNot Nothing Then
				If AsGrid.ActiveCell.IsInEditMode Then
					AsGrid.PerformAction(UltraGridAction.ExitEditMode)
				End If
			End If
		Else
			If AsGrid.ActiveCell IsNot Nothing Then AsGrid.ActiveCell.CancelUpdate()
		End If
		EndEdit = True
	End Function

	Public Overloads Sub DeleteDependents(ByVal iRow As Integer)
		Dim aRow As UltraGridRow
		Dim band As UltraGridChildBand
		Dim aTemp As UltraGridRow
		Dim aList As System.Collections.ArrayList

		' Child rows are gathered into a list first and deleted afterwards, so band.Rows is not
		' changed while it is being enumerated. Delete(False) removes each row without a
		' confirmation prompt. When the row is not found, the list stays empty and nothing is
		' deleted.
		aRow = GetRowByKey(CStr(iRow))
		aList = New System.Collections.ArrayList
		If (Not aRow Is Nothing) Then
			If (Not aRow.ChildBands Is Nothing) Then
				For Each band In aRow.ChildBands
					For Each aTemp In band.Rows
						aList.Add(aTemp)
					Next
					aTemp = Nothing
				Next
				band = Nothing
			End If
		End If
		For Each aTemp In aList
			aTemp.Delete(False)
		Next
		aTemp = Nothing

	End Sub

	Property CellBackColor(ByVal iRow As Integer, ByVal iCol As Integer) As Color
		Get
			Dim aRow As UltraGridRow
			aRow = GetRow(iRow, Nothing)
			' A missing row reads as White; the setter ignores missing rows.
			If aRow Is Nothing Then
				CellBackColor = Color.White
			Else
				CellBackColor = aRow.Cells(iCol).Appearance.BackColor
			End If
		End Get
		Set(ByVal Value As Color)
			Dim aRow As UltraGridRow
			aRow = GetRow(iRow, Nothing)
			If Not aRow Is Nothing Then
				aRow.Cells(iCol).Appearance.BackColor = System.Drawing.Color.FromArgb(255, Value)
			End If
		End Set
	End Property

	Property CellText(ByVal iRow As Integer, ByVal iCol As Integer) As String
		Get
			Dim aRow As UltraGridRow
			aRow = GetRow(iRow, Nothing)
			If aRow Is Nothing Then
				CellText = ""
			Else
				CellText = aRow.Cells(iCol).Text
			End If
		End Get
		Set(ByVal Value As String)
			Dim aRow As UltraGridRow
			aRow = GetRow(iRow, Nothing)
			If Not aRow Is Nothing Then
				' In a checkbox list, writing to the checkbox column only sets the column style to
				' CheckBox; Value is not stored.
				If mbCheckBox And miCheckBoxColumn = iCol Then
					aRow.Band.Columns(iCol).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
				Else
					' From here on, any error, such as one raised by the cell assignment, is
					' ignored.
					On Error Resume Next
					If Not String.IsNullOrEmpty(Value) Then
						' A CR after the first character with no LF anywhere is widened to CRLF,
						' so "a" & CR & "b" becomes "a" & CR & LF & "b".
						If Value.IndexOf(ChrW(13)) > 0 AndAlso Value.IndexOf(ChrW(10)) < 0 Then
							Value = Value.Replace(ChrW(13), ChrW(13) & ChrW(10))
						End If
					End If
					aRow.Cells(iCol).Value = Value
				End If
			End If
		End Set
	End Property

	Private Sub DrawCheckBox()

	End Sub

	''' <summary>
	''' Each cell of the row gets the requested weight and the grid's font family. The
	''' strike-through state last saved by SetRowFontStrikeThru is applied again, so setting bold
	''' keeps an earlier strike-through.
	''' </summary>
	Public Sub SetRowFontBold(ByVal iRow As Integer, ByVal bBold As Boolean)
		Dim aRow As UltraGridRow
		Dim c As Integer
		Dim fData As FontData
		aRow = GetRow(iRow, Nothing)
		If Not aRow Is Nothing Then
			For c = 0 To aRow.Band.Columns.Count - 1
				fData = aRow.Cells(c).Appearance.FontData
				With fData
					.Bold = IIf(bBold, DefaultableBoolean.True, DefaultableBoolean.False)
					.Name = AsGrid.Font.FontFamily.Name
					.Strikeout = IIf(mbFontStrikeThru, DefaultableBoolean.True, DefaultableBoolean.False)
				End With
			Next c
		End If
	End Sub

	ReadOnly Property SelCount() As Integer
		Get
			' Counts selected rows only; selected cells are not included.
			SelCount = AsGrid.Selected.Rows.Count

		End Get
	End Property

	Public Sub SetRowFontStrikeThru(ByVal iRow As Integer, ByVal bFlag As Boolean)
		Dim aRow As UltraGridRow
		Dim c As Integer
		Dim fData As FontData

		aRow = GetRow(iRow, Nothing)
		If Not aRow Is Nothing Then
			For c = 0 To aRow.Band.Columns.Count - 1
				fData = aRow.Cells(c).Appearance.FontData
				With fData
					.Name = AsGrid.Font.FontFamily.Name
					.Strikeout = IIf(bFlag, DefaultableBoolean.True, DefaultableBoolean.False)
				End With
			Next c
		End If
		' The flag is saved even when the row was not found, so later SetRowFontBold calls use it.
		mbFontStrikeThru = bFlag

	End Sub

	Public Sub SetRowForeColor(ByVal iRow As Integer, ByVal clr As Color)
		Dim aRow As UltraGridRow
		aRow = GetRow(iRow, Nothing)
		If Not aRow Is Nothing Then
			aRow.Appearance.ForeColor = clr
		End If
	End Sub

	''' <summary>
	''' Changes the grid-wide selected-row fore colour; iRow is not used.
	''' </summary>
	Public Sub SetRowSelectForeColor(ByVal iRow As Integer, ByVal clr As Color)
		AsGrid.DisplayLayout.Override.SelectedRowAppearance.ForeColor = clr
	End Sub

	''' <summary>
	''' The row and its cell appearance both take the colour, which is applied without forcing
	''' alpha.
	''' </summary>
	Public Sub SetRowBackColor(ByVal iRow As Integer, ByVal clr As Color)
		Dim aRow As UltraGridRow
		aRow = GetRow(iRow, Nothing)
		If Not aRow Is Nothing Then
			aRow.Appearance.BackColor = clr
			aRow.CellAppearance.BackColor = clr
		End If
	End Sub

	Public Sub Drag(Optional ByVal iAction As Integer = 1)
		' Only action 1 starts a drag, which offers the control itself as the drag data.
		If iAction = 1 Then
			Me.grd.DoDragDrop(Me, DragDropEffects.Copy Or DragDropEffects.Move Or DragDropEffects.Link Or DragDropEffects.Scroll)
		End If
	End Sub

	Property DragIcon() As Image
		Get

			DragIcon = miDragIcon
		End Get
		Set(ByVal value As Image)
			miDragIcon = value
		End Set
	End Property

	Property CharSearchColumn() As Integer
		Get
			CharSearchColumn = miColSearchColumn
		End Get
		Set(ByVal value As Integer)
			miColSearchColumn = value
		End Set
	End Property

	Property TopIndex() As Integer
		Get
			' Returns -1 when the grid has no visible rows; in multi-band mode it returns the top
			' row's "__key" value instead of its position.
			Dim lTop As Integer = -1
			Dim aRow As UltraGridRow
			aRow = AsGrid.Rows.GetRowAtVisibleIndex(0)
			If Not aRow Is Nothing Then
				If MultiBand Then
					lTop = CInt(aRow.Cells("__key").Value)
				Else
					lTop = aRow.Index
				End If
			End If
			TopIndex = lTop
		End Get
		Set(ByVal value As Integer)
			Dim aRow As UltraGridRow
			aRow = GetRow(value, Nothing)
			If Not aRow Is Nothing Then
				AsGrid.ActiveRowScrollRegion.Height = 20
				AsGrid.ActiveRowScrollRegion.ScrollRowIntoView(aRow)
				' Selection is cleared before the scrolled-to row is activated, so the activated
				' row is the only one highlighted.
				ClearSelected()
				aRow.Activate()
				AsGrid.Update()
			End If
		End Set
	End Property

	Property ItemLines() As Integer
		Get
			ItemLines = AsGrid.DisplayLayout.Override.RowSizingAutoMaxLines
		End Get
		Set(ByVal value As Integer)
			' Any value above 1 turns on multi-line cells; the getter reads back the auto-size
			' line limit.
			AsGrid.DisplayLayout.Override.CellMultiLine = IIf(value > 1, DefaultableBoolean.True, DefaultableBoolean.False)
			AsGrid.DisplayLayout.Override.RowSizingAutoMaxLines = value
		End Set
	End Property

	Property ItemStyle() As ListBoxItemStyles
		Get
			ItemStyle = m_itemStyle
		End Get
		Set(ByVal value As ListBoxItemStyles)
			m_itemStyle = value
			' Only the variable style changes row sizing; choosing another style leaves row sizing
			' as it was.
			If value = ListBoxItemStyles.itemStyleVariable Then AsGrid.DisplayLayout.Override.RowSizing = RowSizing.Free
		End Set
	End Property

	Property CellForeColor(ByVal iRow As Integer, ByVal iCol As Integer) As Color
		Get
			' Falls back to the layout fore colour when the row is missing, iCol is out of range
			' or the cell has no fore colour of its own.
			Dim defaultForeColor As Color = AsGrid.DisplayLayout.Appearance.ForeColor
			Dim aRow As UltraGridRow = GetRow(iRow, Nothing)
			If Not aRow Is Nothing AndAlso aRow.Cells.Count > iCol Then
				If Not aRow.Cells(iCol).Appearance.ForeColor.IsEmpty Then defaultForeColor = aRow.Cells(iCol).Appearance.ForeColor
			End If
			Return defaultForeColor
		End Get
		Set(ByVal value As Color)
			Dim aRow As UltraGridRow

			aRow = GetRow(iRow, Nothing)
			If Not aRow Is Nothing AndAlso aRow.Cells.Count > iCol Then aRow.Cells(iCol).Appearance.ForeColor = System.Drawing.Color.FromArgb(255, value)
		End Set
	End Property

	Property CellFont(ByVal iRow As Integer, ByVal iCol As Integer) As Font
		Get
			' The grid font is returned unless the cell carries its own font data.
			Dim defaultFont As Font = AsGrid.Font
			Dim aRow As UltraGridRow = GetRow(iRow, Nothing)
			If Not aRow Is Nothing AndAlso aRow.Cells.Count > iCol Then
				If aRow.Cells(iCol).Appearance.HasFontData Then defaultFont = GetFontFromFontData(aRow.Cells(iCol).Appearance.FontData)
			End If
			Return defaultFont
		End Get
		Set(ByVal value As Font)
			Dim aRow As UltraGridRow
			aRow = GetRow(iRow, Nothing)
			If Not aRow Is Nothing AndAlso aRow.Cells.Count > iCol Then
				With aRow.Cells(iCol).Appearance.FontData
					.Name = value.FontFamily.Name
					.SizeInPoints = value.Size
					.Strikeout = IIf(value.Strikeout, DefaultableBoolean.True, DefaultableBoolean.False)
					.Underline = IIf(value.Underline, DefaultableBoolean.True, DefaultableBoolean.False)
					.Bold = IIf(value.Bold, DefaultableBoolean.True, DefaultableBoolean.False)
					.Italic = IIf(value.Italic, DefaultableBoolean.True, DefaultableBoolean.False)
				End With
			End If
		End Set
	End Property

	''' <summary>
	''' Builds a Font from the cell's FontData, OR-ing each style flag that is True. The size falls
	''' back to the control's font when FontData has no size. lSize is an Integer, so fractional
	''' sizes are rounded: 8.25 pt gives 8.
	''' </summary>
	Private Function GetFontFromFontData(ByVal fData As Infragistics.Win.FontData) As System.Drawing.Font
		Dim fStyle As System.Drawing.FontStyle
		Dim lSize As Integer

		With fData
			lSize = Font.SizeInPoints
			If .Italic = DefaultableBoolean.True Then fStyle = fStyle Or FontStyle.Italic
			If .Underline = DefaultableBoolean.True Then fStyle = fStyle Or FontStyle.Underline
			If .Strikeout = DefaultableBoolean.True Then fStyle = fStyle Or FontStyle.Strikeout
			If .Bold = DefaultableBoolean.True Then fStyle = fStyle Or FontStyle.Bold
			If .SizeInPoints > 0 Then lSize = .SizeInPoints
			Return New Font(.Name, lSize, fStyle)
		End With
	End Function

	Public Function InsertItem(ByVal lIndex As Integer, ByVal sValue As String, Optional ByVal iItemLevel As Integer = 0, Optional ByVal iParent As Integer = 0) As Integer
		Dim iNewIndex As Integer = 0
		If MultiBand Then
			' In tree mode the item goes under iParent at iItemLevel, and lIndex is ignored.
			iNewIndex = AddTreeItem(sValue, iParent, iItemLevel)
		Else
			AddItem(sValue, lIndex)
			' In a flat list the returned index is the inserted position, or ListCount - 1 for an append.
			If lIndex >= 0 AndAlso lIndex <= ListCount - 2 Then
				' For example, inserting at 2 into 5 items gives ListCount 6; since 2 <= 4, 2 is
				' returned.
				iNewIndex = lIndex
			Else
				iNewIndex = ListCount - 1
			End If
		End If
		Return iNewIndex

	End Function

	''' <summary>
	''' The -333 default means append at the end; any other lPos inserts at that position. sValue is
	''' split on tabs: the first piece goes to a chosen start column and the rest go to the columns
	''' after it.
	''' </summary>
	Public Sub AddItem(ByVal sValue As String, Optional ByVal lPos As Integer = -333)
		Dim aRow As UltraGridRow
		Dim aData As System.Data.DataRow
		Dim aKeys() As String = Nothing
		Dim lTemp As Integer
		Dim lCols As Integer
		Dim iCol As Integer
		Dim lColStart As Integer = 1, bStartMatch As Boolean
		Dim iCurrCol As Integer
		lCols = 0

		aRow = AsGrid.ActiveRow
		mbLoading = True

		' An active sort is cleared and recorded in mbDoSort, so the new row stays where it is
		' placed.
		If AsGrid.DisplayLayout.Bands(0).SortedColumns IsNot Nothing AndAlso AsGrid.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
			mbDoSort = True
			AsGrid.DisplayLayout.Bands(0).SortedColumns.Clear()
		End If

		If sValue Is Nothing Then
			ReDim aKeys(0)
			aKeys(0) = ""
		Else
			aKeys = sValue.Split(vbTab)
		End If

		Dim sDefaultVal As String
		lCols = aKeys.Length
		sDefaultVal = aKeys(0)
		If mbCellEventHandling And NoFocusStyle = ListboxNoFocusStyle.noFocusNothing Then
			AsGrid.DisplayLayout.Override.SelectTypeCell = SelectType.Single
		End If
		' When the piece count equals Columns, the start-column search is skipped and iCurrCol
		' stays 0.
		If lCols = Columns Then GoTo SkipExtended
		If lCols < Columns Then 'added this If back in
		ElseIf lCols > Columns Then
			If mbCheckBox Then m_dtData.Columns.Add(New System.Data.DataColumn)
		End If
		lTemp = 0

		If mbCheckBox Then
			lTemp = 1
		Else
			' These conditions hold only when lCols = Columns - 1, so lTemp becomes 1. For
			' example, Columns 3 with 2 pieces starts the search at column 1.
			If lCols < Columns AndAlso lCols + 2 > Columns AndAlso (ColumnText(0).Length <= 0 And ColumnWidth(0) > 0) Then lTemp = (Columns - lCols)
		End If
		' The start column is the first column with zero width or header text, or the first column
		' at all when the first piece is empty. If none matches, iCurrCol stays 0.
		For lTemp = lTemp To Columns - 1
			If ColumnWidth(lTemp) = 0 Then
				iCurrCol = lTemp
				Exit For
			ElseIf ColumnText(lTemp).Length > 0 Then
				iCurrCol = lTemp
				Exit For
			ElseIf sDefaultVal.Length <= 0 Then
				iCurrCol = lTemp
				Exit For
			End If
		Next lTemp
SkipExtended:

		If lPos = -333 Then
			aData = m_dtData.NewRow
			If m_dtData.Columns(iCurrCol).DataType.Equals(GetType(Boolean)) Then
				Dim b As Boolean = False
				' For a Boolean column, a first piece that does not parse as a Boolean is stored
				' as False.
				Boolean.TryParse(sDefaultVal, b)
				aData(iCurrCol) = b
			Else
				aData(iCurrCol) = sDefaultVal
			End If
			If MultiBand Then
				' In tree mode a new row is a top-level row (parent 0), and its key is the row
				' count before adding: with 3 rows the key is 3. "__key" is the primary key, so
				' keys must be unique.
				aData("__parent") = 0
				aData("__key") = m_dtData.Rows.Count
			End If
			m_dtData.Rows.Add(aData)
			lTemp = m_dtData.Rows.Count - 1
		Else
			' A position past the end is clamped to ListCount, which appends.
			If lPos > ListCount - 1 Then lPos = ListCount
			aData = m_dtData.NewRow
			If mbCheckBox And miCheckBoxColumn = iCurrCol Then
				aData(iCurrCol) = sDefaultVal.Length > 0
			Else
				aData(iCurrCol) = sDefaultVal
			End If
			If MultiBand Then
				aData("__parent") = 0
				aData("__key") = m_dtData.Rows.Count
			End If
			m_dtData.Rows.InsertAt(aData, lPos)
			lTemp = lPos
		End If
		' A checkbox column lying before the start column is set to False. The grid row index
		' lTemp equals the data row index used above.
		If mbCheckBox And miCheckBoxColumn < iCurrCol Then AsGrid.DisplayLayout.Rows(lTemp).Cells(miCheckBoxColumn).Value = False
		bStartMatch = False
		If lCols > Columns Then lCols = Columns
		' lColStart is the 1-based index of the next piece. With "A" Tab "B" Tab "C", start column
		' 1 and 4 columns, columns 2 and 3 get B and C. The first visible column with header-text
		' style but no header text gets no value, and its piece is skipped. Empty pieces leave
		' text cells unchanged.
		For iCol = iCurrCol + 1 To Math.Min(iCurrCol + lCols - 1, Columns - 1)
			lColStart += 1
			If Not bStartMatch AndAlso (ColumnWidth(iCol) > 0 And (ColHeaderAppearance = ListBoxHeaderAppearance.headerText And ColumnText(iCol).Length <= 0)) Then
				If mbCheckBox And miCheckBoxColumn = iCol Then AsGrid.DisplayLayout.Rows(lTemp).Cells(iCol).Value = False
				bStartMatch = True
			Else
				sDefaultVal = aKeys(lColStart - 1)
				If mbCheckBox And miCheckBoxColumn = iCol Then
					AsGrid.DisplayLayout.Rows(lTemp).Cells(iCol).Value = sDefaultVal.Length > 0
				ElseIf sDefaultVal.Length > 0 Then
					AsGrid.DisplayLayout.Rows(lTemp).Cells(iCol).Value = sDefaultVal
				End If
			End If
		Next iCol
		CheckCellBorders()
		CheckManualScrolls()
		' In single-band mode, the saved miScrollBars is applied once the rows, header and 10
		' pixels are taller than the display; -1 then stops it being applied again. For example,
		' 10 rows of 20 with a 25 header give 235, which exceeds a 200-pixel display.
		If AsGrid.DisplayLayout.Bands.Count <= 1 Then
			If miScrollBars <> -1 AndAlso AsGrid.Rows.Count > 0 Then
				If ((AsGrid.Rows(0).Height * AsGrid.Rows.FilteredInRowCount) + AsGrid.DisplayLayout.Bands(0).Header.Height + 10) > Me.AsGrid.DisplayRectangle.Height Then
					ScrollBars = miScrollBars
					miScrollBars = -1
				End If
			End If
		End If
		AsGrid.ActiveRow = aRow
		mbLoading = False
	End Sub

	ReadOnly Property RealColumn(ByVal iCol As Integer) As Integer
		Get
			Dim x As UltraGridColumn
			RealColumn = 0
			' Maps a visible position in band 0 to the column's index, or 0 when no column has
			' that position.
			For Each x In AsGrid.DisplayLayout.Bands(0).Columns
				If x.Header.VisiblePosition = iCol Then
					RealColumn = x.Index
					Exit For
				End If
			Next
			x = Nothing
		End Get
	End Property

	ReadOnly Property OverheadWidth() As Integer
		Get
			OverheadWidth = 2
		End Get
	End Property

	Property MultiBand() As Boolean
		Get
			MultiBand = AsGrid.DisplayLayout.ViewStyle = ViewStyle.MultiBand
		End Get
		Set(ByVal value As Boolean)
			' Setting False only changes the view style; the columns and handlers added before
			' stay in place.
			AsGrid.DisplayLayout.ViewStyle = IIf(value, ViewStyle.MultiBand, ViewStyle.SingleBand)
			' The check for "__parent" makes the tree setup run once, so setting True again does
			' not add handlers or columns a second time.
			If value = True And Not m_dtData.Columns.Contains("__parent") Then
				AsGrid.DisplayLayout.Bands(0).ColHeadersVisible = False
				AsGrid.DisplayLayout.Override.ExpansionIndicator = ShowExpansionIndicator.CheckOnExpand
				AsGrid.DisplayLayout.Bands(0).Indentation = 0
				AsGrid.DisplayLayout.RowConnectorStyle = RowConnectorStyle.None
				mMainCreationFilter.ShowHeaders = mbShowHeaders
				GridCreationFilter = New Single_Column_Header_At_Top_Creation_Filter(Me.grd, mbShowHeaders, Me)
				Me.grd.CreationFilter = GridCreationFilter
				AddHandler Me.grd.InitializeLayout, AddressOf Me.grd_InitializeLayout
				AddHandler Me.grd.BeforeRowRegionScroll, AddressOf Me.grd_BeforeRowRegionScroll
				AddHandler Me.grd.AfterSortChange, AddressOf Me.grd_AfterSortChange
				AddHandler Me.grd.PropertyChanged, AddressOf Me.grd_PropertyChanged
				grd.DisplayLayout.Override.RowSizing = RowSizing.AutoFree
				grd.DisplayLayout.Override.MinRowHeight = MIN_HEADER_HEIGHT
				SetFirstRowSpacing()
				grd.DisplayLayout.UseScrollWindow = UseScrollWindow.VerticalOnly
				grd.DisplayLayout.InterBandSpacing = 0
				miStringCol = IIf(Columns > 0, 0, 2)
				AsGrid.DisplayLayout.ViewStyleBand = ViewStyleBand.Vertical
				m_dtData.Columns.Add("__parent")
				m_dtData.Columns.Add("__key")
				' Making "__key" the primary key means the DataTable rejects a row whose key is
				' already present.
				m_dtData.PrimaryKey = New System.Data.DataColumn() {m_dtData.Columns("__key")}
				AsGrid.DisplayLayout.Bands(0).Columns("__parent").Hidden = True
				AsGrid.DisplayLayout.Bands(0).Columns("__key").Hidden = True
			End If
		End Set
	End Property

End Class
