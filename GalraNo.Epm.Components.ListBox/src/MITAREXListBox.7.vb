' Adapts grid events into list-box behaviour and defines the helper types the list box uses.
' Showing or refreshing the grid decides whether the vertical scroll bar is needed. Sorting resets
' the list's selection state, and edit or activation events are raised to the host with a cancel
' flag. The handlers share list-box fields: miScrollBars holds the saved scroll-bar setting (-1
' when none is saved), and miListIndex and mvScroll track the selected row and the manual scroll
' bar. The nested types hold per-item data, compare cells through the parent's sort routine, and
' mark a null image. A creation filter draws a checkbox on one column header and chains to the
' grid's earlier filter.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.ComponentModel
Imports System.Drawing
Imports Infragistics.Win.UIElementDrawParams

Partial Public Class MITAREXListBox
    Inherits UI.MITAREXReleaserControl
    Implements UI.IListBoxEvents
    Implements ISupportInitialize

    ''' <summary>
    ''' Runs only for a visible single-band list with a manual scroll bar and rows. If every
    ''' filtered-in row, at the first row's height, plus the header and 10 pixels fits the display
    ''' rectangle, the vertical bar is dropped. For example, 8 rows of 20 plus a 25 header plus 10
    ''' is 195, which fits in a height of 200. If the rows do not fit and a setting was saved
    ''' earlier, that setting is restored.
    ''' </summary>
    Private Sub MITAREXListBox_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If AsGrid.DisplayLayout.Bands.Count <= 1 AndAlso mvScroll IsNot Nothing AndAlso AsGrid.Rows IsNot Nothing AndAlso Me.Visible Then
            If AsGrid.Rows.Count > 0 AndAlso AsGrid.Rows(0).Height * AsGrid.Rows.FilteredInRowCount + AsGrid.DisplayLayout.Bands(0).Header.Height + 10 <= AsGrid.DisplayRectangle.Height Then
                If ScrollBarVisibility(AsGrid) = System.Windows.Forms.ScrollBars.Both Then
                    ' The current setting is saved before it is overwritten so the ElseIf branch
                    ' below can restore it once the rows stop fitting; miScrollBars = -1 means
                    ' nothing is saved.
                    miScrollBars = CInt(ScrollBars)
                    ScrollBars = ListBoxScrollBarConstants.scrollHorz
                ElseIf ScrollBarVisibility(AsGrid) = System.Windows.Forms.ScrollBars.Vertical Then
                    miScrollBars = CInt(ScrollBars)
                    ScrollBars = ListBoxScrollBarConstants.scrollNone
                End If
            ElseIf miScrollBars <> -1 Then
                ScrollBars = CType(miScrollBars, ListBoxScrollBarConstants)
                ' Resetting to -1 stops the setting from being restored a second time.
                miScrollBars = -1
            End If
        End If
        ' The refresh happens on every show, even when the band or scroll-bar checks above were
        ' skipped.
        If Me.Visible Then
            Refresh()
        End If
    End Sub

    ''' <summary>
    ''' bCancel starts False and is copied to e.Cancel after the event, so activation is cancelled
    ''' only when a handler leaves it True; CShort raises an overflow error for a column index above
    ''' 32767.
    ''' </summary>
    Private Sub grd_BeforeCellActivate(ByVal sender As Object, ByVal e As CancelableCellEventArgs) Handles grd.BeforeCellActivate
        Dim bCancel As Boolean
        RaiseEvent BeforeCellActivate(bCancel, e.Cell.Row.Index, CShort(e.Cell.Column.Index))
        e.Cancel = bCancel
    End Sub

    Private Sub grd_AfterRowCollapsed(ByVal sender As Object, ByVal e As RowEventArgs) Handles grd.AfterRowCollapsed
        ' Re-fires InitializeRow so any per-row setup is applied again to the row's new expanded
        ' or collapsed state.
        e.Row.Refresh(RefreshRow.FireInitializeRow, True)
    End Sub

    Private Sub grd_AfterRowExpanded(ByVal sender As Object, ByVal e As RowEventArgs) Handles grd.AfterRowExpanded
        e.Row.Refresh(RefreshRow.FireInitializeRow, True)
    End Sub

    ''' <summary>
    ''' After a sort, row positions no longer match the stored indexes. A single-band list therefore
    ''' drops its selection, active row and list index, and a multi-band list rebuilds its indexes.
    ''' The manual scroll bar then returns to the top.
    ''' </summary>
    Private Sub grd_AfterSortChange1(ByVal sender As Object, ByVal e As BandEventArgs) Handles grd.AfterSortChange
        AsGrid.Refresh()
        If Not MultiBand Then
            If miListSortIndex < AsGrid.Rows.Count Then
                ClearSelected()
                AsGrid.ActiveRow = Nothing
                miListIndex = -1
                ' The cached key string is cleared together with the index, so later key lookups
                ' do not reuse a result computed before the sort.
                msLastKeyGetRowsByKey = String.Empty
            End If
        Else
            ResetListIndexes()
        End If
        mvScroll.Value = 0
    End Sub

    ''' <summary>
    ''' Only acts when manual scrolling is on. Maximum is the row count plus one, less the number of
    ''' rows that fit below the header. For example, 20 rows of height 20 in a 200-pixel control
    ''' with a 25-pixel header give 21 - CInt(175 / 20 = 8.75 → 9) = 12. Without headers the result
    ''' is 21 - 10 = 11.
    ''' </summary>
    Private Sub CheckManualScrolls()
        If UseManualScrolls Then
            If AsGrid.Rows IsNot Nothing Then
                ' The bar is only shown here, when the rows plus one do not fit in the control's
                ' height. When they do fit, it is hidden.
                If AsGrid.Rows.Count > 0 AndAlso (AsGrid.Rows.Count + 1) * AsGrid.Rows(0).Height > Me.Height Then
                    If AsGrid.DisplayLayout.Bands(0).ColHeadersVisible Then
                        mvScroll.Maximum = AsGrid.Rows.Count + 1 - CInt((Me.Height - AsGrid.DisplayLayout.Bands(0).Header.Height) / AsGrid.Rows(0).Height)
                    Else
                        mvScroll.Maximum = AsGrid.Rows.Count + 1 - CInt(Me.Height / AsGrid.Rows(0).Height)
                    End If
                    ' A LargeChange of 1 makes a click in the bar track move one unit, the same as
                    ' an arrow.
                    mvScroll.LargeChange = 1
                    mvScroll.Visible = True
                Else
                    mvScroll.Visible = False
                End If
            Else
                mvScroll.Visible = False
            End If
        End If
    End Sub

    Private Sub grd_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd.VisibleChanged
        ' The bar is recalculated first so the thumb position below uses the current Maximum.
        CheckManualScrolls()
        If mvScroll IsNot Nothing AndAlso AsGrid.Rows IsNot Nothing AndAlso Me.Visible AndAlso UseManualScrolls AndAlso Not MultiSelect _
            AndAlso AsGrid.Rows.Count > 0 AndAlso miListIndex >= 0 Then
            ' Places the thumb in proportion to the selected row, for example Maximum 12 with row
            ' 10 of 20 gives 12 * 0.5 = 6; this only applies in single-select mode with a valid
            ' list index.
            mvScroll.Value = CInt(mvScroll.Maximum * (miListIndex / AsGrid.Rows.Count))
        End If
        If grd IsNot Nothing Then
            If grd.Visible Then
                ' Drop targets follow visibility, so a hidden grid never accepts a drag.
                grd.AllowDrop = True
            Else
                grd.AllowDrop = False
            End If
        End If
    End Sub

    Private Sub mvScroll_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles mvScroll.Scroll
        ' The bar's value is used directly as the grid's scroll position, so the Maximum set in
        ' CheckManualScrolls must be in the same units.
        AsGrid.ActiveRowScrollRegion.ScrollPosition = e.NewValue
    End Sub

    Private Sub grd_AfterRowInsert(ByVal sender As Object, ByVal e As RowEventArgs) Handles grd.AfterRowInsert
        ' ColumnChecked is cleared whenever a row is added.
        ColumnChecked = False
    End Sub

    Private Sub grd_AfterExitEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd.AfterExitEditMode
        ' Colours are reset only when neither the no-focus-select flag nor the cell-event flag is
        ' set.
        If Not mbNoFocusSelect And Not mbCellEventHandling Then
            SetStandardColors()
        End If
    End Sub

    Private Sub grd_BeforeExitEditMode(ByVal sender As Object, ByVal e As BeforeExitEditModeEventArgs) Handles grd.BeforeExitEditMode
        Dim bCancel As Boolean = False
        Dim oCell As UltraGridCell = AsGrid.ActiveCell
        Dim sText As String = oCell.Text
        ' The host receives the editor's current text before it is committed. A cancel keeps the
        ' cell in edit mode; otherwise UpdateData writes the edit to the data source.
        RaiseEvent AfterEdit(bCancel, sText, 0, ListIndex, CShort(oCell.Column.Index))
        If bCancel Then
            e.Cancel = True
        Else
            AsGrid.UpdateData()
        End If
    End Sub

    Private Sub mtmrCaretChange_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtmrCaretChange.Tick
        ' The timer is switched off first so each enabling produces a single tick, which acts as a
        ' deferred one-shot notification.
        mtmrCaretChange.Enabled = False
        RaiseEvent CaretChange(miCaretIndex)
        RaiseEvent LBCaretChange(Me, miCaretIndex)
        ' mbIgnoreEvent stays set until both caret events have been raised.
        mbIgnoreEvent = False
    End Sub

    Private Sub grd_FilterRow(ByVal sender As Object, ByVal e As FilterRowEventArgs) Handles grd.FilterRow
        ' Any error, such as a missing "__key" column or a value CInt cannot convert, is skipped,
        ' and that row is simply not recorded.
        On Error Resume Next
        If MultiBand Then
            ' In multi-band mode each filtered row is indexed by the integer in its hidden "__key"
            ' cell, so a later row with the same key replaces the earlier entry.
            mhtRowsInGrid(CInt(e.Row.Cells("__key").Value)) = e.Row
        End If
    End Sub

    Private Sub grd_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd.EnabledChanged
        ' Only disabling triggers work here; enabling leaves the cleared state as it is.
        If Not grd.Enabled Then
            SetDisabled()
        End If
    End Sub

    ''' <summary>
    ''' Clears the active row and cell and all selected rows and cells so a disabled grid shows no
    ''' current item.
    ''' </summary>
    Private Sub SetDisabled()
        grd.ActiveRow = Nothing
        grd.ActiveCell = Nothing
        grd.Selected.Rows.Clear()
        grd.Selected.Cells.Clear()
    End Sub

    Private Sub grd_BeforeEnterEditMode(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles grd.BeforeEnterEditMode
    End Sub

    ''' <summary>
    ''' Keeps up to three per-item values in a hashtable under fixed keys; a getter whose key was
    ''' never set returns an empty string or Nothing instead of failing.
    ''' </summary>
    Public Class ItemDataHolder

#Region "Private Data Members"
        Private m_hsh As New Hashtable()
        Private mLastItemData As Object = Nothing
#End Region

#Region " Public Properties "

        '08.11.2004 Added the "Browsable(False)" attribute so that the property will not show up in the
        '               VB6 IDE.
        <Browsable(False)> _
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Property ItemDataString() As String
            Get
                If m_hsh.ContainsKey("ItemDataString") Then
                    Return CType(m_hsh("ItemDataString"), String)
                Else
                    Return String.Empty
                End If
            End Get
            Set(ByVal Value As String)
                m_hsh("ItemDataString") = Value
            End Set
        End Property

        '08.11.2004 Added the "Browsable(False)" attribute so that the property will not show up in the
        '               VB6 IDE.
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        <Browsable(False)> _
        Public Property ItemData() As Object
            Get
                ' ItemData returns the stored value; with nothing stored it returns 0 when
                ' mLastItemData holds an Int32, otherwise Nothing.
                If m_hsh.ContainsKey("ItemData") Then
                    Return m_hsh("ItemData")
                ElseIf TypeOf mLastItemData Is Int32 Then
                    Return 0
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal Value As Object)
                m_hsh("ItemData") = Value
                mLastItemData = Value
            End Set
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        <Browsable(False)> _
        Public Property ItemDataTag() As Object
            Get
                If m_hsh.ContainsKey("ItemDataTag") Then
                    Return m_hsh("ItemDataTag")
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal Value As Object)
                m_hsh("ItemDataTag") = Value
            End Set
        End Property

#End Region
    End Class

    ''' <summary>
    ''' A thin view over the parent list box: Count reads the row count of the parent's m_dtData
    ''' table and Clear calls the parent's Clear.
    ''' </summary>
    Public Class NGEPMListItems
        Private Shadows m_lstParent As MITAREXListBox

#Region "Public Properties"

        Public ReadOnly Property Count() As Integer
            Get
                Return m_lstParent.m_dtData.Rows.Count
            End Get
        End Property
#End Region

        Public Sub New(ByVal lstParent As MITAREXListBox)
            m_lstParent = lstParent
        End Sub

#Region "Public Methods"

        Public Sub Clear()
            m_lstParent.Clear()
        End Sub
#End Region

    End Class

    Public Class srtComparer
        Implements IComparer

        Dim mlb As MITAREXListBox = Nothing
        Public Sub New(ByVal parent As MITAREXListBox)
            mlb = parent
        End Sub
        ''' <summary>
        ''' Both arguments must be UltraGridCell objects; their values are compared as strings by
        ''' the parent's DoSortCompare, and the Short result in rval is widened to Integer.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim rval As Short
            Dim c1 As Infragistics.Win.UltraWinGrid.UltraGridCell = CType(x, Infragistics.Win.UltraWinGrid.UltraGridCell)
            Dim c2 As Infragistics.Win.UltraWinGrid.UltraGridCell = CType(y, Infragistics.Win.UltraWinGrid.UltraGridCell)
            Dim s1, s2 As String
            s1 = c1.Value.ToString()
            s2 = c2.Value.ToString()
            mlb.DoSortCompare(s1, s2, 0, 0, rval)
            Compare = rval
        End Function
    End Class

    ''' <summary>
    ''' Serves as a marker object for "no image". Its operators ignore the left operand and test
    ''' only the right one, so any instance compares equal to Nothing or to another instance.
    ''' </summary>
    Public Class MITAREXNullImage
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' This overload is true for any MITAREXNullImage, not only the same instance.
        ''' </summary>
        Public Overloads Function Equals(ByVal obj As Object) As Boolean
            Equals = (TypeOf obj Is MITAREXNullImage)
        End Function

        ''' <summary>
        ''' A null image compares equal to Nothing and to any other MITAREXNullImage.
        ''' </summary>
        Public Shared Operator =(ByVal obj1 As MITAREXNullImage, ByVal obj2 As Object) As Boolean
            If obj2 Is Nothing Then
                Return True
            Else
                Return (TypeOf obj2 Is MITAREXNullImage)
            End If
        End Operator

        ''' <summary>
        ''' Always returns the exact opposite of the = operator for the same arguments.
        ''' </summary>
        Public Shared Operator <>(ByVal obj1 As MITAREXNullImage, ByVal obj2 As Object) As Boolean
            If obj2 Is Nothing Then
                Return False
            Else
                Return Not (TypeOf obj2 Is MITAREXNullImage)
            End If
        End Operator
    End Class

    ''' <summary>
    ''' Wraps one grid cell. Reading Text returns the cell's displayed text, but writing it sets the
    ''' underlying Value, so the value read back can be formatted differently from the string
    ''' written.
    ''' </summary>
    Public Class NGEPMListBoxCell
        Private m_cell As Infragistics.Win.UltraWinGrid.UltraGridCell

        Public Sub New(ByVal cell As Infragistics.Win.UltraWinGrid.UltraGridCell)
            m_cell = cell
        End Sub

#Region "Public Properties"

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Property Text() As String
            Get
                Return m_cell.Text
            End Get
            Set(ByVal Value As String)
                m_cell.Value = Value
            End Set
        End Property

#End Region
    End Class

    ''' <summary>
    ''' Acts as a creation filter for the grid. On every header it removes the sort indicator. On
    ''' the column whose index matches miCheckBoxColumn it draws a checkbox left of the header text,
    ''' and on every other header it removes any checkbox. Clicking the checkbox raises
    ''' HeaderCheckBoxClicked with the header, its state and its rows.
    ''' </summary>
    Friend Class CheckBoxOnHeader_CreationFilter
        Implements Infragistics.Win.IUIElementCreationFilter


        Private miCheckBoxColumn As Integer
        ''' <summary>
        ''' Held weakly so the filter does not keep a discarded header element alive; it refers to
        ''' the checkbox from the most recent rebuild.
        ''' </summary>
        Public HeaderCheckBox As WeakReference
        ''' <summary>
        ''' Drives the drawn check state each time the header is rebuilt; clicks do not change it,
        ''' so the host must set HeaderChecked to keep a new state.
        ''' </summary>
        Private mbHeaderChecked As Boolean = False
        Public Event HeaderCheckBoxClicked(ByVal sender As Object, ByVal e As CheckBoxOnHeader_CreationFilter.HeaderCheckBoxEventArgs)
        Public Class HeaderCheckBoxEventArgs
            Inherits EventArgs
            Private mvarRowsCollection As Infragistics.Win.UltraWinGrid.RowsCollection
            Private mvarHeader As Infragistics.Win.UltraWinGrid.ColumnHeader
            Private mvarCheckState As System.Windows.Forms.CheckState

            Public Sub New(ByVal Header As Infragistics.Win.UltraWinGrid.ColumnHeader, ByVal CheckState As System.Windows.Forms.CheckState, ByRef Rows As Infragistics.Win.UltraWinGrid.RowsCollection)
                MyBase.New()
                mvarHeader = Header
                mvarCheckState = CheckState
                mvarRowsCollection = Rows
            End Sub

            Public ReadOnly Property Rows() As Infragistics.Win.UltraWinGrid.RowsCollection
                Get
                    Return mvarRowsCollection
                End Get
            End Property


            Public ReadOnly Property Header() As Infragistics.Win.UltraWinGrid.ColumnHeader
                Get
                    Return mvarHeader
                End Get
            End Property

            Public Property CheckState() As System.Windows.Forms.CheckState
                Get
                    Return mvarCheckState
                End Get
                Set(ByVal Value As System.Windows.Forms.CheckState)
                    mvarCheckState = Value
                End Set
            End Property
        End Class

        Public Sub AfterCreateChildElements(ByVal parent As Infragistics.Win.UIElement) Implements Infragistics.Win.IUIElementCreationFilter.AfterCreateChildElements

            ' The earlier filter runs first, and this filter then adjusts the elements it
            ' produced.
            If Not moPrevCreationFilter Is Nothing Then moPrevCreationFilter.AfterCreateChildElements(parent)


            If TypeOf parent Is HeaderUIElement Then
                ' Get the ColumnHeader object.
                '
                Dim hdr As ColumnHeader
                hdr = CType(CType(parent, HeaderUIElement).Header, ColumnHeader)

                ' Remove the sort indicator.
                '
                Dim Element As Infragistics.Win.UIElement
                Dim SortIndicator As Infragistics.Win.UIElement = Nothing
                Dim enumerator As UIElementsCollection.UIElementEnumerator = parent.ChildElements.GetEnumerator
                ' Only the first sort indicator found is removed.
                Do While enumerator.MoveNext
                    Element = enumerator.Current

                    If TypeOf Element Is SortIndicatorUIElement Then
                        SortIndicator = Element
                        Exit Do
                    End If
                Loop

                Element = Nothing
                If Not SortIndicator Is Nothing Then
                    parent.ChildElements.Remove(SortIndicator)
                End If

                If hdr.Column.Index = miCheckBoxColumn Then
                    ' An existing checkbox element is reused, so repeated layouts do not stack new
                    ' checkboxes.
                    Dim CheckBoxUI As CheckBoxUIElement = parent.GetDescendant(GetType(CheckBoxUIElement))
                    If CheckBoxUI Is Nothing Then
                        CheckBoxUI = New CheckBoxUIElement(parent)
                    End If
                    HeaderCheckBox = New WeakReference(CheckBoxUI)
                    Dim TextUI As TextUIElement = parent.GetDescendant(GetType(TextUIElement))
                    ' With no text element the method stops before the checkbox is added or wired,
                    ' although HeaderCheckBox has already been updated.
                    If TextUI Is Nothing Then
                        Exit Sub
                    End If

                    Dim hdrHdr As ColumnHeader = CType(CheckBoxUI.GetAncestor(GetType(HeaderUIElement)).GetContext(GetType(ColumnHeader)), ColumnHeader)

                    ' Check to see if the CheckBox State Has Already Been set for this Header
                    If hdrHdr.Appearance.Tag Is Nothing Then
                        ' On the first build for a header, Tag is still Nothing; the check state
                        ' taken from HeaderChecked is stored there as a marker.
                        If mbHeaderChecked Then
                            CheckBoxUI.CheckState = CheckState.Checked
                        Else
                            CheckBoxUI.CheckState = CheckState.Unchecked
                        End If
                        hdrHdr.Appearance.Tag = CheckBoxUI.CheckState
                    Else
                        ' On later builds the state still comes from HeaderChecked, not from the
                        ' value stored in Tag.
                        CheckBoxUI.CheckState = IIf(mbHeaderChecked, CheckState.Checked, CheckState.Unchecked)
                        If MITAREXListBox.CheckboxHeaderForAllDisabled Then
                            ' Enabled receives a CheckState, which converts as Unchecked (0) →
                            ' False and Checked (1) → True, so a checked header disables its
                            ' checkbox and an unchecked one enables it.
                            CheckBoxUI.Enabled = IIf(mbHeaderChecked, CheckState.Unchecked, CheckState.Checked)
                        End If
                    End If

                    ' Hook in an event handler that responds to clicks on the checkbox.
                    '
                    AddHandler CheckBoxUI.ElementClick, AddressOf Me.aCheckBoxUIElement_ElementClick

                    ' The element is added to the header only after its state and click handler
                    ' are set.
                    parent.ChildElements.Add(CheckBoxUI)


                    ' Position the checkbox and the header text.
                    '
                    CheckBoxUI.Rect = New Rectangle(parent.Rect.X + 3, _
                        CType(parent.Rect.Y + (parent.Rect.Height - CheckBoxUI.CheckSize.Height) / 2, Integer), _
                        CheckBoxUI.CheckSize.Width, CheckBoxUI.CheckSize.Height)

                    ' The text starts 3 pixels right of the checkbox. For example, with the header
                    ' at X 100 and width 120 and a 13-pixel check, the box spans 103 to 116 and
                    ' the text starts at 119 with width 120 - 16 = 104. The box is centred
                    ' vertically, so a 20-pixel header gives Y = (20 - 13) / 2 = 3.5, rounded to
                    ' 4.
                    TextUI.Rect = New Rectangle(CheckBoxUI.Rect.Right + 3, _
                        TextUI.Rect.Y, _
                        parent.Rect.Width - (CheckBoxUI.Rect.Right - parent.Rect.X), _
                        TextUI.Rect.Height)
                Else
                    ' A column that is not the checkbox column loses any checkbox left from an
                    ' earlier layout, and that element is disposed.
                    Dim CheckBoxUI As CheckBoxUIElement = parent.GetDescendant(GetType(CheckBoxUIElement))
                    If Not CheckBoxUI Is Nothing Then
                        parent.ChildElements.Remove(CheckBoxUI)
                        CheckBoxUI.Dispose()
                    End If
                End If
            End If

        End Sub

        Public Function BeforeCreateChildElements(ByVal parent As Infragistics.Win.UIElement) As Boolean Implements Infragistics.Win.IUIElementCreationFilter.BeforeCreateChildElements
            ' Returning False lets the grid build its default child elements before
            ' AfterCreateChildElements changes them.
            Return False
        End Function

        Private Sub aCheckBoxUIElement_ElementClick(ByVal sender As Object, ByVal e As UIElementEventArgs)
            ' The header and rows are found from the clicked element's ancestors. Tag records the
            ' element's check state as it is when the click event runs.
            Dim CheckBoxUI As CheckBoxUIElement = CType(e.Element, CheckBoxUIElement)

            ' Get the header.
            '
            Dim hdr As ColumnHeader
            Dim hdrElement As UltraWinGrid.HeaderUIElement
            hdrElement = CheckBoxUI.GetAncestor(GetType(UltraWinGrid.HeaderUIElement))
            hdr = CType(hdrElement.GetContext(GetType(ColumnHeader)), ColumnHeader)

            ' Update the "Tag" property with the new CheckState.
            '
            hdr.Appearance.Tag = CheckBoxUI.CheckState

            Dim Rows As RowsCollection = CType(hdrElement.GetContext(GetType(RowsCollection)), RowsCollection)
            RaiseEvent HeaderCheckBoxClicked(Me, New HeaderCheckBoxEventArgs(hdr, CheckBoxUI.CheckState, Rows))


        End Sub

        Public Sub New(ByVal oGrid As UltraGridBase, ByVal iCheckBoxCol As Integer)
            MyBase.New()

            ' The grid's current filter is captured here so AfterCreateChildElements can call it.
            ' The filter must be built before it replaces the grid's CreationFilter, or it would
            ' capture itself.
            moPrevCreationFilter = oGrid.CreationFilter

            miCheckBoxColumn = iCheckBoxCol
            grid = oGrid

        End Sub


        Public Property HeaderChecked() As Boolean
            Get
                Return mbHeaderChecked
            End Get
            Set(ByVal Value As Boolean)
                mbHeaderChecked = Value
            End Set
        End Property

        Dim grid As Infragistics.Win.UltraWinGrid.UltraGridBase

        Private moPrevCreationFilter As Infragistics.Win.IUIElementCreationFilter = Nothing

    End Class

    Protected Class NGImageAndTextButtonUIElement
        Inherits Infragistics.Win.ImageAndTextButtonUIElement
        Public Sub New(ByVal parent As Infragistics.Win.UIElement)
            MyBase.New(parent)
        End Sub
    End Class

    Partial Protected Class MainDrawFilter
        Implements Infragistics.Win.IUIElementDrawFilter

        ''' <summary>
        ''' Stores the owning list box so the draw-filter code in the other part of this class can
        ''' reach it.
        ''' </summary>
        Public mlb As MITAREXListBox
        Private micnt As Integer = 0
        Public Sub New(ByVal lb As MITAREXListBox)
            mlb = lb
        End Sub
    End Class

End Class
