' Presents a list of items in a grid (mgrid) inside a borderless popup form under a combo (mcbo),
' and turns the checked or selected grid rows into the combo's text. DoDropDown sizes the grid
' from its row count and shows it. ProcessMulti hides the popup when focus leaves. ProcessSelected
' rebuilds the text by scanning every grid row. ProcessActiveSelected instead edits the text
' already in the combo, using only the active row and its children. Both processing methods share
' the mbProcessing re-entry guard and the mbProcessed flag, mirror each touched row into the combo
' through SelectCboRow, and raise ClickEvent when the text changes.
#Region "Imports"

Imports System.ComponentModel

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Imports NGE_Epm_Common

#End Region

Partial Public Class MITAREXComboEx
    Inherits BaseUserControl
    Implements ISupportInitialize
#Region "Local Variables"

#End Region

#Region "Properties"

    ''' <summary>
    ''' Builds a new popup form on every call and moves the single grid into it. The form's height
    ''' comes from the visible row count, and its width comes from the column widths.
    ''' </summary>
    Private Sub DoDropDown()
        Dim myParent As Control
        Dim myPoint As Point
        Dim iCnt As Integer
        Dim bDone As Boolean
        Dim lHeight As Integer
        myParent = Parent

        ' This screen point anchors the popup just below the combo.
        myPoint = mcbo.PointToScreen(mcbo.Location)
        mgrid.Cursor = Cursors.Default

        ' Grouped lists count every first-level child row too. For example, 3 parents with 2
        ' children each give 3 + 6 = 9.
        iCnt = mgrid.Rows.Count

        If mgrid.DisplayLayout.Bands.Count > 1 Then
            Dim row As UltraGridRow
            Dim oRows As RowEnumerator = mgrid.Rows.GetEnumerator
            Do While oRows.MoveNext
                row = oRows.Current
                If row.HasChild Then
                    iCnt += row.ChildBands(0).Rows.Count
                End If
            Loop
        End If

        bDone = False
        ' A list with more than 10 rows shows 10 rows, and a grouped list with 10 rows or
        ' fewer shows 5; in both cases the grid gets both scroll bars and loses 10
        ' px of height further down.
        If iCnt > 10 Or mgrid.DisplayLayout.Bands.Count > 1 Then
            If iCnt > 10 Then
                iCnt = 10
            Else
                iCnt = 5
            End If
            bDone = True
            mgrid.DisplayLayout.Scrollbars = Scrollbars.Both
        Else
            mgrid.DisplayLayout.Scrollbars = Scrollbars.Default
        End If
        ' lHeight keeps the grid's height from before the resize.
        lHeight = mgrid.Height

        If iCnt > 0 Then
            ' Example with 20 px rows. Four ungrouped rows give 80 + 3 = 83. A grouped list of 9
            ' counted rows is capped at 5, giving 100 + 3 = 103, then 93 after the 10 px cut
            ' below. 25 rows give 200 and then 190.
            mgrid.Height = mgrid.Rows(0).Height * iCnt
            If iCnt < 10 Then mgrid.Height += 3
        End If

        ' The grid is removed before the old form is disposed, because disposing a form also
        ' disposes the controls it still holds, and the grid is reused in the new form.
        If Not mfrmGrid Is Nothing Then
            mfrmGrid.Controls.Remove(mgrid)
            mfrmGrid.Dispose()
        End If
        mfrmGrid = New Form
        With mfrmGrid
            ' Manual start position lets the Top and Left values set below take effect, and no
            ' border means the client area equals the grid size.
            .StartPosition = FormStartPosition.Manual
            .AutoSize = False
            .FormBorderStyle = FormBorderStyle.None
            .Top = myPoint.Y + mcbo.Height
            ' The form starts 4 px left of the combo, and the grid is made 4 px wider than the
            ' form further down.
            .Left = myPoint.X - 4
            .Size = mgrid.Size

            mgrid.Dock = DockStyle.None
            mgrid.DisplayLayout.Override.AllowColSizing = AllowColSizing.Synchronized
            mgrid.DisplayLayout.InterBandSpacing = 0
            ' The form width is whatever CalcOptimalColumnWidth returns for column 2 of this grid.
            .Width = CalcOptimalColumnWidth(2, mgrid, False)

            ' Column 2 takes the width left after column 1 and a 5 px margin. For example, a 300
            ' px form with a 60 px column 1 gives 235 px.
            mgrid.DisplayLayout.Bands(0).Columns(2).Width = .Width - 5 - mgrid.DisplayLayout.Bands(0).Columns(1).Width

            mgrid.Width = .Width + 4
            If bDone Then
                mgrid.Height -= 10
                .Height -= 10
            End If
            .Controls.Add(mgrid)
            .ShowInTaskbar = False

            mgrid.Location = New Point(0, 0)
        End With
        mgrid.DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn
        mgrid.Visible = True
        mgrid.Refresh()
        mgrid.BringToFront()
        mgrid.Focus()

        ' Showing with the parent as owner keeps the popup above the parent's form without adding
        ' a taskbar entry.
        mfrmGrid.Show(myParent)

        'added this here instead of above so the selected related colors display correctly
        mgrid.Selected.Rows.Clear()
        mgrid.Selected.Cells.Clear()
        mgrid.ActiveRow = Nothing
        mgrid.ActiveCell = Nothing

        'need to set the AFTER SHOW OVER!
        mfrmGrid.Width = mgrid.Width

        ' Raised only after the popup is visible and the selection has been cleared.
        RaiseEvent DropDown(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Passes straight through to the inner combo's value. It is hidden from the designer so the
    ''' value is not written into form designer code.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public Property Value() As Object
        Get
            Return mcbo.Value
        End Get
        Set(ByVal value As Object)
            mcbo.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the requested value in mbVisible and returns that value. The base property in
    ''' WinForms reads False whenever an ancestor is hidden, so it would not report what was
    ''' requested.
    ''' </summary>
    Public Shadows Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal value As Boolean)
            mbVisible = value
            MyBase.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the inner combo's text. For multi-select lists this is the joined list of
    ''' chosen items.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property Text() As String
        Get
            Return mcbo.Text
        End Get
        Set(ByVal value As String)
            mcbo.Text = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Recomputes the combo text when a data column value changes. If this fires while
    ''' ProcessSelected is already running, mbProcessing makes the nested call return at once.
    ''' </summary>
    Private Sub mData_ColumnChanged(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        ProcessSelected()
    End Sub

    ''' <summary>
    ''' Runs when the inner combo loses focus. It stops early once the control or its form is being
    ''' torn down, so no disposed control is touched.
    ''' </summary>
    Private Sub MITAREXComboEx_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mcbo.Leave
        If IsDisposed Then Exit Sub
        If ParentForm Is Nothing Then Exit Sub
        If Not ParentForm Is Nothing Then
            If ParentForm.Disposing Then Exit Sub
        End If
        Dim a_StringArray() As String 'make array that can be the maximum number of words in the text
        Dim sUserInPut As String = String.Empty

        Dim coll As New Collection
        Dim Check As Boolean
        Dim i As Int32
        Dim UGR As Infragistics.Win.UltraWinGrid.UltraGridRow = Nothing

        Check = False

        ' The control's own Leave handlers and event are raised before the text is rewritten.
        OnLeave(eventArgs)
        RaiseEvent Leave(eventSender, eventArgs)
        ' Only grande multi-select lists rewrite the text here. Every other mode keeps the text
        ' exactly as it is.
        If GrandeItemList Then
            If MultiSelect Then
                'used to ADD the current
                'use the array to put it all back; 
                sUserInPut = mcbo.Text
                ' Empty segments are dropped, and each part is keyed by its position. For example,
                ' "A;B;;C" gives keys "0", "1" and "3".
                a_StringArray = Split(sUserInPut, ";")

                For i = 0 To UBound(a_StringArray)
                    If Len(a_StringArray(i)) > 0 Then
                        coll.Add(a_StringArray(i), CStr(i), Nothing, Nothing)
                    End If
                Next

                ' If the combo has an active row that is unchecked, the first matching entry is
                ' removed. For example, "A;B;C" with an unchecked active row "B" becomes "A;C".
                For i = 1 To coll.Count
                    If Not mcbo.ActiveRow Is Nothing Then
                        If Trim(mcbo.ActiveRow.Cells("Text").Text) = Trim(coll.Item(i)) And Not CBool(mcbo.ActiveRow.Cells("CheckBox").Value) And Check = False Then
                            coll.Remove(i)
                            Check = True
                            Exit For
                        End If
                    Else
                        ' With no active combo row, the list is rebuilt from the checked top-level
                        ' grid rows that have no child bands, keyed 0, 1, 2 in order.
                        coll.Clear()
                        For Each UGR In mgrid.Rows
                            If UGR.ChildBands Is Nothing = True Then
                                If CBool(UGR.Cells("CheckBox").Value) Then coll.Add(Trim(UGR.Cells("Text").Text), CStr(coll.Count))
                            End If
                        Next

                        ' After the loop, UGR holds the last grid row. The text is cleared only
                        ' when that row has no child bands.
                        If Not UGR Is Nothing AndAlso UGR.ChildBands Is Nothing = True Then mcbo.Text = Nothing
                    End If
                Next
                ' Joins the remaining entries with ";" and adds no trailing separator.
                If coll.Count > 0 Then
                    mcbo.Text = Nothing
                    For i = 1 To coll.Count
                        If coll.Count > 1 And i < coll.Count Then
                            mcbo.Text &= coll(i).ToString & ";"
                        Else
                            mcbo.Text &= coll(i).ToString
                        End If
                    Next
                ElseIf coll.Count = 0 And mcbo.ActiveRow Is Nothing = False Then
                    mcbo.Text = Nothing
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Hiding the popup and committing the selection happen when the whole control loses focus, not
    ''' when the grid does.
    ''' </summary>
    Private Sub MITAREXComboEx_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
        ProcessMulti()
    End Sub

    ''' <summary>
    ''' Only multi-select, indented and image lists use the popup grid. Nothing happens unless that
    ''' grid is showing.
    ''' </summary>
    Private Sub ProcessMulti()
        If MultiSelect Or mbIndented Or mbImage Then
            If mgrid.Visible Then
                With mfrmGrid
                    ' mlLastClosed records the close time in ticks.
                    mlLastClosed = Now.Ticks
                    ' The button is reset both before and after the parent form repaints, so the
                    ' redraw cannot leave it drawn as pressed.
                    ResetComboButton()
                    .Visible = False
                    Me.ParentForm.Update()
                    ResetComboButton()

                    ' Both processing methods set mbProcessed, so a selection already handled
                    ' while the list was open is not processed a second time here. Change is
                    ' raised here only for single-select lists.
                    If Not mbProcessed Then
                        ProcessSelected()
                        If mbMultiSelect = False Then
                            RaiseEvent Change(Me, Nothing)
                        End If
                    End If

                    If Not AsCombo.Textbox Is Nothing Then AsCombo.Textbox.Focus()
                End With

            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the combo's dropdown button to its unpressed look. It does nothing when the first
    ''' nested UI element is not that button.
    ''' </summary>
    Private Sub ResetComboButton()
        If Not TypeOf AsCombo.UIElement.ChildElements(0).ChildElements(0) Is Infragistics.Win.EditorWithComboDropDownButtonUIElement Then Exit Sub
        Dim oBtn As Infragistics.Win.EditorWithComboDropDownButtonUIElement
        oBtn = AsCombo.UIElement.ChildElements(0).ChildElements(0)
        oBtn.Pushed = False
        oBtn.ButtonState = UIElementButtonState.Normal

    End Sub

    ''' <summary>
    ''' Rebuilds the combo text from scratch by scanning all grid rows, after toggling the checkbox
    ''' of the active cell when it is a checkbox cell.
    ''' </summary>
    Private Sub ProcessSelected()
        Dim oColumn As UltraGridCell
        Dim oRow As UltraGridRow
        Dim oChildRow As UltraGridRow
        Dim oThisRow As UltraGridRow
        Dim sString As String = String.Empty
        Dim sPreviousValue As String = String.Empty


        ' mbProcessing stops nested calls from cell value changes.
        If mbProcessing Then Exit Sub
        mbProcessing = True
        mbProcessed = True
        Try
            sPreviousValue = mcbo.Text

            ' The text is cleared first so that it can be rebuilt purely from the row states.
            mcbo.Text = ""
            With mgrid
                oColumn = .ActiveCell
                oRow = .ActiveRow
                If MultiSelect Then
                    If Not .ActiveCell Is Nothing Then
                        If Not TypeOf (.ActiveCell) Is Infragistics.Win.UltraWinGrid.UltraGridCell Then
                            Exit Sub
                        End If
                        ' A click on the checkbox cell toggles that cell's value here.
                        If .ActiveCell.Equals(.ActiveCell.Row.Cells("CheckBox")) Then
                            .ActiveCell.Value = Not CBool(.ActiveCell.Value)
                            If Not .ActiveRow Is Nothing Then
                                ' For a child row, the parent is checked only when every sibling
                                ' is checked, and unchecking any child unchecks the parent.
                                If .ActiveRow.ChildBands Is Nothing Then
                                    If Not .ActiveRow Is Nothing Then
                                        If Not .ActiveRow.ParentRow Is Nothing Then
                                            If CBool(.ActiveRow.Cells("CheckBox").Value) Then
                                                Dim bChecked As Boolean = True
                                                Dim oRow2 As UltraGridRow
                                                For Each oRow2 In .ActiveRow.ParentRow.ChildBands(0).Rows
                                                    If CBool(oRow2.Cells("CheckBox").Value) = False Then
                                                        bChecked = False
                                                        Exit For
                                                    End If
                                                Next
                                                oRow2 = Nothing
                                                .ActiveRow.ParentRow.Cells("CheckBox").Value = bChecked
                                            Else
                                                .ActiveRow.ParentRow.Cells("CheckBox").Value = False
                                            End If
                                        End If
                                    End If
                                Else
                                    ' For a parent row, the parent's new checkbox value is copied
                                    ' to every child, and each child is mirrored into the combo.
                                    Dim oRow2 As UltraGridRow
                                    For Each oRow2 In .ActiveRow.ChildBands(0).Rows
                                        oRow2.Cells("CheckBox").Value = CBool(.ActiveRow.Cells("CheckBox").Value)
                                        SelectCboRow(oRow2, True)
                                    Next
                                    oRow2 = Nothing
                                End If
                            End If
                        End If
                    End If
                End If

                ' In check-list mode, checked rows are appended in grid order and each parent
                ' comes before its children. For example, with separator ";", a checked P whose
                ' children c1 and c2 are also checked gives "P;c1;c2". Text is added only when
                ' mbAddSelected is set.
                For Each oThisRow In .Rows
                    If CheckList Then
                        If CBool(oThisRow.Cells("CheckBox").Value) Then
                            If mbAddSelected Then
                                If sString.Length > 0 Then sString = sString & msSeparator
                                sString = sString & oThisRow.Cells("Text").Text
                            End If
                            If Not .ActiveCell Is Nothing Then
                                ' Only the active row is mirrored into the combo during the scan.
                                If oThisRow.Index = .ActiveRow.Index Then SelectCboRow(oThisRow, True)
                            End If
                        Else
                            If Not .ActiveCell Is Nothing Then
                                If oThisRow.Index = .ActiveRow.Index Then SelectCboRow(oThisRow, False)
                            End If
                        End If
                    Else
                        If Not .ActiveCell Is Nothing Then
                            If oThisRow.Index = .ActiveRow.Index Then SelectCboRow(oThisRow, False)
                        End If

                    End If
                    ' Child rows add text but are not mirrored into the combo in this loop.
                    If Not oThisRow.ChildBands Is Nothing Then
                        For Each oChildRow In oThisRow.ChildBands(0).Rows
                            If CheckList Then
                                If CBool(oChildRow.Cells("CheckBox").Value) Then
                                    If mbAddSelected Then
                                        If Len(sString) > 0 Then sString = sString & msSeparator
                                        sString = sString & oChildRow.Cells("Text").Text
                                    End If
                                End If
                            End If
                        Next
                        oChildRow = Nothing
                    End If
                Next
                oThisRow = Nothing
                mcbo.Text = sString

                ' The remembered active cell and row are put back, because the steps above may
                ' have moved them.
                .ActiveCell = oColumn
                .ActiveRow = oRow
                If Not .ActiveRow Is Nothing Then
                    If Not CheckList Then
                        SelectCboRow(.ActiveRow, True)
                    End If
                End If
                ' Value is set to the joined text, so Value and Text match after processing.
                mcbo.Value = mcbo.Text
            End With
        Finally
            ' This runs even on the early exit. It raises ClickEvent only when the text really
            ' changed, leaves no active cell and releases the guard.
            If Not mcbo.Text.Equals(sPreviousValue) Then RaiseEvent ClickEvent(Me, Nothing)
            mgrid.ActiveCell = Nothing
            mbProcessing = False
        End Try
    End Sub

    ''' <summary>
    ''' Edits the existing semicolon list instead of rescanning the grid. Only the active row and
    ''' its child rows can add or remove entries, and every other entry is kept in its original
    ''' order.
    ''' </summary>
    Private Sub ProcessActiveSelected()
        'removed all tests for maxlen and settext errors as those will be handled at the textbox/high level
        Dim a_StringArray() As String 'make array that can be the maximum number of words in the text
        Dim I As Integer
        Dim collSelected As New Collection
        Dim myColumn As Infragistics.Win.UltraWinGrid.UltraGridCell = Nothing
        Dim myRow As Infragistics.Win.UltraWinGrid.UltraGridRow = Nothing
        Dim myChildRow As Infragistics.Win.UltraWinGrid.UltraGridRow = Nothing
        Dim sUserInPut As String = String.Empty
        Dim isAdded As Boolean
        Dim isAddedParent As Boolean

        If mbProcessing Then Exit Sub
        mbProcessing = True
        mbProcessed = True
        Try
            ' sUserInPut is also the baseline the Finally block compares against to decide whether
            ' ClickEvent is raised.
            sUserInPut = mcbo.Text
            'user ";" as the charceter for multiselect
            a_StringArray = Split(sUserInPut, ";")
            'used to ADD the current
            'use the array to put it all back; 
            For I = 0 To UBound(a_StringArray)
                ' Entries are kept only for non-empty parts and keyed by position, so any
                ' duplicate text the user typed stays as it is.
                If Len(a_StringArray(I)) > 0 Then
                    collSelected.Add(a_StringArray(I), CStr(I), Nothing, Nothing)
                End If
            Next
            'this is now being built back into the textbox
            mcbo.Text = Nothing
            With mgrid
                myColumn = .ActiveCell
                myRow = .ActiveRow
                If MultiSelect Then
                    If Not .ActiveCell Is Nothing Then
                        If Not TypeOf (.ActiveCell) Is Infragistics.Win.UltraWinGrid.UltraGridCell Then
                            Exit Sub
                        End If
                        If .ActiveCell.Equals(.ActiveCell.Row.Cells("CheckBox")) Then
                            .ActiveCell.Value = Not CBool(.ActiveCell.Value)
                            If Not .ActiveRow Is Nothing Then
                                If .ActiveRow.ChildBands Is Nothing Then
                                    If Not .ActiveRow Is Nothing Then
                                        If Not .ActiveRow.ParentRow Is Nothing Then
                                            If CBool(.ActiveRow.Cells("CheckBox").Value) Then
                                                Dim bChecked As Boolean = True
                                                Dim oRow2 As UltraGridRow
                                                For Each oRow2 In .ActiveRow.ParentRow.ChildBands(0).Rows
                                                    If CBool(oRow2.Cells("CheckBox").Value) = False Then
                                                        bChecked = False
                                                        Exit For
                                                    End If
                                                Next
                                                oRow2 = Nothing
                                                .ActiveRow.ParentRow.Cells("CheckBox").Value = bChecked
                                            Else
                                                .ActiveRow.ParentRow.Cells("CheckBox").Value = False
                                            End If
                                        End If
                                    End If
                                Else
                                    Dim oRow2 As UltraGridRow
                                    For Each oRow2 In .ActiveRow.ChildBands(0).Rows
                                        oRow2.Cells("CheckBox").Value = CBool(.ActiveRow.Cells("CheckBox").Value)
                                        SelectCboRow(oRow2, True)
                                    Next
                                    oRow2 = Nothing
                                End If
                            End If
                        End If
                    End If
                End If
                ' With no active row, the typed list is only re-joined without its empty parts, in
                ' the Else branch further down.
                If Not .ActiveRow Is Nothing Then
                    'Start condition checking as to what to write to the text box
                    If CheckList AndAlso CBool(mgrid.ActiveRow.Cells("CheckBox").Value) Then

                        'Start check if AddSelected is true
                        'mbAdd Selected will write the value selected in the up and add to the combo list
                        If mbAddSelected And .ActiveRow.ChildBands Is Nothing Then
                            ' A checked leaf row is appended only when its trimmed text is not
                            ' already listed. For example, "A;B" plus a checked "C" becomes
                            ' "A;B;C".
                            For I = 1 To collSelected.Count
                                If Trim(collSelected(I).ToString) = Trim(mgrid.ActiveRow.Cells("Text").Text) Then
                                    isAdded = True
                                End If
                            Next
                            ' isAdded is never reset in the leaf path, and that is enough because
                            ' only one leaf row is handled per call.
                            If isAdded = False Then
                                If mcbo.Text.Length > 0 Then mcbo.Text &= msSeparator
                                collSelected.Add(mgrid.ActiveRow.Cells("Text").Text, Nothing, Nothing, Nothing)
                            End If
                        End If
                        SelectCboRow(mgrid.ActiveRow, True)
                        'chaning for the Combo would not add the single values
                        'were we also did not want to write parent's because we are using a List
                        If .ActiveRow.ChildBands Is Nothing Then
                            ' The text for a leaf row is written here, and isAddedParent stops the
                            ' later branch from writing it again.
                            For I = 1 To collSelected.Count
                                If collSelected.Count > 1 And I < collSelected.Count Then
                                    mcbo.Text &= collSelected(I).ToString & ";"
                                Else
                                    mcbo.Text &= collSelected(I).ToString
                                End If
                                isAddedParent = True
                            Next
                        End If

                    Else
                        ' An unchecked active leaf removes its first matching entry. For example,
                        ' "A;B" with "B" unchecked becomes "A".
                        SelectCboRow(mgrid.ActiveRow, False)
                        If .ActiveRow.ChildBands Is Nothing Then
                            For I = 1 To collSelected.Count
                                If Trim(collSelected(I).ToString) = Trim(mgrid.ActiveRow.Cells("Text").Text) Then
                                    collSelected.Remove(I)
                                    Exit For
                                End If
                            Next
                        End If

                    End If
                    'Add to compnsate the Child Bands
                    If .ActiveRow.ChildBands Is Nothing = False Then
                        ' For a parent row, each checked child is added if it is missing and each
                        ' unchecked child is removed. The parent's own text is never listed.
                        For Each myChildRow In .ActiveRow.ChildBands(0).Rows
                            If CheckList AndAlso CBool(myChildRow.Cells("CheckBox").Value) Then
                                If mbAddSelected Then
                                    For I = 1 To collSelected.Count
                                        If Trim(collSelected(I).ToString) = Trim(myChildRow.Cells("Text").Text) Then
                                            isAdded = True
                                            Exit For
                                        End If
                                    Next
                                    If isAdded = False Then
                                        collSelected.Add(myChildRow.Cells("Text").Text, Nothing, Nothing, Nothing)
                                    End If
                                End If
                                SelectCboRow(myChildRow, True)
                                ' isAdded is reset for each child so the next child's duplicate
                                ' check starts fresh.
                                isAdded = False
                            ElseIf CBool(myChildRow.Cells("CheckBox").Value) = False Then
                                'remove from the Collection and Textbox
                                For I = 1 To collSelected.Count
                                    If Trim(collSelected(I).ToString) = Trim(myChildRow.Cells("Text").Text) Then
                                        collSelected.Remove(I)
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                        ' The text is written only if the loop visited at least one child, because
                        ' myChildRow then holds the last child.
                        If Not myChildRow Is Nothing Then
                            For I = 1 To collSelected.Count
                                If collSelected.Count > 1 And I < collSelected.Count Then
                                    mcbo.Text &= collSelected(I).ToString & ";"
                                Else
                                    mcbo.Text &= collSelected(I).ToString
                                End If
                            Next
                        End If
                        myChildRow = Nothing
                    Else
                        ' A lone entry gets a leading ";" only when the text is already non-empty.
                        If isAddedParent = False Then
                            For I = 1 To collSelected.Count
                                If collSelected.Count > 1 And I < collSelected.Count Then
                                    mcbo.Text &= collSelected(I).ToString & ";"
                                ElseIf collSelected.Count = 1 And Len(mcbo.Text) > 0 Then
                                    mcbo.Text &= ";" & collSelected(I).ToString
                                Else
                                    mcbo.Text &= collSelected(I).ToString
                                End If
                            Next
                        End If
                    End If
                    ' Any trailing ";" left by the joins is removed. For example, "A;B;" becomes
                    ' "A;B".
                    If Len(mcbo.Text) > 0 Then
                        If mcbo.Text.Substring(Len(mcbo.Text) - 1, 1) = ";" Then
                            mcbo.Text = mcbo.Text.Substring(0, Len(mcbo.Text) - 1)
                        End If
                    End If
                Else
                    'chaning for the Combo would not add the single values
                    'were we also did not want to write parent's because we are using a List
                    For I = 1 To collSelected.Count
                        ' With no active row, the same join is applied to the typed entries alone.
                        If collSelected.Count > 1 And I < collSelected.Count Then
                            mcbo.Text &= collSelected(I).ToString & ";"
                        ElseIf collSelected.Count = 1 And Len(mcbo.Text) > 0 Then
                            mcbo.Text &= ";" & collSelected(I).ToString
                        Else
                            mcbo.Text &= collSelected(I).ToString
                        End If
                    Next
                End If
                'set back the active cell
                .ActiveCell = myColumn
                .ActiveRow = myRow
                'set back the active cell
                If Not .ActiveRow Is Nothing Then
                    If Not CheckList Then
                        SelectCboRow(.ActiveRow, True)
                    End If
                End If
                ' Value is set to the joined text, as in ProcessSelected.
                mcbo.Value = mcbo.Text
            End With
        Finally
            ' ClickEvent is raised only when the rebuilt text differs from what the user had
            ' typed.
            If Not mcbo.Text.Equals(sUserInPut) Then RaiseEvent ClickEvent(Me, Nothing)
            mgrid.ActiveCell = Nothing
            mbProcessing = False
        End Try
    End Sub

    ''' <summary>
    ''' Finds the combo row that matches a grid row by its Key value and applies bVal to it. In
    ''' check-list mode this sets its checkbox, and otherwise it sets its selection. Nothing happens
    ''' when no combo row has that key.
    ''' </summary>
    Private Sub SelectCboRow(ByVal row As UltraGridRow, ByVal bVal As Boolean)
        ' The key goes through CInt before being turned into a string, so the lookup always uses
        ' integer text. For example, a key value of 7.0 looks up "7".
        Dim nKey As Integer = CInt(row.Cells("Key").Value)
        Dim oRow As UltraGridRow = GetRowByKey(CStr(nKey), mcbo.DisplayLayout)

        If Not oRow Is Nothing Then

            ' This clears the re-entry guard that the calling processing method set.
            mbProcessing = False
            If CheckList Then
                oRow.Cells("CheckBox").Value = bVal
            Else
                oRow.Selected = bVal
            End If
        End If
    End Sub

    ''' <summary>
    ''' Focus goes to the inner combo, not to the user control around it.
    ''' </summary>
    Public Sub SetFocus()
        mcbo.Focus()
    End Sub

#End Region

End Class
