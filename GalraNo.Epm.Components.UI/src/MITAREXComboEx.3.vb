' Wraps an UltraCombo (mcbo) and a companion grid (mgrid) into a combo box over an NGComboExItem
' collection, with optional checkbox column, multi-select, sorting, and image or indented modes.
' Most properties forward to the layouts of both controls. ListIndex and SelectedIndex keep the
' cached miListIndex in step with the combo's selected row. The shared flags mbProcessing,
' mbMouseDown, mbLoading and mbProcessed are set around programmatic changes so that
' mcbo_RowSelected can tell user clicks from its own side effects. mcbo_BeforeDropDown chooses
' between the native list and a custom path for multi-select, indented or image lists.
Imports System.ComponentModel
Imports System.Drawing
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Class MITAREXComboEx
    Inherits BaseUserControl
    Implements System.ComponentModel.ISupportInitialize

#Region " Booleans "

    '         mbLoading - Used during loading of combo box and to supress mbMouseDown processing when that is happening
    '       mbMouseDown - When true it signifies that the user was in the process of clicking a list item.
    '       mbProcessed - When true it prevents the BeforeDropDown method code from processing the same click twice.
    '     mbProcessing - When true it indicates that some kind of processing is already happening and events from mcbo should be ignored.
    '    mbImage - when set to true, images are being used in the drop-down list
    '    Sorted - mirrors Ultracombo's internal sorting state
    '    mbIndented - If the items in the list should be indented according to the provided image collection.
    '    MultiSelect - when this is set to True, the user can select more than 1 row from the drop-down list.
    '    mbKeyDownForMouseMove - when the user uses the arrow keys to highlight a row, we set this property to True 

#End Region

#Region " Enums "

#End Region

#Region " Events "

#End Region

    ''' <summary>
    ''' Reads only mcbo's own drop-down state, so the visibility of mgrid is not reflected here.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property IsDroppedDown() As Boolean
        Get
            Return mcbo.IsDroppedDown
        End Get
    End Property

    ''' <summary>
    ''' Opening raises mcbo_BeforeDropDown. For multi-select, indented or image lists, that handler
    ''' cancels the native list and runs the custom path instead.
    ''' </summary>
    Public Sub ToggleDropdown()
        mcbo.ToggleDropdown()
    End Sub

    ''' <summary>
    ''' The setter discards its value, so this always returns the collection held in mItemColl.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ListItems() As NGComboExItemCollection
        Get
            Return mItemColl
        End Get
        Set(
            ByVal value As NGComboExItemCollection)
        End Set
    End Property

    ''' <summary>
    ''' Same collection as ListItems, under a second name; assigning to it also has no effect.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property List() As NGComboExItemCollection
        Get
            Return ListItems
        End Get
        Set(
            ByVal value As NGComboExItemCollection)
        End Set
    End Property

    ''' <summary>
    ''' Returns mImageColl; as with ListItems, the setter ignores the assigned value.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Images() As NGComboExImageCollection
        Get
            Return mImageColl
        End Get
        Set(
            ByVal value As NGComboExImageCollection)
        End Set
    End Property

    ''' <summary>
    ''' Names the same control as mcbo, typed as UltraCombo; the two are used interchangeably below.
    ''' </summary>
    Private ReadOnly Property AsCombo() As Infragistics.Win.UltraWinGrid.UltraCombo
        Get
            Return mcbo
        End Get
    End Property

    ''' <summary>
    ''' Only stores the flag. mcbo_KeyDown, mcbo_RowSelected and mcbo_BeforeDropDown read mbIndented
    ''' to route an indented list away from the native drop-down handling.
    ''' </summary>
    Public Property Indented() As Boolean
        Get
            Return mbIndented
        End Get
        Set(
            ByVal value As Boolean)
            mbIndented = value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through to the control's Text property.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Property CtlText() As String
        Get
            Return Text
        End Get
        Set(
            ByVal Value As String)
            Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the cached miListIndex rather than reading the grid. Example with 5 rows: setting 3
    ''' selects item 3 and row 3; setting 7 clears Text but leaves miListIndex at 7; setting -1 goes
    ''' through SelectedIndex, which clears the selection.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Property ListIndex() As Integer
        Get
            Return miListIndex
        End Get
        Set(
            ByVal Value As Integer)
            ' Set before the selection changes, so mcbo_RowSelected skips its Close/Change/Click
            ' block for selections made from code, unless mbMouseDown is set.
            mbProcessing = True
            Try
                miListIndex = Value
                If Value >= 0 Then
                    ' Only positions 0 through Rows.Count - 1 select anything; larger values fall
                    ' to the Else branch.
                    If AsCombo.Rows.Count > Value Then
                        ' Selects both the entry in Items and the combo row at the same position.
                        ' This relies on item positions matching row positions, which ResetIndexes
                        ' restores after a sort.
                        Items.Item(Value).Selected = True
                        AsCombo.Rows(Value).Selected = True
                    Else
                        [Text] = String.Empty
                    End If
                Else
                    ' Every negative value goes through SelectedIndex, which sets miListIndex to
                    ' -1 whatever negative value was passed.
                    SelectedIndex = Value
                End If

            Catch exception As Exception
                Throw exception
            Finally
                ' Clearing the flag in Finally keeps it from staying set when selection throws.
                mbProcessing = False
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Counts the item collection, not the rows in mcbo.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    ReadOnly Property ListCount() As Integer
        Get
            Return ListItems.Count
        End Get
    End Property

    Public Sub CtlRefresh()
    End Sub

    ''' <summary>
    ''' A null or empty value falls back to ";", so the separator is never empty once set; setting
    ''' "" stores ";".
    ''' </summary>
    Property Separator() As String
        Get
            Return msSeparator
        End Get
        Set(
            ByVal Value As String)
            If String.IsNullOrEmpty(Value) Then
                msSeparator = ";"
            Else
                msSeparator = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' No separate flag is kept: the getter is true whenever band 0 of mcbo has any sorted column.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Property Sorted() As Boolean
        Get
            Return AsCombo.DisplayLayout.Bands(0).SortedColumns.Count > 0
        End Get
        Set(
            ByVal Value As Boolean)
            If Value = True Then
                ' Adds the "Text" column with descending = False, that is ascending. A column is
                ' added only when none is sorted yet, so repeated sets don't stack sort columns.
                ' mgrid gets the same treatment on the next line.
                If AsCombo.DisplayLayout.Bands(0).SortedColumns.Count <= 0 Then AsCombo.DisplayLayout.Bands(0).SortedColumns.Add(AsCombo.DisplayLayout.Bands(0).Columns("Text"), False)
                If mgrid.DisplayLayout.Bands(0).SortedColumns.Count <= 0 Then mgrid.DisplayLayout.Bands(0).SortedColumns.Add(mgrid.DisplayLayout.Bands(0).Columns("Text"), False)
            Else
                Me.AsCombo.DisplayLayout.Bands(0).SortedColumns.Clear()
                Me.mgrid.DisplayLayout.Bands(0).SortedColumns.Clear()
            End If

            ' ResetIndexes runs after the sort change because it reads the rows in their new
            ' order.
            Refresh()
            ResetIndexes()
        End Set
    End Property

    ''' <summary>
    ''' Renumbers items after a sort so that key, item index and row position agree again. Cell 0 of
    ''' each row still holds its old key. That key looks up the item in mhtItems, the item is
    ''' re-keyed by its row position, and Index and ItemIndex are set to that position. Example:
    ''' rows sorted to keys [2,0,1] give the new map 0→item2, 1→item0, 2→item1. Each cell-0 value
    ''' must exist as a key in mhtItems.
    ''' </summary>
    Private Sub ResetIndexes()
        Dim lnewHash As New Dictionary(Of Integer, NGComboExItem)          ' These two lofc handle the shuffling of irems
        Dim loItem As NGComboExItem                                   ' after a sort
        Dim lRow, lInx, i As Integer

        For lRow = 0 To mcbo.Rows.Count - 1                                  ' For every sorted row... 
            loItem = ListItems.mhtItems(CInt(mcbo.Rows(lRow).Cells(0).Value)) ' Get its associated NGComboExItem:
            lnewHash(lRow) = loItem                                       ' Set the index in the hash
            With loItem                                                   ' Change two properties of the object
                .Index = lRow                                             ' that also refence the index
                .ItemIndex = lRow                                         ' separately...odd, nicht wahr?
            End With                                                      ' Everything fine with that object...
        Next                                                              ' Now do the next one...
        ' The map is swapped in one step after the loop, so every lookup inside the loop still
        ' used the old keys.
        ListItems.mhtItems = lnewHash                                        'Most important: set the old indexes to the new. 

        ' Only after the map is rebuilt are the key cells overwritten with their positions, 0, 1,
        ' 2, and so on.
        For lInx = 0 To mcbo.Rows.Count - 1                                  'Now refresh the values in the combo
            mcbo.Rows(lInx).Cells(0).Value = lInx
        Next
        ' mgrid's key cells are renumbered by mgrid's own row order; its items are not looked up
        ' here.
        For i = 0 To Me.mgrid.Rows.Count - 1
            mgrid.Rows(i).Cells(0).Value = i
        Next

        mcbo.Refresh()                                                    ' Make sure the grid line nmber are
    End Sub                                                               ' correct

    ''' <summary>
    ''' When CheckList is already on, the value is forced to True, so MultiSelect cannot be turned
    ''' off while checkboxes show. The value is then copied into CheckList: turning multi-select on
    ''' shows the checkbox column, and turning it off hides it.
    ''' </summary>
    Property MultiSelect() As Boolean
        Get
            Return mbMultiSelect
        End Get
        Set(
            ByVal Value As Boolean)
            If CheckList Then Value = True
            mbMultiSelect = Value
            If Value Then
                AsCombo.DisplayLayout.Override.SelectTypeRow = SelectType.Extended               ' This allows SHIFT & CTRL selection.
            Else
                AsCombo.DisplayLayout.Override.SelectTypeRow = SelectType.Single
            End If
            CheckList = Value
        End Set
    End Property

    ''' <summary>
    ''' Only MRUDropDownCombo changes mcbo, making it an editable DropDown with its textbox enabled.
    ''' Any other value is just stored. mcbo_KeyDown exits early for the MRU style.
    ''' </summary>
    Property ComboStyle() As NGComboBoxStyle
        Get
            Return menComboBoxStyle
        End Get
        Set(
            ByVal Value As NGComboBoxStyle)
            menComboBoxStyle = Value
            If Value = NGComboBoxStyle.MRUDropDownCombo Then
                AsCombo.DropDownStyle = UltraComboStyle.DropDown
                If Not AsCombo.Textbox Is Nothing Then
                    AsCombo.Textbox.Enabled = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter reads mgrid's CheckBox column. The setter shows or hides the column in both
    ''' controls at width 12. mcbo switches to Extended selection only when turning on and keeps its
    ''' select type when turning off. mgrid is set to Extended either way.
    ''' </summary>
    Public Property CheckList() As Boolean
        Get
            Return Not mgrid.DisplayLayout.Bands(0).Columns("CheckBox").Hidden
        End Get
        Set(
            ByVal Value As Boolean)
            AsCombo.DisplayLayout.Bands(0).Columns("CheckBox").Hidden = Not Value
            AsCombo.DisplayLayout.Bands(0).Columns("CheckBox").Width = 12
            If Value Then AsCombo.DisplayLayout.Override.SelectTypeRow = SelectType.Extended

            mgrid.DisplayLayout.Bands(0).Columns("CheckBox").Hidden = Not Value
            mgrid.DisplayLayout.Bands(0).Columns("CheckBox").Width = 12
            mgrid.DisplayLayout.Override.SelectTypeRow = SelectType.Extended

            mgrid.DisplayLayout.InterBandSpacing = 0
            AsCombo.DisplayLayout.Bands(0).Columns("CheckBox").CellAppearance.TextHAlign = HAlign.Right
        End Set
    End Property

    ''' <summary>
    ''' Write-only shortcut that limits typed input through mcbo.MaxLength.
    ''' </summary>
    Public WriteOnly Property SetMaxLength() As Integer
        ' Quick set property to reduce user input

        Set(
            ByVal Value As Integer)
            mcbo.MaxLength = Value
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Property SelectionStart() As Integer
        Get
        End Get
        Set(
            ByVal Value As Integer)
        End Set
    End Property

    ''' <summary>
    ''' The getter is derived from mcbo.SelectedRow and gives -1 when no row is selected. A
    ''' non-negative value selects the row at that position and does not update miListIndex;
    ''' mcbo_RowSelected does that when the selection event fires.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Property SelectedIndex() As Integer
        Get
            If Not mcbo.SelectedRow Is Nothing Then Return mcbo.SelectedRow.Index Else Return -1
        End Get
        Set(
            ByVal Value As Integer)
            If Value >= 0 Then
                mcbo.SelectedRow = mcbo.Rows(Value)
            Else
                mcbo.SelectedRow = Nothing
                miListIndex = -1
            End If
        End Set
    End Property

    ''' <summary>
    ''' Collects items from rows that are either highlighted or checked, in row order. It walks the
    ''' top-level rows and the rows of each row's first child band. Each item is looked up by the
    ''' row's "Key" cell, so keys must match item positions in ListItems.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    ReadOnly Property SelectedItems() As List(Of NGComboExItem)
        Get
            Dim oRow As Infragistics.Win.UltraWinGrid.UltraGridRow, oChildRow As Infragistics.Win.UltraWinGrid.UltraGridRow
            Dim loList As New List(Of NGComboExItem)

            For Each oRow In mcbo.Rows
                ' A row that is both highlighted and checked is added once, because both tests are
                ' combined in one condition.
                If oRow.Selected Or CBool(oRow.Cells("CheckBox").Value) Then
                    loList.Add(ListItems.Item(CInt(oRow.Cells("Key").Value)))
                End If
                If Not oRow.ChildBands Is Nothing Then
                    For Each oChildRow In oRow.ChildBands(0).Rows
                        If oChildRow.Selected Or CBool(oChildRow.Cells("CheckBox").Value) Then
                            loList.Add(ListItems.Item(CInt(oChildRow.Cells("Key").Value)))
                        End If
                    Next
                    oChildRow = Nothing
                End If
            Next

            oRow = Nothing
            Return loList
        End Get
    End Property

    ''' <summary>
    ''' Only stores the value; nothing shown here reads miStyle.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads Property Style() As Integer
        Get
            Return miStyle
        End Get
        Set(
            ByVal nValue As Integer)
            miStyle = nValue
        End Set
    End Property

    ''' <summary>
    ''' The mask-related properties here and below accept values and ignore them. Their getters
    ''' return an empty string or the default 0.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads Property Mask() As String
        Get
            Return String.Empty
        End Get
        Set(
            ByVal value As String)
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads Property MaskType() As Integer
        Get
        End Get
        Set(
            ByVal value As Integer)
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads Property MaskDisplayMode() As Integer
        Get
        End Get
        Set(
            ByVal value As Integer)
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads Property MaskClipMode() As Integer
        Get
        End Get
        Set(
            ByVal value As Integer)
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads Property MaskDataMode() As Integer
        Get
        End Get
        Set(
            ByVal value As Integer)
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property PromptChar() As String
        Get
            Return String.Empty
        End Get
        Set(
            ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Raises ClickEvent with mbProcessing set, so selection changes made by listeners do not
    ''' re-enter mcbo_RowSelected's click processing.
    ''' </summary>
    Public Sub DoClick()
        mbProcessing = True
        RaiseEvent ClickEvent(Me, New System.EventArgs())
        mbProcessing = False
    End Sub

    ''' <summary>
    ''' Maps to band 0's MaxRows, which limits how many rows mcbo's band holds.
    ''' </summary>
    <Browsable(False)>
    Public Property MaxListItems() As Integer
        Get
            Return AsCombo.DisplayLayout.Bands(0).MaxRows
        End Get
        Set(
            ByVal value As Integer)
            AsCombo.DisplayLayout.Bands(0).MaxRows = value
        End Set
    End Property

    ''' <summary>
    ''' Forwards focus to mcbo's inner textbox when one exists; if there is none, focus stays on the
    ''' control.
    ''' </summary>
    Private Sub MITAREXComboEx_GotFocus(
        ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        If AsCombo.Textbox Is Nothing Then
            Exit Sub
        End If
        AsCombo.Textbox.Focus()
    End Sub

    ''' <summary>
    ''' Handles the same mcbo.KeyDown event as mcbo_KeyDown. It re-raises the key as both
    ''' KeyDownEvent and KeyPressEvent with the same KeyEventArgs, under mbProcessing.
    ''' </summary>
    Private Sub MITAREXComboEx_KeyDown(
        ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mcbo.KeyDown

        mbProcessing = True
        RaiseEvent KeyDownEvent(Me, e)
        RaiseEvent KeyPressEvent(Me, e)
        mbProcessing = False
    End Sub

    ''' <summary>
    ''' Restores the highlight colours on lblNoInput that mcbo_BeforeDropDown replaced, and releases
    ''' the mouse capture taken in mcbo_KeyDown. SelectedIndexClick fires only when the row selected
    ''' at close matches the index recorded at drop-down. Example: previous index 2 with row 2 still
    ''' selected fires it; no selection or a different row does not.
    ''' </summary>
    Private Sub mcbo_AfterCloseUp(
        ByVal sender As Object, ByVal e As System.EventArgs) Handles mcbo.AfterCloseUp

        lblNoInput.BackColor = SystemColors.Highlight
        lblNoInput.ForeColor = SystemColors.HighlightText
        mcbo.Capture = False
        RaiseEvent CloseUp(Me, Nothing)

        If Not mcbo.SelectedRow Is Nothing AndAlso mshtPrevSelIndex = CShort(mcbo.SelectedRow.Index) Then
            RaiseEvent SelectedIndexClick(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' In single-select mode, the first key press switches the selected and active row appearance
    ''' to the system highlight colours and captures the mouse. Whether this was already done is
    ''' checked through the selected-row back colour, so it runs only once. Hot-track rows get the
    ''' control's own colours.
    ''' </summary>
    Private Sub mcbo_KeyDown(
        ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles mcbo.KeyDown
        ' If user presses a key while in the combo, close the mouse down out of the drop-down list.
        Dim loColor As Drawing.Color

        If Not MultiSelect Then
            loColor = mcbo.DisplayLayout.Override.SelectedRowAppearance.BackColor
            If Not loColor.Equals(SystemColors.Highlight) Then
                ' 08/22/2006 Big performance increase on up & down keys.
                mcbo.DisplayLayout.Override.SelectedRowAppearance.BackColor = SystemColors.Highlight
                mcbo.DisplayLayout.Override.SelectedRowAppearance.ForeColor = SystemColors.HighlightText
                mcbo.DisplayLayout.Override.ActiveRowAppearance.BackColor = SystemColors.Highlight
                mcbo.DisplayLayout.Override.ActiveRowAppearance.ForeColor = SystemColors.HighlightText
                mcbo.DisplayLayout.Override.HotTrackRowAppearance.BackColor = BackColor
                mcbo.DisplayLayout.Override.HotTrackRowAppearance.ForeColor = ForeColor
                mcbo.Capture = True
                mcbo.Refresh()
            End If
        End If


        ' MRU combos leave here, before the rule below that swallows digit and letter keys, so
        ' their editable textbox still receives typing.
        If ComboStyle = NGComboBoxStyle.MRUDropDownCombo Then Exit Sub

        ' A keyboard change is not a click, so mcbo_RowSelected must not close the list as it does
        ' after a mouse selection.
        mbMouseDown = False


        ' Alt+Up closes an open list. Alt+Down takes no action in this handler.
        If (e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up) AndAlso e.Alt Then
            If mcbo.IsDroppedDown And e.KeyCode = Keys.Up Then mcbo.ToggleDropdown()

        ElseIf e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            ' Plain multi-select checklists with mgrid hidden: with rows and no selection, the
            ' first row is activated; with no rows, the list is opened instead.
            If Not mbIndented AndAlso Not mbImage AndAlso MultiSelect AndAlso CheckList AndAlso Not mgrid.Visible Then

                If mcbo.Rows.Count > 0 Then
                    If mcbo.SelectedRow Is Nothing Then
                        mcbo.Rows(0).Activate()
                        e.Handled = True
                    End If

                Else
                    If Not mcbo.IsDroppedDown Then mcbo.ToggleDropdown()
                End If

            Else

                If mcbo.Rows.Count > 0 AndAlso mcbo.SelectedRow Is Nothing Then
                    If mcbo.Rows(0).Cells(2).Text.ToLower.Equals("<none>") Then
                        If mcbo.Rows.Count > 1 Then
                            If e.KeyCode = Keys.Down Then mbProcessing = True
                            ' Hack - 2005/05/06: Do not activate new row after Enter is pressed.  
                            mcbo.Rows(0).Activate()
                            mbProcessing = False
                        End If
                    Else
                        mcbo.Rows(0).Activate()
                        e.Handled = True
                    End If
                End If

            End If
        Else
            ' In multi-select mode all other keys are swallowed. Tab passes through only while the
            ' list is closed, so focus can still leave the control.
            If MultiSelect Then
                If Not mcbo.IsDroppedDown Then
                    If e.KeyCode = Keys.Tab Then
                        Exit Sub
                    End If
                End If

                e.Handled = True
            End If
        End If

        ' Records the active row index for later mouse-move handling. Keys.D0–D9 and A–Z are
        ' top-row digits and letters, codes 48–57 and 65–90; numeric keypad digits lie outside
        ' these ranges and are not swallowed.
        mbKeyDownForMouseMove = True
        With mcbo
            If Not .ActiveRow Is Nothing Then miCboKeyDownIndex = .ActiveRow.Index
            If ((e.KeyCode >= Keys.D0) And (e.KeyCode <= Keys.D9)) Or ((e.KeyCode >= Keys.A) And (e.KeyCode <= Keys.Z)) Then e.Handled _
                = True
        End With
    End Sub

    ''' <summary>
    ''' Ignored while mbLoading is set. When sorted, row position equals key after ResetIndexes, so
    ''' miListIndex is the row index. When unsorted, it takes the "Key" cell of mgrid's active row
    ''' if there is one, and otherwise that of the selected row.
    ''' </summary>
    Private Sub mcbo_RowSelected(
        ByVal sender As Object,
        ByVal e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles mcbo.RowSelected
        If Not mbLoading Then
            If Not (e.Row Is Nothing) Then
                If CInt(e.Row.Cells("Key").Value) <> e.Row.Index Then
                End If

                If Sorted Then
                    miListIndex = e.Row.Index
                Else
                    If Me.mgrid.ActiveRow Is Nothing Then
                        miListIndex = CInt(e.Row.Cells("Key").Value)
                    Else
                        miListIndex = CInt(Me.mgrid.ActiveRow.Cells("Key").Value)
                    End If
                End If
            End If

            ' A mouse click in the list is handled even during other processing. Other selection
            ' changes are handled only when nothing else is processing.
            If (mbMouseDown OrElse Not mbProcessing) Then
                mbProcessing = True
                ' Multi-select lists raise neither Change nor Click from here. Single-select lists
                ' hide a visible mfrmGrid and raise Change only in that case; they close the
                ' native list after a mouse click, then raise ClickEvent.
                If Not mbMultiSelect Then
                    If Not mbIndented AndAlso Not mbImage Then
                        If Not (mfrmGrid Is Nothing) Then
                            If mfrmGrid.Visible Then
                                mfrmGrid.Visible = False
                                ResetComboButton()
                                If AsCombo.Textbox IsNot Nothing Then
                                    AsCombo.Textbox.Focus()
                                End If
                                RaiseEvent Change(Me, New System.EventArgs())
                            End If
                        End If
                    End If

                    If Me.mbMouseDown Then
                        If AsCombo.IsDroppedDown Then
                            AsCombo.ToggleDropdown()
                        End If
                        Me.mbMouseDown = False
                    End If

                    RaiseEvent ClickEvent(Me, New System.EventArgs())
                End If
                mbProcessing = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the current selection as a Short (-1 for none) for the comparison in
    ''' mcbo_AfterCloseUp. It saves mbProcessed and clears it, and gives the creation filter this
    ''' control's left edge in screen coordinates, which requires a parent control.
    ''' </summary>
    Private Sub mcbo_BeforeDropDown(
        ByVal sender As Object,
        ByVal e As System.ComponentModel.CancelEventArgs) Handles mcbo.BeforeDropDown

        If Not mcbo.SelectedRow Is Nothing Then mshtPrevSelIndex = CShort(mcbo.SelectedRow.Index) Else mshtPrevSelIndex = -1
        mcbo.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows)

        Dim bProcessed As Boolean = mbProcessed
        lblNoInput.BackColor = AsCombo.Appearance.BackColor
        lblNoInput.ForeColor = AsCombo.Appearance.ForeColor
        mbProcessed = False
        moCreationFilter.CurrLeft = Me.Parent.PointToScreen(Me.Location).X

        ' 08/29/2006 If this is a multi-select drop down or the close up processed abort the drop down.
        If MultiSelect Or mbIndented Or mbImage Then
            ' This should fix all cases of blank drope down.
            If mgrid.Visible OrElse Now.Ticks - mlLastClosed < 1000000 Then
                ' Reached when mgrid is already visible, or the list closed less than 1,000,000
                ' ticks ago (0.1 s at 100 ns per tick). With GrandeItemList, mbProcessed stays
                ' True during ProcessMulti and is then set back to the value saved at entry.
                If GrandeItemList Then
                    mbProcessed = True

                    ProcessMulti()

                    mbProcessed = bProcessed
                Else
                    ProcessMulti()
                End If
                ResetComboButton()
            Else
                ' Otherwise the custom drop-down is deferred to tmrDropDown rather than shown now.
                Me.tmrDropDown.Enabled = True
            End If

            ' Cancelled in every multi-select, indented or image case, so mcbo's own list never
            ' opens for these modes.
            e.Cancel = True
        Else
            ' The drop-down width comes from column 2's optimal width. Example: with 15 rows and
            ' MaxDropDownItems of 10, a vertical scrollbar is shown and 20 pixels are added for
            ' it; with 5 rows there is no scrollbar and no extra width.
            Dim lnWidth = CalcOptimalColumnWidth(2, mcbo, False)
            If mcbo.Rows.Count > mcbo.MaxDropDownItems Then
                mcbo.DisplayLayout.Scrollbars = Scrollbars.Vertical
                lnWidth += 20
            Else
                mcbo.DisplayLayout.Scrollbars = Scrollbars.None
            End If
            mcbo.DropDownWidth = lnWidth
        End If
    End Sub
End Class
