' Wraps an Infragistics UltraGrid held in grd so it can be driven through a list-box style API
' that works in row numbers, column numbers, selection, a list index and per-row item data. Every
' row lookup goes through GetRowByKey. In single-band mode the key is a position in grd.Rows. In
' multi-band mode the key is the value of a row's "__key" cell, and matches are cached in
' mhtRowsInGrid. Per-row data lives in an ItemDataHolder kept on the row's Tag and created on
' first use. BulkUpdate must be switched on and then off again as a pair: on suspends grid events
' or drawing, and off resumes them, restores the active row and reloads row heights.
#Region "Imports"
Imports Infragistics.Win.UltraWinGrid
Imports System.Windows.Forms
Imports System.Drawing.Color
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Infragistics.Win
Imports Infragistics.Shared
Imports GalraNo.Epm.Components.UI
Imports System.ComponentModel
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Misc
#End Region

Partial Public Class MITAREXListBox
    Inherits MITAREXReleaserControl
    Implements ISupportInitialize
    Implements IListBoxEvents


#Region "Parent Class Variables"

#End Region

#Region "Parent's small property implementations.  They are all private and defined to simulate the parent's features"

    ''' <summary>
    ''' Getter returns an NGEPMListBoxCell wrapped around the grid cell at (iRow, iCol), or Nothing
    ''' when the row is out of range or not found. Setter writes the raw value straight into the
    ''' cell and silently ignores out-of-range rows.
    ''' </summary>
    Property List(ByVal iRow As Integer, ByVal iCol As Integer) As Object
        Get
            Dim oRet As Object = Nothing

            ' With ListCount 5, rows 0 to 4 pass and 5 returns Nothing. In multi-band mode
            ' ListCount comes from the highest "__key", so the bound is the key range rather than
            ' the number of top-level rows.
            If iRow < 0 OrElse Me.ListCount <= iRow Then
                Return Nothing
            End If

            ' The row number is passed as a string key, which GetRowByKey reads as a position
            ' (single band) or as a "__key" value (multi band).
            Dim oRow As UltraGridRow = GetRowByKey(CStr(iRow))

            If Not oRow Is Nothing Then
                oRet = New NGEPMListBoxCell(oRow.Cells(iCol))
            End If

            Return oRet
        End Get
        Set(ByVal Value As Object)
            If iRow > -1 AndAlso iRow < ListCount Then
                Dim oRow As Infragistics.Win.UltraWinGrid.UltraGridRow
                oRow = GetRowByKey(iRow)
                If Not oRow Is Nothing Then
                    oRow.Cells(iCol).Value = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the underline of hot-tracked rows and cells changes, and both appearances are always
    ''' set together so they stay consistent.
    ''' </summary>
    Property HotTracking() As Boolean
        Get
            Return mbHotTracking
        End Get
        Set(ByVal value As Boolean)
            mbHotTracking = value
            If value Then
                AsGrid.DisplayLayout.Override.HotTrackRowAppearance.FontData.Underline = DefaultableBoolean.True
                AsGrid.DisplayLayout.Override.HotTrackCellAppearance.FontData.Underline = DefaultableBoolean.True
            Else
                AsGrid.DisplayLayout.Override.HotTrackRowAppearance.FontData.Underline = DefaultableBoolean.False
                AsGrid.DisplayLayout.Override.HotTrackCellAppearance.FontData.Underline = DefaultableBoolean.False
            End If
        End Set

    End Property

    Property CharMode() As CharModes
        Get
            Return mcmCharMode
        End Get
        Set(ByVal value As CharModes)
            mcmCharMode = value
        End Set
    End Property

    ''' <summary>
    ''' Reports the focus of the first child control, not of this control itself, and returns False
    ''' when there are no child controls.
    ''' </summary>
    ReadOnly Property Focused() As Boolean
        Get
            If Controls.Count <= 0 Then
                Return False
            End If
            Return Controls(0).Focused
        End Get
    End Property

    Public Property IgnoreSearchEvents() As Boolean
        Get
            Return mbIgnoreSearchEvents
        End Get
        Set(ByVal value As Boolean)
            mbIgnoreSearchEvents = value
        End Set
    End Property

    ''' <summary>
    ''' Counts selected rows. When nothing is selected but an active row exists, it reports 1,
    ''' matching the Selected getter, which treats the active row as selected.
    ''' </summary>
    Public ReadOnly Property SelectCount() As Integer
        Get
            Dim iReturn As Integer
            iReturn = AsGrid.Selected.Rows.Count
            If iReturn <= 0 And Not grd.ActiveRow Is Nothing Then iReturn = 1
            Return iReturn
        End Get
    End Property

    '*******************************************************************************
    'Procedure: CONTROL ListCount
    'Purpose:   Returns Total Number of Available Rows
    '*******************************************************************************
    Public ReadOnly Property ListCount() As Integer
        Get
            ' In multi-band mode the count is miRowId + 1, where SetNextRowId sets miRowId to the
            ' highest "__key" across all bands. For example, keys 0 to 7 give 8, and child-band
            ' rows are included. In single-band mode only top-level rows are counted.
            Dim iReturn As Integer = 0
            If Me.MultiBand Then
                If AsGrid.Rows Is Nothing OrElse AsGrid.Rows.Count = 0 Then
                    iReturn = 0
                Else
                    iReturn = miRowId + 1
                End If
            ElseIf Not AsGrid.Rows Is Nothing Then
                iReturn = AsGrid.Rows.Count
            Else
                iReturn = 0
            End If
            Return iReturn
        End Get
    End Property

    '*******************************************************************************
    'Procedure: CONTROL Selected
    'Purpose:   Returns/Sets the selection state of a row
    '*******************************************************************************
    Public Property Selected(ByVal iRow As Integer) As Boolean
        Get

            ' A row counts as selected when it is selected, or, outside checkbox mode, when it is
            ' the active row.
            Dim oRow As Infragistics.Win.UltraWinGrid.UltraGridRow = GetRow(iRow, Nothing)

            If Not oRow Is Nothing Then
                Return CBool(oRow.Selected Or (Not mbCheckBox AndAlso oRow.Activated))
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' Outside multi-select mode, other selections are cleared first. The row is then
            ' always activated and miListIndex updated, even when Value is False.
            Dim oRow As Infragistics.Win.UltraWinGrid.UltraGridRow = GetRow(iRow, Nothing)
            If Not oRow Is Nothing Then
                If Not mbMultiSelect Then ClearSelected()
                Me.grd.ActiveRow = oRow
                oRow.Selected = Value
                miListIndex = iRow
                If Not mvScroll Is Nothing Then
                    If Not AsGrid.Rows Is Nothing Then
                        If Me.Visible AndAlso Me.UseManualScrolls AndAlso Not MultiSelect Then
                            ' The scrollbar tracks the index proportionally. With Maximum 100,
                            ' index 5 of 20 rows gives 100 * 0.25 = 25, and the Double result is
                            ' converted on assignment.
                            mvScroll.Value = mvScroll.Maximum * (miListIndex / AsGrid.Rows.Count)
                        End If
                    End If
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Cells and rows are cleared together so that no stray cell selection survives a row selection
    ''' change.
    ''' </summary>
    Private Sub ClearSelected()
        AsGrid.Selected.Cells.Clear()
        AsGrid.Selected.Rows.Clear()
    End Sub

#End Region

    ''' <summary>
    ''' Returns the same grd object, typed as UltraGrid.
    ''' </summary>
    Private ReadOnly Property AsGrid() As Infragistics.Win.UltraWinGrid.UltraGrid
        Get
            Return grd
        End Get
    End Property

    ''' <summary>
    ''' The grid as a plain control: points taken through it are in the grid's own coordinates.
    ''' </summary>
    Private ReadOnly Property AsControl() As System.Windows.Forms.Control
        Get
            Return grd
        End Get
    End Property
    '*******************************************************************************
    'Procedure: CONTROL ListIndex
    'Purpose:   Returns/Sets mListIndex
    '*******************************************************************************
    Property ListIndex() As Integer
        Get
            ' Returns the cached index, which tracks only what was set through ListIndex or
            ' Selected, not later user navigation.
            Return miListIndex
        End Get
        Set(ByVal Value As Integer)
            ' Activation runs only when the value changes, so setting the current index again does
            ' nothing except the -1 branch below.
            If Value <> miListIndex Then
                miListIndex = Value
                If Value >= 0 AndAlso Value < ListCount Then

                    ' Grid events are re-enabled here when no column is sorted, which overrides
                    ' the event suppression done by BulkUpdate.
                    If AsGrid.DisplayLayout.Bands(0).SortedColumns.Count <= 0 Then
                        AsGrid.EventManager.AllEventsEnabled = True
                    End If

                    Dim oRow As Infragistics.Win.UltraWinGrid.UltraGridRow
                    oRow = GetRowByKey(Value)
                    If Not oRow Is Nothing Then
                        ' Selection is cleared before activating, so afterwards only the active
                        ' row remains, and the Selected getter reports it as selected.
                        ClearSelected()
                        oRow.Activate()
                    End If
                End If
            End If
            ' -1 always clears both the row selection and the active row, even when miListIndex
            ' was already -1.
            If Value = -1 Then
                AsGrid.Selected.Rows.Clear()
                AsGrid.ActiveRow = Nothing
            End If
        End Set
    End Property

    Public WriteOnly Property ProductID() As String
        Set(ByVal Value As String)
            msProductID = Value
        End Set
    End Property

    ''' <summary>
    ''' Getter subtracts 2 each for multi-band and ledger look. For example, a table of 7 columns
    ''' with both modes on reports 3.
    ''' </summary>
    Public Property Columns() As Integer
        Get
            Columns = m_dtData.Columns.Count
            If Me.MultiBand Then Columns -= 2
            If Me.IsLedgerLook Then Columns -= 2
        End Get
        Set(ByVal Value As Integer)
            ' Setting the count shrinks or grows every table in m_dsData. mbIgnoreEvent stays True
            ' throughout and is reset in Finally, even if a step throws.
            Dim iCurCount As Integer = m_dtData.Columns.Count

            mbIgnoreEvent = True
            Try
                If Me.MultiBand Then iCurCount -= 2
                If Me.IsLedgerLook Then iCurCount -= 2

                ' For example, 5 visible columns set to 3 removes the last 2 columns of each
                ' table, skipping any that CanRemove refuses. Sorting is cleared first and
                ' mbDoSort is set.
                If iCurCount > Value Then
                    AsGrid.DisplayLayout.Bands(0).SortedColumns.Clear()
                    mbDoSort = True
                    Dim data As System.Data.DataTable
                    For Each data In m_dsData.Tables
                        For iLoop As Integer = 0 To iCurCount - Value - 1
                            If data.Columns.CanRemove(data.Columns(data.Columns.Count - 1)) Then
                                data.Columns.RemoveAt(data.Columns.Count - 1)
                            End If
                        Next
                    Next
                    data = Nothing
                End If

                ' ReDim without Preserve discards earlier counter values. A Value of 0 yields an
                ' empty array.
                ReDim maiColumnCounter(Value - 1)
                ' Runs only when growing. For example, 3 set to 5 adds a String column for indexes
                ' 3 and 4 to each table.
                For iLoop As Integer = iCurCount To Value - 1
                    Dim data As System.Data.DataTable
                    For Each data In m_dsData.Tables
                        Dim col As New DataColumn()
                        col.DataType = GetType(String)
                        data.Columns.Add(col)
                    Next
                    data = Nothing
                Next
                ' New columns get a centred header with empty text.
                For iColumn As Integer = iCurCount To Value - 1
                    ColumnTextStyle(iColumn) = HeaderStyles.Center
                    ColumnText(iColumn) = ""
                Next


                ' In plus/minus expandable mode, column 0 becomes the auto-preview field when none
                ' is set, and it is first given the key "column0" if it has no key.
                If Me.PlusMinusPictureExpandable AndAlso String.IsNullOrEmpty(AsGrid.DisplayLayout.Bands(0).AutoPreviewField) Then
                    If String.IsNullOrEmpty(AsGrid.DisplayLayout.Bands(0).Columns(0).Key) Then
                        AsGrid.DisplayLayout.Bands(0).Columns(0).Key = "column0"
                    End If
                    AsGrid.DisplayLayout.Bands(0).AutoPreviewField = AsGrid.DisplayLayout.Bands(0).Columns(0).Key
                End If

            Finally
                mbIgnoreEvent = False
            End Try
        End Set
    End Property


#Region "Parent's Method Implementations.  These are usually private or handled in the subform."

    ''' <summary>
    ''' Getter returns the band index of the row, which is its nesting level, or -1 when the row is
    ''' not found. sKey is not used.
    ''' </summary>
    Public Overloads Property ItemLevel(ByVal iRow As Integer, Optional ByVal sKey As String = Nothing) As Integer
        Get
            Dim iLevel As Integer = -1
            Dim oRow As Infragistics.Win.UltraWinGrid.UltraGridRow = GetRowByKey(iRow)
            If Not oRow Is Nothing Then iLevel = oRow.Band.Index
            Return iLevel
        End Get
        Set(ByVal Value As Integer)

            If Not MultiBand Then Exit Property

        End Set
    End Property

    ''' <summary>
    ''' The holder is created on the row's Tag at first access, so later reads and writes share the
    ''' same object. For a missing row a detached holder is returned, so writes to it are lost and
    ''' reads give its defaults.
    ''' </summary>
    Private Function GetRowItemData(ByVal iRow As Integer, Optional ByVal sKey As String = Nothing) As ItemDataHolder
        Dim iClassData As ItemDataHolder
        Dim oRow As UltraGridRow = GetRow(iRow, sKey)
        If Not oRow Is Nothing Then
            If oRow.Tag Is Nothing Then
                oRow.Tag = New ItemDataHolder()
            End If
            ' The cast throws if the Tag already holds something other than an ItemDataHolder.
            iClassData = CType(oRow.Tag, ItemDataHolder)
        Else
            iClassData = New ItemDataHolder()
        End If
        Return iClassData

    End Function

    ''' <summary>
    ''' Records the requested key, and in single-band mode also the returned row, as the last lookup
    ''' before searching. BulkUpdate clears msLastKeyGetRowsByKey when it ends.
    ''' </summary>
    Private Function GetRowByKey(ByVal skey As String) As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim oBand As UltraGridBand
        Dim oRow, oRowToReturn As UltraGridRow
        Dim oRowEnum As IEnumerable
        Dim eRowType As Infragistics.Win.UltraWinGrid.GridRowType = GridRowType.DataRow
        oRowToReturn = Nothing
        msLastKeyGetRowsByKey = skey
        If Not MultiBand Then
            ' Single-band mode indexes grd.Rows directly by the numeric key and returns without
            ' searching.
            mrowLastGetRowsByKey = grd.Rows(CInt(skey))
            Return mrowLastGetRowsByKey
        ElseIf MultiBand AndAlso _
                mhtRowsInGrid.ContainsKey(skey) AndAlso _
                mhtRowsInGrid(skey).Index > -1 AndAlso
                mhtRowsInGrid(skey).Cells("__key").Value = CInt(skey) Then
            Return mhtRowsInGrid(skey)
        End If

        ' Falls back to scanning data rows of every band in order, returning the first row whose
        ' key matches and caching it.
        For Each oBand In grd.DisplayLayout.Bands
            oRowEnum = oBand.GetRowEnumerator(eRowType)
            For Each oRow In oRowEnum
                If MultiBand Then
                    If CStr(oRow.Cells("__key").Value) = skey Then
                        mrowLastGetRowsByKey = oRow
                        mhtRowsInGrid(oRow.Cells("__key").Value) = oRow
                        oRowToReturn = oRow
                        GoTo ExitFunction
                    End If
                Else
                    If CStr(oRow.Index) = skey Then
                        mrowLastGetRowsByKey = oRow
                        oRowToReturn = oRow
                        GoTo ExitFunction
                    End If
                End If
            Next
        Next

        ' On a miss the last-row record is cleared and Nothing is returned.
        mrowLastGetRowsByKey = Nothing
        oRow = Nothing

ExitFunction:

        Return oRowToReturn
    End Function

    ''' <summary>
    ''' Multi-band only. Scans data rows of all bands and sets miRowId to the highest "__key" found.
    ''' For example, keys 0, 3 and 2 give 3, so ListCount reports 4. With no rows miRowId becomes 0.
    ''' </summary>
    Private Sub SetNextRowId()
        If MultiBand Then
            Dim oBand As UltraGridBand
            Dim oRow As UltraGridRow
            Dim oRowEnum As IEnumerable
            Dim eRowType As Infragistics.Win.UltraWinGrid.GridRowType = GridRowType.DataRow
            Dim i As Integer = 0
            Dim iId As Integer
            For Each oBand In grd.DisplayLayout.Bands

                oRowEnum = oBand.GetRowEnumerator(eRowType)
                For Each oRow In oRowEnum
                    ' A row whose key cell cannot be read as an Integer leaves iId at its previous
                    ' value, so that row cannot lower or raise the maximum.
                    On Error Resume Next
                    iId = oRow.Cells("__key").Value
                    If iId >= i Then i = iId
                Next
                oRow = Nothing
            Next
            oBand = Nothing
            miRowId = i
        End If
    End Sub

    ''' <summary>
    ''' Reads and writes go through GetRowItemData, so a write to a row that does not exist is
    ''' dropped.
    ''' </summary>
    Public Property ItemDataString(ByVal iRow As Integer, Optional ByVal sKey As String = Nothing) As String
        Get
            Return GetRowItemData(iRow, sKey).ItemDataString
        End Get
        Set(ByVal Value As String)
            GetRowItemData(iRow, sKey).ItemDataString = Value
        End Set
    End Property

    '*******************************************************************************
    'Procedure: CONTROL ItemDataTag
    'Purpose:   Returns/Sets ItemDataTag
    '*******************************************************************************
    Public Overloads Property ItemDataTag(ByVal iRow As Integer, Optional ByVal sKey As Object = Nothing) As Object
        Get
            Return GetRowItemData(iRow, sKey).ItemDataTag
        End Get
        Set(ByVal Value As Object)
            GetRowItemData(iRow, sKey).ItemDataTag = Value
        End Set
    End Property

    '*******************************************************************************
    'Procedure: CONTROL ItemData
    'Purpose:   Returns/Sets iData
    '*******************************************************************************
    Public Overloads Property ItemData(ByVal iRow As Integer) As Object
        Get
            Dim iData,
            iReturn As Object
            iData = GetRowItemData(iRow, Nothing).ItemData

            iReturn = iData
            Return iReturn
        End Get
        Set(ByVal Value As Object)
            GetRowItemData(iRow, Nothing).ItemData = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Chooses how BulkUpdate suspends and resumes the grid. Changing it while bulk update is on
    ''' makes the resume path differ from the suspend path.
    ''' </summary>
    Public Property UseBeginEndUpdate() As Boolean
        Get
            UseBeginEndUpdate = mbUseBeginEndUpdate
        End Get
        Set(ByVal value As Boolean)
            mbUseBeginEndUpdate = value
        End Set
    End Property


    '*******************************************************************************
    'Procedure: CONTROL BulkUpdate
    'Purpose:   Sets/Returns mBulUpdate. Disables events or adds columns
    '*******************************************************************************
    Public Property BulkUpdate() As Boolean
        Get
            BulkUpdate = mbBulkUpdate
        End Get
        Set(ByVal Value As Boolean)
            If Value = mbBulkUpdate Then Exit Property

            mbBulkUpdate = Value
            If Value Then 'turning ON bulk update mode
                ' Either row synchronization and drawing are suspended, or all grid events are
                ' disabled and the row height is reset to MIN_ROW_HEIGHT for the reload done when
                ' bulk update ends.
                If mbUseBeginEndUpdate Then
                    grd.SuspendRowSynchronization()
                    grd.BeginUpdate()
                Else
                    grd.EventManager.AllEventsEnabled = False
                    miRowHeight = MIN_ROW_HEIGHT
                End If
                Me.SuspendLayout()
            Else  'turning OFF bulk update mode
                ' The active row is captured before events resume and is restored after layout
                ' resumes.
                Dim oRowToResetActive As UltraGridRow = AsGrid.ActiveRow
                If Not AsGrid.ActiveRow Is Nothing Then

                    'Not good idea to try to preserve selectedRows 
                End If
                If Not mbUseBeginEndUpdate Then
                    grd.EventManager.AllEventsEnabled = True
                Else
                    grd.ResumeRowSynchronization()
                    grd.EndUpdate()
                End If
                ' Indexes are reset only when flagged and no item was moved, and the flag is
                ' cleared afterwards in either case.
                If mbNeedToResetIndexes AndAlso Not mbItemMoved Then
                    ResetListIndexes()
                    mbNeedToResetIndexes = False
                End If

                Me.ResumeLayout()

                AsGrid.ActiveRow = oRowToResetActive
                mbNeedToResetIndexes = False
                ' Outside checkbox mode, every top-level row gets miRowHeight and reloads its
                ' data.
                If Not mbCheckBox Then
                    Dim oRow As Infragistics.Win.UltraWinGrid.UltraGridRow
                    Dim oRowEnum As Infragistics.Win.UltraWinGrid.RowEnumerator
                    oRowEnum = AsGrid.Rows.GetEnumerator()
                    While oRowEnum.MoveNext
                        oRow = oRowEnum.Current
                        oRow.Height = miRowHeight
                        oRow.Refresh(RefreshRow.ReloadData)
                    End While
                End If
                msLastKeyGetRowsByKey = String.Empty
            End If
        End Set
    End Property

    ''' <summary>
    ''' Maps to free or no column sizing. The getter is True only for Free.
    ''' </summary>
    Public Shadows Property ResizeHeader() As Boolean
        Get
            Return grd.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Free
        End Get
        Set(ByVal Value As Boolean)
            grd.DisplayLayout.Override.AllowColSizing = CType(IIf(Value, Infragistics.Win.UltraWinGrid.AllowColSizing.Free, Infragistics.Win.UltraWinGrid.AllowColSizing.None), Infragistics.Win.UltraWinGrid.AllowColSizing)
        End Set
    End Property

    Public Property AutoRespond() As Boolean
        Get
            Return m_bAutoRespond
        End Get
        Set(ByVal Value As Boolean)
            m_bAutoRespond = Value
        End Set
    End Property

    Public Property ButtonStyle() As ListboxButtonStyle
        Get
            Return m_lbs
        End Get
        Set(ByVal Value As ListboxButtonStyle)
            m_lbs = Value
        End Set
    End Property

    ''' <summary>
    ''' When True, the active row is painted with the normal row back colour, and its border uses
    ''' that colour too, so it looks like any other row. Setting False leaves these appearances
    ''' unchanged.
    ''' </summary>
    Property NoFocusSelect() As Boolean
        Get
            Return mbNoFocusSelect
        End Get
        Set(ByVal value As Boolean)
            mbNoFocusSelect = value
            If value Then
                Me.AsGrid.DisplayLayout.Override.ActiveRowAppearance.BorderColor = Me.AsGrid.DisplayLayout.Override.RowAppearance.BackColor
                Me.AsGrid.DisplayLayout.Override.ActiveRowAppearance.BackColor = Me.AsGrid.DisplayLayout.Override.RowAppearance.BackColor
                ' Alpha is forced to 255, so the active-row text colour is an opaque copy of the
                ' layout fore colour.
                Me.AsGrid.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.FromArgb(255, Me.AsGrid.DisplayLayout.Appearance.ForeColor.R, Me.AsGrid.DisplayLayout.Appearance.ForeColor.G, Me.AsGrid.DisplayLayout.Appearance.ForeColor.B)
            End If
        End Set
    End Property

    ''' <summary>
    ''' selectAll and selectText make cells read-only with edit-and-select-text clicks and turn
    ''' NoFocusSelect off. Any other style allows updates, selects whole rows and turns
    ''' NoFocusSelect on, applying its appearance changes.
    ''' </summary>
    Public Property SelectStyle() As ListboxSelectStyle
        Get
            Return m_lss
        End Get
        Set(ByVal Value As ListboxSelectStyle)
            m_lss = Value
            If Value = ListboxSelectStyle.selectAll Or Value = ListboxSelectStyle.selectText Then
                Me.NoFocusSelect = False
                Me.AsGrid.DisplayLayout.Override.AllowUpdate = DefaultableBoolean.False
                Me.AsGrid.DisplayLayout.Override.CellClickAction = CellClickAction.EditAndSelectText
            Else
                Me.NoFocusSelect = True
                Me.AsGrid.DisplayLayout.Override.AllowUpdate = DefaultableBoolean.True
                Me.AsGrid.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect
            End If
        End Set
    End Property

    ''' <summary>
    ''' KeepSelected is turned on only for the keep-selection and frame styles.
    ''' </summary>
    Public Property NoFocusStyle() As ListboxNoFocusStyle
        Get
            Return m_lnfs
        End Get
        Set(ByVal Value As ListboxNoFocusStyle)
            m_lnfs = Value
            If Me.NoFocusStyle = ListboxNoFocusStyle.noFocusKeepSel OrElse Me.NoFocusStyle = ListboxNoFocusStyle.noFocusFrame Then
                KeepSelected(True)
            Else
                KeepSelected(False)
            End If
        End Set
    End Property

    Public Property ColumnCounter(ByVal iColumn As Integer) As Integer
        Get
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property

    ''' <summary>
    ''' Maps a list-box column to the column it was sorted by, using a Collection keyed by the
    ''' column number as a string.
    ''' </summary>
    Public Property SortColumn(ByVal iColumn As Integer) As Integer
        Get
            'returns the column index by which the listbox column given by iCol was sorted
            On Error Resume Next
            If mcolSortCol.Contains(CStr(iColumn)) Then
                ' If the mapping is absent or any error occurs, including mcolSortCol not yet
                ' created, the column maps to itself.
                SortColumn = mcolSortCol(CStr(iColumn))
            Else
                SortColumn = iColumn
            End If
            If Err.Number <> 0 Then
                SortColumn = iColumn
            End If
            On Error GoTo 0
        End Get
        Set(ByVal Value As Integer)
            ' Setting replaces any existing entry for the column, and errors are reported through
            ' mcMisc.MMErrorMsg rather than thrown.
            If mcolSortCol Is Nothing Then mcolSortCol = New Collection
            On Error Resume Next
            If mcolSortCol.Contains(CStr(iColumn)) Then
                mcolSortCol.Remove(CStr(iColumn))
            End If
            mcolSortCol.Add(Value, CStr(iColumn))
            If Err.Number <> 0 Then
                mcMisc.MMErrorMsg(Err, TypeName(Me), "SortColumn")
            End If
            On Error GoTo 0

        End Set
    End Property


    Public ReadOnly Property ItemsShown() As Integer
        Get

        End Get
    End Property


    ''' <summary>
    ''' Assigning starts a WinForms drag operation at once, which blocks until the drag ends. 0
    ''' allows all effects and any other value allows none.
    ''' </summary>
    Public WriteOnly Property DragMode() As Integer
        Set(ByVal Value As Integer)
            If Value = 0 Then
                AsGrid.DoDragDrop(VariantType.Null, DragDropEffects.All)
            Else
                AsGrid.DoDragDrop(VariantType.Null, DragDropEffects.None)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Works per cell when the row is found, otherwise on the grid-wide selected-cell appearance.
    ''' The setter forces alpha to 255, so a colour with alpha 0 keeps its RGB but becomes opaque.
    ''' </summary>
    Public Property CellSelectForeColor(ByVal iRow As Integer, ByVal iCol As Integer) As System.Drawing.Color
        Get
            Dim oGridRow As Infragistics.Win.UltraWinGrid.UltraGridRow
            oGridRow = GetRowByKey(iRow)
            If oGridRow Is Nothing Then
                Return AsGrid.DisplayLayout.Override.SelectedCellAppearance.ForeColor
            Else
                Return oGridRow.Cells(iCol).SelectedAppearance.ForeColor
            End If
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Dim oGridRow As Infragistics.Win.UltraWinGrid.UltraGridRow
            oGridRow = GetRowByKey(iRow)
            Dim clrVal As Color = Color.FromArgb(255, Value)
            If oGridRow Is Nothing Then
                AsGrid.DisplayLayout.Override.SelectedCellAppearance.ForeColor = clrVal
            Else
                oGridRow.Cells(iCol).SelectedAppearance.ForeColor = clrVal
            End If
        End Set
    End Property





End Class
