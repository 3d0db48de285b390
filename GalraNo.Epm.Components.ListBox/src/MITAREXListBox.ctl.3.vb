' Adds keyboard navigation, type-ahead search, header check boxes and saved per-user column layout
' and sort settings to a list box built on an Infragistics UltraWinGrid. The two public Sub
' methods read and write one user_listcolumn_preferences row, matched on user, screen name,
' control name and product, through mcODBC, and pass each result through mcMisc.Process. The grd
' key handlers turn grid key events into this control's KeyDownEvent, LBKeyDownEvent, KeyUpEvent,
' Click and CE* events, and move the active row through expanded child bands with
' GetLastVisibleRow and GetNextVisibleRow. The SetFirstRowSpacing pair share lastFirstRow, so that
' only the current top row carries a gap the height of the headers. SaveRowSortOrder reads
' miSavedSortColumn and miSavedSortOrder, so those must be set before it is called.
Imports Infragistics.Win
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

Partial Public Class MITAREXListBox
    Inherits UI.MITAREXReleaserControl

#Region "Events"
    '********************************************************************************************
    'Event Declarations
    '
    Public Event LBKeyDownEvent As UI.IListBoxEvents.LBKeyDownEventEventHandler Implements UI.IListBoxEvents.LBKeyDownEvent
    Public Event LBKeyUpEvent As UI.IListBoxEvents.LBKeyUpEventEventHandler Implements UI.IListBoxEvents.LBKeyUpEvent

    ''' <summary>
    ''' Hides the inherited member of the same name; grd_KeyUp raises it with the key code and Shift
    ''' as 0 or 1.
    ''' </summary>
    Public Shadows Event KeyUpEvent As KeyUpEventEventHandler
    ''' <summary>
    ''' Hides the inherited Click; grd_KeyUp raises it together with LBClick when Up or Down is
    ''' released while a row is active.
    ''' </summary>
    Public Shadows Event Click As ClickEventHandler

#End Region
#Region "Class Level Variables"

#End Region

    ''' <summary>
    ''' Inserts or updates this control's saved sort column and direction for the given screen,
    ''' depending on whether a matching preference row already exists.
    ''' </summary>
    Public Sub SaveRowSortOrder(sFormName As String)
        Dim lResult As Integer, vResult As Long
        Dim tTransTSa() As MITAREXTransTSType
        Dim vData(0, 0) As String
        Dim UpdateString As String
        On Error GoTo ErrorHandler
        ' An empty product ID becomes "EPM" and is kept in msProductID; CustomReorderColumnsICS
        ' applies the same default inline without storing it.
        If Len(msProductID) = 0 Then msProductID = "EPM"
        Dim tTrans As New MITAREXTransType

        With tTrans
            .Init()
            .Trans = "Select"
            .Table = "user_listcolumn_preferences"
            .Columns = "user_id"
            ' Each text value has its single quotes doubled so it stays inside its SQL literal,
            ' e.g. a form named Client's List becomes 'Client''s List'; the user id is joined in
            ' without quotes.
            .Where = "where user_id = " & mcMisc.User & " and screen_name = '" & Replace(sFormName, "'", "''") & "' " & " and control_name = '" & Replace(Me.Name, "'", "''") & "' " & " and product_id = '" & Replace(msProductID, "'", "''") & "' "
        End With
        ' vResult is read as the number of matching rows; when it is 0 the row is inserted instead
        ' of updated.
        lResult = mcMisc.Process(mcODBC.DBLoadArray(tTrans, vData, lResult, vResult, Nothing))
        If vResult > 0 Then
            ' if records exist, do an update
            tTransTSa = Nothing
            ' Only element 1 of the array is filled, and element 0 stays Nothing.
            ReDim tTransTSa(1)
            tTransTSa(1) = New MITAREXTransTSType
            ' The update changes only the sort fields and audit columns, so a saved column order
            ' and widths survive.
            UpdateString = "UPDATE user_listcolumn_preferences " & " SET modify_timestamp = getdate(), " & " modified_by = " & mcMisc.User & " ,default_sort_column = " & miSavedSortColumn & " ,sort_desc_order = " & miSavedSortOrder & " WHERE user_id = " & mcMisc.User & " and screen_name = '" & Replace(sFormName, "'", "''") & "' " & " and control_name = '" & Replace(Me.Name, "'", "''") & "' " & " and product_id = '" & Replace(msProductID, "'", "''") & "'"
            tTransTSa(1).Sql = UpdateString
            lResult = mcMisc.Process(mcODBC.DBExecManyTS(tTransTSa, False, False))

        Else
            'if no records exist, do an insert
            tTransTSa = Nothing
            ReDim tTransTSa(1)
            tTransTSa(1) = New MITAREXTransTSType
            ' The insert does not supply column_order or column_widths, so those take the table's
            ' defaults.
            UpdateString = "INSERT INTO user_listcolumn_preferences " & "(product_id, user_id, screen_name, control_name, default_sort_column, " & "sort_desc_order, create_timestamp, created_by, " & "modify_timestamp, modified_by) " & " VALUES ('" & Replace(msProductID, "'", "''") & "', " & mcMisc.User & ", '" & Replace(sFormName, "'", "''") & "','" & Replace(Me.Name, "'", "''") & "'," & miSavedSortColumn & ", " & miSavedSortOrder & ", getdate(), " & mcMisc.User & ", getdate(), " & mcMisc.User & ")"
            tTransTSa(1).Sql = UpdateString
            lResult = mcMisc.Process(mcODBC.DBExecManyTS(tTransTSa, False, False))
        End If
        tTransTSa = Nothing
        vData = Nothing
        tTrans = Nothing
        Exit Sub
' Any runtime error jumps here and is reported with the class and method name; the cleanup lines
' above are skipped and nothing is rethrown.
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SaveRowSortOrder")
    End Sub

    ''' <summary>
    ''' Applies the saved column order and widths for this screen and control, padding or trimming
    ''' the saved lists to the grid's current Columns count.
    ''' </summary>
    Public Sub CustomReorderColumnsICS(sFormName As String)
        Dim lResult As Integer, vResult As Long
        Dim vData(0, 0) As String

        Dim i As Integer
        Dim s2 As String
        Dim y() As String, x() As String
        Dim iPos As Integer

        Dim iEndOfField As Integer
        Dim iFieldCounter As Integer
        Dim iColumnWidth As Integer

        Dim sWidths As String
        Dim sColumns As String
        Dim positions As Integer
        Dim colOrder As System.Collections.Specialized.StringCollection

        On Error GoTo ErrorHandler

        ' Reordering and flyby highlight are switched on even when no preference row is found.
        ReorderColumns = True
        FlybyHighlight = True
        Dim tTrans As New MITAREXTransType

        With tTrans
            .Init()
            .Trans = "Select"
            .Table = "user_listcolumn_preferences"
            .Columns = "column_order, column_widths"
            .Where = "where user_id = " & mcMisc.User & " and screen_name = '" & Replace(sFormName, "'", "''") & "' " & " and control_name = '" & Replace(Me.Name, "'", "''") & "' " & " and product_id = '" & Replace(If(Len(msProductID) = 0, "EPM", msProductID), "'", "''") & "' "
            .FormatCol(2) = TransTypeFormat.fkGreenBar
        End With
        lResult = mcMisc.Process(mcODBC.DBLoadArray(tTrans, vData, lResult, vResult, Nothing))
        If vResult > 0 Then
            ' vData is indexed (column, row): (1,1) holds column_order and (2,1) holds
            ' column_widths. Nothing is applied when the saved order is empty.
            If vData(1, 1) <> vbNullString Then
                sWidths = vData(2, 1)
                sColumns = vData(1, 1)

                ' The field count is the comma count plus one, so "3,0,1,2" gives 4.
                iEndOfField = 1
                For i = 1 To Len(sColumns)
                    If Mid$(sColumns, i, 1) = "," Then
                        iEndOfField = iEndOfField + 1
                    End If
                Next i

                ' When more columns were saved than the grid now has, only the first Columns
                ' entries are kept; e.g. "3,0,1,2" with 3 columns becomes "3,0,1".
                If iEndOfField > Columns Then
                    x = Split(sColumns, ",")
                    y = Split(sWidths, ",")
                    sColumns = vbNullString
                    sWidths = vbNullString
                    For i = 0 To Columns - 1
                        sColumns = sColumns & x(i) & ","
                        ' A saved width of 0 in a kept entry becomes 1200. This happens only in
                        ' this trimming branch.
                        If y(i) = 0 Then
                            y(i) = 1200
                        End If
                        sWidths = sWidths & y(i) & ","
                    Next i
                    'trim off trailing comma
                    sColumns = Mid$(sColumns, 1, Len(sColumns) - 1)
                    sWidths = Mid$(sWidths, 1, Len(sWidths) - 1)
                    iEndOfField = Columns
                Else
                    ' When fewer columns were saved, the missing indexes are appended in order
                    ' with width -1; e.g. order "1,0" and widths "90,80" with 4 columns become
                    ' "1,0,2,3" and "90,80,-1,-1".
                    sColumns = sColumns & ","
                    sWidths = sWidths & ","
                    For i = 1 To Columns - iEndOfField
                        sColumns = sColumns & iEndOfField - 1 + i & ","
                        sWidths = sWidths & -1 & ","
                    Next i

                    'trim off trailing comma
                    sColumns = Mid$(sColumns, 1, Len(sColumns) - 1)
                    sWidths = Mid$(sWidths, 1, Len(sWidths) - 1)
                End If


                s2 = vbNullString
                colOrder = New System.Collections.Specialized.StringCollection
                ' Each saved entry is passed through DisplayColumn, and the results form the comma
                ' list s2, which is then split again into colOrder.
                colOrder.AddRange(sColumns.Split(","c))
                For i = 0 To Columns - 1
                    positions = DisplayColumn(colOrder.Item(i))
                    If i > 0 Then
                        s2 = s2 + ","
                    End If
                    s2 = s2 & CStr(positions)
                Next i
                colOrder = New System.Collections.Specialized.StringCollection
                colOrder.AddRange(s2.Split(","c))

                iPos = colOrder.Count - 1
                ' The grid column at index colOrder(i) gets visible position i in every band,
                ' walking from the last position down to the first.
                For i = Columns - 1 To 0 Step -1
                    positions = colOrder.Item(i)
                    For Each band In AsGrid.DisplayLayout.Bands
                        band.Columns(positions).Header.VisiblePosition = i
                    Next band
                Next i

                ' The width list is walked by hand: field i starts after the previous comma, and
                ' the last field runs to the end. For "100,200,-1" this gives Mid(1,3)="100",
                ' Mid(5,3)="200" and Mid(9,2)="-1".
                iEndOfField = 0
                For i = 0 To Columns - 1
                    'logic to find field in string
                    If i = 0 Then                                       ' First field
                        iFieldCounter = 1                              'Set postion to 1
                    Else
                        iFieldCounter = iEndOfField + 1   'Set position to next field in string
                    End If

                    If i = Columns - 1 Then                             'On last field
                        iEndOfField = Len(sWidths) + 1    'Set to end of string
                    Else
                        iEndOfField = InStr(iFieldCounter + 1, sWidths, ",", vbTextCompare) 'Set to end of substring
                    End If

                    ' The substring is converted to Integer implicitly; text that is not numeric
                    ' raises an error and jumps to ErrorHandler.
                    iColumnWidth = Mid$(sWidths, iFieldCounter, iEndOfField - iFieldCounter)
                    ' Widths are applied by column index i, not by visible position. Columns whose
                    ' band-0 width is locked keep their width, and padded entries pass -1 to
                    ' ColumnWidth.
                    If Not AsGrid.DisplayLayout.Bands(0).Columns(i).LockedWidth Then ColumnWidth(i) = iColumnWidth

                Next i
                ' The horizontal extent is recalculated once, after all widths are set.
                RecalcHorizontalExtent()
            End If
        End If

        vData = Nothing
        tTrans = Nothing

        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CustomReorderColumnsICS")
    End Sub


    ''' <summary>
    ''' Follows the last child of each expanded row down to the deepest row shown under rowIn; a
    ''' collapsed row or Nothing is returned unchanged.
    ''' </summary>
    Private Function GetLastVisibleRow(ByVal rowIn As UltraWinGrid.UltraGridRow) As UltraWinGrid.UltraGridRow
        GetLastVisibleRow = rowIn

        If Not rowIn Is Nothing AndAlso rowIn.IsExpanded Then
            GetLastVisibleRow = GetLastVisibleRow(rowIn.GetChild(UltraWinGrid.ChildRow.Last))
        End If
    End Function

    ''' <summary>
    ''' Returns the next sibling, or else the next sibling of the nearest ancestor that has one,
    ''' climbing recursively; the result is Nothing past the last top-level row.
    ''' </summary>
    Private Function GetNextVisibleRow(ByVal rowIn As UltraWinGrid.UltraGridRow) As UltraWinGrid.UltraGridRow
        If rowIn Is Nothing Then
            GetNextVisibleRow = Nothing
        Else
            GetNextVisibleRow = rowIn.GetSibling(UltraWinGrid.SiblingRow.Next)
            If GetNextVisibleRow Is Nothing Then GetNextVisibleRow = GetNextVisibleRow(rowIn.ParentRow)
        End If
    End Function

    ''' <summary>
    ''' Forwards keys to listeners and moves the active row through expanded child bands, so Up and
    ''' Down follow the rows as they appear on screen.
    ''' </summary>
    Private Sub grd_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles grd.KeyDown
        Dim rowCursor As UltraWinGrid.UltraGridRow = Nothing

        ' Escape is consumed so the grid never acts on it.
        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            Exit Sub
        End If

        'If the cell is in edit mode and is a TAB, RETURN or arrow keys, we will
        'move forward in the grid, otherwise we will leave it
        If Not (AsGrid.ActiveCell Is Nothing) AndAlso AsGrid.ActiveCell.IsInEditMode Then
            ' While a cell is being edited, only Tab, Enter, Up and Down are forwarded. CEKeyDown
            ' receives CShort(e.Shift), which is -1 when Shift is held, not the 1 used by the
            ' other key events.
            If e.KeyCode = Keys.Tab Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                RaiseEvent CEKeyDown(e.KeyCode, CShort(e.Shift), AsGrid.ActiveCell.Row.Index, CShort(AsGrid.ActiveCell.Column.Index), AsGrid.ActiveCell.Text)
                ' When cell-event handling is on, leaving edit mode is left to the CEKeyDown
                ' listener.
                If mbCellEventHandling = False Then
                    AsGrid.PerformAction(UltraWinGrid.UltraGridAction.ExitEditMode, False, False)
                End If

                e.Handled = True
            End If

            ' Other keys pressed during editing go to the cell editor untouched.
            Exit Sub
        End If

        ' These events fire before navigation, so listeners see the key while the old row is still
        ' active.
        RaiseEvent KeyDownEvent(CShort(e.KeyCode), CShort(IIf(e.Shift, 1, 0)))
        RaiseEvent LBKeyDownEvent(Me, CShort(e.KeyCode), CShort(IIf(e.Shift, 1, 0)))
        If AutoRespond Then
            'Allow the calling module to decide whether to respond to the key or not
        End If

        If Not AsGrid.ActiveRow Is Nothing Then
            With AsGrid.ActiveRow

                Select Case e.KeyCode
                    ' Up goes to the previous sibling, or to that sibling's deepest visible
                    ' descendant, or else to the parent row.
                    Case Keys.Up
                        AsGrid.Selected.Rows.Clear()

                        rowCursor = .GetSibling(UltraWinGrid.SiblingRow.Previous)
                        If Not rowCursor Is Nothing Then
                            Dim rowiter As UltraWinGrid.UltraGridRow = rowCursor
                            ' e.g. if previous sibling A is expanded, its last child A3 is
                            ' expanded, and A3's last child is A3b, the cursor lands on A3b.
                            If rowCursor.IsExpanded Then
                                Dim lastrow As UltraWinGrid.UltraGridRow = rowCursor.GetChild(UltraWinGrid.ChildRow.Last)
                                rowCursor = GetLastVisibleRow(lastrow)
                                If rowCursor Is Nothing Then rowCursor = lastrow
                            End If

                            If Not rowCursor Is Nothing Then
                                ClearSelected()
                                AsGrid.ActiveRow = rowCursor
                                e.Handled = True
                            ElseIf Not rowiter Is Nothing Then
                                ClearSelected()
                                AsGrid.ActiveRow = rowiter
                                e.Handled = True
                            End If
                        Else
                            ' On the first row of a child band, Up moves to its parent row.
                            If Not .ParentRow Is Nothing Then
                                ClearSelected()
                                AsGrid.ActiveRow = .ParentRow
                                e.Handled = True
                            End If
                        End If
                    ' Down tries, in order: the first child of an expanded row, then the next
                    ' sibling, then the next row after an ancestor.
                    Case Keys.Down
                        AsGrid.Selected.Rows.Clear()
                        If .IsExpanded Then
                            rowCursor = .GetChild(UltraWinGrid.ChildRow.First)
                        End If

                        If rowCursor Is Nothing Then
                            rowCursor = .GetSibling(UltraWinGrid.SiblingRow.Next)
                        End If

                        ' At the end of a band, GetNextVisibleRow climbs the ancestors. If no row
                        ' is found the active row stays put, but the key is still marked handled.
                        If rowCursor Is Nothing Then
                            rowCursor = GetNextVisibleRow(.ParentRow)
                            If Not rowCursor Is Nothing Then
                                ClearSelected()
                                AsGrid.ActiveRow = rowCursor
                            End If

                            e.Handled = True
                            Exit Sub
                        Else
                            ClearSelected()
                            AsGrid.ActiveRow = rowCursor
                            e.Handled = True
                        End If
                    ' Enter ticks the check-box column when there is one, selects the row, and
                    ' reuses the double-click handler with RowArea.Other.
                    Case Keys.Enter
                        'handle the mouse left click down
                        If Not grd.ActiveRow Is Nothing Then
                            If mbCheckBox Then
                                grd.ActiveRow.Cells(miCheckBoxColumn).Value = True
                            End If
                            AsGrid.ActiveRow.Selected = True

                            grd_DoubleClickRow(Me, New UltraWinGrid.DoubleClickRowEventArgs(grd.ActiveRow, UltraWinGrid.RowArea.Other))
                        End If
                    ' Space only activates the check-box cell; the value is not set here.
                    Case Keys.Space
                        If mbCheckBox Then
                            If Not grd.ActiveRow Is Nothing Then
                                grd.ActiveRow.Cells(miCheckBoxColumn).Activate()
                            End If
                        End If
                End Select

            End With
        End If

    End Sub

    Public Property AutoKeySearch() As Boolean
        Get
            AutoKeySearch = mbAutoKeySearch
        End Get
        Set(value As Boolean)
            mbAutoKeySearch = value
        End Set
    End Property

    ''' <summary>
    ''' Finds the first band-0 column that is not hidden and is not the check-box column; returns 0
    ''' when no column qualifies.
    ''' </summary>
    Private Function GetFirstVisibleCol() As Integer
        Dim i As Integer

        For i = 0 To grd.DisplayLayout.Bands(0).Columns.Count - 1
            If Not grd.DisplayLayout.Bands(0).Columns(i).Hidden Then
                ' When headers are shown, a column also needs a non-empty caption to count.
                If mbShowHeaders Then
                    If grd.DisplayLayout.Bands(0).Columns(i).Header.Caption.Length > 0 Then
                        If Not mbCheckBox OrElse (i <> miCheckBoxColumn) Then
                            GetFirstVisibleCol = i
                            Exit Function
                        End If
                    End If
                ElseIf Not mbCheckBox OrElse (i <> miCheckBoxColumn) Then
                    GetFirstVisibleCol = i
                    Exit Function
                End If
            End If
        Next i

        Return 0
    End Function

    ''' <summary>
    ''' Raises the key-up events, then runs type-ahead search, then reports arrow-key row changes as
    ''' clicks.
    ''' </summary>
    Private Sub grd_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles grd.KeyUp
        Dim i As Integer

        RaiseEvent KeyUpEvent(CShort(e.KeyCode), CShort(IIf(e.Shift, 1, 0)))
        RaiseEvent LBKeyUpEvent(Me, CShort(e.KeyCode), CShort(IIf(e.Shift, 1, 0)))
        ' Key codes 48–57 and 65–90 are the digit keys 0–9 and the letter keys A–Z, so
        ' Chr(e.KeyCode) gives that character.
        If mbAutoKeySearch AndAlso (e.KeyCode >= 48 And e.KeyCode <= 57 Or e.KeyCode >= 65 And e.KeyCode <= 90) Then

            ' The search starts after the current row and then wraps around; e.g. with ListIndex
            ' 3, pressing B checks rows 4 to the end and then rows 0–3, matching on the first
            ' character of the first visible column, ignoring case.
            For i = ListIndex + 1 To ListCount - 1
                If UCase(Chr(e.KeyCode)) = UCase(Strings.Left(grd.Rows(i).Cells(GetFirstVisibleCol).Text, 1)) Then
                    ListIndex = i
                    Selected(i) = True
                    e.Handled = True
                    Exit Sub
                End If
            Next i

            ' The wrapped pass includes the current row, so when only that row matches it is
            ' simply selected again.
            For i = 0 To ListIndex
                If UCase(Chr(e.KeyCode)) = UCase(Strings.Left(grd.Rows(i).Cells(GetFirstVisibleCol).Text, 1)) Then
                    ListIndex = i
                    Selected(i) = True
                    e.Handled = True
                    Exit Sub
                End If
            Next i
        End If

        ' Releasing Up or Down raises Click and LBClick so listeners react to the row that KeyDown
        ' just moved to.
        If Not AsGrid.ActiveRow Is Nothing Then
            With AsGrid.ActiveRow
                Select Case e.KeyCode
                    Case Keys.Up
                        RaiseEvent Click()
                        RaiseEvent LBClick(Me)
                    Case Keys.Down
                        RaiseEvent Click()
                        RaiseEvent LBClick(Me)
                End Select
            End With
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the header gap for whichever row is currently at the top of the active scroll
    ''' region; does nothing when headers are hidden.
    ''' </summary>
    Private Sub SetFirstRowSpacing()
        If Not mbShowHeaders Then
            Return
        End If

        If Not grd.ActiveRowScrollRegion.FirstRow Is Nothing Then
            SetFirstRowSpacing(grd.ActiveRowScrollRegion.FirstRow)
        End If
    End Sub

    ''' <summary>
    ''' Moves the header gap to newFirstRow by giving it RowSpacingBefore equal to the header
    ''' height; lastFirstRow records which row holds it.
    ''' </summary>
    Private Sub SetFirstRowSpacing(newFirstRow As UltraWinGrid.UltraGridRow)
        If Not mbShowHeaders Then
            Return
        End If

        ' Returns early when the row already holds the gap, so unchanged scroll states write
        ' nothing.
        If lastFirstRow Is newFirstRow Then Return

        If Not lastFirstRow Is Nothing Then
            ' The previous top row goes back to 0, so only one row ever carries the gap.
            lastFirstRow.RowSpacingBefore = 0
        End If

        newFirstRow.RowSpacingBefore = GridCreationFilter.GetHeadersHeight()
        lastFirstRow = newFirstRow
    End Sub

    Private Sub grd_InitializeLayout(sender As Object, e As UltraWinGrid.InitializeLayoutEventArgs)
        ' Limits scroll-window use to vertical scrolling and removes the space between bands.
        e.Layout.UseScrollWindow = UltraWinGrid.UseScrollWindow.VerticalOnly
        e.Layout.InterBandSpacing = 0
    End Sub


    Private Sub grd_AfterSortChange(sender As Object, e As UltraWinGrid.BandEventArgs)
        ' A sort can put a different row at the top, so the gap is recalculated.
        SetFirstRowSpacing()
    End Sub

    Private Sub grd_BeforeRowRegionScroll(sender As Object, e As UltraWinGrid.BeforeRowRegionScrollEventArgs)
        ' Uses the row that will be at the top after the scroll, so the gap is in place before the
        ' rows are drawn.
        SetFirstRowSpacing(e.NewState.FirstRow)
    End Sub

    Private Sub grd_PropertyChanged(sender As Object, e As Infragistics.Win.PropertyChangedEventArgs)
        ' Only changes to header visibility are relevant here; every other property change is
        ' ignored.
        If e.ChangeInfo.FindPropId(UltraWinGrid.PropertyIds.ColumnHeadersVisible) Is Nothing Then
            Return
        End If

        SetFirstRowSpacing()
    End Sub

    ''' <summary>
    ''' Handles a click on a column header's check box by setting that column's cell in each row of
    ''' e.Rows.
    ''' </summary>
    Private Sub aCheckBoxOnHeader_CreationFilter_HeaderCheckBoxClicked(sender As Object, e As CheckBoxOnHeader_CreationFilter.HeaderCheckBoxEventArgs) Handles aCheckBoxOnHeader_CreationFilter.HeaderCheckBoxClicked
        Dim lvl As Integer = e.Header.Column.Level

        'Check out all values on the column
        For Each row As UltraWinGrid.UltraGridRow In e.Rows
            ' Cells become True only for Checked; any other check state writes False.
            row.Cells(e.Header.Column.Index).Value = e.CheckState.Equals(CheckState.Checked)
        Next

        ' This is to simulate "Check All" behavior
        SendCheckAllClick()
    End Sub

    Private Sub grd_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles grd.DragEnter
        ' Any drag over the grid is offered every drop effect.
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub MITAREXListBox_GotFocus(sender As Object, e As EventArgs)
        ' Focus given to the control is passed to the inner grid.
        grd.Focus()
    End Sub

    Private Sub MITAREXListBox_Load(sender As Object, e As EventArgs)
        ' The header gap is set on load only for multi-band grids.
        If MultiBand Then
            SetFirstRowSpacing()
        End If
    End Sub

    ''' <summary>
    ''' In vertical grid style, changes the UI-element border sides of each cell in the row keyed by
    ''' ListCount - 1, to the combined flag value 1 Or 4.
    ''' </summary>
    Private Sub CheckCellBorders()
        Dim therow As UltraWinGrid.UltraGridRow
        Dim theCell As UltraWinGrid.UltraGridCell
        Dim theelement As Infragistics.Win.UIElement

        If GridStyle = ListBoxGridStyleConstants.gridVert Then
            If ListCount > 0 Then
                ' Row keys are expected to be index strings; if no row has that key, nothing
                ' changes.
                therow = GetRowByKey((ListCount - 1).ToString())
                If Not therow Is Nothing Then
                    For Each theCell In therow.Cells
                        If GridStyle = ListBoxGridStyleConstants.gridVert Then
                            theelement = Nothing
                            ' GetUIElement(True) can return Nothing for cells that are not drawn,
                            ' and those cells are skipped.
                            theelement = theCell.GetUIElement(True)
                            If Not theelement Is Nothing Then
                                theelement.BorderSides = 1 Or 4
                            End If
                        End If
                    Next
                    theCell = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Edits are forwarded only while a cell is in edit mode with cell-event handling on;
    ''' ListIndex, not e.Cell.Row.Index, is sent as the row.
    ''' </summary>
    Private Sub grd_CellChange(sender As Object, e As UltraWinGrid.CellEventArgs) Handles grd.CellChange
        If mbCellEventHandling = True Then
            If e.Cell.IsInEditMode Then
                RaiseEvent CEChange(ListIndex, CShort(e.Cell.Column.Index), e.Cell.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' With cell-event handling on, typed characters go to CEKeyPress while editing; with it off,
    ''' they drive a character search.
    ''' </summary>
    Private Sub grd_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles grd.KeyPress
        Dim searchChar As String

        If mbCellEventHandling = True Then
            If Not AsGrid.ActiveCell Is Nothing Then
                If AsGrid.ActiveCell.IsInEditMode Then
                    RaiseEvent CEKeyPress(e.KeyChar)
                End If
            End If
        Else
            ' The character search scans the top-level rows from the start each time and selects
            ' and activates the first one whose CharSearchColumn text begins with the character,
            ' ignoring case in the current culture.
            If (CharSearchColumn > -1) AndAlso (CharMode <> CharModes.None) Then
                searchChar = e.KeyChar
                For Each row In AsGrid.Rows
                    If row.Cells(CharSearchColumn).Text.IndexOf(searchChar, StringComparison.CurrentCultureIgnoreCase) = 0 Then
                        row.Selected = True
                        AsGrid.ActiveRow = row
                        Exit For
                    End If
                Next row
            End If
        End If

    End Sub

End Class
