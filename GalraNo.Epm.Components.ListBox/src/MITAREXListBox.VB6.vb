Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI

Partial Public Class MITAREXListBox
    Inherits MITAREXReleaserControl
    Implements ISupportInitialize, IListBoxEvents

#Region "Private MITAREXListBox Members"
    '****************************************************************
    '* Private MITAREXListBox Members
    '****************************************************************

    Public Shadows Event LBItemDblClick As IListBoxEvents.LBItemDblClickEventHandler Implements IListBoxEvents.LBItemDblClick
    Public Shadows Event LBMouseUp As IListBoxEvents.LBMouseUpEventHandler Implements IListBoxEvents.LBMouseUp
    Public Shadows Event MouseUp As MouseUpEventHandler
    Public Shadows Event ItemDblClick As ItemDblClickEventHandler

#End Region

#Region "Event processing routines"

    Private Sub grd_MouseUp(sender As Object, e As MouseEventArgs) Handles grd.MouseUp
        ' The drag flag is cleared before the reentrancy check, so a mouse-up always ends a drag,
        ' even when the rest of the handler is skipped.
        mbCanDrag = False
        If mbIgnoreEvent Then
            Exit Sub
        End If
        mbIgnoreEvent = True
        mbCanDrag = False
        If grd.DisplayLayout Is Nothing Then
            mbIgnoreEvent = False
            GoTo GridMouseDownExit '8/18/06
        End If
        Dim UI As Infragistics.Win.UltraWinGrid.UltraGridUIElement = grd.DisplayLayout.UIElement
        Dim btn As Microsoft.VisualBasic.Compatibility.VB6.MouseButtonConstants
        Dim cell As UltraGridCell
        Dim UIEle As Infragistics.Win.UIElement
        Dim pt As Point
        pt = New Point(e.X, e.Y)
        UIEle = UI.ElementFromPoint(pt)
        If Not UIEle Is Nothing Then
            cell = UIEle.GetContext(GetType(UltraGridCell))
            'Need to clear other unused selections if not CTRL or SHIFT key down
            If MultiSelect _
                    And Not AsGrid.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect _
                    AndAlso Not My.Computer.Keyboard.CtrlKeyDown _
                    AndAlso Not My.Computer.Keyboard.ShiftKeyDown Then
                AsGrid.Selected.Rows.Clear()
                AsGrid.Selected.Cells.Clear()
            End If
        Else
            ' A click that hits no grid element leaves no last clicked row, which is marked by -1.
            miLastRowClickIndex = -1
        End If
        ' Every button other than the left, including the middle button, is reported as the right
        ' button.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btn = Microsoft.VisualBasic.Compatibility.VB6.MouseButtonConstants.LeftButton
        Else
            btn = Microsoft.VisualBasic.Compatibility.VB6.MouseButtonConstants.RightButton
        End If
        '10/23/98 Add object index to proc
        RaiseEvent MouseUp(btn, 0, e.X, e.Y)
        RaiseEvent LBMouseUp(Me, btn, 0, e.X, e.Y)
        mbIgnoreEvent = False
GridMouseDownExit:

    End Sub
    Private Sub grd_DoubleClickHeader(ByVal sender As Object, ByVal e As DoubleClickHeaderEventArgs) Handles grd.DoubleClickHeader
        If mbIgnoreEvent Then
            Exit Sub
        End If
        mbIgnoreEvent = True
        ' A SizeWE cursor means the double-click landed on a column divider, so the column is
        ' sized to fit its content and no double-click event is raised.
        If Windows.Forms.Cursor.Current = Cursors.SizeWE Then
            e.Header.Column.Width = e.Header.Column.CalculateAutoResizeWidth(PerformAutoSizeType.None, True)
        Else
            ' A row and column of -1 tell handlers the double-click came from a header rather than
            ' an item.
            RaiseEvent ItemDblClick(-1, -1, 6, 1, 0)
            RaiseEvent LBItemDblClick(Me, -1, -1, 6, 1, 0)
        End If
        mbIgnoreEvent = False
    End Sub

#End Region

#Region "Public Properties"
    '**********************************************************
    '* grid pixmaps
    '**********************************************************
    Public Property ButtonPicture As Image
        Get
            Return Nothing
        End Get
        Set(ByVal Value As Image)
        End Set
    End Property

    Public Property CalcVisibleOnly As Boolean
        '7/15/09
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    Public Property Cell3D As Boolean
        '7/15/09
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Property CellEditStyle As CellEditStyles
        '7/15/09
        Get
        End Get
        Set(ByVal Value As CellEditStyles)
        End Set
    End Property

    Public Property CopyItemDataString As Boolean
        '7/15/09
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    Public Property DropHighlightStyle As DropHighlightStyles
        '7/15/09
        Get
        End Get
        Set(ByVal Value As DropHighlightStyles)
        End Set
    End Property
    Public Property InheritBgColor As Boolean
        '7/15/09
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Property LeftButtonOnly As Boolean
        '7/15/09
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    Public Property LeftItemClickOnly As Boolean
        '7/15/09
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    Public Property MouseIcon As Icon
        '8/9/13
        Get
            Return Nothing
        End Get
        Set(ByVal Value As Icon)
        End Set
    End Property

    Public Property MultilineHeader As Boolean
        '7/15/09
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    Public Property NoSelection As Boolean
        '7/15/09
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    Public Property PlusMinusPictureExpandable() As Boolean
        'Put in code that allows the expansion symbols to be determined
        'by the user in the expandimage property.
        Get
            Return mbExpandableImage
        End Get
        Set(ByVal Value As Boolean)
            mbExpandableImage = Value
            'Key logic to control the display will be done
            'in the fill then by where in the row the image is placed
            'If Infragistics used probably could implement in a few ways
            'But this is simplest
            'Not sure if this is really used on a structure grid
            'Therefore is an existing row. Therefore this would not be neccessary
            'So, we will relay on another route to get this done
            '8/6/02 Only set expansion indicator if expand
            'Key logic must be done to control
            'the image as it will not handle an arbitrary image being assigned.
            If Value = True Then
                ' Setting this to False does not change ExpansionIndicator back, so once turned on
                ' the indicator stays until changed elsewhere.
                AsGrid.DisplayLayout.Override.ExpansionIndicator = Infragistics.Win.UltraWinGrid.ShowExpansionIndicator.CheckOnExpand
            End If
        End Set
    End Property

    Public Property PlusMinusPictureExpanded() As Image
        Get
            Return mimgExandImageExpanded
        End Get
        Set(ByVal Value As Image)
            'See get for description
            mimgExandImageExpanded = Value
            '7/31/02
            'Even though this does not set anything we need to keep the interface property
            'so we can obtain the image to use when loading the grid rows
            'The expand logic is now done in the fill
            'So we need to do the steps to decide whether the parents have
            'expandable children using the rows data set.
            '9/30/98
            'since Infragistics does not support arb images assigned
            'to expandable controls then we need to do something different
            'when we want to use the plusminus functionality
        End Set
    End Property
    Public Property PlusMinusPictureLeaf() As Image
        Get
            Return mimgExpandImageLeaf
        End Get
        Set(ByVal Value As Image)
            mimgExpandImageLeaf = Value
        End Set
    End Property
    Private Sub OnRowPreviewButtonElementClick(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs)
        '9/20/01 Added tryfinal to insure default cursor
        Try
            '8/12/02 Do not allow programmatic click to change row
            If AutoRespond Then Exit Sub
            Dim iRow As Infragistics.Win.UltraWinGrid.UltraGridRow
            iRow = e.Element.GetContext(GetType(Infragistics.Win.UltraWinGrid.UltraGridRow))
            If iRow Is Nothing Then Exit Sub
            'Expanding and collapsing changes the selected
            'row in the underlying ultra grid
            'It will set the selection to the row just
            'expanded or collapsed
            'To keep from screwing up the current control data active row
            'we need to set it back so our idx
            'property values are synchronized
            'With the new MVCS.NET architecturte a control listbox is
            'shared among different datasets so there is a current select row
            'for each dataset, even though the shared grid may only display
            'one datasets rows.
            If Not grd.ActiveRow Is Nothing Then
                ' Only the row being toggled stays selected, so no other row keeps its highlight
                ' after the expand or collapse.
                If Not grd.ActiveRow.Equals(iRow) Then
                    grd.ActiveRow.Selected = False
                End If
            End If
            Cursor = Cursors.WaitCursor
            iRow.Expanded = Not iRow.Expanded
            mbFirstTimeActiveRow = False
            'Null out the active row
            'This will handle destroying any current editor in progress
            grd.ActiveRow = Nothing
            ' The stored list index is cleared before the row is made active again, so it does not
            ' keep pointing at the row that was active before.
            miListIndex = -1
            grd.ActiveRow = iRow
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Public Property ReorderColumns() As Boolean
        Get
            Return mbReorderColumns
        End Get
        Set(ByVal Value As Boolean)
            mbReorderColumns = Value
            If Value Then
                ' WithinBand lets a column move only among the columns of its own band, never
                ' between parent and child bands.
                grd.DisplayLayout.Override.AllowColMoving = AllowColMoving.WithinBand
            Else
                grd.DisplayLayout.Override.AllowColMoving = AllowColMoving.NotAllowed
            End If
        End Set
    End Property

    '**********************************************************
    '* Grid Properties
    '**********************************************************
    Public Property RowColButtonDown As Image
        '7/15/09
        Get
            Return Nothing
        End Get
        Set(ByVal Value As Image)
        End Set
    End Property

    Public Property RowColButtonRemainUp As Boolean
        '7/15/09
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Property RowColHeaderAppearance As ListBoxHeaderAppearance
        '7/15/09
        Get
        End Get
        Set(ByVal Value As ListBoxHeaderAppearance)
        End Set
    End Property
    Public Property RowColText As String
        '7/15/09
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public Property RowColTextStyle As AlignConstants
        '7/15/09
        Get
        End Get
        Set(ByVal Value As AlignConstants)
        End Set
    End Property

    Public Property RowHeaderAppearance As ListBoxHeaderAppearance
        '7/15/09
        Get
        End Get
        Set(ByVal Value As ListBoxHeaderAppearance)
        End Set
    End Property
    Public Property ShowTruncated As Boolean
        '7/15/09
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    Public Property ToolTipAlways As Boolean
        '7/15/09
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    Public Property WhatsThisHelpID As Integer
        '7/15/09
        Get
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property

    Public Overloads Property NoRowBorders() As Boolean
        Get
            Return mbNoRowBorders
        End Get
        Set(ByVal Value As Boolean)
            mbNoRowBorders = Value
        End Set
    End Property

    Public Property ChgEntryMode() As Boolean
        Get
            Return mbChgEntryMode
        End Get
        Set(ByVal Value As Boolean)
            mbChgEntryMode = Value
        End Set
    End Property
    '7/20/05 As part of grid fixes, this was rewritten
    ' The way this ws being interpreted was incorrect
    ' The borders being turned on and off were not the cells
    ' borders. They were the border surround a non victb based
    ' control. That is what was being seen as grid vert
    ' and only vert seen as grid both
    ' The Infragistic cells are not proper cells like other
    ' UI objects. MGlass handles this by setting the border
    ' color of the cells only to the BackColor to simulate
    ' to have no borders, that is just vertical lines in the grid.
    ' So, what was really desired for grid both is to see vert in border
    ' but also see its data all entry mode as in Galaxy. Actually,
    ' if vert border is set, then it looks like you can entry data
    ' the way we want the grid to act, Galaxy style. To be stringently
    ' compatible you cannot have all the data entry fields looking
    ' like they are in an invisible Victb style control. Galaxy style
    ' disables the grid and enables all data entry fields as a whole.
    '5/26/05 Set value of background colors for cell editing
    ' So, at this point we are setting style back to grid both for
    ' vb style grid.
    Public Property GridStyle() As ListBoxGridStyleConstants
        Get
            Return mGridStyle
        End Get
        Set(ByVal Value As ListBoxGridStyleConstants)
            mGridStyle = Value
            Select Case Value
                ' Only these three styles change the cell border. Any other value is stored but
                ' leaves the layout unchanged.
                Case ListBoxGridStyleConstants.gridBoth
                    'Key logic occurs in data entry
                    AsGrid.DisplayLayout.Override.BorderStyleCell = UIElementBorderStyle.Solid
                Case ListBoxGridStyleConstants.gridVert
                    'Want normal vb grid with only verticle lines
                    AsGrid.DisplayLayout.Override.BorderStyleCell = UIElementBorderStyle.None
                    ' Only gridVert sets these two flags. gridBoth and gridNone leave them as they
                    ' are, so switching away from gridVert keeps NoRowBorders True.
                    mbOnlyDrawVertBorders = True
                    'If you see BOTH lines then put in the user option for
                    'only to draw the vertical lines (default draws both).
                    'Need to see but this is what it looks like
                    NoRowBorders = True
                Case ListBoxGridStyleConstants.gridNone
                    'Want a listbox with no grid lines
                    AsGrid.DisplayLayout.Override.BorderStyleCell = UIElementBorderStyle.None
            End Select
        End Set
    End Property

    '7/31/02
    Public Shadows Property OpenEnded As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    '7/26/02
    Public Shadows Property TabKeyNavigation() As TabKeyNavigationMode
        Get
            Return AsGrid.DisplayLayout.TabNavigation
        End Get
        Set(ByVal Value As TabKeyNavigationMode)
            AsGrid.DisplayLayout.TabNavigation = Value
        End Set
    End Property
    <Description("CellEventHandling determines how to decide item  movement"), Category("Behavior")>
    Public Property CellEventHandling() As Boolean
        '7/11/06 rewritten in detail below based upon example from A/R
        Get
            Return mbCellEventHandling
        End Get
        Set(ByVal Value As Boolean)
            mbCellEventHandling = Value
            ' Setting False only stores the flag. The selection, click and tab settings made by an
            ' earlier True are not undone.
            If Value Then
                AsGrid.DisplayLayout.Override.SelectTypeCell = SelectType.Single
                AsGrid.DisplayLayout.Override.CellClickAction = CellClickAction.CellSelect
                AsGrid.DisplayLayout.Override.SelectTypeRow = SelectType.Single 'different since 6/5/07
                AsGrid.DisplayLayout.TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControlOnLastCell
                ' Cell editing colours are applied only when the no-focus style is noFocusNothing.
                If NoFocusStyle = ListboxNoFocusStyle.noFocusNothing Then
                    SetCellEditingColors()
                End If
                'Need to switch the cell editing border back to regular black because 3d
                Dim lAppr As Infragistics.Win.AppearanceBase
                lAppr = AsGrid.DisplayLayout.Override.EditCellAppearance
                lAppr.BorderAlpha = Infragistics.Win.Alpha.Transparent
                lAppr.BorderColor = Color.Black
                lAppr.BorderColor2 = Color.Black
                lAppr.BorderColor3DBase = Color.Black
                ' This only drops the local reference. The border settings stay on the layout's
                ' EditCellAppearance.
                lAppr = Nothing
            End If
        End Set
    End Property
    Public Property ItemPictureExpandable() As Image
        Get
            Return mimgExandImageCollapsed
        End Get
        Set(ByVal Value As Image)
            mimgExandImageCollapsed = Value
            ' The image is copied into a new Bitmap so that MakeTransparent changes only this
            ' copy. The colour of the top-left pixel becomes transparent everywhere: if pixel
            ' (0,0) is white, every white pixel is cleared.
            If Not Value Is Nothing Then
                mimgExandImageCollapsed = New Bitmap(Value)
                CType(mimgExandImageCollapsed, Bitmap).MakeTransparent(CType(mimgExandImageCollapsed, Bitmap).GetPixel(0, 0))
                ' A non-empty image also turns on the expansion indicator. Assigning Nothing
                ' stores Nothing but leaves the indicator as it was.
                PlusMinusPictureExpandable = True
            End If
        End Set
    End Property
    Public Property ItemPictureExpanded() As Image
        Get
            Return PlusMinusPictureExpanded
        End Get
        Set(ByVal Value As Image)
            ' The caller's image is stored first and then replaced by a transparent copy, so
            ' Nothing is stored unchanged.
            PlusMinusPictureExpanded = Value
            If Not Value Is Nothing Then
                PlusMinusPictureExpanded = New Bitmap(Value)
                CType(PlusMinusPictureExpanded, Bitmap).MakeTransparent(CType(PlusMinusPictureExpanded, Bitmap).GetPixel(0, 0))
            End If
        End Set
    End Property

    Public Property ItemPictureLeaf() As Image
        Get
            Return PlusMinusPictureLeaf
        End Get
        Set(ByVal Value As Image)
            ' The same pattern as the expanded picture: the caller's image is replaced by a copy
            ' whose top-left pixel colour is made transparent.
            PlusMinusPictureLeaf = Value
            If Not Value Is Nothing Then
                PlusMinusPictureLeaf = New Bitmap(Value)
                CType(PlusMinusPictureLeaf, Bitmap).MakeTransparent(CType(PlusMinusPictureLeaf, Bitmap).GetPixel(0, 0))
            End If
        End Set
    End Property

#End Region

#Region "Overloaded Routines from the Base class"

#End Region

#Region "Overriden Routines from the Base class"

#End Region

#Region "Public Routines from the Base class"
    '****************************************************************
    '* Routine: MakeColumnVisible
    '*
    '* Description: Replacement method for victb legacy method
    '*
    '* Parameters:
    '* 		ByVal iCol As Integer
    '*
    '* Returns:
    '*    Nothing
    '****************************************************************
    Public Sub MakeColumnVisible(ByVal iCol As Integer)
        Dim nWidth As Integer
        ' mbLoading is held True while the width changes, so code that checks it can tell this
        ' change is not a user resize.
        mbLoading = True
        ' The column is always set to a fixed 150 pixels on band 0, whatever its current width. An
        ' iCol outside band 0's columns raises an error.
        nWidth = 150
        AsGrid.DisplayLayout.Bands(0).Columns(iCol).Width = nWidth
        mbLoading = False
    End Sub
    '****************************************************************
    '* Routine: GetCellPos
    '*
    '* Description: Find the ultragrid method that matches that of
    '*   the victb grid control method by the same name
    '*
    '* Parameters:
    '* 	>   ByVal Index As Integer
    '* 	>   ByVal ColNum As Integer
    '* 	>   ByRef Left As Integer
    '* 	>   ByRef Top As Integer
    '* 	>   ByRef Width As Integer
    '* 	>   ByRef Height As Integer
    '* 	>   ByRef Span As Integer
    '*
    '* Returns: Boolean
    '****************************************************************
    '7/15/01 Added code to return if data not there
    Public Function GetCellPos(ByVal Index As Integer, ByVal ColNum As Integer, ByRef Left As Integer, ByRef Top As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef Span As Integer) As Boolean
        ' With Resume Next, a row or column index that does not exist raises no error, and the
        ' ByRef outputs keep whatever values the caller passed in.
        On Error Resume Next
        If AsGrid.Rows(Index).Cells(ColNum).GetUIElement Is Nothing Then Exit Function
        ' The rectangle is the cell's UI element area in the grid control's own coordinates. Span
        ' is never written.
        With AsGrid.Rows(Index).Cells(ColNum).GetUIElement.Rect
            Left = .Left
            Top = .Top
            Width = .Width
            Height = .Height
        End With
        GetCellPos = True
    End Function
    '****************************************************************
    '* Routine: GetHeaderPos
    '*
    '* Description: Find the ultragrid method that matches that of
    '*   the victb grid control method by the same name
    '*
    '* Parameters:
    '* 	>   ByVal Index As Integer
    '* 	>   ByVal Left As Integer
    '* 	>   ByVal Top As Integer
    '* 	>   ByVal Width As Integer
    '* 	>   ByVal Height As Integer
    '* 	>   ByVal Span As Integer
    '*
    '* Returns: Boolean
    '*
    '* Notes: The GetCellPos method itself is CELL based, not ROW based, because the underlying
    '* data structure can contain different columns for each row. Therefore, fetching the cell pos
    '* for gthr first row returns a collection i.e like a ROW structure. This also holds for GetHeaderPos
    '****************************************************************
    Public Function GetHeaderPos(ByVal Index As Integer, ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal Span As Integer) As Boolean
    End Function


    '****************************************************************
    '* Routine: ItemExpandAll [SET]
    '*
    '* Description: Replacemnt for legacy method to expand a row
    '* fully. Note that you can not expand what ahas not been collapsed so
    '* you cannot do both at the stsame time with an infragistics grid
    '*
    '* Parameters:
    '* 		ByVal iRow As Integer
    '* 		ByVal value As Boolean
    '*
    '* Returns: Boolean
    '****************************************************************
    Public Property ItemExpandAll(ByVal iRow As Integer) As Boolean
        Get
        End Get
        Set(value As Boolean)
            ' The row is looked up by its key as text, not by position. If no row has that key,
            ' nothing is expanded or collapsed.
            Dim projectRow As UltraGridRow = GetRowByKey(iRow.ToString())
            If projectRow IsNot Nothing Then
                If value Then
                    ' ExpandAll and CollapseAll act on the row and all its descendants, not only
                    ' its direct children.
                    projectRow.ExpandAll()
                Else
                    projectRow.CollapseAll()
                End If
            End If
        End Set
    End Property
    '****************************************************************
    '* Routine: FindItemDataString
    '*
    '* Description: Replacement method for similar victb method
    '* just find the item in the grid that matches the index so we can
    '* set the searoch column for this <index,datastring> pair
    '* It is now an item is once loaded unchanged forever in the grid
    '* We no longer need to set the datastring BUT we need to know which column
    '* to search in when another match is wanted to be done
    '*
    '* Parameters:
    '* 		ByVal Index As Integer
    '* 		ByVal sItemDataString As String
    '*
    '* Returns: Integer
    '****************************************************************
    Public Function FindItemDataString(ByVal index As Integer, ByVal sItemDataString As String) As Integer
        Dim iRow As Integer
        Dim sItemTest As String
        ' The first match wins. With no match the function returns 0, which is the same result as
        ' a match on row 0.
        For iRow = 0 To ListCount - 1
            sItemTest = ItemDataString(iRow, Nothing)
            ' The comparison is exact and case-sensitive. A Nothing search string raises an error
            ' here.
            If sItemDataString.Equals(sItemTest) Then
                FindItemDataString = iRow
                Exit For
            End If
        Next
    End Function

    Public ReadOnly Property FirstDependent(ByVal iRow As Integer) As Integer
        Get
            ' The result is the __key value of the first row in the first child band, not a row
            ' position. It is -1 when the row is missing or has no child rows.
            Dim childIndex As Integer = (-1)
            Dim parentRow As UltraGridRow = GetRowByKey(iRow.ToString())
            If parentRow IsNot Nothing AndAlso parentRow.ChildBands IsNot Nothing AndAlso parentRow.ChildBands.Count > 0 AndAlso parentRow.ChildBands(0).Rows.Count > 0 Then
                childIndex = CInt(parentRow.ChildBands(0).Rows(0).Cells("__key").Value)
            End If
            Return childIndex
        End Get
    End Property

    Public ReadOnly Property NextSibling(ByVal iRow As Integer) As Integer
        Get
            Return Nothing
        End Get
    End Property

    Public Overloads Function FindString(ByVal Index As Integer, ByVal ColNum As Integer, ByVal SearchString As String) As Integer
        ' Resume Next means a ColNum that does not exist on a row is skipped over rather than
        ' ending the search.
        On Error Resume Next
        Dim i As Integer
        Dim iRow As Integer
        Dim pRow As UltraGridRow = Nothing
        Dim childRow As UltraGridRow = Nothing
        Dim bMatch As Boolean
        ' With no match the result is -1, which no matching row can return.
        iRow = 0

        For i = 0 To AsGrid.Rows.Count - 1
            pRow = AsGrid.Rows(i)

            ' Matching is whole-text and case-insensitive: a search for "smith" matches a cell
            ' showing "Smith", but not one showing "Smithson".
            bMatch = False
            bMatch = pRow.Cells(ColNum).Text.ToLower.Equals(SearchString.ToLower)
            If bMatch Then
                ' The result is the row's __key value, not its position. A match whose key is
                ' below 0 is skipped and the search goes on.
                iRow = CInt(pRow.Cells("__key").Value)
                If iRow > -1 Then
                    FindString = iRow
                    Return iRow
                End If
            End If

            ' Only the first child band of each top-level row is searched, one level deep.
            ' Grandchild rows are never examined.
            If pRow.ChildBands IsNot Nothing AndAlso pRow.ChildBands.Count > 0 Then
                For Each childRow In pRow.ChildBands(0).Rows()
                    bMatch = False
                    bMatch = childRow.Cells(ColNum).Text.ToLower.Equals(SearchString.ToLower)
                    If bMatch Then
                        iRow = CInt(childRow.Cells("__key").Value)
                        If iRow > -1 Then
                            FindString = iRow
                            Return iRow
                        End If
                    End If
                Next
            End If
        Next
        FindString = -1
    End Function

    Public Property SavedSortColumn As Integer
        Get
            Return miSavedSortColumn
        End Get
        Set(ByVal Value As Integer)
            miSavedSortColumn = Value
        End Set
    End Property

    Public Property SavedSortOrder As Integer
        Get
            Return miSavedSortOrder
        End Get
        Set(ByVal Value As Integer)
            miSavedSortOrder = Value
        End Set
    End Property

    '****************************************************************
    '* Routine: GetRowSortOrder
    '*
    '* Description: Load the saved sort column and sort order of the
    '*   user for this control on the given screen
    '*
    '* Parameters:
    '* 		ByVal sFormName As String
    '*
    '* Returns:
    '*    Nothing
    '****************************************************************
    Public Sub GetRowSortOrder(ByVal sFormName As String)
        Dim iCount As Integer
        Dim lRows As Long
        Dim sData(0, 0) As String
        On Error GoTo GetRowSortOrderErr
        ' An empty product id falls back to "EPM". It is stored in the field, so later calls keep
        ' that value.
        If Len(msProductID) = 0 Then
            msProductID = "EPM"
        End If
        Dim oTrans As New MITAREXTransType
        Dim iResult As Integer
        With oTrans
            .Init()
            .Trans = "Select"
            .Table = "user_listcolumn_preferences"
            .Columns = "default_sort_column, sort_desc_order"
            ' Each text value has its single quotes doubled so that a name containing an
            ' apostrophe still forms one literal. The user id goes through Val, so a non-numeric
            ' user gives 0.
            .Where = "where user_id = " & CStr(Val(mcMisc.User)) & " and screen_name = '" & Replace(sFormName, "'", "''") & "'  and control_name = '" & Replace(Me.Name, "'", "''") & "'  and product_id = '" & Replace(msProductID, "'", "''") & "' "
        End With
        ' The result array is read from index 1, with the column number first: (1,1) is the sort
        ' column and (2,1) is the sort order of the first row returned.
        iResult = mcMisc.Process(mcODBC.DBLoadArray(oTrans, sData, iCount, lRows, Nothing))
        If lRows > 0 Then
            ' Negative stored values become 0, so -1 loads as column 0, while "3" loads as 3. Text
            ' that Val cannot read also gives 0.
            miSavedSortColumn = CInt(IIf(Val(sData(1, 1)) >= 0, Val(sData(1, 1)), 0))
            miSavedSortOrder = CInt(IIf(Val(sData(2, 1)) >= 0, Val(sData(2, 1)), 0))
        Else
            ' With no saved preference, sorting starts on the first column with order 0.
            miSavedSortColumn = 0
            miSavedSortOrder = 0
        End If
GetRowSortOrderExit:
        sData = Nothing
        oTrans = Nothing
        Exit Sub
GetRowSortOrderErr:
        ' The error is reported and the routine exits. An error raised before the assignments
        ' leaves the previously saved column and order in place.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetRowSortOrder")
        GoTo GetRowSortOrderExit
    End Sub

#End Region

End Class
