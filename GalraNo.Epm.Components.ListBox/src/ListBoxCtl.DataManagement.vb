Option Strict Off
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Drawing
Imports System.Windows.Forms
Imports Infragistics
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.VisualBasic.Compatibility
Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.CompilerServices
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.UI

Partial Public Class MITAREXListBox
    Inherits MITAREXReleaserControl

#Region " Events "

    'Data Processing

#End Region

#Region " Fields "

    'Data Processing

    ' Non Interface Data


    'Code to handle multiple refresh on list box for tree because of recursive behavior of ultragrid expansion event

#End Region


    ' Summary:
    '     Adds an entry to a tree list.
    '
    ' Parameters:
    '   sValue:
    '     String containing the value of the entry. In tree lists, a tab character "\t"
    '     is used to separate the values in each column.  (in order of appearance)
    '
    '   iParentRow:
    '     The index of the parent entry to which the items will be added.  If the value
    '     is –1, the item is added at the top level of the tree list.
    '
    '   iLevel:
    '     An integer specifying the level in the hierarchy where the item will be added.
    '     The top level is level 0. Suppose you have a list with two levels. If you
    '     wanted to add an item to the top level, you would specify 0. To add data to
    '     the next level down, you would specify 1.
    '
    ' Returns:
    '     Long containing the value of index for the entry added. Returns –1 if Invalid
    '     Index.
    Public Function AddTreeItem(ByVal sValue As String, ByVal iParentRow As Integer, ByVal iLevel As Integer) As Integer
        Dim ultData As UltraGridRow
        Dim iKey As Integer
        Dim bDoSort As Boolean
        Dim nr As DataRow
        Dim tbl As DataTable
        Dim relTbl As DataTable

        ' get the active row
        ultData = AsGrid.ActiveRow
        bDoSort = False

        mbLoading = True

        If MultiBand = False Then
            MultiBand = True
        End If

        nr = Nothing
        tbl = m_dtData
        relTbl = m_dtData
        'Set appropriate table and newrow object acording to the parent node.
        'If the item is being added to the parent, then get the new row of
        'parent table else get new row from the Release object.
        If AsGrid.Rows.Count > 0 Then

            If MultiBand Then
                Dim x As Integer
                Dim childCol, parentCol As DataColumn
                Dim rel As DataRelation
                ' set parent and child tables for relation
                x = 1

                AsGrid.DisplayLayout.Bands(0).ColHeadersVisible = False
                If iParentRow < 0 Then
                    'Always add the row in the root table while ignoring the Level
                    'passed through ListBox interface class.
                    'Restricting Listbox class with the tree fuctionality of epm collection as
                    'if any parent row is not added then there will be an exception when adding a
                    'child row.

                    nr = relTbl.NewRow()
                    ' With no parent the row always goes to the root table and iLevel is ignored.
                    ' tbl stays the root table for the NewRow call below.
                    tbl = relTbl
                ElseIf m_htRelationTables.ContainsKey(iLevel) Then
                    ' get a reference to the next child level table
                    tbl = m_htRelationTables(iLevel)


                    'when we have more than the second tier of information, when we insert, we need to be sure if we are inserting into
                    'a new parent, we are splitting off old children from an existing parent.
                    If iLevel > 1 Then
                        ' relTbl becomes the parent level's table. The ordering check below looks
                        ' at that table, not the one receiving the row.
                        relTbl = m_htRelationTables(iLevel - 1)
                    End If

                ElseIf (Not m_htRelationTables.ContainsKey(iLevel)) And iLevel > 0 Then
                    ' if not, create a new table clone
                    tbl = m_dtData.Clone
                    ' name it
                    tbl.TableName = iLevel.ToString

                    ' add it to the hash table
                    m_htRelationTables(iLevel) = tbl

                    ' Level 1 hangs off the root table; deeper levels hang off the table one level
                    ' up.
                    If iLevel > 1 Then
                        relTbl = m_htRelationTables(iLevel - 1)

                    Else
                        relTbl = m_dtData
                    End If

                    ' The table must belong to m_dsData before the relation is added, because a
                    ' DataRelation needs both tables in the same DataSet.
                    m_dsData.Tables.Add(tbl)

                    childCol = tbl.Columns("__parent")
                    parentCol = relTbl.Columns("__key")


                    ' createConstraints is False, so no foreign-key constraint ties child __parent
                    ' values to existing parent keys.
                    rel = New DataRelation("relation" & iLevel.ToString, parentCol, childCol, False)
                    m_dsData.Relations.Add(rel)

                    'Reset appearance
                    AsGrid.DisplayLayout.Bands(iLevel).Indentation = 0
                    AsGrid.DisplayLayout.Bands(iLevel).ColHeadersVisible = False

                    AsGrid.DisplayLayout.Bands(iLevel).Columns("__parent").Hidden = True
                    AsGrid.DisplayLayout.Bands(iLevel).Columns("__key").Hidden = True

                    ' Reset columns
                    For x = 0 To AsGrid.DisplayLayout.Bands(iLevel).Columns.Count - 1
                        With AsGrid.DisplayLayout.Bands(iLevel).Columns(x)
                            .Width = AsGrid.DisplayLayout.Bands(0).Columns(x).Width
                            .Hidden = AsGrid.DisplayLayout.Bands(0).Columns(x).Hidden
                            .CellAppearance = AsGrid.DisplayLayout.Bands(0).Columns(x).CellAppearance
                            .CellAppearance.TextHAlign = AsGrid.DisplayLayout.Bands(0).Columns(x).CellAppearance.TextHAlign
                            .Header.VisiblePosition = AsGrid.DisplayLayout.Bands(0).Columns(x).Header.VisiblePosition
                        End With
                    Next
                End If
                nr = tbl.NewRow()

                ' Only child rows get a parent key; root rows leave __parent empty.
                If iParentRow >= 0 And iLevel > 0 Then
                    nr("__parent") = iParentRow
                End If

                ' If the parent table's last row is deleted, or its key is above the parent being
                ' added to, the new row does not extend the existing key order. Keys then need
                ' renumbering. Example: last key 7, adding under parent 3 sets the flag.
                If relTbl.Rows.Count > 0 Then
                    If (relTbl.Rows(relTbl.Rows.Count - 1).RowState = DataRowState.Deleted OrElse CType(relTbl.Rows(relTbl.Rows.Count - 1)("__key"), Integer) > iParentRow) Then
                        mbNeedToResetIndexes = True
                    End If
                End If

                If relTbl.Rows.Count > 0 Then
                    ' An active ascending sort also forces renumbering, since grid order no longer
                    ' follows insertion order.
                    If (relTbl.Rows(relTbl.Rows.Count - 1).RowState = DataRowState.Deleted OrElse SortAcending) Then
                        mbNeedToResetIndexes = True
                    End If
                End If

            End If


        Else
            nr = tbl.NewRow()
        End If
        ' Turned off before the row is added, so a __parent value without a matching parent key
        ' does not throw.
        m_dsData.EnforceConstraints = False

        AddTreeRow(nr, sValue)
        ' miRowId holds the last key handed out. It is -1 after Clear, so the first row added gets
        ' key 0.
        miRowId = miRowId + 1
        nr.Item("__key") = miRowId
        tbl.Rows.Add(nr)

        ' And binds before Or, so with treeNone the last root row is expanded and loses its
        ' indicator whatever the level; with treeShown this happens only for level-0 adds. The row
        ' touched is the last root row, which is the new row only when it was added at the root.
        If iLevel = 0 And TreeLineStyle = ListboxTreeLineStyle.treeShown Or TreeLineStyle = ListboxTreeLineStyle.treeNone Then
            AsGrid.Rows(AsGrid.Rows.Count - 1).Expanded = True
            AsGrid.Rows(AsGrid.Rows.Count - 1).ExpansionIndicator = ShowExpansionIndicator.Never
        ElseIf Me.AutoRespond Then
            AsGrid.Rows(AsGrid.Rows.Count - 1).Expanded = True
        End If

        CheckCellBorders()

        SetFirstRowSpacing()
        ' Commit and renumbering are skipped during bulk updates or after a row move. Keys then
        ' stay as assigned from miRowId.
        If mbItemMoved = False AndAlso BulkUpdate = False Then
            m_dsData.AcceptChanges()
            ResetListIndexes()
        End If
        ' The cached key-to-row lookup is dropped because adding and renumbering can change which
        ' row a key refers to.
        msLastKeyGetRowsByKey = String.Empty
        Me.mrowLastGetRowsByKey = Nothing
        If BulkUpdate Then
            'NOTE:we don't have to collect the list for any child, only for the root of the bulk
            'updates.
            If iLevel > 0 Then
                ' In bulk mode the parent's last child is recorded in mhtRowsInGrid under its key.
                ' This happens only if the parent is already in the map and has a child band.
                If Me.mhtRowsInGrid.ContainsKey(iParentRow) AndAlso Not Me.mhtRowsInGrid(iParentRow).ChildBands Is Nothing AndAlso Me.mhtRowsInGrid(iParentRow).ChildBands.Count > 0 Then
                    Dim rowFirst As UltraGridRow = Me.mhtRowsInGrid(iParentRow).GetChild(ChildRow.Last)
                    If Not rowFirst Is Nothing Then Me.mhtRowsInGrid(CInt(rowFirst.Cells("__key").Value)) = rowFirst
                End If
            Else
                Dim rowEnum As System.Collections.IEnumerable = AsGrid.DisplayLayout.Bands(iLevel).GetRowEnumerator(GridRowType.DataRow)
                Dim row1 As UltraGridRow
                For Each row1 In rowEnum
                    Exit For
                Next
            End If
        End If
        miLastParentAddedTo = iParentRow

        ' Restore Active Row 
        AsGrid.ActiveRow = ultData
        ' Activation is deferred to the timer and is not raised at all during bulk updates.
        If Me.BulkUpdate = False Then
            tmrFireActivate.Enabled = True
        End If
        mbLoading = False
        CheckManualScrolls()
        ' Read back from the row after any renumbering above. The caller therefore gets the row's
        ' current index, which can differ from the miRowId value assigned earlier.
        iKey = CInt(nr("__key"))
        Return (iKey)
    End Function

    'Code to handle multiple refresh on list box for tree because of recursive behavior of ultragrid expansion event
    ' Summary:
    '     Determines if there is no need to reset the Auto Indexes on each Add.
    '
    ' Returns:
    '     True/False.
    Public Property AutoIndexResetTopDown() As Boolean
        Get
            Return (mbAutoIndexResetTopDown)
        End Get
        Set(ByVal Value As Boolean)
            mbAutoIndexResetTopDown = Value
        End Set
    End Property

    ' Summary:
    '     Resets the Auto Indexes of all rows when AutoIndexResetTopDown is set.
    Public Sub ResetListIndexes()
        Dim rowRoot As UltraGridRow
        Dim row As UltraGridRow
        Dim hts As Hashtable
        Dim iLastRow As Integer
        Dim iLastBand As Integer
        Dim nRow As Integer
        Dim iLastParentRow As Integer

        'not sure there is a need here
        If Not mbAutoIndexResetTopDown Then Return
        miListIndexReset = 0
        ' Pending deletions are committed first, so removed rows are no longer in the grid and
        ' take no number.
        m_dsData.AcceptChanges()
        m_dsData.EnforceConstraints = False
        malReIndex = New ArrayList
        ' Every row gets a new key equal to its position in a depth-first walk: root, then its
        ' whole subtree, then the next root. Parents therefore always get lower keys than their
        ' children.
        For Each rowRoot In AsGrid.Rows()
            nRow = miListIndexReset
            miListIndexReset = miListIndexReset + 1
            Me.malReIndex.Add(rowRoot)
            ResetListIndexesOfChildren(rowRoot, nRow)
        Next
        row = Nothing

        hts = New Hashtable
        iLastRow = 0
        iLastBand = 0
        iLastParentRow = 0

        ' hts maps a band index to the key of the current parent for rows in that band. The root
        ' band has no parent, hence -1.
        hts(0) = -1
        For nRow = 0 To Me.malReIndex.Count - 1
            row = CType(malReIndex.Item(nRow), UltraGridRow)
            row.Cells("__key").Value = nRow.ToString
            Me.mhtRowsInGrid(nRow) = row
            ' Rows arrive in depth-first order, so a row one band deeper has the row just before
            ' it as parent. Returning to a shallower band restores that band's parent from hts.
            ' Example: root 0, child 1 (parent 0), grandchild 2 (parent 1), child 3 (parent from
            ' hts(1) = 0).
            If row.Band.Index > iLastBand Then
                iLastParentRow = nRow - 1
                hts(row.Band.Index) = iLastParentRow
            ElseIf row.Band.Index < iLastBand Then
                iLastParentRow = CInt(hts(row.Band.Index))
            End If
            iLastBand = row.Band.Index
            If iLastBand > 0 Then
                row.Cells("__parent").Value = iLastParentRow.ToString
            Else
                row.Cells("__parent").Value = Nothing
            End If
        Next
        ' Keeps AddTreeItem numbering after the last renumbered row. Five rows give keys 0 to 4
        ' and miRowId 4, so the next add gets 5. An empty grid gives -1.
        miRowId = malReIndex.Count - 1
        m_dsData.AcceptChanges()
    End Sub

    Private Sub ResetListIndexesOfChildren(ByVal rowParent As UltraGridRow, ByVal iNewParent As Integer)
        Dim band As UltraGridChildBand
        Dim row As UltraGridRow
        Dim iRowChild As Integer
        Dim iKeyParent As Integer
        Dim iNewIndex As Integer

        If rowParent.ChildBands Is Nothing Then Return
        iKeyParent = CInt(rowParent.Cells("__key").Value)
        For Each band In rowParent.ChildBands
            For iRowChild = 0 To band.Rows.Count - 1
                row = band.Rows.Item(iRowChild)
                iNewIndex = miListIndexReset
                miListIndexReset = miListIndexReset + 1
                Me.malReIndex.Add(row)
                ResetListIndexesOfChildren(row, iNewIndex)
            Next
        Next
        band = Nothing
    End Sub

    ' Summary:
    '     Add Items for tree list.  This will be called immediately after, and in reference
    '     to, an Add Item for tree list.
    '
    ' Parameters:
    '   dr:
    '     A DataRow object reference containing the new row defined for the tree list.
    '
    '   sValue:
    '     String containing the value of the entry. In tree lists, a tab character "\t"
    '     is used to separate the values in each column.  (in order of appearance)
    Public Sub AddTreeRow(ByVal dr As DataRow, ByVal sValue As String)
        Dim saValues() As String
        Dim i As Integer
        Dim iColumn As Integer
        Dim iValue As Integer
        Dim sTemp As String
        Dim iCheck As Integer
        Dim iListPos As Integer
        Dim iRowCol As Integer
        Dim iLastColumn As Integer
        Dim bTest As Boolean

        saValues = Nothing

        iColumn = 0 ' the index in the DataTable to place the sTemp text
        iListPos = 0
        iCheck = 0
        iRowCol = 1 ' the current index in the array of values from
        iLastColumn = Columns - 2

        If sValue Is Nothing Then
            saValues = New String() {String.Empty}
        Else
            saValues = sValue.Split(vbTab)
        End If

        iValue = saValues.Length
        sTemp = saValues(0)


        ' When the value count differs from Columns - 2, the column for the first value is chosen.
        ' That is the checkbox column if one is set. Otherwise it is the first column in 0 to
        ' count-1 that is hidden or has header text, or column 0 when the first value is empty.
        ' With no match it stays 0. Example: 3 values scan columns 0, 1 and 2.
        If iValue <> iLastColumn Then
            iLastColumn = iValue

            If mbCheckBox And miCheckBoxColumn > 0 Then
                iColumn = miCheckBoxColumn
                iRowCol = miCheckBoxColumn + 1
            Else
                For iListPos = iLastColumn - iValue To iLastColumn - 1
                    If ColumnWidth(iListPos) = 0 Then
                        iColumn = iListPos
                        Exit For
                    Else
                        If ColumnText(iListPos).Length > 0 Then
                            iColumn = iListPos
                            Exit For
                        ElseIf sTemp.Length <= 0 Then
                            iColumn = iListPos
                            Exit For
                        End If
                    End If
                Next
            End If
        End If


        ' Boolean.TryParse accepts only "True" or "False" text, so anything else, including "1" or
        ' an empty value, stores False.
        If m_dtData.Columns(iColumn).DataType.Equals(GetType(Boolean)) Then
            bTest = False
            Boolean.TryParse(sTemp, bTest)
            dr(iColumn) = bTest
        Else
            dr(iColumn) = sTemp
        End If


        ' place the rest of the array items into the appropriate columns
        For i = iColumn + 1 To iValue - 1
            ' iRowCol walks the value array separately from the column index i. A skipped column
            ' still advances it, so that value is dropped rather than moved into the next column.
            iRowCol = iRowCol + 1

            ' skip visible inner columns without header text when header text is shown
            If ColumnWidth(i) > 0 AndAlso i < Columns - 1 AndAlso (ColHeaderAppearance = ListBoxHeaderAppearance.headerText And ColumnText(i).Length <= 0) Then
                Continue For
            End If

            ' set the value for the column in the DataRow object
            sTemp = saValues(iRowCol - 1)
            ' make sure if this column is the check column, we don't break the internal data type.
            If mbCheckBox And miCheckBoxColumn = i Then
                ' In the checkbox column any non-empty text means checked.
                dr(i) = sTemp.Length > 0
            Else
                dr(i) = sTemp
            End If
        Next
    End Sub

    ' Summary:
    '     Expand tree control.
    '
    ' Parameters:
    '   iRow:
    '     A long containing the index of an entry when called Expand/Collapse.
    '
    '   bPreserve:
    '     not used
    '
    '   bDepth:
    '     Determines if all subordinate levels will expand/collapse.  If set to False,
    '     only those entries directly under the specified entry will expand/collapse.
    Public Sub Expand(ByVal iRow As Integer, ByVal bPreserve As Boolean, ByVal bDepth As Boolean)

        Dim ultRow As UltraGridRow = GetRowByKey(iRow)
        If Not ultRow Is Nothing Then
            ' bPreserve is not read; bDepth alone chooses between expanding the whole subtree and
            ' one level.
            If bDepth Then
                ultRow.ExpandAll()
            Else
                ultRow.Expanded = True
            End If
        End If
    End Sub

    ' Summary:
    '     Expand all tree levels.
    Public Sub ExpandAll()
        grd.Rows.ExpandAll(True)
    End Sub

    ' Summary:
    '     Collapse tree control.
    '
    ' Parameters:
    '   iRow:
    '     A long containing the index of an entry when called Expand/Collapse.
    '
    '   bPreserve:
    '     If True, only the entry collapses; otherwise all its subordinate levels collapse too.
    Public Sub Collapse(ByVal iRow As Integer, ByVal bPreserve As Boolean)
        Dim ultRow As UltraGridRow = GetRowByKey(iRow)
        If Not ultRow Is Nothing Then
            ' True collapses only this row; False collapses its whole subtree.
            If bPreserve Then
                ultRow.Expanded = False
            Else
                ultRow.CollapseAll()
            End If
        End If

    End Sub

    ' Summary:
    '     Collapse all tree levels.
    Public Sub CollapseAll()
        grd.Rows.CollapseAll(True)
    End Sub


    ' Summary:
    '     Access the list items of this control.
    '
    ' Returns:
    '     MITAREXListBox11.NGEPMListItems.
    Public Property ListItems() As NGEPMListItems
        Get
            Return (m_oListItems)
        End Get
        Set(ByVal Value As NGEPMListItems)
        End Set
    End Property

    ' Summary:
    '     Access the list items of this control.
    '
    ' Returns:
    '     MITAREXListBox11.NGEPMListItems.
    Public Property Items() As NGEPMListItems
        Get
            Return ListItems
        End Get
        Set(ByVal value As MITAREXListBox.NGEPMListItems)
        End Set
    End Property

    ' Summary:
    '     Are currently selected Items in the ListBox.
    '
    ' Parameters:
    '   nRow:
    '     An integer containing the index of an entry to retrieve.
    '
    ' Returns:
    '     String containing the value of the current selection.
    Public ReadOnly Property ListSelection(Optional ByVal nRow As Integer = 0) As Integer
        Get

            'In case MultiBand is false, then use the Index of the Selected Row to
            'get the Row from the List.  In where MultiLevel is True (Ex. Bar Chart Properties Box)
            'you need to use the hidden __key value stored in each row to get the Key or Index in the list.
            'Also had to check for number of selected rows (It throws an Index out of range exception if 0
            'rows selected and asks for something (Like grd.Selected.Rows(0).Cells("__key").Value).
            'Just need to return -1 so the variable is initialized to -1, and the
            'row count is checked to be greater than the requested row.
            Dim iRow As Integer = -1
            ' nRow at or beyond the selection count returns -1 instead of throwing.
            If nRow < AsGrid.Selected.Rows.Count Then
                ' Tree lists return the row's __key; flat lists return its position.
                If MultiBand Then
                    iRow = CInt(AsGrid.Selected.Rows(nRow).Cells("__key").Value)
                Else
                    iRow = AsGrid.Selected.Rows(nRow).Index
                End If
            End If

            Return iRow
        End Get
    End Property

    Public Sub Clear()
        Dim dt As DataTable

        Try

            If MultiBand Then
                'MultiLevel is true when this Listbox is used on a Tree List Control
                For Each dt In m_dsData.Tables
                    dt.Rows.Clear()
                Next
                dt = Nothing
                ' The key-to-row map is replaced, so no entry can point at a removed row.
                mhtRowsInGrid = Nothing
                mhtRowsInGrid = New Dictionary(Of Integer, UltraGridRow)
            Else
                'This is called when used in other "Non Tree" Controls
            End If

            m_dtData.Rows.Clear()

            ' no longer checked
            ' if no columns exist (can happen when the checkbox data is in the grid band but the
            'actual data value column is not, for example, the load times data in EPM Collection View....
            If AsGrid.DisplayLayout.Bands(0).Columns.Count > miCheckBoxColumn Then
                AsGrid.DisplayLayout.Bands(0).Columns(miCheckBoxColumn).CellAppearance.Image = mpUnChecked
                AsGrid.DisplayLayout.Bands(0).Columns(miCheckBoxColumn).CellAppearance.ImageHAlign = HAlign.Left
            End If
            ' Resets numbering so the next added row gets key 0.
            miRowId = -1
            miListIndex = -1
            ColumnChecked = False
            mvScroll.Value = 0
            miRowHeight = MIN_ROW_HEIGHT

        Catch e As Exception
            'NOTE: something clearly should be checked here, but since nothing
            'previously was, just make sure that we don't crash when clearing
        End Try
    End Sub

    ' Summary:
    '     Searches for a row in the list.
    '
    ' Parameters:
    '   lIndex:
    '     Requires a value greater than 0
    '
    '   sSearchString:
    '     A string to search for.
    '
    '   vExact:
    '     Optional). If passed 1 (True), searching will look for an entry with the entry
    '     value Text equaling the SearchString value. If passed 0 (False), or nothing
    '     is passed, searching will look for an entry with the value Text that contains
    '     the SearchString value.
    '
    ' Returns:
    '     Integer containing the index where a match is found or -1 if no match is found.
    Public Function SearchListRow(ByVal lIndex As Integer, ByVal sSearchString As String, Optional ByVal vExact As Object = Nothing) As Integer
        Dim bExact As Boolean = False
        Dim sSrchLower As String = String.Empty
        Dim i As Integer
        Dim dVal As Double
        Dim minNumValue As Double = Double.MaxValue
        Dim iNumIndex As Integer = -1
        Dim sCellText As String
        Dim j As Integer

        'Do not change ByVal sSearchString As String to Optional ByVal sSearchString as String = Nothing
        '  This causes a compile error when running on server.  EPM Server does not know how to
        '  use the = Nothing Syntax as a default value for sSearchString
        If Not sSearchString = Nothing Then

            If String.IsNullOrEmpty(sSearchString) Then
                sSrchLower = Nothing
                Return -1
            Else
                ' store the string to search for in lowercase, since we won't be changing it
                sSrchLower = sSearchString.ToLower
            End If

        End If

        Dim iFound As Integer = -1

        ' set bExact to true if passed as true
        If Not IsNothing(vExact) Then
            ' A Boolean or a numeric value is honoured; an Integer 1 counts as True.
            bExact = If(TypeOf vExact Is Boolean OrElse IsNumeric(vExact), CBool(vExact), False)
        End If

        ' check for any entries
        If ListCount <> 0 Then
            If lIndex < 0 Then lIndex = 0

            For i = lIndex To ListCount - 1
                ' loop thru columns
                For j = 1 To Columns - 1
                    sCellText = AsGrid.Rows(i).Cells(j).Text.ToLower
                    If bExact Then
                        ' exact match wanted
                        If sCellText.Equals(sSrchLower) Then
                            Return i
                        End If
                    ElseIf Not String.IsNullOrEmpty(sSrchLower) AndAlso _
                    (sCellText.IndexOf(sSrchLower) >= 0) Then

                        If sCellText = sSrchLower Then
                            Return i
                        ElseIf (IsNumeric(sCellText)) Then
                            ' check if next higher number
                            dVal = CDbl(sCellText)
                            If dVal < minNumValue Then
                                minNumValue = dVal
                                iNumIndex = i
                                iFound = iNumIndex
                            End If
                        Else
                            If iNumIndex > -1 Then
                                Return iNumIndex
                            Else
                                Return i
                            End If
                        End If
                    End If
                Next
            Next
        Else
            Return -1
        End If

        ' Holds the row with the smallest numeric match, or -1. This is a root-row position, not a
        ' __key.
        Return iFound
    End Function

    ' Summary:
    '     Searches for an entry in the list.
    '
    ' Parameters:
    '   lIndex:
    '     If specified, this parameter is Long defining what index in the list will be
    '     selected if a match is found. For a multicolumn list (Columns > 0), this refers
    '     to the column to look in. This parameter cannot be used for sorted lists.
    '
    '   iColNum:
    '     Integer defining the column to search in. This value is zero-based; to search
    '     the first column in the list, specify 0; to search the second column, specify
    '     1; etc.  Use the columns property to specify the number of columns in the listbox.
    '
    '   sSearchString:
    '     A string to search for.
    '
    '   vExact:
    '     Optional). If passed 1 (True), searching will look for an entry with the entry
    '     value Text equaling the SearchString value. If passed 0 (False), or nothing
    '     is passed, searching will look for an entry with the value Text that begins
    '     with the SearchString value.
    '
    ' Returns:
    '     Integer containing the index where a match is found or -1 if no match is found.
    Public Function SearchList(ByVal lIndex As Integer, ByVal iColNum As Integer, ByVal sSearchString As String, Optional ByVal vExact As Object = Nothing) As Integer
        Dim bExact As Boolean = False
        Dim sSrchLower As String = String.Empty
        Dim i As Integer
        Dim dValue As Double

        Dim minNumValue As Double = Double.MaxValue
        Dim iNumIndex As Integer = -1
        Dim sCellText As String

        'Do not change ByVal sSearchString As String to Optional ByVal sSearchString as String = Nothing
        '  This causes a compile error when running on server.  EPM Server does not know how to
        '  use the = Nothing Syntax as a default value for sSearchString
        If Not sSearchString = Nothing Then

            If String.IsNullOrEmpty(sSearchString) Then
                sSrchLower = Nothing
                Return -1
            Else
                ' store the string to search for in lowercase, since we won't be changing it
                sSrchLower = sSearchString.ToLower
            End If

        End If

        ' Default result. It is replaced by the smallest numeric prefix match when no text match
        ' ends the loop early.
        SearchList = -1

        ' set bExact to true if passed as true
        If Not IsNothing(vExact) Then
            bExact = If(TypeOf vExact Is Boolean OrElse IsNumeric(vExact), CBool(vExact), False)
        End If

        If MultiBand = True Then
            ' (use this code for multiband)
            If lIndex < 0 Then lIndex = 0
            ' The shared field is reset before the walk. SearchListTree stops as soon as it is
            ' set, so the first match in depth-first order wins, with no numeric preference.
            miSearchListTreeFound = -1
            Dim rowRoot As UltraGridRow
            For Each rowRoot In AsGrid.Rows
                i = SearchListTree(rowRoot, lIndex, iColNum, sSrchLower, bExact)
                If i > -1 Then
                    Return i
                End If
            Next
            ' In tree mode the result is the matching row's __key, not its position.
            Return Me.miSearchListTreeFound


        Else
            ' check for any entries
            If ListCount <> 0 Then
                If lIndex < 0 Then lIndex = 0

                minNumValue = Double.MaxValue
                iNumIndex = -1
                For i = lIndex To ListCount - 1
                    Dim sCell As String = AsGrid.Rows(i).Cells(iColNum).Text.ToLower
                    If bExact Then
                        ' exact match wanted
                        If sCell.Equals(sSrchLower) Then
                            'Return the index of the matching item
                            Return i
                        End If

                    Else
                        ' find nearest
                        If Not String.IsNullOrEmpty(sSrchLower) AndAlso _
                        (sCell.IndexOf(sSrchLower) = 0) Then
                            'if sSrchLower is an empty string, and this is a listbox, then sCellText.IndexOf returns 0, meaning that we will
                            'err and choose this row before viewing the true row.
                            ' it finds the value that begins with the string specified
                            ' it searches numerically and takes numbers less or equal and numbers greater or equal
                            sCellText = sCell

                            ' text match, return immediately
                            If sCellText = sSrchLower Then
                                Return i
                            ElseIf (IsNumeric(sCellText)) Then
                                ' check if next higher number
                                dValue = CDbl(sCellText)
                                If dValue < minNumValue Then
                                    minNumValue = dValue
                                    iNumIndex = i
                                    SearchList = iNumIndex
                                End If
                            Else
                                ' return the greater than index, if there is one
                                If iNumIndex > -1 Then
                                    Return iNumIndex
                                Else
                                    Return i
                                End If

                            End If
                        End If
                    End If
                Next

            Else
                Return -1

            End If
        End If
    End Function

    Private Function SearchListTree(ByVal rowIn As UltraGridRow, ByVal lIndex As Integer, ByVal iColNum As Integer, ByVal sSearchLower As String, ByVal bExact As Boolean) As Integer
        Dim rowSub As UltraGridRow
        ' The field is shared across the whole walk, so once any row matches, every remaining call
        ' returns at once.
        If miSearchListTreeFound > (-1) Then Return miSearchListTreeFound
        If bExact Then
            ' exact match wanted
            If rowIn.Cells(iColNum).Text.ToLower.Equals(sSearchLower) Then
                ' We found the matching row so get its index
                'Return the index of the matching item
                miSearchListTreeFound = CInt(rowIn.Cells("__key").Value)
                Return miSearchListTreeFound
            End If
        Else
            ' find nearest
            If Not String.IsNullOrEmpty(sSearchLower) AndAlso (rowIn.Cells(iColNum).Text.ToLower.IndexOf(sSearchLower) = 0) Then
                ' it finds the value that begins with the string specified

                ' We found the matching row so get its index
                'Return the index of the matching item
                miSearchListTreeFound = CInt(rowIn.Cells("__key").Value)
                Return miSearchListTreeFound
            End If
        End If
        If Not rowIn.ChildBands Is Nothing AndAlso rowIn.ChildBands.Count > 0 Then
            ' Only the first child band is searched.
            For Each rowSub In rowIn.ChildBands(0).Rows
                miSearchListTreeFound = SearchListTree(rowSub, lIndex, iColNum, sSearchLower, bExact)
                If miSearchListTreeFound > (-1) Then Return miSearchListTreeFound
            Next
        End If
        Return miSearchListTreeFound
    End Function

    ' Summary:
    '     Specifies the width in pixels of the horizontal scrolling area of the list box.
    '
    ' Returns:
    '     The actual width of the grid in pixels.
    Public Property HorizontalExtent() As Single
        Get
            Return (AsGrid.Width)
        End Get
        Set(ByVal Value As Single)
            mbLoading = True
            AsGrid.Width = Value
            mbLoading = False
        End Set
    End Property

    Public Sub RecalcHorizontalExtent()

    End Sub

    Sub SetHeader()
        Dim iCol As Integer
        With AsGrid
            For iCol = 0 To .DisplayLayout.Bands(0).Columns.Count - 1
                .DisplayLayout.Bands(0).Columns(iCol).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            Next
        End With
    End Sub

    ' Summary:
    '     Sorting of the ListBox Tree type data is done automatically by sorting on the
    '     Treekey.  Other rows are always sorted after the treekey is sorted.  SortDependent
    '     is used to sort the other rows within a parent, when the data has detail.
    '
    ' Parameters:
    '   iIndex:
    '     Not used.
    '
    '   iColumn:
    '     The column to sort on.
    '
    '   iSort:
    '     The sort order.
    '
    '   bMultiColumnSort:
    '     Specifies whether multiple column sorting is enabled.
    Public Sub SortDependents(ByVal iIndex As Integer, ByVal iColumn As Integer, ByVal iSort As ListBoxSort, Optional ByVal bMultiColumnSort As Boolean = False, Optional ByVal callingFormName As String = "")
        Dim band As UltraGridBand
        Dim sortedColumn As UltraGridColumn
        Dim bSortEvent As Boolean = False

        'Reset to the ascending sort = false
        SortAcending = False
        grd.Selected.Rows.Clear()
        'ensure getrows by key will be empty.
        msLastKeyGetRowsByKey = String.Empty

        If bMultiColumnSort Then
            grd.DisplayLayout.Override.HeaderClickAction = HeaderClickAction.SortMulti
        End If

        mbDoSort = True
        Dim bReverse As Boolean
        Select Case iSort
            Case ListBoxSort.sortAscending
                bReverse = False
                SortAcending = True

            Case ListBoxSort.sortDescending
                bReverse = True

            Case ListBoxSort.sortEvent
                bSortEvent = True
                bReverse = False

            ' Item-data sort modes are rejected here.
            Case Else 'ListBoxSort.sortAscItemData, ListBoxSort.sortAscItemDataFloat, ListBoxSort.sortDscItemDataFloat
                'The control does not seem to call the SortCompare even, when using these options
                Throw New System.NotImplementedException("SortDependents does not support " & System.Enum.GetName(GetType(ListBoxSort), iSort))
        End Select

        ' Ledger views and "Document Type" sorts act on the root band; all others act on the
        ' deepest band.
        If Me.IsLedgerLook Or Me.ColumnText(iColumn).Equals("Document Type") Then
            band = AsGrid.DisplayLayout.Bands(0)
        Else
            band = AsGrid.DisplayLayout.Bands(AsGrid.DisplayLayout.Bands.Count - 1)
        End If

        sortedColumn = Nothing

        ' if multi-sort is not specified, clear the SortedColumns collection
        If Not bMultiColumnSort Then band.SortedColumns.Clear()

        If bSortEvent Then
            band.Columns(iColumn).SortComparer = New srtComparer(Me)
        Else
            band.Columns(iColumn).SortComparer = Nothing
        End If

        mbDoSort = True
        ' The ledger column is added first, so it is the primary sort key and iColumn only orders
        ' rows within it.
        If Me.IsLedgerLook Then
            If bReverse Then
                band.SortedColumns.Add(band.Columns.Item(LEDGER_DESC_COL), bReverse)
            Else
                band.SortedColumns.Add(band.Columns.Item(LEDGER_ASC_COL), bReverse)
            End If
        End If
        ' These forms replace any comparer set above, including the sort-event comparer.
        Select Case callingFormName
            Case Is = "Patient Lookup", Is = "People Lookup", Is = "Appointment Lookup"
                'Date fields were not sorting properly when string type values were added in them
                band.Columns(iColumn).SortComparer = New UltraGridComparer()
            Case Is = "Worklog Manager"
                band.Columns(iColumn).SortComparer = New UltraGridComparer()

        End Select
        mbDoSort = True
        ' Adding the column to SortedColumns is what applies the sort.
        band.SortedColumns.Add(band.Columns.Item(iColumn), bReverse)
    End Sub

    Public Sub DoSortCompare(ByVal StringVal1 As String, ByVal StringVal2 As String, ByVal ItemData1 As Integer, ByVal ItemData2 As Integer, ByRef retval As Short)
        ' retval is ByRef so handlers can return the comparison result.
        RaiseEvent SortCompare(StringVal1, StringVal2, ItemData1, ItemData2, retval)
    End Sub

    Public Property Expanded(ByVal iRow As Integer) As Boolean
        Get
            'find out if the row has sub rows, if not return false to show no expander...
            Dim row As UltraGridRow = GetRow(iRow, Nothing)
            ' A row without child rows reports False even if its Expanded flag is set, so no
            ' expander is shown.
            If Not row Is Nothing AndAlso Not row.ChildBands Is Nothing AndAlso _
                    row.ChildBands.Count > 0 AndAlso row.ChildBands(0).Rows.Count > 0 Then
                Return (row.Expanded)
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim row As UltraGridRow = GetRow(iRow, Nothing)
            ' A key that GetRow does not find is ignored.
            If Not row Is Nothing Then row.Expanded = value
        End Set
    End Property

#Region " Data Members "

#Region " Private "
#End Region

#End Region

End Class
