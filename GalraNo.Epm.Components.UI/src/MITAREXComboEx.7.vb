' Keeps a combo control's item list in step with the data behind its drop-down grid. Each add or
' remove updates a position-keyed dictionary, the inherited list, the grid's top-level and child
' data tables and a separate combo table, then renumbers their keys so that position and key stay
' equal. Indented items go into a child table linked to the latest top-level row by a data
' relation, and the first such item also switches the grid to a two-band layout. Lookups map a
' visible row to an item either directly or, when the control is sorted, through that row's Key
' cell. The file also declares the control's event handler signatures and style enumeration, a
' header element type, and a creation filter that moves the drop-down form while the grid draws.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Windows.Forms

Partial Public Class MITAREXComboEx
    Inherits BaseUserControl
    Implements ISupportInitialize


    Partial Public Class NGComboExItem

#Region " Public Properties "

        ''' <summary>
        ''' Hidden from the designer's property grid. When an item is inserted ahead of others, Add
        ''' renumbers the keys of the shifted items with CLng, so those keys must hold numeric text.
        ''' </summary>
        <Browsable(False)> Public Property Key() As String
            Get
                Return Me.msKey
            End Get
            Set(ByVal Value As String)
                Me.msKey = Value
            End Set
        End Property

#End Region
    End Class

    Public Class NGComboExItemCollection
        Inherits List(Of NGComboExItem)

#Region "Variable Definitions "
        ''' <summary>
        ''' Maps a 0-based position to its item. Add and Remove keep the keys contiguous from 0 to
        ''' miTotalCount.
        ''' </summary>
        Public mhtItems As New Dictionary(Of Integer, NGComboExItem)
        ''' <summary>
        ''' The owning control, whose data tables, grid and flags every add, remove and clear has to
        ''' keep consistent with this collection.
        ''' </summary>
        Private mcbo As MITAREXComboEx
        ''' <summary>
        ''' The highest dictionary key in use, or -1 when the collection is empty, so the first Add
        ''' produces key 0.
        ''' </summary>
        Private miTotalCount As Integer = -1

#End Region

        ''' <summary>
        ''' Empties the dictionary, the child table (only when it exists), both top-level tables and
        ''' the inherited list. It resets the counter so that numbering starts again at 0.
        ''' </summary>
        Public Shadows Sub Clear()
            mhtItems.Clear()
            If Not mcbo.mDataChild Is Nothing Then
                mcbo.mDataChild.Clear()
            End If
            mcbo.mData.Clear()
            mcbo.mcboData.Clear()
            miTotalCount = -1
            MyBase.Clear()
        End Sub

#Region "Constructor and Destructor "
        ''' <summary>
        ''' class constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByVal cbo As MITAREXComboEx)
            mcbo = cbo
        End Sub
#End Region

#Region "Properites Section "

        ''' <summary>
        ''' The highest key assigned so far. For example, it is 2 after three adds, and -1 after
        ''' Clear.
        ''' </summary>
        Public ReadOnly Property NewIndex() As Integer
            Get
                Return miTotalCount
            End Get
        End Property

        ''' <summary>
        ''' Counts the dictionary entries, not the inherited list, and hides the list's own Count.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return mhtItems.Count
            End Get
        End Property

#End Region

#Region "Methods Section "

        ''' <summary>
        ''' Appends a top-level item with only a key. Text and image are left empty and the
        ''' indentation is 0.
        ''' </summary>
        Public Function Add(ByVal sKey As String) As NGComboExItem
            Return Me.Add(-1, sKey, Nothing, Nothing, Nothing, 0)
        End Function


        ''' <summary>
        ''' Creates the item, adds it to the dictionary, a data row for the grid, a row in the combo
        ''' table and the inherited list, and applies an image to its grid row if one is found.
        ''' Index -1 appends. Any other Index inserts at that 0-based position and shifts the later
        ''' entries up by one.
        ''' </summary>
        Public Function Add(Optional ByVal Index As Integer = -1, Optional ByVal Key As String = Nothing, Optional ByVal Text As String = Nothing, Optional ByVal imgIn As String = Nothing, Optional ByVal SelImage As Image = Nothing, Optional ByVal Indentation As Integer = 0, Optional ByVal Selected As Boolean = False, Optional ByVal Enabled As Boolean = True, Optional ByVal TagVariant As Object = Nothing, Optional ByVal ItemData As Object = Nothing) As NGComboExItem
            mcbo.mbLoading = True

            Dim img As Image = Nothing
            Dim i As Integer = 0
            Dim iIndent As Integer = 0

            ' imgIn is a key into the control's Images. If that key finds nothing, the item is
            ' added without an image.
            If Not imgIn Is Nothing Then
                Dim imgLst As Image = Nothing
                If Not mcbo.Images(imgIn) Is Nothing Then
                    img = CType(mcbo.Images(imgIn), [Image])
                End If
            End If

            Dim NewItem As New NGComboExItem(Me.mcbo, Index, Key, Text, img, SelImage, Indentation, Selected, Enabled, TagVariant, ItemData)
            ' The counter is raised before the item is stored, so that the new highest key is free
            ' for an append or for the shift of an insert.
            miTotalCount = miTotalCount + 1

            Dim drRow As DataRow
            Dim drcboRow As DataRow

            ' Top-level items go to the parent table. Items with a positive Indentation go to the
            ' child table, and the checkbox and text column indexes are chosen to match that
            ' table.
            If Indentation <= 0 Then
                mcbo.mgrid.DisplayLayout.ViewStyle = ViewStyle.MultiBand
                drRow = mcbo.mData.NewRow
                iIndent = mcbo.DATA_COL_CHECKBOX
                i = mcbo.DATA_COL_TEXTBOX
                drcboRow = mcbo.mcboData.NewRow
            Else
                mcbo.mbIndented = True
                mcbo.mbImage = True
                drRow = mcbo.mDataChild.NewRow
                iIndent = mcbo.DATACHILD_COL_CHECKBOX
                i = mcbo.DATACHILD_COL_TEXTBOX
                drcboRow = mcbo.mcboData.NewRow

                ' The relation and the two-band layout are set up only once, when the first
                ' indented item arrives. Band 1 is the child band created by this relation.
                If mcbo.mDS.Relations.Count <= 0 Then
                    Dim rel As New DataRelation("indentation", mcbo.mData.Columns("Key"), mcbo.mDataChild.Columns("ParentKey"))
                    mcbo.mDS.Relations.Add(rel)
                    ' In check-list mode both checkbox columns are narrowed and the child band is
                    ' indented 11 pixels, so children appear nested. Otherwise both checkbox
                    ' columns are hidden.
                    If mcbo.CheckList Then
                        mcbo.mgrid.DisplayLayout.Bands(0).Indentation = 0
                        mcbo.mgrid.DisplayLayout.Bands(0).Columns("CheckBox").Width = 10
                        mcbo.mgrid.DisplayLayout.Bands(1).Columns("CheckBox").Width = 10
                        mcbo.mgrid.DisplayLayout.Bands(1).Indentation = 11

                    Else
                        mcbo.mgrid.DisplayLayout.Bands(0).Indentation = 0
                        mcbo.mgrid.DisplayLayout.Bands(0).Columns("CheckBox").Hidden = True

                        mcbo.mgrid.DisplayLayout.Bands(1).Columns("CheckBox").Hidden = True
                    End If

                    mcbo.mgrid.DisplayLayout.ViewStyleBand = ViewStyleBand.Vertical
                    mcbo.mgrid.DisplayLayout.Bands(1).Columns("ParentKey").Hidden = True
                    mcbo.mgrid.DisplayLayout.Bands(1).Columns("Key").Hidden = True
                    mcbo.mgrid.DisplayLayout.RowConnectorStyle = RowConnectorStyle.Dotted

                    mcbo.mgrid.DisplayLayout.Bands(1).ColHeadersVisible = False

                    mcbo.mgrid.DisplayLayout.Bands(1).HeaderVisible = False
                End If
                ' Rows are expanded and their expansion indicators removed, so children are always
                ' shown and cannot be collapsed.
                mcbo.mgrid.Rows.ExpandAll(True)

                Dim Row As Infragistics.Win.UltraWinGrid.UltraGridRow
                For Each Row In mcbo.mgrid.Rows
                    Row.ExpansionIndicator = ShowExpansionIndicator.Never
                Next

                Row = Nothing
            End If

            ' New items always start unchecked in both tables.
            drRow(iIndent) = False
            drcboRow(mcbo.CBO_COL_CHECKBOX) = False

            drRow(i) = Text
            drcboRow(mcbo.CBO_COL_TEXTBOX) = Text

            ' Provisional position equal to the new highest key. An insert below replaces it with
            ' Index.
            NewItem.Index = miTotalCount

            'index is the 0 based placement in the collection
            If Index > -1 Then
                Dim i2 As Integer

                ' Walks down from the new top key to Index+1, moving each item up one slot and
                ' adding 1 to its numeric Key. For example, with keys 0 to 2 and Index 1, the
                ' counter becomes 3, item 2 moves to 3 and item 1 moves to 2, and slot 1 then
                ' takes the new item.
                For i2 = miTotalCount To Index + 1 Step -1
                    mhtItems.Item(i2) = mhtItems.Item(i2 - 1)
                    mhtItems.Item(i2).Key = CStr(CLng(mhtItems.Item(i2).Key) + 1)
                Next

                mhtItems.Item(Index) = NewItem
            Else
                mhtItems.Item(miTotalCount) = NewItem
            End If

            ' Column 0 holds the key as text. It is the highest key for an append, and for an
            ' insert it is overwritten with Index below.
            drRow(0) = miTotalCount.ToString
            drcboRow(0) = miTotalCount.ToString

            If Indentation <= 0 Then


                ' Before an insert, every row at or after Index gets its Key raised by 1 in both
                ' tables, which frees the value Index for the row being inserted.
                If Index > -1 Then
                    Dim i3 As Integer
                    For i3 = Index To mcbo.mData.Rows.Count - 1
                        mcbo.mData.Rows(i3).Item("Key") = CInt(mcbo.mData.Rows(i3).Item("Key")) + 1
                    Next
                    For i3 = Index To mcbo.mcboData.Rows.Count - 1
                        mcbo.mcboData.Rows(i3).Item("Key") = CInt(mcbo.mcboData.Rows(i3).Item("Key")) + 1
                    Next
                End If

                If Index > -1 Then
                    mcbo.mData.Rows.InsertAt(drRow, Index)
                    mcbo.mData.Rows(Index).Item("Key") = Index

                    mcbo.mcboData.Rows.InsertAt(drcboRow, Index)
                    mcbo.mcboData.Rows(Index).Item("Key") = Index

                    NewItem.Index = Index
                    NewItem.ItemIndex = Index
                Else
                    mcbo.mData.Rows.Add(drRow)
                    mcbo.mcboData.Rows.Add(drcboRow)
                End If
            Else


                ' Child rows are always appended, whatever Index is passed.
                mcbo.mDataChild.Rows.Add(drRow)
                mcbo.mcboData.Rows.Add(drcboRow)

                ' The child is attached to the last top-level row by copying its Key. This step
                ' needs at least one top-level row to exist already.
                drRow.Item("ParentKey") = mcbo.mData.Rows(mcbo.mData.Rows.Count - 1).Item("Key")
            End If


            ' Items at or after Index in the inherited list have their Index raised by 1 before
            ' the new item is inserted at that position.
            If Index > -1 Then
                Dim i2 As Integer
                For i2 = Index To MyBase.Count - 1
                    Dim item As NGComboExItem
                    item = MyBase.Item(i2)
                    item.Index = item.Index + 1
                Next

                Me.Insert(Index, NewItem)
            Else
                MyBase.Add(NewItem)
            End If

            If Not img Is Nothing Then

                Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow

                ' The new item's grid row is found by its key, whether it was inserted or appended.
                row = mcbo.GetRowByKey(drRow.Item("Key").ToString, mcbo.mgrid.DisplayLayout)

                ' If no grid row has that key, the image is not applied, but the item is still
                ' added.
                If Not row Is Nothing Then
                    row.Appearance.Image = img
                    row.Appearance.ImageHAlign = HAlign.Left
                End If
            End If

            mcbo.mbLoading = False

            Return NewItem
        End Function

        ''' <summary>
        ''' remove a specific ComboExItem from the list
        ''' </summary>
        ''' <param name="Index">the index to be removed</param>
        ''' <remarks></remarks>
        Public Sub Remove(ByVal Index As Integer)


            ' Removes the item at dictionary position Index from the control's ListItems, the
            ' combo table, the parent table and the dictionary. It renumbers each of these from 0
            ' afterwards. Nothing happens if Index is out of range or if no grid row carries that
            ' key. Child-table rows are left as they are.
            Dim iCount As Integer = 0
            Dim i As Integer = 0
            Dim v As NGComboExItem 'loop variable
            Dim dr As DataRow
            If (Not Me.mhtItems Is Nothing) Then
                If (Index >= 0 AndAlso Index <= Me.mhtItems.Count - 1) Then

                    Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow

                    row = mcbo.GetRowByKey(CStr(Index), Nothing)

                    If row Is Nothing Then
                        Exit Sub
                    End If

                    ' Index, not the grid row's position, is where the dictionary shift starts.
                    i = Index
                    iCount = 0
                    ' The loop stops right after RemoveAt, so the enumerator is never advanced
                    ' over a list that has just changed.
                    For Each v In mcbo.ListItems
                        If (v.ItemIndex = Index) Then
                            mcbo.ListItems.RemoveAt(iCount)
                            Exit For
                        End If

                        iCount = iCount + 1
                    Next

                    'reorder item index
                    iCount = 0
                    ' The remaining ListItems are renumbered 0, 1, 2, and so on, so that both
                    ' their Index and ItemIndex match their new position.
                    For Each v In mcbo.ListItems
                        v.ItemIndex = iCount
                        v.Index = iCount
                        iCount = iCount + 1
                    Next


                    ' The first row whose key equals Index is removed, and the loop is left at
                    ' once for the same enumerator reason as above. The keys that remain are then
                    ' rewritten as their row positions.
                    For Each dr In mcbo.mcboData.Rows
                        If dr(0).ToString = CStr(Index) Then
                            mcbo.mcboData.Rows.Remove(dr)
                            Exit For
                        End If
                    Next

                    iCount = 0
                    For Each dr In mcbo.mcboData.Rows
                        dr.Item("Key") = CStr(iCount)
                        iCount = iCount + 1
                    Next


                    For Each dr In mcbo.mData.Rows
                        If dr(0).ToString = CStr(Index) Then
                            mcbo.mData.Rows.Remove(dr)
                            Exit For
                        End If
                    Next


                    iCount = 0
                    For Each dr In mcbo.mData.Rows
                        dr.Item("Key") = CStr(iCount)
                        iCount = iCount + 1
                    Next

                    ' Each entry from Index upward moves down one slot and takes its new position,
                    ' and then the top key is dropped. For example, with keys 0 to 3 and Index 1,
                    ' entries 2 and 3 move to 1 and 2, key 3 is removed and the counter becomes 2.
                    For iCount = i To Me.miTotalCount - 1
                        mhtItems.Item(iCount) = mhtItems.Item(iCount + 1)
                        With mhtItems.Item(iCount)
                            .ItemIndex = iCount
                            .Index = iCount
                        End With


                        'manually recreate hashtable here since you cant modify one just sitting in it
                    Next
                    mhtItems.Remove(miTotalCount)


                    '*** Refresh List ***'
                    mcbo.Refresh()

                    'decrement total count
                    miTotalCount = miTotalCount - 1
                End If
            End If
        End Sub


#End Region

#Region "Item/Property HashTable"
        ''' <summary>
        ''' get and set the item tag variant based on row index
        ''' </summary>
        ''' <value>ComboExItem object</value>
        ''' <returns>ComboExItem object</returns>
        ''' <remarks></remarks>
        Private Property ItemTagVariant(ByVal row As Integer) As NGComboExItem
            Get
                ' Reads or writes the item stored in the Tag of the combo row at this visible
                ' position.
                Return CType(mcbo.AsCombo.Rows(row).Tag, NGComboExItem)
            End Get

            Set(ByVal Value As NGComboExItem)
                mcbo.AsCombo.Rows(row).Tag = Value
            End Set
        End Property


        ''' <summary>
        ''' get and set the specific ComboExItem based on index in list
        ''' </summary>
        ''' <value>ComboExItem object</value>
        ''' <returns>ComboExItem object</returns>
        ''' <remarks></remarks>
        Public Overloads Property Item(ByVal row As Integer) As NGComboExItem
            Get
                ' Row -1 gives a new blank item that is not stored anywhere, rather than Nothing.
                ' Other rows are resolved through GetItemByKey.
                If row = -1 Then
                    Return New NGComboExItem(mcbo, -1, Nothing, Nothing, Nothing, Nothing, 0, False, True, Nothing, Nothing)
                End If

                Return Me.GetItemByKey(row)
            End Get
            Set(ByVal Value As NGComboExItem)
                ' The setter replaces the dictionary entry directly. The inherited list and the
                ' data tables are not touched.
                Me.mhtItems.Item(row) = Value
            End Set
        End Property


        ''' <summary>
        '''  ComboExItems
        ''' </summary>
        ''' <value>IEnumerator item collection</value>
        ''' <returns>IEnumerator</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property AllItems() As System.Collections.IEnumerator
            Get
                ' Enumerates the dictionary values in the dictionary's own order, which is not
                ' guaranteed to follow the keys.
                Return mhtItems.Values.GetEnumerator
            End Get
        End Property

        ''' <summary>
        ''' search for the cboComboItem defined by item key
        ''' </summary>
        ''' <value>the string defined by the item key value</value>
        ''' <returns>cboComboItem object</returns>
        ''' <remarks></remarks>
        Public Overloads ReadOnly Property Item(ByVal sKey As String) As NGComboExItem
            Get
                Dim iCount As Integer = 0
                Dim t As NGComboExItem
                Dim i As Integer


                ' The scan reads keys 0 to Count-1, so it relies on the keys being contiguous. The
                ' string comparison is case-sensitive, and the first match is returned, or Nothing
                ' if none matches.
                For i = 0 To Me.mhtItems.Count - 1
                    t = CType(mhtItems.Item(i), NGComboExItem)
                    If (t.Key.Equals(sKey)) Then
                        Return t
                    End If

                Next
                Return Nothing

            End Get

        End Property

        ''' <summary>
        ''' get the ComboExItem object defined by the row clicke
        ''' </summary>
        ''' <param name="iRow"></param>
        ''' <returns>ComboExItem object</returns>
        ''' <remarks></remarks>
        Public Function GetItemByKey(ByVal iRow As Integer) As NGComboExItem
            ' Negative rows give Nothing.
            Dim temp As NGComboExItem = Nothing
            If iRow < 0 Then
                Return Nothing
            End If
            'if grid is sorted values in block will be ahead of current key

            If mcbo.Sorted Then
                'get value from cell
                Dim i As String = CStr(mcbo.AsCombo.Rows(iRow).Cells("Key").Value) '0 = Key
                ' When the control is sorted, a row's position no longer equals its key, so the
                ' key is read from the row's Key cell. For example, if sorted row 0 shows Key "3",
                ' the item returned is the one at key 3.
                If mhtItems.ContainsKey(CInt(i)) Then
                    Return mhtItems.Item(CInt(i))
                End If

            Else
                ' When the control is not sorted, the visible row index is used as the dictionary
                ' key itself. A missing key gives Nothing.
                If mhtItems.ContainsKey(iRow) Then
                    Return mhtItems.Item(iRow)
                End If

            End If

            Return Nothing
        End Function

#End Region


    End Class

    ''' <summary>
    ''' Signatures for the control's events. Most pass the sender and standard arguments, while the
    ''' row-activate handler passes the row index in place of the sender.
    ''' </summary>
    Public Delegate Sub SelectedIndexClickEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    Public Delegate Sub ClickEventEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    Public Delegate Sub KeyDownEventEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
    Public Delegate Sub KeyPressEventEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
    Public Delegate Sub ChangeEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    Public Delegate Sub DropDownEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    Public Delegate Sub LeaveEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    Public Delegate Sub CloseUpEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    Public Delegate Sub NGAfterRowActivateEventHandler(ByVal iRow As Integer, ByVal eventArgs As System.EventArgs)


    ''' <summary>
    ''' The first four members are the base styles. Members assigned one of them are aliases with
    ''' the same underlying value, so they compare equal to it, and converting such a value to text
    ''' may give any one of the names that share it.
    ''' </summary>
    Public Enum NGComboBoxStyle
        DropDownCombo = 0
        SimpleCombo = 1
        DropDownList = 2
        MRUDropDownCombo = 3
        ' Another version's name (100 EligibilityReferral): a list the user picks from without typing.
        ComboList = DropDownList
        ' Another version's names (184 ReportLibrary); a checked list has no counterpart here.
        NG_DROP_DOWN_LIST = DropDownList
        CheckList = 18401
        ' Another version's names (229 ReportsFilter).
        cboDropdownList = DropDownList
        ' Person lookup (094): names its screens use.
        GrandeTextFill = 9401
        GrandeTextFill_AutoComplete = 9402
        StandardCombo = DropDownCombo
        TextList = 9403
        ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
        CBX_DropDownList = DropDownList
        ComboStyleDropDownList = DropDownList
        NGComboBoxDropDownList = DropDownList
        NKDropDownList = DropDownList
        Dropdown = DropDownCombo
        SuggestAppend = 200001
        ' Another version's names (010 ReportDesigner).
        zenreroDropDownList = DropDownList
    End Enum


End Class

    ''' <summary>
    ''' A grid header element created with a given parent element.
    ''' </summary>
    Public Class GridHeaderUIElement
        Inherits Infragistics.Win.UltraWinGrid.HeaderUIElement

        Friend Sub New(ByVal parent As Infragistics.Win.UIElement, ByVal context As HeaderBase)
            MyBase.New(parent)

            ' Binds the element to the header it represents, so the grid can treat it as that
            ' header.
            Me.PrimaryContext = context
        End Sub

    End Class


    ''' <summary>
    ''' A creation filter for the grid: when the grid element is laid out inside a drop-down form,
    ''' it adjusts that form before its child elements are created.
    ''' </summary>
    Public Class NGCreationFilter
        Implements Infragistics.Win.IUIElementCreationFilter

        Private Const ExpansionIndicatorSize As Integer = 15
        ''' <summary>
        ''' The screen left edge that the drop-down form should align with. It stays -1 until
        ''' CurrLeft is set.
        ''' </summary>
        Private miLeft As Integer = -1
        Private mbGotOrigLeft As Boolean = False

        Public WriteOnly Property CurrLeft() As Integer
            Set(ByVal Value As Integer)
                Me.miLeft = Value
            End Set
        End Property

        ''' <summary>
        ''' Acts only when the parent is the grid's main element and its control is hosted in a
        ''' drop-down form. In that case it copies the form's bounds to the combo when the height
        ''' has changed, and sets the form's left edge 2 pixels left of CurrLeft. For example,
        ''' CurrLeft 100 gives Left 98. It always returns False, so the default child elements are
        ''' still created.
        ''' </summary>
        Public Function BeforeCreateChildElements(ByVal parent As Infragistics.Win.UIElement) As Boolean Implements Infragistics.Win.IUIElementCreationFilter.BeforeCreateChildElements

            ' Any exception raised here, such as a failed cast when the control is not hosted in a
            ' drop-down form, is ignored, and the method then returns False.
            Try
                If TypeOf parent Is Infragistics.Win.UltraWinGrid.UltraGridUIElement Then
                    Dim ue As Infragistics.Win.UltraWinGrid.UltraGridUIElement, frm As Infragistics.Win.DropDownManager.DropDownForm
                    ue = CType(parent, Infragistics.Win.UltraWinGrid.UltraGridUIElement)
                    frm = CType(ue.Control.Parent, Infragistics.Win.DropDownManager.DropDownForm)
                    If Not frm Is Nothing Then
                        If frm.Bounds.Height <> Me.mcbo.moBounds.Height Then
                            Me.mcbo.moBounds = frm.Bounds
                        End If
                        Dim pt As System.Drawing.Point
                        If Not ue.UltraControl.Parent.Parent Is Nothing Then
                            pt = ue.UltraControl.Parent.Parent.PointToScreen(ue.UltraControl.Parent.Location)
                            If Not frm Is Nothing Then
                                frm.Left = Me.miLeft - 2
                                Me.mbGotOrigLeft = True
                            End If
                            Return False
                        End If
                    End If
                End If
            Catch
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Nothing needs adjusting after the child elements are created.
        ''' </summary>
        Public Sub AfterCreateChildElements(ByVal parent As Infragistics.Win.UIElement) Implements Infragistics.Win.IUIElementCreationFilter.AfterCreateChildElements
        End Sub

        ''' <summary>
        ''' The combo whose stored bounds are updated whenever the drop-down form's height changes.
        ''' </summary>
        Private mcbo As MITAREXComboEx = Nothing
        Public Sub New(ByVal cboIn As MITAREXComboEx)
            Me.mcbo = cboIn
        End Sub
    End Class
