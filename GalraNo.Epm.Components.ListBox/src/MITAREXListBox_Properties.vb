' Wraps an Infragistics UltraGrid (reached as grd and AsGrid) as a list box, adding header
' hit-testing, a popup menu for column widths, a "ledger" look padded with filler rows, check box
' state, and a split view driven by two external scroll bars. Check state has two modes chosen by
' mbCheckBox: real grid cell values with a header check box, or images stored through CellPicture
' and compared by identity with mpChecked. LedgerLook must add its two hidden key columns before
' CheckLedgerLook writes to them. The SplitColumn setter creates mscrlLeft, mscrlRight and the two
' column maps that GetSplitterPos and ScrlLeft_Scroll later read.
#Region " Imports "
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports System.Drawing.Drawing2D
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.UI
Imports Infragistics.Win
#End Region

Partial Public Class MITAREXListBox
    Inherits MITAREXReleaserControl

#Region " Class-level Variable Declarations "
#End Region

#Region "Custom Events and Event Handlers"
#End Region


#Region " Class-level Function Definitions "
    ''' <summary>
    ''' Finds the header under a point given in the grid's UI element coordinates. It first tests
    ''' the whole header area of band 0, then returns the index of the first column whose header
    ''' element contains the point. Columns with no header element are skipped. On False, iColFound
    ''' is left unchanged.
    ''' </summary>
    Public Function CalcColumnFromPos(ByVal x As Integer, ByVal y As Integer, ByRef iColFound As Integer) As Boolean
        Dim pt As System.Drawing.Point
        Dim iCol As Integer
        Dim obj As Object
        Dim rect As System.Drawing.Rectangle
        pt = New System.Drawing.Point(x, y)
        rect = grd.DisplayLayout.Bands(0).Header.GetUIElement.Parent.Rect
        If rect.Contains(pt) Then
            For iCol = 0 To grd.DisplayLayout.Bands(0).Columns.Count - 1
                obj = grd.DisplayLayout.Bands(0).Columns(iCol).Header.GetUIElement()
                If Not obj Is Nothing Then
                    If obj.Rect.Contains(pt) Then
                        iColFound = iCol
                        Return True
                    End If
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Shows the column menu and acts on the chosen entry. Entries are numbered from base =
    ''' mctlMenu.Count - miCurPos: base resizes the current column, base+1 autofits all, and base+2
    ''' onward toggles one column. Any runtime error jumps to PROC_EXIT, which also skips the recalc
    ''' and refresh.
    ''' </summary>
    Private Sub tmrPopup_Timer()
        On Error GoTo PROC_EXIT
        Dim iCol As Integer
        Dim iRetVal As Integer

        iRetVal = mctlMenu.PopupMenu(-1, Nothing)
        If iRetVal = mctlMenu.Count - (miCurPos) Then
            'User is choosing current column, toggle width
            If miColSel > -1 Then AsGrid.DisplayLayout.Bands(0).Columns(miColSel).Width = CalcOptimalColumnWidth(miColSel)
        ElseIf iRetVal = mctlMenu.Count - (miCurPos) + 1 Then
            'User is choosing to autofit all columns so do it
            Dim iVisCols As Integer
            iVisCols = 1
            For iCol = 0 To Columns - 1
                ' Autofit only touches columns with non-blank caption text, style bit 256 clear
                ' and a width above zero, so columns sized to 0 stay hidden.
                If Len(Trim$(Me.ColumnText(iCol))) > 0 And (Me.ColumnStyle(iCol) And 256) = 0 And Me.ColumnWidth(iCol) > 0 Then
                    AsGrid.DisplayLayout.Bands(0).Columns(iCol).Width = CalcOptimalColumnWidth(iCol)
                End If
            Next iCol
        ElseIf iRetVal >= mctlMenu.Count - (miCurPos) + 2 Then
            ' Menu entries from base+2 map to qualifying columns in order. For example, with Count
            ' 10 and miCurPos 3, base is 7, so a result of 9 selects the first column with
            ' non-blank text and style bit 256 clear.
            Dim iVisCols As Integer
            iVisCols = 1
            For iCol = 0 To Columns - 1
                If Len(Trim$(Me.ColumnText(iCol))) > 0 And (Me.ColumnStyle(iCol) And 256) = 0 Then
                    iVisCols = iVisCols + 1
                    ' A width above 0 becomes 0, which hides the column. A width of 0 becomes the
                    ' optimal width, which shows it again.
                    If iRetVal = mctlMenu.Count - (miCurPos) + iVisCols Then
                        'The user chose this col to toggle size of
                        Me.ColumnWidth(iCol) = IIf(Me.ColumnWidth(iCol) > 0, 0, CalcOptimalColumnWidth(iCol))
                        Exit For
                    End If
                End If
            Next iCol
        End If
        ' Widths may have changed, so the horizontal extent is recomputed before the redraw.
        RecalcHorizontalExtent()
        Refresh()
        Exit Sub
PROC_EXIT:
    End Sub
#End Region

#Region " MITAREXListBox UDC Methods "
    ''' <summary>
    ''' Applies the ledger look once, guarded by the presence of the ascending key column. Later
    ''' calls keep the first colors and only re-run CheckLedgerLook. clrOdd goes to normal rows and
    ''' clrEven to alternate rows.
    ''' </summary>
    Public Sub LedgerLook(ByVal clrEven As Color, ByVal clrOdd As Color)
        'does the columns exist already?
        If Not m_dsData.Tables(0).Columns.Contains(LEDGER_ASC_COL) Then
            'No store the colors
            mclrOdd = clrOdd
            mclrEven = clrEven
            AsGrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
            ' FromArgb with alpha 255 forces the passed colors to be fully opaque.
            AsGrid.DisplayLayout.Override.RowAppearance.BackColor = System.Drawing.Color.FromArgb(255, clrOdd)
            AsGrid.DisplayLayout.Override.RowAlternateAppearance.BackColor = System.Drawing.Color.FromArgb(255, clrEven)
            'add the ledger columns
            m_dsData.Tables(0).Columns.Add(LEDGER_ASC_COL, GetType(System.Int32))
            m_dsData.Tables(0).Columns.Add(LEDGER_DESC_COL, GetType(System.Int32))
            AsGrid.DisplayLayout.Bands(0).Columns.Item(LEDGER_ASC_COL).Hidden = True
            AsGrid.DisplayLayout.Bands(0).Columns.Item(LEDGER_DESC_COL).Hidden = True
        End If

        'now check it
        CheckLedgerLook()


    End Sub

    ''' <summary>
    ''' Pads the list with filler rows until the visible area is full. Rows that fit are computed as
    ''' DisplayRectangle.Height / (miRowHeight + 1), rounded by CInt: a height of 200 with
    ''' miRowHeight 19 gives 10. With 4 items, the last index is 3, so i runs 0 to 10 and fillers
    ''' are added at indexes 4 to 10, giving 11 rows in all.
    ''' </summary>
    Private Sub CheckLedgerLook()
        If Not IsLedgerLook Then Exit Sub

        Dim i As Integer

        'using the count of rows and the avaliable area check list length
        Dim iNumRowsThatCanFit As Integer, iListCount As Integer, grid As Infragistics.Win.UltraWinGrid.UltraGrid
        grid = AsGrid
        iNumRowsThatCanFit = CInt(AsGrid.DisplayRectangle.Height / (miRowHeight + 1))
        iListCount = ListCount - 1
        If iListCount <= iNumRowsThatCanFit Then
            'therefore we need to keep adding until we have a line at the bottom
            For i = 0 To iNumRowsThatCanFit
                If i > iListCount Then
                    'we need to add a line and fill the end of the list control
                    If MultiBand Then
                        AddTreeItem(Nothing, 0, 0)
                    Else
                        ' Fillers carry no data and the key -333. The code assumes each new row
                        ' appears at index i in AsGrid.Rows.
                        AddItem(Nothing, -333)
                    End If
                    m_dsData.AcceptChanges()
                    ' With real rows keyed 0, fillers sort after them both in ascending order of
                    ' the first key column and in descending order of the second.
                    AsGrid.Rows(i).Cells(LEDGER_ASC_COL).Value = 99999999
                    AsGrid.Rows(i).Cells(LEDGER_DESC_COL).Value = -99999999
                Else
                    'ok we are adding a blank line to the last row
                    If i > 0 AndAlso (Not TypeOf AsGrid.Rows(i - 1).Cells(LEDGER_ASC_COL).Value Is System.DBNull AndAlso AsGrid.Rows(i - 1).Cells(LEDGER_ASC_COL).Value <> 99999999) Then
                        AsGrid.Rows(i - 1).Cells(LEDGER_ASC_COL).Value = 0
                        AsGrid.Rows(i - 1).Cells(LEDGER_DESC_COL).Value = 0
                    End If
                End If
            Next

            If iNumRowsThatCanFit < iListCount Then
                If MultiBand Then
                    AddTreeItem(Nothing, 0, 0)
                Else
                    AddItem(Nothing, -333)
                End If
                m_dsData.AcceptChanges()
                AsGrid.Rows(i).Cells(LEDGER_ASC_COL).Value = 99999999
                AsGrid.Rows(i).Cells(LEDGER_DESC_COL).Value = -99999999
            End If
            ' Pushes the cell values written above from the grid into its data source.
            AsGrid.UpdateData()
        End If
        grid = Nothing
    End Sub

    ''' <summary>
    ''' Rows are found by key, with the index converted to a string. Selection is cleared first so
    ''' only the activated row stands out. If no row has that key, nothing happens.
    ''' </summary>
    Public Sub MakeRowVisible(ByVal iRow As Integer)
        Dim oRow As UltraGridRow = GetRowByKey(iRow.ToString)
        If Not oRow Is Nothing Then
            ClearSelected()
            oRow.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same key lookup as MakeRowVisible, so a row with that key must exist before
    ''' calling.
    ''' </summary>
    Public Sub ResizeRow(ByVal iRow As Integer, ByVal iHeight As Integer)
        Dim oRow As UltraGridRow = GetRowByKey(iRow.ToString)
        oRow.Height = iHeight
    End Sub

    ''' <summary>
    ''' Only acts in real check box mode. It sets the header box state, then applies the same value
    ''' to every row through SelectAll.
    ''' </summary>
    Public Sub CheckAll(ByVal bValue As Boolean)
        If Not mbCheckBox Then Exit Sub
        If Not aCheckBoxOnHeader_CreationFilter Is Nothing Then
            aCheckBoxOnHeader_CreationFilter.HeaderChecked = bValue
        End If
        SelectAll(bValue)
    End Sub

#End Region

#Region " MITAREXListBox UDC Property Methods "
    Public Property Align() As DockStyle
        Get

        End Get
        Set(ByVal Value As DockStyle)

        End Set
    End Property

    Public Property CalcLimit() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Public Property ColHeaderBackColor() As System.Drawing.Color
        Get

        End Get
        Set(ByVal Value As System.Drawing.Color)

        End Set
    End Property

    Public Property ColHeaderForeColor() As System.Drawing.Color
        Get

        End Get
        Set(ByVal Value As System.Drawing.Color)

        End Set
    End Property

    Public Property ToolTipText() As String
        Get

        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property ColHeaderGrayedColor() As System.Drawing.Color
        Get

        End Get
        Set(ByVal Value As System.Drawing.Color)

        End Set
    End Property

    Public Property ColHeaderHilightColor() As System.Drawing.Color
        Get

        End Get
        Set(ByVal Value As System.Drawing.Color)

        End Set
    End Property

    Public Property ColHeaderShadowColor() As System.Drawing.Color
        Get

        End Get
        Set(ByVal Value As System.Drawing.Color)

        End Set
    End Property

    Public Property DropHighlightColor() As System.Drawing.Color
        Get

        End Get
        Set(ByVal Value As System.Drawing.Color)

        End Set
    End Property

    Public Overrides Property BackColor() As Drawing.Color
        Get
            ' While the control is disposing, the grid is not read, and the getter returns the
            ' default Color.
            If Not Me.Disposing Then BackColor = Me.AsGrid.DisplayLayout.Appearance.BackColor
        End Get
        Set(ByVal Value As Drawing.Color)
            Me.AsGrid.DisplayLayout.Appearance.BackColor = Value
        End Set
    End Property

    Public Property BackColorOdd() As Drawing.Color
        Get
            ' Reads the alternate row appearance, which LedgerLook fills from its clrEven
            ' argument.
            BackColorOdd = Me.AsGrid.DisplayLayout.Override.RowAlternateAppearance.BackColor
        End Get
        Set(ByVal Value As Drawing.Color)
            Me.AsGrid.DisplayLayout.Override.RowAlternateAppearance.BackColor = Value
        End Set
    End Property

    Public Property ForeColorOdd() As Drawing.Color
        Get

        End Get
        Set(ByVal Value As Drawing.Color)

        End Set
    End Property

    Public Property GridHorizontalColor() As Drawing.Color
        Get
            ' The horizontal and vertical grid colors share one cell border color, so setting
            ' either changes both.
            GridHorizontalColor = Me.AsGrid.DisplayLayout.Override.CellAppearance.BorderColor
        End Get
        Set(ByVal Value As Drawing.Color)
            Me.AsGrid.DisplayLayout.Override.CellAppearance.BorderColor = Value
        End Set
    End Property

    Public Property GridVerticalColor() As Drawing.Color
        Get
            GridVerticalColor = Me.AsGrid.DisplayLayout.Override.CellAppearance.BorderColor
        End Get
        Set(ByVal Value As Drawing.Color)
            Me.AsGrid.DisplayLayout.Override.CellAppearance.BorderColor = Value
        End Set
    End Property

    Public Property HilightColor() As Drawing.Color
        Get
            ' The getter reads only the active row color, while the setter writes the active row
            ' and active cell alike.
            HilightColor = Me.AsGrid.DisplayLayout.Override.ActiveRowAppearance.BackColor
        End Get
        Set(ByVal Value As Drawing.Color)
            Me.AsGrid.DisplayLayout.Override.ActiveRowAppearance.BackColor = Value
            Me.AsGrid.DisplayLayout.Override.ActiveCellAppearance.BackColor = Value
        End Set
    End Property

    Public Property ShadowColor() As Drawing.Color
        Get

        End Get
        Set(ByVal Value As Drawing.Color)

        End Set
    End Property

    Public Property TreeLineColor() As Drawing.Color
        Get

        End Get
        Set(ByVal Value As Drawing.Color)

        End Set
    End Property

    Public Property TreeLineGrayedColor() As Drawing.Color
        Get

        End Get
        Set(ByVal Value As Drawing.Color)

        End Set
    End Property

    Public Property GrayedColor() As Drawing.Color
        Get

        End Get
        Set(ByVal Value As Drawing.Color)

        End Set
    End Property

    ''' <summary>
    ''' In check box mode, the value comes from the row's check box cell, and a missing row reads as
    ''' False. Otherwise, the cell picture is compared by reference with mpChecked. CellPicture
    ''' returns moNullImage rather than Nothing when no image is set, so such rows also read False.
    ''' </summary>
    Public Property Checked(ByVal lRow As Integer) As Boolean
        Get
            Dim row As UltraGridRow

            If mbCheckBox Then
                row = GetRowByKey(lRow.ToString)
                If row Is Nothing Then
                    Checked = False
                Else
                    Return row.Cells(miCheckBoxColumn).Value
                End If
            Else
                If Me.CellPicture(lRow, miCheckBoxColumn) IsNot Nothing Then
                    Checked = Me.CellPicture(lRow, miCheckBoxColumn) Is mpChecked
                Else
                    Checked = False
                End If
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim row As UltraGridRow

            If mbCheckBox Then
                ' While mbIgnoreEvent is set, writes in check box mode are dropped.
                If mbIgnoreEvent Then Exit Property
                row = GetRowByKey(lRow.ToString)
                If row Is Nothing Then
                Else
                    row.Cells(miCheckBoxColumn).Value = Value
                    CheckHeaderForAllChecked(row, miCheckBoxColumn)
                End If
            ElseIf Value Then
                Me.CellPicture(lRow, miCheckBoxColumn) = mpChecked
                ' The header shows checked only when every row is checked. For example, with 5
                ' rows of which 4 are checked, checking the fifth makes CheckedCount 5, equal to
                ' ListCount. CheckedCount reads every row, so each write costs one pass over the
                ' list.
                If Me.CheckedCount = Me.ListCount Then
                    Me.ColumnPicture(miCheckBoxColumn) = mpChecked
                Else
                    Me.ColumnPicture(miCheckBoxColumn) = mpUnChecked
                End If
                Me.ColumnPictureAlign(miCheckBoxColumn) = PictureHAlignments.Center
            Else
                Me.CellPicture(lRow, miCheckBoxColumn) = mpUnChecked
                Me.ColumnPicture(miCheckBoxColumn) = mpUnChecked
                Me.ColumnPictureAlign(miCheckBoxColumn) = PictureHAlignments.Center
            End If
        End Set
    End Property

    Public Property ColumnChecked() As Boolean
        Get
            ' An out-of-range check box column index, or a list with no columns, reads as
            ' unchecked before either mode is tried.
            If miCheckBoxColumn >= Me.Columns OrElse Me.Columns = 0 Then
                ColumnChecked = False
                Exit Property
            End If

            If mbCheckBox Then
                If Not aCheckBoxOnHeader_CreationFilter Is Nothing Then
                    ' If the header filter is missing in check box mode, control falls through and
                    ' the property returns the default False.
                    Return aCheckBoxOnHeader_CreationFilter.HeaderChecked
                End If
            Else
                If Me.ColumnPicture(miCheckBoxColumn) IsNot Nothing Then
                    ColumnChecked = Me.ColumnPicture(miCheckBoxColumn) Is mpChecked
                Else
                    ColumnChecked = False
                End If
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' The setter only acts in check box mode. It updates the header filter, applies the
            ' value to all rows through CheckAll, and also sets the header picture to match.
            If mbCheckBox Then
                If Not aCheckBoxOnHeader_CreationFilter Is Nothing Then
                    aCheckBoxOnHeader_CreationFilter.HeaderChecked = Value
                    CheckAll(Value)
                End If

                If Value Then
                    Me.ColumnPicture(miCheckBoxColumn) = mpChecked
                    Me.ColumnPictureAlign(miCheckBoxColumn) = PictureHAlignments.Center
                Else
                    Me.ColumnPicture(miCheckBoxColumn) = mpUnChecked
                    Me.ColumnPictureAlign(miCheckBoxColumn) = PictureHAlignments.Center
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property CheckedCount() As Integer
        Get
            Dim lTtl As Integer

            lTtl = 0
            ' Relies on Checked finding rows by the key equal to their index, so rows are counted
            ' by positions 0 to ListCount - 1.
            For i As Integer = 0 To ListCount - 1
                If Checked(i) Then lTtl += 1
            Next i
            CheckedCount = lTtl
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shared ReadOnly Property NullImage() As MITAREXNullImage
        Get
            Return moNullImage
        End Get
    End Property

    ''' <summary>
    ''' The getter returns the object stored in the cell's Appearance.Tag by the setter, not the
    ''' transparent copy shown on screen. Rows come from GetRow by index or by the optional key.
    ''' </summary>
    Public Property CellPicture(ByVal iRow As Integer, ByVal iCol As Integer, Optional ByVal sKey As String = Nothing) As Object
        Get
            Dim row As UltraGridRow

            row = GetRow(iRow, sKey)
            If Not row Is Nothing AndAlso Not row.Cells(iCol).Appearance.Image Is Nothing Then
                Return row.Cells(iCol).Appearance.Tag
            Else
                Return moNullImage
            End If
        End Get
        Set(ByVal Value As Object)
            Dim row As UltraGridRow

            On Error GoTo ERROR_TRAP
            row = GetRow(iRow, sKey)
            If Not row Is Nothing Then
                If MultiBand Then
                End If
                ' The caller's original object is kept in Tag, which lets Checked compare it by
                ' reference with mpChecked.
                row.Cells(iCol).Appearance.Tag = Value
                row.Cells(iCol).Appearance.ImageAlpha = Infragistics.Win.Alpha.Opaque
                If Value Is Nothing Then
                    ' Clearing the image of the check box column also hides that row's check box
                    ' cell.
                    row.Cells(iCol).Appearance.Image = Nothing
                    If mbCheckBox AndAlso iCol = miCheckBoxColumn Then
                        ShowCheckbox(iRow, False)
                    End If
                ElseIf UCase(TypeName(Value)) = "BITMAP" Then
                    Dim c As Bitmap
                    ' A copy is made, so making the color of the top-left pixel transparent does
                    ' not change the caller's bitmap.
                    c = New System.Drawing.Bitmap(CType(Value, System.Drawing.Image))
                    c.MakeTransparent(c.GetPixel(0, 0))
                    row.Cells(iCol).Appearance.Image = c
                    ' In a single band, a cell narrower than twice the image width has its text
                    ' cleared, leaving only the image. For example, a 16-pixel image clears the
                    ' text of cells under 32 pixels wide.
                    If Not MultiBand AndAlso row.Cells(iCol).Width < c.Width * 2 Then
                        'We want the text to disappear
                        row.Cells(iCol).Value = String.Empty
                    End If
                    If mbCheckBox AndAlso iCol = miCheckBoxColumn Then
                        ShowCheckbox(iRow, True)
                    End If
                Else
                    ' Any object that is not a bitmap is read late-bound through its Picture
                    ' member.
                    row.Cells(iCol).Appearance.Image = Value.Picture
                    If mbCheckBox AndAlso iCol = miCheckBoxColumn Then
                        ShowCheckbox(iRow, True)
                    End If
                End If
                ' Resetting miRowHeight also changes the row height that CheckLedgerLook uses to
                ' count rows that fit. Shorter rows are raised to this height, while taller ones
                ' keep theirs.
                miRowHeight = MIN_HEADER_HEIGHT
                If row.Height < miRowHeight Then row.Height = miRowHeight
            End If
PROC_EXIT:
            Exit Property
ERROR_TRAP:
            ' Only error 1028 is reported through MMErrorMsg. Any other error number leaves the
            ' setter without a message.
            If Err.Number = 1028 Then
                mcMisc.MMErrorMsg(Err, TypeName(Me), "CellPicture")
                GoTo PROC_EXIT
            End If
        End Set
    End Property

    Private Sub ShowCheckbox(ByVal iRow As Integer, ByVal bShow As Boolean)
        Dim oRow As UltraGridRow

        oRow = GetRow(iRow, Nothing)
        If oRow Is Nothing Then Exit Sub
        ' A negative check box column index means there is no check box cell to show or hide.
        If miCheckBoxColumn >= 0 Then
            oRow.Cells(miCheckBoxColumn).Hidden = Not bShow
        End If
    End Sub

    Public Property SplitColumn() As Integer
        Get
            SplitColumn = miSplitColumn
        End Get
        Set(ByVal Value As Integer)
            Dim iCol As Integer
            Dim iScrlVal As Integer

            ' On Error Resume Next lets any failing step pass silently. A negative value only
            ' clears the creation filter and returns.
            On Error Resume Next
            grd.CreationFilter = Nothing
            If Value < 0 Then Exit Property

            AsGrid.Refresh()
            miSplitColumn = Value
            AsGrid.DisplayLayout.MaxColScrollRegions = 2

            ' The grid is split, and the bars, maps and handlers are created, only while one
            ' region exists, so repeated calls do not add handlers twice.
            If AsGrid.DisplayLayout.ColScrollRegions.Count = 1 Then
                AsGrid.DisplayLayout.ColScrollRegions(0).Split()
                mscrlLeft = New HScrollBar
                mscrlRight = New HScrollBar
                mhshLeftSplitColumnsToRealColumns = New Hashtable
                mhshRightSplitColumnsToRealColumns = New Hashtable
                iScrlVal = -1
                ' Each map assigns scroll positions to real columns, counting only columns wider
                ' than 0. For example, with Value 3 and widths 50, 0, 40, 30, 20, the left map is
                ' 0→0 and 1→2, and the right map is 0→3 and 1→4, so each Maximum is 1.
                For iCol = 0 To Value - 1
                    If AsGrid.DisplayLayout.Bands(0).Columns(iCol).Width > 0 Then
                        iScrlVal += 1
                        mhshLeftSplitColumnsToRealColumns.Item(iScrlVal) = iCol
                    End If
                Next iCol
                mscrlLeft.Maximum = iScrlVal
                mscrlLeft.SmallChange = 1
                mscrlLeft.LargeChange = 1
                iScrlVal = -1
                For iCol = Value To Columns - 1
                    If AsGrid.DisplayLayout.Bands(0).Columns(iCol).Width > 0 Then
                        iScrlVal += 1
                        mhshRightSplitColumnsToRealColumns.Item(iScrlVal) = iCol
                    End If
                Next iCol
                mscrlRight.Maximum = iScrlVal
                mscrlRight.SmallChange = 1
                mscrlRight.LargeChange = 1
                Me.Controls.Add(mscrlLeft)
                Me.Controls.Add(mscrlRight)

                AddHandler grd.AfterColRegionSize, New Infragistics.Win.UltraWinGrid.ColScrollRegionEventHandler(AddressOf grd_AfterColRegionSize)

                AddHandler mscrlLeft.Scroll, AddressOf ScrlLeft_Scroll

                AddHandler mscrlRight.Scroll, AddressOf ScrlRight_Scroll
            End If

            ' The right region is scrolled to the last column first, then back to the split
            ' column, so the split column is reached from the far end.
            AsGrid.DisplayLayout.ColScrollRegions(1).ScrollColIntoView(AsGrid.DisplayLayout.Bands(0).Columns(Columns - 1))

            AsGrid.DisplayLayout.ColScrollRegions(1).ScrollColIntoView(AsGrid.DisplayLayout.Bands(0).Columns(Value))

            ' The grid's own column scroll bars are hidden, and the two external bars take their
            ' place.
            AsGrid.DisplayLayout.ColScrollRegions(0).Scrollbar = Infragistics.Win.UltraWinGrid.Scrollbar.Hide


            AsGrid.DisplayLayout.ColScrollRegions(1).Scrollbar = Infragistics.Win.UltraWinGrid.Scrollbar.Hide

            SizeSplitterScrolls()

            AsGrid.Refresh()
            ' Both handlers are called once to align the regions with the new bars, and their
            ' event args are unused.
            ScrlLeft_Scroll(mscrlLeft, Nothing)
            ScrlRight_Scroll(mscrlRight, Nothing)

            mscrlLeft.BringToFront()
            mscrlRight.BringToFront()
        End Set
    End Property

    ''' <summary>
    ''' Returns the locations of the two split scroll bars. SplitColumn must have created them
    ''' first.
    ''' </summary>
    Public Sub GetSplitterPos(ByRef XLeftPoint As Integer, ByRef YLeftPoint As Integer, ByRef XRightPoint As Integer, ByRef YRightPoint As Integer)
        Dim LeftPoint As Drawing.Point
        Dim RightPoint As Drawing.Point
        LeftPoint = New Drawing.Point()
        RightPoint = New Drawing.Point()
        LeftPoint = mscrlLeft.Location
        RightPoint = mscrlRight.Location
        XLeftPoint = LeftPoint.X
        YLeftPoint = LeftPoint.Y
        XRightPoint = RightPoint.X
        YRightPoint = RightPoint.Y
    End Sub

    ''' <summary>
    ''' Rebuilds the left bar as a pixel range. The first real column of the right region comes from
    ''' its map. Widths of visible columns from 0 to that index minus 2 are summed, then half the
    ''' bar width and 15 are subtracted: widths 100 and 80 with a 40-pixel bar give 180 - 20 - 15 =
    ''' 145.
    ''' </summary>
    Private Sub ScrlLeft_Scroll(sender As Object, args As System.Windows.Forms.ScrollEventArgs)
        Dim iColEnd As Integer
        Dim iWidth As Integer
        Dim scrlBar As HScrollBar

        iColEnd = CInt(mhshRightSplitColumnsToRealColumns.Item(0))
        iWidth = 0
        scrlBar = CType(sender, HScrollBar)
        SizeSplitterScrolls()

        For iCol As Integer = 0 To iColEnd - 2
            If AsGrid.DisplayLayout.Bands(0).Columns(iCol).Hidden Then Continue For
            iWidth += AsGrid.DisplayLayout.Bands(0).Columns(iCol).Width
        Next iCol

        iWidth = CInt(iWidth - (scrlBar.Width / 2))
        scrlBar.Maximum = iWidth - 15
        scrlBar.SmallChange = 10
        scrlBar.LargeChange = 100

        AsGrid.ActiveColScrollRegion = AsGrid.DisplayLayout.ColScrollRegions(0)

        ' The bar's value becomes the left region's scroll position in pixels. That region is made
        ' active first.
        AsGrid.DisplayLayout.ColScrollRegions(0).Position = scrlBar.Value
    End Sub

#End Region

End Class
