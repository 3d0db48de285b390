' Extends the list control's grid (AsGrid, an Infragistics UltraGrid) with split-column scrolling
' and list-box style properties that it maps onto the grid layout. When a split column is set,
' SizeSplitterScrolls places the two external scroll bars under the grid's two column scroll
' regions and pads each side's last visible column so it fills its region. ScrlRight_Scroll then
' turns the right bar's value into a pixel position for the second region. Row-based properties
' find rows through GetRow or GetRowByKey. In multi-band mode an item index is looked up as a row
' key rather than used as a position. Style, width and alignment setters usually write to every
' band that has a column at the given index, while captions, header visibility and widths are read
' from band 0.
Imports Infragistics.Win.UltraWinGrid
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports Infragistics.Win
Imports Infragistics.Shared
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc.MiscFunctions
Imports GalraNo.Epm.Components.Misc
Imports Infragistics.Win.UltraWinToolTip
Imports System.ComponentModel
Imports System.Object
Imports GalraNo.Epm.Components.UI

Partial Public Class MITAREXListBox
    Inherits GalraNo.Epm.Components.UI.MITAREXReleaserControl








    ''' <summary>
    ''' Recomputes the right scroll bar's range from the current column widths on each scroll event,
    ''' then moves the second column region. Example: visible widths 100, 80, 120 and 60 with split
    ''' index 2 give a start of 180 and an end of 360. A 200-pixel bar lowers the end to 260, so
    ''' Maximum is 80 and the region's position becomes 180 plus the bar's value.
    ''' </summary>
    Private Sub ScrlRight_Scroll(ByVal sender As Object, ByVal args As System.Windows.Forms.ScrollEventArgs)
        Dim iSplitIndex As Integer
        Dim iRightStart As Integer
        Dim iRightEnd As Integer
        Dim i As Integer
        Dim aScroll As System.Windows.Forms.HScrollBar

        ' Entry 0 of the right-split map gives the real column index where the right side begins.
        iSplitIndex = CInt(mhshRightSplitColumnsToRealColumns(0))
        iRightStart = 0
        iRightEnd = 0
        aScroll = CType(sender, System.Windows.Forms.HScrollBar)

        ' Relays out the bars and pads the edge columns first, so the widths summed below already
        ' include that padding.
        SizeSplitterScrolls()

        ' Visible columns before the split add to both sums; later ones add only to the end sum.
        ' The loop's upper bound comes from the Columns property, not from the band's column
        ' count.
        For i = 0 To (Columns - 2)
            If Not AsGrid.DisplayLayout.Bands(0).Columns(i).Hidden Then
                If i < iSplitIndex Then
                    iRightStart = iRightStart + (AsGrid.DisplayLayout.Bands(0).Columns(i).Width)
                End If
                iRightEnd = iRightEnd + (AsGrid.DisplayLayout.Bands(0).Columns(i).Width)
            End If
        Next i

        ' Width / 2 is a floating-point division. The result is rounded back to an Integer when it
        ' is assigned.
        iRightEnd = iRightEnd - aScroll.Width / 2

        aScroll.Maximum = iRightEnd - iRightStart
        aScroll.SmallChange = 10
        aScroll.LargeChange = 100

        ' The second region is made the active one before it moves, so DoScroll and other code
        ' that uses the active region then acts on the right side.
        AsGrid.ActiveColScrollRegion = AsGrid.DisplayLayout.ColScrollRegions(1)
        AsGrid.DisplayLayout.ColScrollRegions(1).Position = iRightStart + aScroll.Value
    End Sub
    ''' <summary>
    ''' Does nothing while miSplitColumn is negative, which means no split is set. On Error Resume
    ''' Next skips any failing statement and carries on, so a missing second scroll region or column
    ''' does not stop the rest of the layout.
    ''' </summary>
    Private Sub SizeSplitterScrolls()
        On Error Resume Next
        If miSplitColumn < 0 Then
            Exit Sub
        End If
        Dim iWidth As Integer
        Dim iHeight As Integer
        Dim iDiff As Integer
        Dim iLastCol As Integer
        Dim i As Integer
        iWidth = 0
        iLastCol = 0
        Dim oColumn As UltraGridColumn
        Dim oColScroll As ColScrollRegion
        Dim oRightScroll As ColScrollRegion
        Dim k As Integer
        ' Sums the visible columns left of the split and remembers the last visible one. If none
        ' is visible, iLastCol stays 0 and column 0 takes any padding.
        For i = 0 To miSplitColumn - 1
            oColumn = AsGrid.DisplayLayout.Bands(0).Columns(i)
            If Not oColumn.Hidden Then
                iWidth = iWidth + oColumn.Width
                iLastCol = i
            End If
            oColumn = Nothing
        Next i


        iHeight = System.Windows.Forms.SystemInformation.HorizontalScrollBarHeight

        oColScroll = AsGrid.DisplayLayout.ColScrollRegions(0)
        ' The left bar is laid along the grid's bottom edge and matches the first region's left
        ' offset and width, using the system's standard horizontal scroll bar height.
        mscrlLeft.SetBounds(oColScroll.Left, AsGrid.Bottom - iHeight, oColScroll.Width, iHeight)

        ' If the left columns are narrower than their region, the last visible one grows by the
        ' gap. The right region's position moves by the same amount, because widening a left
        ' column pushes every later column right. Example: a 300-pixel region holding 250 pixels
        ' of columns gives a 50-pixel gap.
        If iWidth < oColScroll.Width Then
            iDiff = oColScroll.Width - iWidth
            oColumn = AsGrid.DisplayLayout.Bands(0).Columns(iLastCol)
            oColumn.Width = oColumn.Width + iDiff
            oRightScroll = AsGrid.DisplayLayout.ColScrollRegions(1)
            oRightScroll.Position = oRightScroll.Position + iDiff
        End If
        ' Pulls the left region back so its right edge does not run past the width summed before
        ' any padding.
        If oColScroll.Position + oColScroll.Width > iWidth Then
            oColScroll.Position = iWidth - oColScroll.Width
        End If
        oColScroll = Nothing
        iWidth = 0
        ' Same pass for the columns from the split to the end of band 0. If none of them is
        ' visible, iLastCol keeps its value from the left pass.
        For k = miSplitColumn To AsGrid.DisplayLayout.Bands(0).Columns.Count - 1
            oColumn = AsGrid.DisplayLayout.Bands(0).Columns(k)
            If Not oColumn.Hidden Then
                iWidth = iWidth + oColumn.Width
                iLastCol = k
            End If
            oColumn = Nothing
        Next k
        oColScroll = AsGrid.DisplayLayout.ColScrollRegions(1)
        mscrlRight.SetBounds(oColScroll.Left, AsGrid.Bottom - iHeight, oColScroll.Width, iHeight)
        If iWidth < oColScroll.Width Then
            iDiff = oColScroll.Width - iWidth
            oColumn = AsGrid.DisplayLayout.Bands(0).Columns(iLastCol)
            oColumn.Width = oColumn.Width + iDiff
            oRightScroll = oColScroll
            oRightScroll.Position = oRightScroll.Position + iDiff
        End If
        oColScroll = Nothing
    End Sub

#Region "_MITAREXListBox Property Members"

    Public Property LabelBar() As Boolean
        Get
            Return mbLabelBar
        End Get
        Set(ByVal Value As Boolean)
            mbLabelBar = Value
        End Set
    End Property

    Public Property LabelOffset() As Integer
        Get
            Return miLabelOffset
        End Get
        Set(ByVal Value As Integer)
            miLabelOffset = Value
        End Set
    End Property
    ''' <summary>
    ''' Moves whichever column scroll region is active, and does nothing when none is. After
    ''' ScrlRight_Scroll has run, that is the right region.
    ''' </summary>
    Public Sub DoScroll(ByVal nPos As Integer)
        If AsGrid.ActiveColScrollRegion Is Nothing = False Then
            With AsGrid.ActiveColScrollRegion
                .Position = nPos
            End With
        End If
    End Sub

    ''' <summary>
    ''' Maps each list-box constant onto the grid's scroll bar setting. Only scrollNoneReally turns
    ''' the bars off. scrollNone, scrollVert and any unknown value all give Automatic.
    ''' </summary>
    Public Property ScrollBars() As ListBoxScrollBarConstants
        Get
            Return mscrollBars
        End Get
        Set(ByVal Value As ListBoxScrollBarConstants)
            mscrollBars = Value
            Select Case Value
                Case ListBoxScrollBarConstants.scrollNoneReally
                    AsGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.None
                Case ListBoxScrollBarConstants.scrollNone
                    AsGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Automatic
                Case ListBoxScrollBarConstants.scrollHorz
                    AsGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Horizontal
                Case ListBoxScrollBarConstants.scrollVertOnly
                    AsGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical
                Case ListBoxScrollBarConstants.scrollVert
                    AsGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Automatic
                Case ListBoxScrollBarConstants.scrollBoth
                    AsGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Both
                Case Else
                    AsGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Automatic
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Adds the widths of the visible columns in band 0 and returns 0 when none is visible.
    ''' </summary>
    Public ReadOnly Property TotalWidth() As Integer
        Get
            On Error Resume Next
            Dim i As Integer

            For Each oCol As UltraGridColumn In AsGrid.DisplayLayout.Bands(0).Columns
                If oCol.Hidden = False Then
                    i = i + oCol.Width
                End If
            Next
            Return i
        End Get
    End Property

    ''' <summary>
    ''' The getter reads the image alignment of one cell and returns Left when the row is not found.
    ''' The setter also writes the alignment, with top vertical alignment, to the column-wide cell
    ''' appearance in every band that has a column at iCol. This affects the whole column, not just
    ''' one row.
    ''' </summary>
    Public Property CellPictureAlign(ByVal iRow As Integer, ByVal iCol As Integer, Optional ByVal sKey As String = Nothing) As PictureHAlignments
        Get
            Dim oRow As UltraGridRow
            oRow = GetRow(iRow, sKey)
            If oRow Is Nothing = False Then
                CellPictureAlign = oRow.Cells(iCol).Appearance.ImageHAlign
            Else
                CellPictureAlign = PictureHAlignments.Left
            End If
        End Get
        Set(ByVal Value As PictureHAlignments)
            Dim oRow As UltraGridRow
            oRow = GetRow(iRow, sKey)
            If oRow Is Nothing = False Then
                oRow.Cells(iCol).Appearance.ImageHAlign = Value
            End If
            Dim oBand As UltraGridBand

            For Each oBand In AsGrid.DisplayLayout.Bands
                If oBand.Columns.Count > iCol Then
                    oBand.Columns(iCol).CellAppearance.ImageHAlign = Value
                    oBand.Columns(iCol).CellAppearance.ImageVAlign = Infragistics.Win.VAlign.Top
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' In multi-band mode with no key, the row index is turned into a key string, so 5 is looked up
    ''' as "5". Otherwise an index is checked against the top-level row count. The function returns
    ''' Nothing when the index is out of range or the key is not found.
    ''' </summary>
    Private Function GetRow(ByVal iRow As Integer, Optional ByVal sKey As String = Nothing) As UltraGridRow
        Dim oRow As UltraGridRow

        oRow = Nothing
        If MultiBand = True AndAlso sKey Is Nothing Then
            sKey = iRow.ToString
        End If
        If sKey Is Nothing Then
            If iRow > -1 And iRow < AsGrid.Rows.Count Then
                oRow = AsGrid.Rows(iRow)
            End If
        Else
            oRow = GetRowByKey(sKey)
        End If
        GetRow = oRow
    End Function

    ''' <summary>
    ''' Reads the row's hidden "__parent" cell, converted to Integer, and returns -1 when the row is
    ''' not found.
    ''' </summary>
    Public Function GetParentRowIndex(ByVal iRow As Integer) As Integer
        Dim oRow As UltraGridRow
        oRow = GetRow(iRow, Nothing)
        If oRow Is Nothing = False Then
            Return oRow.Cells("__parent").Value
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Only treeNone changes the grid, by removing the row connectors. Other values are stored
    ''' without touching RowConnectorStyle.
    ''' </summary>
    Public Property TreeLineStyle() As ListboxTreeLineStyle
        Get
            Return m_ltls
        End Get
        Set(ByVal Value As ListboxTreeLineStyle)

            m_ltls = Value

            If Value = ListboxTreeLineStyle.treeNone Then
                AsGrid.DisplayLayout.RowConnectorStyle = RowConnectorStyle.None
            End If
        End Set
    End Property

    ''' <summary>
    ''' Works only in multi-band mode and passes the index to ItemShown; sKey is not used. Outside
    ''' that mode the getter returns False and the setter does nothing.
    ''' </summary>
    Public Property ItemExpand(ByVal lIndex As Integer, Optional ByVal sKey As String = Nothing) As Boolean
        Get
            If MultiBand Then
                Return ItemShown(lIndex)
            End If
        End Get
        Set(ByVal value As Boolean)
            If MultiBand = False Then
                Return
            End If
            ItemShown(lIndex) = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns True only when the keyed row is expanded and its first child band holds
    ''' at least one row. The 1 and 0 below become True and False. The setter expands or collapses
    ''' the row and does nothing for an unknown key.
    ''' </summary>
    Public Property ItemShown(ByVal iItem As Integer) As Boolean
        Get
            Dim rGrid As UltraGridRow

            ItemShown = False
            rGrid = GetRowByKey(iItem.ToString)
            If rGrid Is Nothing = False Then
                If rGrid Is Nothing = False Then
                    If rGrid.IsExpanded AndAlso rGrid.ChildBands Is Nothing = False AndAlso rGrid.ChildBands(0).Rows.Count > 0 Then
                        ItemShown = 1
                    Else
                        ItemShown = 0
                    End If
                End If
            End If
        End Get

        Set(ByVal value As Boolean)
            Dim rGrid As UltraGridRow

            rGrid = GetRowByKey(iItem.ToString)
            If rGrid Is Nothing = False Then
                If rGrid Is Nothing = False Then
                    rGrid.Expanded = value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Finds the row by key in multi-band mode, or by a bounds-checked position otherwise. It
    ''' returns the row count of the first child band, or 0 when the row or its child bands are
    ''' missing.
    ''' </summary>
    Public ReadOnly Property DependentCount(ByVal lIndex As Integer, ByVal iDependentType As Integer) As Integer
        Get
            Dim rRow As UltraGridRow
            Dim i As Integer

            rRow = Nothing

            If MultiBand Then
                rRow = GetRowByKey(lIndex.ToString)
            Else
                If lIndex > -1 And lIndex < AsGrid.Rows.Count Then
                    rRow = grd.Rows(lIndex)
                End If
            End If
            If rRow Is Nothing = False Then
                If rRow.ChildBands Is Nothing = False Then
                    If rRow.ChildBands.Count > 0 Then
                        i = rRow.ChildBands(0).Rows.Count
                    End If
                End If
            End If
            DependentCount = i
        End Get
    End Property

    ''' <summary>
    ''' Text and button headers both show band 0's column headers; any other value hides them. The
    ''' flag is copied to the main creation filter so that it follows the same header setting.
    ''' </summary>
    Public Property ColHeaderAppearance() As ListBoxHeaderAppearance
        Get
            Return miColHeaderAppearance
        End Get
        Set(ByVal Value As ListBoxHeaderAppearance)
            miColHeaderAppearance = Value
            If Value = ListBoxHeaderAppearance.headerText Or Value = ListBoxHeaderAppearance.headerButton Then

                AsGrid.DisplayLayout.Bands(0).ColHeadersVisible = True

                mbShowHeaders = True
            Else
                AsGrid.DisplayLayout.Bands(0).ColHeadersVisible = False
                mbShowHeaders = False
            End If
            mMainCreationFilter.ShowHeaders = mbShowHeaders
        End Set
    End Property

    ''' <summary>
    ''' The getter reads band 0's header. The setter writes the header image alignment to each band
    ''' that has this column, with the image pinned to the top.
    ''' </summary>
    Public Property ColumnPictureAlign(ByVal iColumn As Integer) As PictureHAlignments
        Get
            Return AsGrid.DisplayLayout.Bands(0).Columns(iColumn).Header.Appearance.ImageHAlign
        End Get
        Set(ByVal Value As PictureHAlignments)
            Dim oBand As UltraGridBand

            For Each oBand In AsGrid.DisplayLayout.Bands
                If oBand.Columns.Count > iColumn Then
                    oBand.Columns(iColumn).Header.Appearance.ImageHAlign = Value
                    oBand.Columns(iColumn).Header.Appearance.ImageVAlign = Infragistics.Win.VAlign.Top
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored bit mask; an index never set converts to 0.
    ''' </summary>
    Public Property ColumnStyle(ByVal iColumn As Integer) As Long
        Get
            Return CLng(m_htColStyles.Item(iColumn))
        End Get
        Set(ByVal Value As Long)
            Dim i As Integer
            Dim oCol As UltraGridColumn
            For i = 0 To AsGrid.DisplayLayout.Bands.Count - 1
                If AsGrid.DisplayLayout.Bands(i).Columns.Count > iColumn Then
                    AsGrid.DisplayLayout.Bands(i).Columns(iColumn).LockedWidth = (Value And 256) = 256
                    AsGrid.DisplayLayout.Bands(i).Columns(iColumn).Header.ToolTipText = IIf((Value And 8) = 8, AsGrid.DisplayLayout.Bands(0).Columns(iColumn).Header.Caption, "")
                    If ((Value And 4096) = 4096) Or ((Value And 3) = 3) Then
                        AsGrid.DisplayLayout.Bands(i).Columns(iColumn).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                        AsGrid.DisplayLayout.Bands(i).Columns(iColumn).CellAppearance.ImageHAlign = Infragistics.Win.HAlign.Right
                    ElseIf ((Value And 32768) = 32768) Or ((Value And 2) = 2) Then
                        AsGrid.DisplayLayout.Bands(i).Columns(iColumn).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                        AsGrid.DisplayLayout.Bands(i).Columns(iColumn).CellAppearance.ImageHAlign = Infragistics.Win.HAlign.Center
                    Else
                        AsGrid.DisplayLayout.Bands(i).Columns(iColumn).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                        AsGrid.DisplayLayout.Bands(i).Columns(iColumn).CellAppearance.ImageHAlign = Infragistics.Win.HAlign.Left
                    End If
                    ' Bit 16 or 4 makes this column multi-line. Without either bit, multi-line is
                    ' cleared on every column of the band, not just this one.
                    If ((Value And 16) = 16) OrElse ((Value And 4) = 4) Then
                        AsGrid.DisplayLayout.Bands(i).Columns(iColumn).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                    Else
                        AsGrid.DisplayLayout.Bands(i).Columns(iColumn).CellMultiLine = Infragistics.Win.DefaultableBoolean.False

                        For Each oCol In AsGrid.DisplayLayout.Bands(i).Columns
                            If oCol.CellMultiLine = Infragistics.Win.DefaultableBoolean.True Then
                                oCol.CellMultiLine = Infragistics.Win.DefaultableBoolean.False
                            End If
                        Next
                    End If
                    ' When every column in the band is multi-line or left at default, rows
                    ' auto-size up to 200 lines. Otherwise rows are held to one line and this
                    ' column's text is cut with an ellipsis.
                    Dim bTemp As Boolean = True
                    For Each oCol In AsGrid.DisplayLayout.Bands(i).Columns
                        If oCol.CellMultiLine <> Infragistics.Win.DefaultableBoolean.True AndAlso oCol.CellMultiLine <> Infragistics.Win.DefaultableBoolean.Default Then
                            bTemp = False
                            Exit For
                        End If
                    Next
                    If bTemp Then
                        AsGrid.DisplayLayout.Override.CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                        AsGrid.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFixed
                        AsGrid.DisplayLayout.Override.RowSizingAutoMaxLines = 200
                    Else
                        AsGrid.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFixed
                        AsGrid.DisplayLayout.Bands(i).Columns(iColumn).CellAppearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
                        AsGrid.DisplayLayout.Override.RowSizingAutoMaxLines = 1
                    End If
                End If
            Next
            ' The mask is stored after the grid is updated, so the getter returns the last value
            ' set even for an index no band holds.
            m_htColStyles.Item(iColumn) = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes band 0's header caption only. An index past the column count reads as empty
    ''' and is ignored on set, and Nothing is stored as an empty string.
    ''' </summary>
    Public Property ColumnText(ByVal iColumn As Integer) As String
        Get
            ColumnText = ""
            If AsGrid.DisplayLayout.Bands(0).Columns.Count > iColumn Then
                ColumnText = AsGrid.DisplayLayout.Bands(0).Columns(iColumn).Header.Caption
            End If
        End Get
        Set(ByVal Value As String)
            If AsGrid.DisplayLayout.Bands(0).Columns.Count > iColumn Then
                AsGrid.DisplayLayout.Bands(0).Columns(iColumn).Header.Caption = IIf(Value = Nothing, "", Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Left, Right and Center map to the matching HAlign, and any other style resets to Default.
    ''' The getter returns the header's HAlign as a HeaderStyles value, or the type's default when
    ''' the index is out of range.
    ''' </summary>
    Public Property ColumnTextStyle(ByVal iColumn As Integer) As HeaderStyles
        Get
            If AsGrid.DisplayLayout.Bands(0).Columns.Count > iColumn Then
                Return AsGrid.DisplayLayout.Bands(0).Columns(iColumn).Header.Appearance.TextHAlign
            End If
        End Get
        Set(ByVal Value As HeaderStyles)
            If AsGrid.DisplayLayout.Bands(0).Columns.Count > iColumn Then
                Dim tmp As Infragistics.Win.HAlign = Infragistics.Win.HAlign.Default
                If Value = HeaderStyles.Left Then
                    tmp = Infragistics.Win.HAlign.Left
                ElseIf Value = HeaderStyles.Right Then
                    tmp = Infragistics.Win.HAlign.Right
                ElseIf Value = HeaderStyles.Center Then
                    tmp = Infragistics.Win.HAlign.Center
                End If
                AsGrid.DisplayLayout.Bands(0).Columns(iColumn).Header.Appearance.TextHAlign = tmp
            End If
        End Set
    End Property



    ''' <summary>
    ''' Stored only; nothing here applies it to the grid.
    ''' </summary>
    Public Property HeaderHeight() As Integer
        Get
            Return miColHeaderHeight
        End Get
        Set(ByVal Value As Integer)
            miColHeaderHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter reports 0 for a hidden column, and also when the index is out of range.
    ''' </summary>
    Public Property ColumnWidth(ByVal iColumn As Integer) As Integer
        Get
            If iColumn > -1 And AsGrid.DisplayLayout.Bands(0).Columns.Count > iColumn Then
                If AsGrid.DisplayLayout.Bands(0).Columns(iColumn).Hidden = True Then
                    ColumnWidth = 0
                Else
                    ColumnWidth = AsGrid.DisplayLayout.Bands(0).Columns(iColumn).Width
                End If
            End If
        End Get
        Set(ByVal Value As Integer)
            Dim i As Integer
            ' Both flags are raised while widths change so that other handlers reading them can
            ' ignore the resulting grid events. Finally clears them even if a band throws. It sets
            ' them to False rather than restoring any earlier values.
            mbIgnoreEvent = True
            mbLoading = True
            Try
                If iColumn > -1 And AsGrid.DisplayLayout.Bands(0).Columns.Count > iColumn Then
                    For i = 0 To AsGrid.DisplayLayout.Bands.Count - 1
                        If AsGrid.DisplayLayout.Bands(i).Columns.Count > iColumn Then
                            ' A width of zero or less hides the column in every band holding it instead of sizing
                            ' it.
                            If Value > 0 Then
                                AsGrid.DisplayLayout.Bands(i).Columns(iColumn).Hidden = False
                                AsGrid.DisplayLayout.Bands(i).Columns(iColumn).Width = Value
                            Else
                                AsGrid.DisplayLayout.Bands(i).Columns(iColumn).Hidden = True
                                AsGrid.DisplayLayout.Bands(i).Columns(iColumn).Width = 0
                            End If
                        End If
                    Next
                End If
            Finally
                mbIgnoreEvent = False
                mbLoading = False
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the tab index of a band 0 column in grd, with no range check on the index.
    ''' </summary>
    Public Property ColumnTabIndex(ByVal iIndex As Integer) As Integer
        Get
            Return grd.DisplayLayout.Bands(0).Columns(iIndex).TabIndex
        End Get
        Set(ByVal Value As Integer)
            grd.DisplayLayout.Bands(0).Columns(iIndex).TabIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes whether a band 0 column in grd takes part in tabbing, with no range check
    ''' on the index.
    ''' </summary>
    Public Property ColumnTabStop(ByVal iIndex As Integer) As Boolean
        Get
            Return grd.DisplayLayout.Bands(0).Columns(iIndex).TabStop
        End Get
        Set(ByVal Value As Boolean)
            grd.DisplayLayout.Bands(0).Columns(iIndex).TabStop = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the smallest visible index among the selected rows; selected rows at visible indexes
    ''' 7, 3 and 9 give 3. The search starts from the last row index, and the result is 0 when
    ''' nothing is selected.
    ''' </summary>
    Public ReadOnly Property SelectionGroupStart(ByVal iSelectedStart As Integer) As Integer
        Get
            Dim i As Integer
            Dim j As Integer
            If AsGrid.Selected.Rows.Count > 0 Then
                i = AsGrid.Rows.Count - 1
                For j = 0 To AsGrid.Selected.Rows.Count - 1
                    If AsGrid.Selected.Rows.Item(j).VisibleIndex < i Then
                        i = AsGrid.Selected.Rows.Item(j).VisibleIndex
                    End If
                Next j
            End If
            Return i
        End Get
    End Property

    ''' <summary>
    ''' Reading returns the base control's border style; assigning a value has no effect.
    ''' </summary>
    Public Property BorderStyle() As System.Windows.Forms.BorderStyle

        Get
            Return MyBase.BorderStyle
        End Get
        Set(ByVal value As System.Windows.Forms.BorderStyle)
        End Set
    End Property

    ''' <summary>
    ''' Always reads True, and assigned values are discarded.
    ''' </summary>
    Public Property ColumnButtonRemainUp(ByVal row As Integer) As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property



#End Region
End Class
