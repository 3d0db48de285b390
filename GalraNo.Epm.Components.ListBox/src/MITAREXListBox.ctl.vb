' Extends a grid-based list box with row removal, row moves, bulk selection, check-box columns,
' counter-aware cell text, saved column layouts and a header popup menu. Rows are tracked by a
' "__key" cell, and child rows also by a "__parent" cell, with mhtRowsInGrid indexed by key.
' RemoveItem and MoveItem renumber these keys and re-store rows in mhtRowsInGrid so later lookups
' by key still find the right row. Both also clear msLastKeyGetRowsByKey when rows change.
' SaveColumnOrder and CustomReorderColumns form a pair: one writes a comma-separated column order
' and width list to user_listcolumn_preferences, the other reads it back in the same index order
' and applies it to every band.
Option Compare Text

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.UI

Partial Public Class MITAREXListBox
    Inherits MITAREXReleaserControl
    Implements System.ComponentModel.ISupportInitialize
    Implements IListBoxEvents

    ' holds DataTable with main relation table pulled from DB

    ' Counter Type for DBCounter

    ' CheckBoxes

    ' Multi-Band Specific
    ' Multi-Band Specific

    ' PopupMenu Specific

    ' Multi-Band Specific

    Public Sub ClearChildren(ByVal iRow As Integer)
        ' Removes every descendant of the row at iRow but keeps the row itself. Rows are first
        ' gathered depth-first into malDelChildrenRows, then deleted in that order, so each row is
        ' deleted only after its own children.
        Dim i As Integer
        Dim iEnd As Integer
        Dim r As Infragistics.Win.UltraWinGrid.UltraGridRow
        r = GetRow(iRow, Nothing)
        If r Is Nothing Then Exit Sub
        ' A missing row, or a row without child bands, ends the call without touching mbLoading or
        ' the active row. Only the first child band is walked.
        If (r.ChildBands Is Nothing) OrElse (r.ChildBands.Count <= 0) Then Exit Sub
        Dim rActive As Infragistics.Win.UltraWinGrid.UltraGridRow = AsGrid.ActiveRow
        ' mbLoading stays True through the deletions, UpdateData and ResetListIndexes, and is set
        ' back to False only at the end.
        mbLoading = True
        ' must delete children in reverse
        ' this will keep them in order 
        ' and save the parents for last
        malDelChildrenRows = New ArrayList
        ' When the first child band has no rows, iEnd is -1, so nothing is collected and
        ' ResetListIndexes is skipped. Example: children A (with A1) and B produce the delete list
        ' A1, A, B.
        iEnd = r.ChildBands(0).Rows.Count - 1
        For i = 0 To iEnd
            DeleteChildren(r.ChildBands(0).Rows(i))
        Next
        ' this moves from innermost to top parents
        For Each r In malDelChildrenRows
            ' Passing False to Delete removes the row without a confirmation prompt. The loop
            ' reuses r, which no longer refers to the parent afterwards.
            r.Delete(False)
        Next
        r = Nothing
        AsGrid.UpdateData()
        ' successful deletion
        If iEnd >= 0 Then
            ResetListIndexes()
        End If
        ' The active row captured before any deletion is restored, so focus does not jump to
        ' whatever row the grid picks.
        AsGrid.ActiveRow = rActive
        mbLoading = False
    End Sub

    ''' <summary>
    ''' Post-order walk over the first child band: descendants are appended before the row itself,
    ''' which is the order ClearChildren deletes in.
    ''' </summary>
    Private Sub DeleteChildren(ByVal row As Infragistics.Win.UltraWinGrid.UltraGridRow)
        Dim i As Integer
        If (row.ChildBands IsNot Nothing) AndAlso (row.ChildBands.Count > 0) Then
            For i = 0 To row.ChildBands(0).Rows.Count - 1
                DeleteChildren(row.ChildBands(0).Rows(i))
            Next
        End If
        malDelChildrenRows.Add(row)
    End Sub

    ''' <summary>
    ''' An iRow outside 0 to ListCount-1 deletes nothing, but the scroll bar check at the end still
    ''' runs. In a multi-band grid, unless bSkip is set, every data row in every band is renumbered
    ''' before the delete. Each "__key" and child "__parent" greater than the removed row's key
    ''' drops by one, and rows are re-stored in mhtRowsInGrid under their new key. Example: removing
    ''' key 3 turns keys 4 and 5 into 3 and 4, and a child with "__parent" 5 gets 4.
    ''' </summary>
    Public Sub RemoveItem(ByVal iRow As Integer, Optional ByVal sKey As String = Nothing, Optional ByVal bSkip As Boolean = False)
        msLastKeyGetRowsByKey = String.Empty
        Dim r As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim index, i As Integer, ikey As Integer
        Dim a As Infragistics.Win.UltraWinGrid.UltraGridBand
        Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim rt As Infragistics.Win.UltraWinGrid.GridRowType
        Dim rws As IEnumerable
        Dim al As Infragistics.Win.UltraWinGrid.BandEnumerator

        If ((iRow > -1) And (iRow < ListCount)) Then
            r = GetRow(iRow, sKey)

            If r IsNot Nothing Then
                index = r.Index
                If (MultiBand And (Not bSkip)) Then
                    ' From here on, index holds the removed row's "__key" rather than its
                    ' position, and every comparison below uses that key.
                    index = CInt(r.Cells("__key").Value)
                    rt = Infragistics.Win.UltraWinGrid.GridRowType.DataRow
                    al = AsGrid.DisplayLayout.Bands.GetEnumerator()
                    Do While al.MoveNext
                        a = al.Current()
                        rws = a.GetRowEnumerator(rt)

                        For Each row In rws
                            ' Only rows in bands above 0 carry a "__parent" cell, so top-level
                            ' rows skip this adjustment.
                            If row.Band.Index > 0 Then
                                i = CInt(row.Cells("__parent").Value)
                                If i > index Then
                                    i = i - 1
                                End If
                                row.Cells("__parent").Value = i
                            End If
                            ikey = CInt(row.Cells("__key").Value)
                            If ikey > index Then
                                ikey = ikey - 1
                            End If
                            row.Cells("__key").Value = ikey
                            mhtRowsInGrid(ikey) = row
                        Next
                        row = Nothing
                    Loop
                    a = Nothing
                End If
                ' The row is deleted only after the renumbering, and SetNextRowId runs afterwards
                ' so it sees the reduced set of rows.
                r.Delete(False)
                SetNextRowId()
            End If
        End If
        ' Single-band only. When miScrollBars holds a pending setting (not -1), it is applied once
        ' the row heights plus header plus 10 exceed the visible height. It is then reset to -1 so
        ' it is applied just once. Example: height 20 with 12 rows and a 25 header gives
        ' 240+25+10=275, which exceeds a 260 display, so the setting is applied.
        If AsGrid.DisplayLayout.Bands.Count <= 1 Then
            If miScrollBars <> -1 Then
                If (AsGrid.Rows.Count > 0) Then
                    If ((AsGrid.Rows(0).Height * AsGrid.Rows.FilteredInRowCount) + AsGrid.DisplayLayout.Bands(0).Header.Height + 10) > AsGrid.DisplayRectangle.Height Then
                        ScrollBars = CType(miScrollBars, ListBoxScrollBarConstants)
                        miScrollBars = -1
                    End If
                End If
            End If
        End If
    End Sub

    Public Sub SelectRange(ByVal iStart As Integer, ByVal iEnd As Integer, ByVal bNewStatus As Boolean)
    End Sub

    ''' <summary>
    ''' A negative iToCol means the last position, counted from band 0's columns. The same visible
    ''' position is set in every band, so all bands keep matching column order.
    ''' </summary>
    Public Sub MoveColumn(ByVal iFromCol As Integer, ByVal iToCol As Integer)
        Dim i As Integer
        If iToCol < 0 Then iToCol = AsGrid.DisplayLayout.Bands(0).Columns.Count - 1
        For i = 0 To AsGrid.DisplayLayout.Bands.Count - 1
            AsGrid.DisplayLayout.Bands(i).Columns(RealColumn(iFromCol)).Header.VisiblePosition = iToCol
        Next i
    End Sub

    ''' <summary>
    ''' iStart and iTo serve as keys for GetRowByKey. In the single-band path they are also used as
    ''' positions in AsGrid.Rows and m_dtData. Grid events are off inside the Try, and the Finally
    ''' turns them back on and clears msLastKeyGetRowsByKey. This also happens on each early Exit
    ''' Function.
    ''' </summary>
    Public Function MoveItem(ByVal iStart As Integer, ByVal iTo As Integer, Optional ByVal bAdjustTables As Boolean = False) As Integer
        Dim newRow As DataRow
        Dim dtdata As DataTable
        Dim aAppear() As Infragistics.Win.Appearance
        Dim z As Integer, i As Integer, iStartIndex As Integer, iRowIndex As Integer, ic As Integer
        ' get row index and move with smoke and mirrors
        ' then call ResetListIndexes
        Dim ugStartRow As Infragistics.Win.UltraWinGrid.UltraGridRow = GetRowByKey(iStart.ToString())
        Dim ugEndRow As Infragistics.Win.UltraWinGrid.UltraGridRow = GetRowByKey(iTo.ToString())
        ' Both rows are looked up before this check. Equal values return at once, without
        ' disabling events.
        If iTo = iStart Then
            MoveItem = iTo
            Exit Function
        End If

        AsGrid.EventManager.AllEventsEnabled = False

        Try
            If MultiBand Then
                ' With bAdjustTables, the move is made in the relation table for the start row's
                ' band. The row's values are copied with "__key" set to iTo, the original is
                ' removed, and the copy is inserted at the end row's index. ResetListIndexes then
                ' runs, and the cloned cell appearances are put back on the row now found under
                ' key iTo.
                If bAdjustTables Then
                    iStartIndex = ugStartRow.Index
                    iRowIndex = ugEndRow.Index

                    ReDim aAppear(ugStartRow.Cells.Count)
                    For i = 0 To ugStartRow.Cells.Count - 1
                        aAppear(i) = CType(ugStartRow.Cells(i).Appearance.Clone(), Infragistics.Win.Appearance)
                    Next

                    ' retrieve table
                    dtdata = CType(m_htRelationTables(ugStartRow.Band.Index), DataTable)

                    ' add new row
                    newRow = dtdata.NewRow()
                    ' The values must be copied before RemoveAt, because the source row leaves the
                    ' table after that.
                    newRow.ItemArray = dtdata.Rows(iStartIndex).ItemArray
                    newRow.Item("__key") = iTo

                    dtdata.Rows.RemoveAt(iStartIndex)
                    ' Changes are accepted between the remove and the insert, so the insert works
                    ' on a table with no pending deletion.
                    dtdata.AcceptChanges()
                    dtdata.Rows.InsertAt(newRow, iRowIndex)
                    ResetListIndexes()
                    m_dsData.AcceptChanges()

                    ' Cleared before the table has been searched again for key iTo.
                    msLastKeyGetRowsByKey = String.Empty
                    ugEndRow = GetRowByKey(iTo.ToString())
                    With ugEndRow
                        For i = 0 To .Cells.Count - 1
                            .Cells(i).Appearance = aAppear(i)
                        Next
                    End With

                    MoveItem = iTo
                    Exit Function
                Else
                    ' For a child row, the row moves within its parent's first child band and the
                    ' affected siblings get consecutive keys. Moving up renumbers from the target
                    ' position to the end of the band, starting at iTo. Moving down renumbers from
                    ' the old start position through the target, starting at iStart. Example:
                    ' siblings at positions 1 to 3 with keys 5 to 7, moving 5 to 7, are renumbered
                    ' 5, 6, 7.
                    If ugStartRow IsNot Nothing AndAlso ugEndRow IsNot Nothing Then
                        If ugStartRow.ParentRow IsNot Nothing Then
                            ic = ugEndRow.Index
                            iStartIndex = ugStartRow.Index
                            ugStartRow.ParentRow.ChildBands(0).Rows.Move(ugStartRow, ugEndRow.Index, True)
                            z = 0
                            If ugEndRow.Index > ugStartRow.Index Then
                                For i = ic To ugStartRow.ParentRow.ChildBands(0).Rows.Count - 1
                                    ugStartRow.ParentRow.ChildBands(0).Rows(i).Cells("__key").Value = (iTo + z).ToString
                                    mhtRowsInGrid(iTo + z) = ugStartRow.ParentRow.ChildBands(0).Rows(i)
                                    z += 1
                                Next i
                            Else
                                For i = iStartIndex To ic
                                    ugStartRow.ParentRow.ChildBands(0).Rows(i).Cells("__key").Value = (iStart + z).ToString
                                    mhtRowsInGrid(iStart + z) = ugStartRow.ParentRow.ChildBands(0).Rows(i)
                                    z += 1
                                Next i
                            End If
                            If BulkUpdate Then
                                mbItemMoved = True
                            End If
                            ' This path returns the end row's position in its band, not iTo.
                            MoveItem = ugEndRow.Index
                            Exit Function
                        Else
                            ' For a top-level row in a multi-band grid, the row moves to position
                            ' iTo. All top-level rows then get "__key" equal to their position and
                            ' are re-stored in mhtRowsInGrid. Child rows keep their keys.
                            AsGrid.Rows.Move(ugStartRow, iTo, True)
                            For i = 0 To AsGrid.Rows.Count - 1
                                AsGrid.Rows(i).Cells("__key").Value = i.ToString
                                mhtRowsInGrid(i) = AsGrid.Rows(i)
                            Next i
                            If BulkUpdate Then
                                mbItemMoved = True
                            End If
                            MoveItem = iTo
                            Exit Function
                        End If
                    Else
                        ' If either key was not found, nothing moves. Only the moved flag may be
                        ' set, and the method still returns iTo.
                        If BulkUpdate Then
                            mbItemMoved = True
                        End If
                    End If
                End If
            Else
                ' Single band: the cell appearances of the grid row at iStart are cloned before
                ' the table changes, then reapplied to the grid row at iTo.
                With AsGrid.Rows(iStart)
                    ReDim aAppear(.Cells.Count)
                    For i = 0 To .Cells.Count - 1
                        aAppear(i) = CType(.Cells(i).Appearance.Clone(), Infragistics.Win.Appearance)
                    Next

                    newRow = m_dtData.NewRow()
                    newRow.ItemArray = m_dtData.Rows(iStart).ItemArray

                    ' add new row and delete old row
                    If iTo > iStart Then
                        m_dtData.Rows.InsertAt(newRow, iTo + 1)
                        m_dtData.Rows.RemoveAt(iStart)
                    Else
                        m_dtData.Rows.RemoveAt(iStart)
                        m_dtData.Rows.InsertAt(newRow, iTo)
                    End If

                    With AsGrid.Rows(iTo)
                        For i = 0 To .Cells.Count - 1
                            .Cells(i).Appearance = aAppear(i)
                        Next
                    End With
                End With

                ' Changes are accepted on the whole dataset, then committed to the grid and
                ' repainted. The cloned appearances were already applied above.
                m_dsData.AcceptChanges()
                AsGrid.UpdateData()
                AsGrid.Update()
            End If
        Finally
            msLastKeyGetRowsByKey = String.Empty
            AsGrid.EventManager.AllEventsEnabled = True
        End Try

        MoveItem = iTo
    End Function


    ''' <summary>
    ''' Does nothing for an empty list, or when neither multi-select nor check boxes are on.
    ''' Otherwise it walks each top-level row and all its descendants.
    ''' </summary>
    Public Sub SelectAll(ByVal bAll As Boolean)
        Dim rowIn As Infragistics.Win.UltraWinGrid.UltraGridRow

        If (ListCount <= 0) Then Exit Sub
        If (Not MultiSelect) And (Not mbCheckBox) Then Exit Sub

        For Each rowIn In AsGrid.DisplayLayout.Rows
            SelectAllChildren(rowIn, bAll)
        Next

        rowIn = Nothing
    End Sub

    Private Sub SelectAllChildren(ByVal oRowIn As Infragistics.Win.UltraWinGrid.UltraGridRow, ByVal bValue As Boolean)
        Dim oRow As Infragistics.Win.UltraWinGrid.UltraGridRow

        ' MultiSelect takes precedence: rows are selected. Only in check-box mode is the check-box
        ' cell set. Recursion follows only the first child band.
        If MultiSelect Then
            oRowIn.Selected = bValue
        Else
            oRowIn.Cells(miCheckBoxColumn).Value = bValue
        End If

        If (oRowIn.ChildBands Is Nothing) OrElse (oRowIn.ChildBands.Count <= 0) Then Exit Sub

        For Each oRow In oRowIn.ChildBands(0).Rows
            SelectAllChildren(oRow, bValue)
        Next
    End Sub

    Public Sub SetDefault(ByVal lstControl As Object)
        mcolSortCol = Nothing
        mcolSortCol = New Collection()
    End Sub


    ''' <summary>
    ''' Returns Nothing when no row is found. A zero entry in maiColumnCounter returns the cell text
    ''' unchanged. Otherwise the cell text goes to mcODBC.DBCounter, with that entry as the counter
    ''' type and ckCounterGetNext as the mode, and its result is returned.
    ''' </summary>
    Public Function TextMatrix(ByVal iRow As Integer, Optional ByVal iCol As Integer = 0, Optional ByVal sKey As String = Nothing) As String
        ' column is from right to left 
        Dim r As Infragistics.Win.UltraWinGrid.UltraGridRow = GetRow(iRow, sKey)

        If (r Is Nothing) Then
            TextMatrix = Nothing
            Exit Function
        End If
        ' find out if need to do what with counters
        If maiColumnCounter(iCol) = 0 Then
            TextMatrix = r.Cells.Item(iCol).Text
        Else
            TextMatrix = mcODBC.DBCounter(CType(maiColumnCounter(iCol), CounterType), CounterMode.ckCounterGetNext, r.Cells(iCol).Text, False)
        End If
    End Function


    ''' <summary>
    ''' iRow is looked up as a key, not a position. The result is the parent's "__key", or -1 when
    ''' the row is not found or is top-level.
    ''' </summary>
    Public Shadows ReadOnly Property Parent(ByVal iRow As Integer) As Integer
        Get
            Dim iParent As Integer = -1
            Dim r As Infragistics.Win.UltraWinGrid.UltraGridRow = Nothing

            r = GetRowByKey(iRow.ToString())

            If r Is Nothing Then
                Return -1
            ElseIf r.ParentRow Is Nothing Then
                Return -1
            End If
            iParent = CInt(r.ParentRow.Cells("__key").Value)

            Return iParent
        End Get
    End Property

    ''' <summary>
    ''' Because the indexed Parent shadows the base member, this overload passes straight through to
    ''' MyBase.Parent so the container can still be read and set.
    ''' </summary>
    Public Shadows Property Parent() As System.Windows.Forms.Control
        Get
            Return MyBase.Parent
        End Get
        Set(ByVal Value As System.Windows.Forms.Control)
            MyBase.Parent = Value
        End Set
    End Property

    ''' <summary>
    ''' A column index of zero or more turns check boxes on for that column. A negative value turns
    ''' them off for the column stored in miCheckBoxColumn, which is then reset to 0. Turning them
    ''' on makes cells editable, so clicks can toggle the boxes.
    ''' </summary>
    Public Sub UseCheckBox(ByVal iPicCol As Integer)
        If (iPicCol > -1) Then
            AsGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText

            AsGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True


            mbCheckBox = True
            miCheckBoxColumn = iPicCol

            ' The check-box style and blank caption are applied to band 0 only.
            AsGrid.DisplayLayout.Bands(0).Columns(iPicCol).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
            AsGrid.DisplayLayout.Bands(0).Columns(iPicCol).Header.Caption = ""

            ' Need to reset the column type to boolean
            m_dtData.Columns(iPicCol).DataType = GetType(Boolean)

            DrawCheckBox()

            ' set column width
            ColumnWidth(miCheckBoxColumn) = CInt(mcMisc.mmListBoxPictureWidth)

            ' All rows start unchecked once the column is a Boolean column with its width set.
            CheckAll(False)

            ' The header check-box filter becomes the grid's creation filter. mMainCreationFilter
            ' still receives the current ShowHeaders value.
            aCheckBoxOnHeader_CreationFilter = New CheckBoxOnHeader_CreationFilter(grd, iPicCol)

            mMainCreationFilter.ShowHeaders = mbShowHeaders
            AsGrid.CreationFilter = aCheckBoxOnHeader_CreationFilter
        Else
            ' Set the width back to zero
            ColumnWidth(miCheckBoxColumn) = 0

            ' Clear check boxes
            For i As Integer = 0 To ListCount - 1
                ' Clears the cell picture in each row before the column picture and style are
                ' reset.
                CellPicture(i, miCheckBoxColumn, Nothing) = Nothing
            Next

            ' Clear the background picture.
            ColumnPicture(miCheckBoxColumn) = Nothing

            AsGrid.DisplayLayout.Bands(0).Columns(miCheckBoxColumn).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Default

            ' Check box
            mbCheckBox = False
            miCheckBoxColumn = 0
            mpChecked = Nothing
            mpUnChecked = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The Integer type maps the column to Decimal and sets its text to "0". The Text type maps it
    ''' to String with centered, blank text. Any other DataType value leaves the column unchanged.
    ''' </summary>
    Public Sub UpdateDataType(ByVal iPicCol As Integer, ByVal iDataType As Short)
        Select Case CType(iDataType, DataType)
            Case DataType.ckDataTypeInteger
                m_dtData.Columns(iPicCol).DataType = GetType(Decimal)
                ColumnText(iPicCol) = CStr(0)

                Return

            Case DataType.ckDataTypeText
                m_dtData.Columns(iPicCol).DataType = GetType(String)
                ColumnTextStyle(iPicCol) = HeaderStyles.Center
                ColumnText(iPicCol) = ""

        End Select
    End Sub

    ''' <summary>
    ''' Builds two lists in display index order: RealColumn(i) and ColumnWidth(i). Example: three
    ''' columns with real columns 2,0,1 and widths 80,0,120 give "2,0,1" and "80,0,120". It then
    ''' updates the user's row if the SELECT finds one, and inserts a row otherwise. Any error goes
    ''' to MMErrorMsg and then to the cleanup at ProcExit.
    ''' </summary>
    Public Sub SaveColumnOrder(ByVal sFormName As String)
        Dim lRows As Integer, iRet As Integer
        Dim aiTrans() As MITAREXTransTSType
        Dim aColOrder As String
        Dim asData(,) As String = Nothing
        Dim tTrans As MITAREXTransType
        Dim asFields As String = Nothing
        Dim asValues As String = Nothing
        Dim i As Integer
        On Error GoTo ProcError

        ' Single quotes are doubled because the form name is placed inside SQL string literals.
        sFormName = Replace(sFormName, "'", "''")

        asFields = Nothing
        asValues = Nothing
        For i = 0 To Me.Columns - 1
            If i > 0 Then
                asFields = asFields & ","
                asValues = asValues & ","
            End If
            asFields = asFields & CStr(Me.RealColumn(i))
            asValues = asValues & CStr(Me.ColumnWidth(i))
        Next i

        ' An empty product id becomes "EPM" and stays stored in msProductID for later calls.
        If Len(msProductID) = 0 Then msProductID = "EPM"

        'LOAD EXISTING USER PREFERENCES
        tTrans = New MITAREXTransType
        With tTrans
            .Init()
            .Trans = "SELECT"
            .Table = "user_listcolumn_preferences"
            .Columns = "user_id"
            .Where = "WHERE user_id = " & CStr(mcMisc.User) _
                    & " AND screen_name = '" & sFormName & "' " _
                    & " AND control_name = " & "'PX56" & Me.Name & "' " _
                    & " AND product_id = " & "'" & msProductID & "' "
        End With
        ' Only the row count in lRows is used, to choose between UPDATE and INSERT.
        iRet = mcMisc.Process(mcODBC.DBLoadArray(tTrans, asData, 0, lRows, Nothing))

        If lRows > 0 Then
            'UPDATE EXISTING RECORD
            aiTrans = Nothing
            ' Only element 1 is filled, and the whole array is passed to DBExecManyTS.
            ReDim aiTrans(1)
            aiTrans(1) = New MITAREXTransTSType
            aColOrder = "UPDATE user_listcolumn_preferences " _
                        & " SET column_order = '" & asFields & "' ," _
                        & " column_widths = '" & asValues & "', " _
                        & " modify_timestamp = getdate(), " _
                        & " modified_by = " & CStr(mcMisc.User) _
                        & " WHERE user_id = " & CStr(mcMisc.User) _
                        & " and screen_name = '" & sFormName & "' " _
                        & " and control_name = " & "'PX56" & Me.Name & "' " _
                        & " and product_id = " & "'" & msProductID & "'"
            aiTrans(1).Sql = aColOrder
            iRet = mcMisc.Process(mcODBC.DBExecManyTS(aiTrans, False, False))
        Else
            ' INSERT NEW RECORD
            aiTrans = Nothing
            ReDim aiTrans(1)
            aiTrans(1) = New MITAREXTransTSType
            aColOrder = _
                "INSERT INTO user_listcolumn_preferences" _
                    & " (product_id, user_id, screen_name, control_name, column_order, column_widths," _
                    & " create_timestamp, created_by, modify_timestamp, modified_by) " _
                    & " VALUES ('" & msProductID & "', " _
                        & CStr(mcMisc.User) & ", '" _
                        & sFormName & "', 'PX56" _
                        & Me.Name & "', '" _
                        & asFields & "', '" _
                        & asValues & "', getdate(), " _
                        & CStr(mcMisc.User) & ", getdate(), " _
                        & CStr(mcMisc.User) & ")"

            aiTrans(1).Sql = aColOrder
            iRet = mcMisc.Process(mcODBC.DBExecManyTS(aiTrans, False, False))
        End If

ProcExit:
        aiTrans = Nothing
        asData = Nothing
        tTrans = Nothing

        Exit Sub

ProcError:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SaveColumnOrder")
        GoTo ProcExit
    End Sub


    ''' <summary>
    ''' Returns the visible position of column iCol in band 0, the value that MoveColumn and
    ''' CustomReorderColumns set.
    ''' </summary>
    Public ReadOnly Property DisplayColumn(ByVal iCol As Integer) As Integer
        Get
            Return AsGrid.DisplayLayout.Bands(0).Columns(iCol).Header.VisiblePosition
        End Get
    End Property


    ''' <summary>
    ''' ReorderColumns and FlybyHighlight are turned on before the lookup, so they stay on even when
    ''' no saved layout exists. The saved row is looked up first under the prefixed control name,
    ''' then under the bare name. A match under the bare name divides every width by 15.
    ''' </summary>
    Public Sub CustomReorderColumns(ByVal sFormName As String)
        Dim i As Integer, iRet As Integer, iRows As Integer, x As Integer
        Dim asRealColumns() As String, asColWidths() As String
        Dim asData(,) As String = Nothing
        Dim tTrans As MITAREXTransType
        Dim sCols As String, sKeys As String
        Dim aiCol As Integer
        Dim aiWid As Integer
        Dim iBase As Integer
        Dim band As Infragistics.Win.UltraWinGrid.UltraGridBand
        Dim bands As Infragistics.Win.UltraWinGrid.BandsCollection

        On Error GoTo ProcError

        sFormName = Replace(sFormName, "'", "''")

        iBase = 1
        asData = Nothing

        ' TURN THESE ON
        ReorderColumns = True
        FlybyHighlight = True

        'LOAD A COLLECTION OF COLUMN NAMES (IN DATASOURCE FIELD) AND POSITION INFO 
        'FOR ALL COLUMNS
        If Len(msProductID) = 0 Then msProductID = "EPM"
        tTrans = New MITAREXTransType
        With tTrans
            .Init()
            .Trans = "Select"
            .Table = "user_listcolumn_preferences"
            .Columns = "column_order, column_widths"
            .Where = "where user_id = " & CStr(mcMisc.User) _
                    & " and screen_name = '" & sFormName & "' " _
                    & " and control_name = " & "'PX56" & Me.Name & "' "
            .Where = .Where & " and product_id = '" & msProductID & "' "

            'SELECT IN THE FOLLOWING ORDER: COLUMN_ORDER, COLUMN_WIDTHS 
            .FormatCol(1) = TransTypeFormat.ckFormatText
            .FormatCol(2) = TransTypeFormat.ckFormatText
        End With
        iRet = mcMisc.Process(mcODBC.DBLoadArray(tTrans, asData, 0, iRows, Nothing))

        ' The fallback query differs only in the control_name value.
        If (iRows <= 0) Then
            ' Try the control name the old way
            tTrans = New MITAREXTransType
            With tTrans
                .Init()
                .Trans = "Select"
                .Table = "user_listcolumn_preferences"
                .Columns = "column_order, column_widths"
                .Where = "where user_id = " & CStr(mcMisc.User) _
                        & " and screen_name = '" & sFormName & "' " _
                        & " and control_name = " & "'" & Me.Name & "' "
                .Where = .Where & " and product_id = '" & msProductID & "' "

                'SELECT IN THE FOLLOWING ORDER: COLUMN_ORDER, COLUMN_WIDTHS 
                .FormatCol(1) = TransTypeFormat.ckFormatText
                .FormatCol(2) = TransTypeFormat.ckFormatText
            End With

            iRet = mcMisc.Process(mcODBC.DBLoadArray(tTrans, asData, 0, iRows, Nothing))

            If (iRows > 0) Then
                iBase = 15
            End If
        End If

        ' asData is read with one-based indexes. Only the first returned row is used: field 1
        ' holds the order, field 2 the widths.
        If iRows > 0 Then
            'column order is first element of array 
            sKeys = asData(1, 1)

            'column widths is second element of array
            sCols = asData(2, 1)
        Else
            GoTo ProcExit
        End If

        'LOAD COLLECTION ACCORDING TO NEW USER PREFERENCES
        asColWidths = Split(sCols, ",")
        asRealColumns = Split(sKeys, ",")

        'CHECK FOR POSSIBLE ADDED/REMOVED COLUMNS TO DISPLAY
        x = UBound(asRealColumns) - LBound(asRealColumns) + 1
        If x <> Columns Then
            GoTo ProcExit
        End If

        ' Display position i receives the real column saved at index i. With several bands, each
        ' band gets the same position, so they stay aligned.
        For i = 0 To Columns - 1
            ' Saves real column number
            aiCol = CInt(asRealColumns(i))
            bands = AsGrid.DisplayLayout.Bands
            If bands.Count > 1 Then
                For Each band In AsGrid.DisplayLayout.Bands
                    band.Columns(aiCol).Header.VisiblePosition = i
                Next
                band = Nothing
            Else
                bands(0).Columns(aiCol).Header.VisiblePosition = i
            End If
        Next i

        ' Widths are applied by index i, the same order SaveColumnOrder wrote them in. Columns
        ' with a locked width in band 0 are skipped. Example: a saved 1507 with base 15 gives
        ' 100.47, which CInt rounds to 100.
        For i = 0 To Columns - 1
            If AsGrid.DisplayLayout.Bands(0).Columns(i).LockedWidth Then
                GoTo cont
            End If

            aiWid = CInt(asColWidths(i))
            ColumnWidth(i) = CInt(aiWid / iBase)
cont:
        Next i

ProcExit:

        asData = Nothing
        tTrans = Nothing

        Exit Sub

ProcError:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CustomReorderColumns")
        GoTo ProcExit
    End Sub

#Region "Popup Menu"

    '============================================================================
    '   CONSTRUCTS THE ENTIRE GRIDS COLUMN MENU
    '============================================================================
    Public Sub PopupHeaderMenu(ByVal x As Integer, ByVal y As Integer)
        'DECLARE POPUP MENUS
        mctlMenu = New MITAREXPopupMenuList

        ' A new menu is built on each call. It holds two auto-size items and a separator, then one
        ' item per column whose header is not blank, whose style has bit &H100& clear and whose
        ' header contains no "__". Each column item is checked when the column's width is above 0.
        If mctlMenu Is Nothing Then Exit Sub
        'MENU ITEM: AUTOSIZE
        mctlMenu.AddItem("Auto Size Column", mctlMenu.Count + 1, True, True, False)
        'MENU ITEM: AUTO SIZE ALL
        mctlMenu.AddItem("Auto Size All Columns", mctlMenu.Count + 1, True, True, False)
        mctlMenu.AddItem(mctlMenu.mmSeparator, mctlMenu.Count + 1, True, True, False)

        ' miCurPos starts at 2 for the two auto-size items and grows by one for each column item
        ' added.
        miCurPos = 2

        'ADD COLUMNS AS ITEMS
        For i As Integer = 0 To Me.Columns - 1
            'DON'T ADD COLUMNS WITH BLANK HEADER
            If Len(Trim(Me.ColumnText(i))) > 0 Then
                'HIDDEN?
                If (ColumnStyle(i) And &H100&) = 0 Then
                    'DON'T ADD COLUMNS WHOSE HEADER STARTS WITH "__"
                    If Trim(ColumnText(i)).IndexOf("__") < 0 Then
                        miCurPos = miCurPos + 1
                        mctlMenu.AddItem(Me.ColumnText(i), mctlMenu.Count, True, True, (Me.ColumnWidth(i) > 0))
                    End If
                End If
            End If
        Next i

        'GET COLUMN SELECTED IN GRID
        CalcColumnFromPos(x, y, miColSel)

        ' CalcColumnFromPos has already stored the column under x, y in miColSel. The timer
        ' handler is then called directly rather than waiting for the timer.
        tmrPopup_Timer()

    End Sub

#End Region

End Class
