' Turns pointer input on an UltraGrid into this list box's own item events, maps screen points to
' row identifiers, and keeps a checkbox column consistent across parent rows, child rows and a
' header checkbox. A grid click goes through grd_Clicked, which reads the stored click point. A
' click on a column header starts a one-millisecond timer that raises the header ItemClick. A
' click on a row makes that row active and may pass it to SendClick. SendClick finds the row
' identifier (the "__key" cell value in multi-band mode, otherwise the row index), toggles and
' spreads checkbox state, and raises ItemClick and LBItemClick. The handlers share the
' mbIgnoreEvent flag so that the grid changes they make do not re-enter them, and SendClick has
' its own mbSendClick guard.
Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports System.Math


Partial Public Class MITAREXListBox
    Inherits UI.MITAREXReleaserControl
    Implements IListBoxEvents

#Region " Fault Tolerant Interface "

    ''' <summary>
    ''' Implementing the interface events lets callers subscribe through IListBoxEvents; each
    ''' LBItemClick here is raised beside a matching ItemClick, with the control itself as first
    ''' argument.
    ''' </summary>
    Public Event LBItemClick As IListBoxEvents.LBItemClickEventHandler Implements IListBoxEvents.LBItemClick
    Public Event LBClick As IListBoxEvents.LBClickEventHandler Implements IListBoxEvents.LBClick

#End Region

#Region " Expose Grid as Property "

#End Region


#Region "Local Variables"

#End Region

    ''' <summary>
    ''' Returns -1 outside the grid, over a scrollbar, over the header strip, over an image button
    ''' in a row's first cell, or when any exception is swallowed. Otherwise it returns the
    ''' identifier of the row under the point, falling back to the active row's identifier or to 0.
    ''' </summary>
    Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As Integer
        HitTest = -1
        Try

            ' This local shadows the field of the same name; a hidden header counts as zero
            ' height, so the rows rectangle then starts at the grid's top.
            Dim miColHeaderHeight As Integer

            If AsGrid.ClientRectangle.Contains(x, y) Then

                If Me.mbShowHeaders Then
                    miColHeaderHeight = Me.miColHeaderHeight
                Else
                    miColHeaderHeight = 0
                End If

                'its not checked when the grid header is not visible

                Dim rcHead As New Rectangle(Me.AsGrid.ClientRectangle.Left, 0,
                                                                    Me.AsGrid.ClientRectangle.Width, miColHeaderHeight)
                ' Example: a client area 200 pixels high at top 0 with a 20-pixel header gives a
                ' rows rectangle from y=20 with height 180, and a header rectangle covering y 0 to
                ' 19.
                Dim rcRows As New Rectangle(Me.AsGrid.ClientRectangle.Left, Me.AsGrid.ClientRectangle.Top + miColHeaderHeight,
                                                                    Me.AsGrid.ClientRectangle.Width, Me.AsGrid.ClientRectangle.Height - miColHeaderHeight)

                Dim pt As Point = New Point(x, y)

                Dim rowSBarElt As RowScrollbarUIElement
                ' GetDescendant gives Nothing when no vertical scrollbar is shown, hence the null
                ' check before ClipRect is read.
                rowSBarElt = Me.AsGrid.DisplayLayout.UIElement.GetDescendant(GetType(Infragistics.Win.UltraWinGrid.RowScrollbarUIElement))
                If Not rowSBarElt Is Nothing AndAlso rowSBarElt.ClipRect.Contains(pt) Then
                    ' if over row scrollbar, don't check
                    Return -1
                End If

                Dim ucolSBarElt As ColScrollbarUIElement
                ucolSBarElt = Me.AsGrid.DisplayLayout.UIElement.GetDescendant(GetType(Infragistics.Win.UltraWinGrid.ColScrollbarUIElement))
                If Not ucolSBarElt Is Nothing AndAlso ucolSBarElt.ClipRect.Contains(pt) Then
                    ' if over the col scroll bar, don't check in col scrollbar
                    Return -1
                End If

                ' Fallback result for a point inside the grid that lies on no visible row: the
                ' active row's identifier, or 0 when no row is active.
                HitTest = 0
                If Not AsGrid.ActiveRow Is Nothing Then
                    If Me.MultiBand Then
                        ' In multi-band mode identifiers come from the hidden "__key" cell, so
                        ' they do not depend on a row's position within its own band.
                        HitTest = AsGrid.ActiveRow.Cells("__key").Value
                    Else
                        HitTest = AsGrid.ActiveRow.Index
                    End If
                End If

                If rcRows.Contains(x, y) Then
                    Dim row As UltraGridRow
                    Dim curChildBand As UltraGridChildBand
                    Dim curRow As UltraGridRow
                    Dim rowUIElement As UIElement
                    Dim rowUIElement2 As UIElement
                    Dim imageButtonUIElement As NGImageAndTextButtonUIElement
                    Dim imageButtonUIElement2 As NGImageAndTextButtonUIElement
                    Dim uielEnumeratoChildElements As RowEnumerator
                    ' Only top-level rows are enumerated here; a parent's child rows are searched
                    ' only when the point misses the parent's own row element.
                    uielEnumeratoChildElements = Me.AsGrid.Rows.GetEnumerator

                    While uielEnumeratoChildElements.MoveNext()
                        row = uielEnumeratoChildElements.Current

                        rowUIElement = DirectCast(row, Infragistics.Win.UltraWinGrid.GridItemBase).GetUIElement
                        ' GetUIElement gives Nothing for a row that is not drawn, such as one
                        ' scrolled out of view, so such rows are skipped both here and at the row
                        ' test below.
                        If Not CType(row.Cells(0), Infragistics.Win.UltraWinGrid.GridItemBase).GetUIElement Is Nothing Then
                            'Lets check if the child is an Image Button on the NGImageAndText Cell
                            If CType(row.Cells(0), Infragistics.Win.UltraWinGrid.GridItemBase).GetUIElement.ChildElements.Count > 1 Then
                                'Yee, we have an Image Button 
                                If TypeOf CType(row.Cells(0), Infragistics.Win.UltraWinGrid.GridItemBase).GetUIElement.ChildElements(1) Is NGImageAndTextButtonUIElement Then
                                    ' The image button is expected as the second child element of
                                    ' the first cell; any other layout is treated as a plain row.
                                    imageButtonUIElement = CType(row.Cells(0), Infragistics.Win.UltraWinGrid.GridItemBase).GetUIElement.ChildElements(1)
                                    If imageButtonUIElement.Rect.Contains(x, y) Then
                                        'Yes, we have a hit on the ImageButton
                                        'some of the AutoPatch functions need a -1 to identify the click on the button
                                        HitTest = -1
                                        Exit Function
                                    End If
                                End If
                            End If
                        End If
                        If Not rowUIElement Is Nothing Then
                            If rowUIElement.Rect.Contains(x, y) Then
                                If Me.MultiBand Then
                                    HitTest = row.Cells("__key").Value
                                    Exit Function
                                Else
                                    HitTest = row.Index
                                    Exit Function
                                End If
                            Else
                                ' Only the direct children of each top-level row are searched;
                                ' deeper rows are not walked here, unlike in CheckChildren.
                                If Not row.ChildBands Is Nothing Then
                                    For Each curChildBand In row.ChildBands
                                        Dim uielEnumeratoChildRows As RowEnumerator
                                        uielEnumeratoChildRows = curChildBand.Rows.GetEnumerator
                                        While uielEnumeratoChildRows.MoveNext()
                                            curRow = uielEnumeratoChildRows.Current()
                                            rowUIElement2 = DirectCast(curRow, Infragistics.Win.UltraWinGrid.GridItemBase).GetUIElement

                                            If Not rowUIElement2 Is Nothing AndAlso rowUIElement2.Rect.Contains(x, y) Then

                                                Dim cellElement As UIElement
                                                cellElement = DirectCast(curRow.Cells(0), Infragistics.Win.UltraWinGrid.GridItemBase).GetUIElement
                                                If Not cellElement Is Nothing Then
                                                    If Not cellElement.ChildElements Is Nothing Then


                                                        If cellElement.ChildElements.Count > 1 Then
                                                            'Yee, we have an Image Button 
                                                            If TypeOf DirectCast(curRow.Cells(0), Infragistics.Win.UltraWinGrid.GridItemBase).GetUIElement.ChildElements(1) Is NGImageAndTextButtonUIElement Then
                                                                imageButtonUIElement2 = DirectCast(curRow.Cells(0), Infragistics.Win.UltraWinGrid.GridItemBase).GetUIElement.ChildElements(1)
                                                                If imageButtonUIElement2.Rect.Contains(x, y) Then
                                                                    'Yes, we have a hit on the ImageButton
                                                                    'some of the AutoPatch functions need a -1 to identify the click on the button
                                                                    HitTest = -1
                                                                    Exit Function
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If


                                                ' A child row reports its "__key" value whatever the
                                                ' MultiBand setting.
                                                HitTest = curRow.Cells("__key").Value

                                                Exit Function
                                            End If

                                        End While
                                    Next
                                End If      'if not row.childband is nothing
                            End If
                        End If
                    End While

                    ' Returning here keeps the fallback set above when the point is in the rows
                    ' area but on no drawn row, so the header test is never reached for such
                    ' points.
                    Exit Function
                End If

                ' Points above the rows area fall in the header strip and report -1; any other
                ' point keeps the fallback value.
                If rcHead.Contains(x, y) Then
                    HitTest = -1
                End If

            End If

        Catch ex As Exception

        End Try


    End Function

    ''' <summary>
    ''' Relays only edits made in edit mode. The typed text is written back into the active row's
    ''' cell and AfterEdit is raised. If bOut comes back True, the value saved by
    ''' grd_BeforeCellUpdate is put back.
    ''' </summary>
    Private Sub grd_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles grd.AfterCellUpdate
        If mbIgnoreEvent Then Exit Sub
        If Me.mbCellEventHandling AndAlso e.Cell.IsInEditMode Then
            Dim bOut As Boolean = False
            Dim sNewText As String = e.Cell.Text

            ' The flag is set before col.Value is written, so the write does not re-enter this
            ' handler or the other handlers that check the flag.
            mbIgnoreEvent = True

            Dim col As Infragistics.Win.UltraWinGrid.UltraGridCell
            ' The cell is looked up in the active row by the edited column's index, which assumes
            ' the edited cell belongs to the active row.
            col = Me.AsGrid.ActiveRow.Cells(e.Cell.Column.Index)

            col.Value = sNewText

            ' Handlers run with the new text already stored in the cell and can veto it through
            ' the first argument.
            RaiseEvent AfterEdit(bOut, sNewText, 0, ListIndex, e.Cell.Column.Index)

            If bOut Then col.Value = moPrevCellValue

            mbIgnoreEvent = False
        End If
    End Sub

    ''' <summary>
    ''' Saves the cell's text before a user edit so grd_AfterCellUpdate can roll it back; it does
    ''' nothing while another handler holds mbIgnoreEvent.
    ''' </summary>
    Private Sub grd_BeforeCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs) Handles grd.BeforeCellUpdate
        If mbIgnoreEvent Then Exit Sub
        mbIgnoreEvent = True

        If Me.mbCellEventHandling AndAlso e.Cell.IsInEditMode Then
            moPrevCellValue = e.Cell.Text
        End If

        mbIgnoreEvent = False
    End Sub

    Private Sub grd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd.Click
        grd_Clicked()
    End Sub

    ''' <summary>
    ''' Order of work: raise LBClick and Click for a row click that is not a column resize, schedule
    ''' a header click, ignore scrollbar clicks, activate the row under the point, then decide
    ''' whether SendClick runs.
    ''' </summary>
    Private Sub grd_Clicked()
        Dim sButton As Short
        ' Button code 1 stands for a left click and 2 for any other, based on mbLeftButtonClick.
        sButton = CShort(IIf(mbLeftButtonClick, 1S, 2S))
        mbDoSort = False

        ' A SizeWE cursor means a column border is being dragged, so resizing a column raises no
        ' click.
        If Not AsGrid.ActiveRow Is Nothing And Not (System.Windows.Forms.Cursor.Current = Cursors.SizeWE) Then
            RaiseEvent LBClick(Me)
            RaiseEvent Click()
        End If

        If mbIgnoreEvent Then Exit Sub

        mbIgnoreEvent = True
        ' The grid Click event carries no coordinates, so every test below uses the point stored
        ' in mptClick.
        Dim ptClick As Point = mptClick

        ' The parent of the band-0 header element spans the whole header row, so this is true for
        ' a click anywhere in the header strip.
        If Not CType(grd.DisplayLayout.Bands(0).Header, Infragistics.Win.UltraWinGrid.GridItemBase).GetUIElement Is Nothing AndAlso CType(grd.DisplayLayout.Bands(0).Header, Infragistics.Win.UltraWinGrid.GridItemBase).GetUIElement.Parent.Rect.Contains(ptClick) Then
            Dim i As Integer
            mbDoSort = False
            ' After the loop, i holds the index of the clicked column header, or Columns.Count
            ' when no header contains the point.
            For i = 0 To grd.DisplayLayout.Bands(0).Columns.Count - 1

                Dim curUIElement As Object = CType(grd.DisplayLayout.Bands(0).Columns(i).Header, Infragistics.Win.UltraWinGrid.GridItemBase).GetUIElement
                If Not curUIElement Is Nothing AndAlso curUIElement.clipRect.Contains(ptClick) Then
                    Exit For
                End If
            Next

            ' Example: with 3 columns and a click on empty header space, i ends at 3, so the click
            ' is dropped and the flag is released.
            If i >= grd.DisplayLayout.Bands(0).Columns.Count Then
                mbIgnoreEvent = False
                Exit Sub
            End If

            If Not System.Windows.Forms.Cursor.Current = Cursors.SizeWE Then
                ' The empty branch keeps clicks on the checkbox column's header away from the
                ' item-click timer.
                If mbCheckBox And i = miCheckBoxColumn Then 'do not sort check box clumn
                Else
                    msItemClickButton = sButton
                    miItemClickCol = i
                    ' The timer moves the header ItemClick to its next tick, where
                    ' mtmrItemClick_Tick can drop it if mbColPosChanged reports a column move;
                    ' this handler goes on and may still select a row.
                    mtmrItemClick.Interval = 1
                    mtmrItemClick.Enabled = True
                End If
            End If
        End If

        'do not select row if click on scrollbar
        Dim sb As RowScrollbarUIElement
        sb = AsGrid.DisplayLayout.UIElement.GetDescendant(GetType(Infragistics.Win.UltraWinGrid.RowScrollbarUIElement))
        If Not sb Is Nothing AndAlso sb.ClipRect.Contains(ptClick) Then
            mbIgnoreEvent = False
            Exit Sub
        End If

        Dim sbcol As ColScrollbarUIElement
        sbcol = AsGrid.DisplayLayout.UIElement.GetDescendant(GetType(Infragistics.Win.UltraWinGrid.ColScrollbarUIElement))
        If Not sbcol Is Nothing AndAlso sbcol.ClipRect.Contains(ptClick) Then
            mbIgnoreEvent = False
            Exit Sub
        End If


        Dim el As Infragistics.Win.UIElement, eleRow As RowUIElement
        ' ElementFromPoint finds the innermost element under the click, and GetAncestor climbs to
        ' its row element, so a click on a cell or its contents resolves to the row.
        el = AsGrid.DisplayLayout.UIElement.ElementFromPoint(ptClick)
        If el Is Nothing Then
            mbIgnoreEvent = False
            Exit Sub
        End If

        eleRow = el.GetAncestor(GetType(Infragistics.Win.UltraWinGrid.RowUIElement))
        If eleRow Is Nothing Then
            mbIgnoreEvent = False
            Exit Sub
        End If

        If Not (eleRow.Row.Equals(AsGrid.ActiveRow)) Then
            ' The clicked row is made active before the branches below, which all read
            ' AsGrid.ActiveRow.
            AsGrid.ActiveRow = eleRow.Row
        End If

        'For CheckBox list, 
        If Me.miLastRowActive > -1 AndAlso Not AsGrid.ActiveRow Is Nothing AndAlso mbCheckBox Then
            ' Once a row has been active, a checkbox list sends every row click, so clicking the
            ' same row again still reaches the checkbox toggle in SendClick.
            SendClick(sButton)
        ElseIf Me.AutoRespond AndAlso Not AsGrid.ActiveRow Is Nothing Then
            ' With AutoRespond, the click is sent even when the same row is clicked again.
            SendClick(sButton)
        ElseIf Me.miLastRowActive > -1 AndAlso Not AsGrid.ActiveRow Is Nothing AndAlso AsGrid.ActiveRow.ListIndex <> Me.miLastRowActive Then
            ' Reached when a row other than the last active one is clicked; the clicked cell's
            ' column is saved in miLastCellActive, which SendClick reports as the column.
            If Me.mbCellEventHandling Then
                Dim c As UltraGridCell
                Dim eleCell As Infragistics.Win.UIElement
                For Each c In AsGrid.ActiveRow.Cells
                    eleCell = CType(c, Infragistics.Win.UltraWinGrid.GridItemBase).GetUIElement
                    If Not eleCell Is Nothing AndAlso eleCell.Rect.Contains(ptClick) Then
                        Me.miLastCellActive = c.Column.Index
                        Exit For
                    End If
                Next c
            End If

            SendClick(sButton)
        Else
            ' Last branch: the same row is clicked again or no row was active before; the click is
            ' resent only with cell event handling, so a plain list ignores repeat clicks on its
            ' current row.
            If Me.mbCellEventHandling Then
                If Me.mbCellEventHandling AndAlso Not AsGrid.ActiveRow Is Nothing Then
                    Dim c As UltraGridCell
                    Dim eleCell As Infragistics.Win.UIElement
                    For Each c In AsGrid.ActiveRow.Cells
                        eleCell = CType(c, Infragistics.Win.UltraWinGrid.GridItemBase).GetUIElement
                        If Not eleCell Is Nothing AndAlso eleCell.Rect.Contains(ptClick) Then
                            Me.miLastCellActive = c.Column.Index
                            Exit For
                        End If
                    Next
                End If

                SendClick(sButton)
            End If
        End If

        ' Saved so the next click can tell whether it landed on a different row.
        If Not AsGrid.ActiveRow Is Nothing Then Me.miLastRowActive = AsGrid.ActiveRow.ListIndex

        mbIgnoreEvent = False
    End Sub

    Private Sub mtmrItemClick_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtmrItemClick.Tick
        ' Stopping the timer first makes it fire once, so each header click raises at most one
        ' pair of events.
        mtmrItemClick.Enabled = False

        If Me.mbColPosChanged = False Then
            ' Row -1 and area 6 mark a column header click; the column was saved by grd_Clicked.
            RaiseEvent ItemClick(-1, miItemClickCol, 6, Me.msItemClickButton, 0)
            RaiseEvent LBItemClick(Me, -1, miItemClickCol, 6, Me.msItemClickButton, 0)
        End If

        ' mbColPosChanged is cleared even when the click was held back, so only the header click
        ' right after a column move is swallowed.
        mbColPosChanged = False
    End Sub

    ''' <summary>
    ''' Raises the same header-click signal as the timer (row -1, area 6, button 1) for the checkbox
    ''' column.
    ''' </summary>
    Public Sub SendCheckAllClick() _
        RaiseEvent ItemClick(-1, Me.miCheckBoxColumn, 6, 1, Nothing)
        RaiseEvent LBItemClick(Me, -1, Me.miCheckBoxColumn, 6, 1, Nothing)
    End Sub


    ''' <summary>
    ''' Turns the active row into item events. mbSendClick is cleared in Finally, so an early Exit
    ''' Sub or an exception still releases the guard.
    ''' </summary>
    Private Sub SendClick(Optional ByVal sButton As Short = 1)
        Dim iContextGraphic As ListBoxAreaType

        ' Check for reentrancy
        If mbSendClick Or Me.BulkUpdate Then
            Exit Sub
        End If

        mbSendClick = True

        Try
            If Not AsGrid.ActiveRow Is Nothing Then

                Dim iCol As Integer = 0
                ' iRow starts as the index within the row's own band; in multi-band mode it is
                ' replaced by the "__key" value below.
                Dim iRow As Integer = AsGrid.ActiveRow.Index
                If MultiBand Then
                    ' A row with an empty __key (a header row) leaves miListIndex as it was and
                    ' raises no ItemClick.
                    If Not String.IsNullOrEmpty(AsGrid.ActiveRow.Cells("__key").Value) Then miListIndex = CInt(AsGrid.ActiveRow.Cells("__key").Value)
                Else
                    miListIndex = iRow
                End If


                ' miLastCellActive is read and reset to -1, so a later click that records no cell
                ' reports column -1.
                iCol = Me.miLastCellActive

                Me.miLastCellActive = -1


                If Me.mbCheckBox = False Then
                    ' Outside checkbox mode the last row is forgotten, so a later click on the
                    ' same row again takes the new-row branch in grd_Clicked.
                    Me.miLastRowActive = -1
                End If

                'Disallow Row_Header Clicks
                If MultiBand Then
                    If String.IsNullOrEmpty(AsGrid.ActiveRow.Cells("__key").Value) Then
                        ' Leaving here still runs the Finally block, which clears mbSendClick.
                        Exit Sub
                    End If

                    iRow = AsGrid.ActiveRow.Cells("__key").Value

                End If


                If mbCheckBox And miCheckBoxColumn = iCol Then
                    ' A click in the checkbox column flips the cell value. In multi-band lists the
                    ' new state is pushed to every descendant, and when a box is cleared it is
                    ' pushed to every ancestor as well.
                    AsGrid.ActiveRow.Cells(iCol).Value = Not AsGrid.ActiveRow.Cells(iCol).Value

                    If MultiBand Then
                        Dim NewChecboxState As Boolean = AsGrid.ActiveRow.Cells(iCol).Value
                        If AsGrid.ActiveRow.ChildBands IsNot Nothing Then
                            Dim curChildBand As UltraGridChildBand
                            Dim curRow As UltraGridRow
                            For Each curChildBand In AsGrid.ActiveRow.ChildBands
                                Dim uielEnumeratoChildRows As RowEnumerator
                                uielEnumeratoChildRows = curChildBand.Rows.GetEnumerator
                                While uielEnumeratoChildRows.MoveNext()
                                    curRow = uielEnumeratoChildRows.Current()
                                    curRow.Cells(iCol).Value = NewChecboxState
                                    'recursive
                                    CheckChildren(curRow, iCol, NewChecboxState)
                                End While
                            Next
                        End If
                        'If it was unchecked make sure the parents are also unchecked
                        If Not NewChecboxState Then
                            Dim curRow As UltraGridRow
                            ' Example: unchecking a grandchild clears its parent and grandparent,
                            ' while checking it leaves the ancestors as they are even if all their
                            ' children are now checked.
                            curRow = AsGrid.ActiveRow.ParentRow
                            Do While Not curRow Is Nothing
                                curRow.Cells(iCol).Value = NewChecboxState
                                curRow = curRow.ParentRow
                            Loop
                        End If

                    End If

                    If mbCheckBox Then
                        ' The header checkbox is worked out again after every toggle.
                        CheckHeaderForAllChecked(AsGrid.ActiveRow, iCol)

                    End If


                End If

                ' Area 5 is raised first for each sent click; the second pair gives the text or
                ' graphic area of the active cell.
                RaiseEvent ItemClick(iRow, iCol, 5, sButton, 0)
                RaiseEvent LBItemClick(Me, iRow, iCol, 5, sButton, 0)

                iContextGraphic = ListBoxAreaType.constCellText

                ' if there is a picture in active cell, get it.
                If Not AsGrid.ActiveCell Is Nothing Then
                    If Not AsGrid.ActiveCell.Appearance.Image Is Nothing Then
                        iContextGraphic = ListBoxAreaType.constCellGraphic
                    End If
                End If
                RaiseEvent ItemClick(iRow, iCol, iContextGraphic, sButton, 0)
                RaiseEvent LBItemClick(Me, iRow, iCol, iContextGraphic, sButton, 0)

            Else
                ' With no active row the list index becomes -1 and no item events are raised.
                miListIndex = -1
            End If
        Finally
            mbSendClick = False
        End Try
    End Sub

    Public Sub CellDisabled(ByVal iRow As Integer, ByVal iCol As Integer)
        ' The row is looked up by key using iRow as text; the cell becomes read-only and its
        ' disabled text is drawn in black.
        Dim act As UltraGridRow = Me.GetRowByKey(iRow.ToString())

        act.Cells(iCol).Activation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        act.Cells(iCol).Appearance.ForeColorDisabled = System.Drawing.Color.Black
    End Sub

    Public Sub BBPCheckSync(ByVal BBPChecked As Boolean, ByVal iRow As Integer)
        Dim iCol As Integer = 0
        If BBPChecked Then
            ' Column 0 of the top-level row at position iRow is locked while checked and can be
            ' edited again when unchecked.
            AsGrid.Rows(iRow).Cells(iCol).Activation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        Else
            AsGrid.Rows(iRow).Cells(iCol).Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
        End If
    End Sub

    ''' <summary>
    ''' Shared property stored in _bbpHeaderEnabledCheck, so one value holds for every
    ''' MITAREXListBox instance.
    ''' </summary>
    Public Shared Property CheckboxHeaderForAllDisabled() As Boolean
        Get
            CheckboxHeaderForAllDisabled = _bbpHeaderEnabledCheck
        End Get
        Set(ByVal Value As Boolean)
            _bbpHeaderEnabledCheck = Value
        End Set
    End Property
    Private Sub CheckHeaderForAllChecked(ByVal rowIn As UltraGridRow, ByVal iCell As Integer)
        ' This routine will update the checkbox in the header of the
        ' listbox depending on the state of each item in the listbox.

        Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow = Nothing
        Dim bChecked As Boolean = False
        Dim cbui As Infragistics.Win.CheckBoxUIElement
        Dim eChecked As CheckState = CheckState.Unchecked

        ' An unchecked row clears the header at once without scanning. A checked row sets it only
        ' if every top-level row's checkbox cell is checked too.
        If Not rowIn.Cells(iCell).Value Then
            eChecked = CheckState.Unchecked
        Else
            bChecked = True
            ' DisplayLayout.Rows enumerates top-level rows only, so the states of child rows do
            ' not affect the header.
            For Each row In Me.AsGrid.DisplayLayout.Rows
                ' The scan reads miCheckBoxColumn while the incoming row is read at iCell;
                ' SendClick passes the same column for both.
                If Not row.Cells(Me.miCheckBoxColumn).Value Then
                    bChecked = False
                    Exit For
                End If
            Next row
            row = Nothing
            If bChecked Then
                eChecked = CheckState.Checked
            End If
        End If

        ' HeaderChecked is stored on the creation filter even when no header checkbox element
        ' exists; the drawn element, reached through Target, is updated only when present.
        Me.aCheckBoxOnHeader_CreationFilter.HeaderChecked = bChecked

        If Not Me.aCheckBoxOnHeader_CreationFilter.HeaderCheckBox Is Nothing Then
            cbui = CType(Me.aCheckBoxOnHeader_CreationFilter.HeaderCheckBox.Target, Infragistics.Win.CheckBoxUIElement)
            cbui.CheckState = eChecked

        End If

    End Sub
    ''' <summary>
    ''' The recursion reaches every descendant depth first and stops at rows that have no child
    ''' bands.
    ''' </summary>
    Private Sub CheckChildren(ByVal row As UltraGridRow, ByVal iCell As Integer, ByVal bChecked As Boolean)
        ' this routine will recursivly update the row and children of 
        ' a rowinput to the children of row


        If Not row.ChildBands Is Nothing Then
            Dim curChildBand As UltraGridChildBand

            Dim curRow As UltraGridRow

            For Each curChildBand In row.ChildBands
                Dim uielEnumeratoChildRows As RowEnumerator
                uielEnumeratoChildRows = curChildBand.Rows.GetEnumerator
                While uielEnumeratoChildRows.MoveNext()
                    curRow = uielEnumeratoChildRows.Current()
                    curRow.Cells(iCell).Value = bChecked
                    'recursive
                    CheckChildren(curRow, iCell, bChecked)
                End While
            Next
        End If

    End Sub
    ''' <summary>
    ''' Double click works like SendClick: it finds the row identifier, takes the column from the
    ''' active cell or from miActiveCell, and raises two pairs of events with button 1. It then
    ''' toggles expansion when AutoRespond is set.
    ''' </summary>
    Private Sub grd_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles grd.DoubleClickRow

        Dim iContextGraphic As ListBoxAreaType = ListBoxAreaType.constCellText
        Dim iCell As Integer
        Dim iRow As Integer = -1
        If Me.MultiBand Then
            ' A row with an empty __key (a header row) raises no double click, as SendClick
            ' raises no click for it.
            If String.IsNullOrEmpty(e.Row.Cells("__key").Value) Then Exit Sub
            iRow = e.Row.Cells("__key").Value
        Else
            iRow = e.Row.Index
        End If

        If mbIgnoreEvent Then Exit Sub

        mbIgnoreEvent = True

        iCell = -1
        If AsGrid.ActiveCell Is Nothing Then
            ' With no active cell, the stored miActiveCell value is reported as the column.
            iCell = Me.miActiveCell
        Else
            iCell = AsGrid.ActiveCell.Column.Index

        End If

        RaiseEvent ItemDblClick(iRow, iCell, 5, 1, 0)
        RaiseEvent LBItemDblClick(Me, iRow, iCell, 5, 1, 0)


        ' if there is a picture in active cell, get it.
        If Not AsGrid.ActiveCell Is Nothing Then
            If Not AsGrid.ActiveCell.Appearance.Image Is Nothing Then
                iContextGraphic = ListBoxAreaType.constCellGraphic
            End If
        End If
        RaiseEvent ItemDblClick(iRow, iCell, iContextGraphic, 1, 0)
        RaiseEvent LBItemDblClick(Me, iRow, iCell, iContextGraphic, 1, 0)


        ' Toggle expand/collapse if AutoRespond is set
        If Me.AutoRespond Then
            If Not e.Row Is Nothing Then
                ' Expansion is toggled while mbIgnoreEvent is set, so handlers here that check the
                ' flag ignore any events this causes.
                e.Row.Expanded = Not (e.Row.Expanded)
            End If
        End If

        mbIgnoreEvent = False
    End Sub

    Private Sub grd_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd.AfterCellActivate
        ' In a disabled grid, activating a cell only calls SetDisabled and leaves the flag alone.
        If Not grd.Enabled Then
            SetDisabled()
            Exit Sub
        End If
        If mbIgnoreEvent Then Exit Sub
        mbIgnoreEvent = True

        If Not AsGrid.ActiveCell Is Nothing Then
            Me.miLastCellActive = AsGrid.ActiveCell.Column.Index
        End If

        ' Without cell event handling, or with noFocusKeepSel, activating a cell counts as a row
        ' click: the row is selected again, saved as last active, and sent with button 1.
        If ((Not Me.mbCellEventHandling) Or Me.NoFocusStyle = ListboxNoFocusStyle.noFocusKeepSel) _
                AndAlso Not AsGrid.ActiveCell Is Nothing Then
            mbIgnoreEvent = True

            ' Clearing and then setting Selected applies the selection again even when the row was
            ' already selected.
            AsGrid.ActiveCell.Row.Selected = False
            AsGrid.ActiveCell.Row.Selected = True
            Me.miLastRowActive = AsGrid.ActiveCell.Row.Index
            SendClick(1)

            If Not Me.mbCellEventHandling AndAlso Not AsGrid.ActiveCell Is Nothing Then
                ' Without cell event handling the cell is deactivated after the click, so no cell
                ' stays active in the list.
                AsGrid.ActiveCell.Activated = False
            End If
        End If

        mbIgnoreEvent = False
    End Sub

End Class 'MITAREXListBox
