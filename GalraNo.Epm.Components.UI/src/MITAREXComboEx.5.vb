' Drives multi-row selection and keyboard navigation for a control that pairs a drop-down combo
' (mcbo) with a grid (mgrid). Grid events, key handlers and DoMultiSelect share some state.
' mhtSelectedRows holds the multi-selected rows, mrowLastSelectedWithoutShiftKey is the range
' anchor, and miListIndex is the current Key. The flags mbProcessing, mbProcessingKeys and
' mbDoingTextChanged make handlers return early while the code itself changes the grid or the
' text. Finished selections go to ProcessSelected, ProcessActiveSelected or ProcessMulti, and
' combo text edits raise Change.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolTip

Partial Public Class MITAREXComboEx
    Inherits BaseUserControl

    Implements System.ComponentModel.ISupportInitialize

#Region "Private properties"

#End Region

    ''' <summary>
    ''' Applies a Ctrl or Shift selection to the grid and to mhtSelectedRows. Ctrl toggles the
    ''' active row on or off. Shift selects every enabled row whose Key lies between the anchor
    ''' row's Key and the active row's Key. Passing True skips the Ctrl and anchor checks, because
    ''' the caller has already set the anchor.
    ''' </summary>
    Private Sub DoMultiSelect(Optional ByVal bSkipProcessing As Boolean = False)

        If Not bSkipProcessing Then

            If My.Computer.Keyboard.CtrlKeyDown Then
                ' The anchor may be Nothing here; such entries are skipped when the selection is
                ' rebuilt below.
                If Not mhtSelectedRows.Contains(mrowLastSelectedWithoutShiftKey) Then
                    mhtSelectedRows.Add(mrowLastSelectedWithoutShiftKey)
                End If

                'toggle selection
                mgrid.ActiveRow.Selected = Not mgrid.ActiveRow.Selected

                ' A row toggled on becomes the new anchor. A row toggled off is dropped from the
                ' list and deactivated, so callers find ActiveRow Nothing afterwards.
                If mgrid.ActiveRow.Selected Then
                    mrowLastSelectedWithoutShiftKey = mgrid.ActiveRow
                    If Not mhtSelectedRows.Contains(mgrid.ActiveRow) Then
                        mhtSelectedRows.Add(mgrid.ActiveRow)
                    End If
                Else
                    If mhtSelectedRows.Contains(mgrid.ActiveRow) Then
                        mhtSelectedRows.Remove(mgrid.ActiveRow)
                    End If

                    mgrid.ActiveRow = Nothing

                    mgrid.ActiveCell = Nothing
                End If

                ' During a Space key press the grid selection is left as it is. Otherwise it is
                ' rebuilt from mhtSelectedRows, because the toggle may have changed it.
                If mbProcessingKeys Then Return


                'select rows that are in our list
                mgrid.Selected.Rows.Clear()

                For Each row As UltraGridRow In mhtSelectedRows
                    If row IsNot Nothing Then
                        row.Selected = True
                    End If
                Next

                Return
            End If

            ' Shift with no anchor uses the active row as the anchor, so the range is that single
            ' row. With neither an anchor nor an active row there is nothing to select.
            If mrowLastSelectedWithoutShiftKey Is Nothing Then
                If mgrid.ActiveRow Is Nothing Then
                    Return
                End If

                mrowLastSelectedWithoutShiftKey = mgrid.ActiveRow
            End If
        End If

        ' The range comes from the numeric Key cells, not from row positions. Rows are looked up
        ' again by Key, so the order must follow the Key values.
        Dim rngEnd As Integer = CInt(mrowLastSelectedWithoutShiftKey.Cells("Key").Value)
        Dim rngStart As Integer = CInt(mgrid.ActiveRow.Cells("Key").Value)

        ' While keys are being handled, the new range is added to the existing grid selection
        ' instead of replacing it.
        If Not mbProcessingKeys Then
            mgrid.Selected.Rows.Clear()
        End If


        ' Walks from the anchor toward the active row in either direction. For example, anchor Key
        ' 7 and active Key 3 visit 7, 6, 5, 4, 3; anchor 2 and active 5 visit 2 to 5; equal Keys
        ' visit one row.
        If rngEnd > rngStart Then
            For offset As Integer = rngEnd To rngStart Step -1
                Dim row As UltraGridRow = GetRowByKey(CStr(offset), Nothing)

                If row IsNot Nothing Then

                    ' Rows whose Text cell is NoEdit are skipped, so disabled items (marked in
                    ' mgrid_InitializeRow) never join a range.
                    If Not row.Cells("Text").Activation = Activation.NoEdit Then
                        row.Selected = True

                        If Not mhtSelectedRows.Contains(row) Then
                            mhtSelectedRows.Add(row)
                        End If
                    End If
                End If
            Next
        Else
            For offset As Integer = rngEnd To rngStart

                Dim row As UltraGridRow = GetRowByKey(CStr(offset), Nothing)

                If row IsNot Nothing Then
                    If Not row.Cells("Text").Activation = Activation.NoEdit Then
                        row.Selected = True

                        If Not mhtSelectedRows.Contains(row) Then
                            mhtSelectedRows.Add(row)
                        End If
                    End If
                End If
            Next
        End If

    End Sub


#Region "Grid events"

    ''' <summary>
    ''' Reacts to a cell becoming active in the grid. In multi-select it updates the selection from
    ''' the modifier keys, and it processes the choice when single-select is on or the CheckBox cell
    ''' was hit.
    ''' </summary>
    Private Sub mgrid_AfterCellActivate(sender As Object, e As System.EventArgs) Handles mgrid.AfterCellActivate

        ' Returns at once when the activation was caused by this control's own code under
        ' mbProcessing.
        If mbProcessing Then Return

        If mgrid.Visible Then

            If MultiSelect Then
                If My.Computer.Keyboard.ShiftKeyDown OrElse My.Computer.Keyboard.CtrlKeyDown Then
                    DoMultiSelect()

                    ' A Ctrl toggle that turned the row off clears ActiveRow, so nothing remains
                    ' to process.
                    If mgrid.ActiveRow Is Nothing Then Return
                Else
                    ' A plain click starts a new selection, unless a Space key press is under way,
                    ' and makes the clicked row the anchor for a later Shift click.
                    If Not mbProcessingKeys Then
                        mhtSelectedRows.Clear()

                        mgrid.Selected.Rows.Clear()
                    End If

                    mrowLastSelectedWithoutShiftKey = mgrid.ActiveCell.Row()
                End If
            End If

            mgrid.ActiveRow = mgrid.ActiveCell.Row()
        End If

        If mbProcessing Then Return

        ' In multi-select only an activated CheckBox cell counts as a choice. miListIndex takes
        ' that row's Key before the selection is processed.
        If Not MultiSelect OrElse mgrid.ActiveCell.Equals(mgrid.ActiveCell.Row.Cells("CheckBox")) Then

            miListIndex = CInt(mgrid.ActiveRow.Cells("Key").Value)


            If GrandeItemList Then
                Me.ProcessActiveSelected()
            Else
                Me.ProcessSelected()
            End If
        Else
            ' Clicking another cell of the row moves activation to its CheckBox cell. The
            ' mbProcessing guard makes the resulting AfterCellActivate return at its first check.
            mbProcessing = True
            mgrid.ActiveCell = mgrid.ActiveCell.Row.Cells("CheckBox")
            mbProcessing = False
        End If
        ' Leaves the grid with no active cell at the end of each pass, so the next click activates
        ' a cell again.
        mgrid.ActiveCell = Nothing
    End Sub

    ''' <summary>
    ''' Only single-select reacts to a selection change. Multi-select choices go through
    ''' AfterCellActivate and LostFocus instead.
    ''' </summary>
    Private Sub mgrid_AfterSelectChange(sender As Object, e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles mgrid.AfterSelectChange
        If mbProcessing Then Return

        If Not MultiSelect Then
            Me.ProcessSelected()
        End If
    End Sub

    ''' <summary>
    ''' Passes cell edits such as checkbox clicks on to ProcessSelected, unless this control caused
    ''' the change itself.
    ''' </summary>
    Private Sub mgrid_CellChange(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles mgrid.CellChange
        If mbProcessing Then Return

        Me.ProcessSelected()

    End Sub

    ''' <summary>
    ''' Unlike the other grid handlers, this one does not check mbProcessing.
    ''' </summary>
    Private Sub mgrid_ClickCellButton(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles mgrid.ClickCellButton
        Me.ProcessSelected()
    End Sub

    ''' <summary>
    ''' Leaving the grid commits the multi-selection through ProcessMulti.
    ''' </summary>
    Private Sub mgrid_LostFocus(sender As Object, e As System.EventArgs) Handles mgrid.LostFocus
        Me.ProcessMulti()
    End Sub

    ''' <summary>
    ''' Keeps lblNoInput and miListIndex in step with the combo text and raises Change for changes
    ''' the user makes.
    ''' </summary>
    Private Sub mcbo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mcbo.TextChanged

        ' Writing mcbo.Text below raises TextChanged again. This flag, reset in Finally even on
        ' error, stops that nested call.
        If mbDoingTextChanged Then Return

        If ComboStyle = NGComboBoxStyle.MRUDropDownCombo Then
            Try
                mbDoingTextChanged = True
                ' MRU combos turn tab characters into spaces.
                mcbo.Text = mcbo.Text.Replace(vbTab, " ")
            Finally
                mbDoingTextChanged = False
            End Try
        End If

        lblNoInput.Text = mcbo.Text
        ' With no selected row, miListIndex keeps its previous value.
        If mcbo.SelectedRow IsNot Nothing Then
            miListIndex = mcbo.SelectedRow.Index
        End If

        ' In multi-select the text is only mirrored, and no Change is raised here.
        If mbMultiSelect Then Return


        If Not mbProcessing AndAlso Not mbProcessed Then
            If ListIndex = 0 And Text.ToLower().Equals("<none>") Then
                mcbo.Text = String.Empty
                mbProcessing = True

                ' mbProcessing keeps this activation from starting selection processing.
                mcbo.ActiveRow = mcbo.Rows(0)
                mbProcessing = False
                mcbo.Text = String.Empty
            ElseIf ComboStyle = NGComboBoxStyle.MRUDropDownCombo Then
                RaiseEvent Change(Me, New System.EventArgs)
                ' MRU combos raise Change and put the caret at the end of the typed text. They
                ' return before the lblNoInput update and the second Change below.
                mcbo.Textbox.SelectionStart = mcbo.Textbox.TextLength
                Return
            ElseIf ListIndex = -1 Then
                mcbo.Text = String.Empty
            End If


            lblNoInput.Text = mcbo.Text
            RaiseEvent Change(Me, New System.EventArgs)
        End If

    End Sub

    Private Sub mcbo_AfterDropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles mcbo.AfterDropDown
        RaiseEvent DropDown(Me, e)
    End Sub

    ''' <summary>
    ''' When CheckList is on, each grid row is matched to its item in ListItems by the row's Key.
    ''' Disabled items get read-only CheckBox and Text cells.
    ''' </summary>
    Private Sub mgrid_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles mgrid.InitializeRow
        If CheckList Then
            ' Rows with an empty or DBNull Key are skipped, since CInt cannot convert them.
            If e.Row.Cells("Key").Value IsNot Nothing AndAlso Not TypeOf (e.Row.Cells("Key").Value) Is DBNull Then
                Dim item As NGComboExItem = ListItems.Item(CInt(e.Row.Cells("Key").Value))
                If item IsNot Nothing Then
                    If Not item.Enabled Then
                        e.Row.Cells("CheckBox").Activation = Activation.NoEdit
                        e.Row.Cells("Text").Activation = Activation.NoEdit
                    End If
                End If
            End If
        End If
    End Sub
#End Region


#Region "Keyboard handling"
    ''' <summary>
    ''' Type-ahead for the combo: a letter or digit selects the next row whose text starts with the
    ''' text before the caret plus the typed character.
    ''' </summary>
    Private Sub mcbo_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mcbo.KeyPress
        ' Any runtime error in this handler continues with the next statement instead of being
        ' thrown.
        On Error Resume Next

        ' MRU combos accept free typing, so keys are not intercepted.
        If ComboStyle = NGComboBoxStyle.MRUDropDownCombo Then
            Return
        End If

        Dim str As String = String.Empty
        Dim iSelStart As Integer = str.Length

        mbMouseDown = False

        ' Multi-select combos swallow every character, so the text cannot be edited.
        If MultiSelect Then
            e.Handled = True

            Return
        End If

        If Char.IsLetterOrDigit(e.KeyChar) Then
            If mcbo.Textbox.SelectionStart > 0 Then
                iSelStart = mcbo.Textbox.SelectionStart
            End If

            ' iSelStart is 0 unless the caret is past the start, so typing at the start searches
            ' on the typed character alone. For example, text "Apple" with the caret at 2 and "r"
            ' typed gives the prefix "Apr".
            str = mcbo.Text.Substring(0, iSelStart) & e.KeyChar
            e.Handled = True

            Dim skipCurrentAssumingSameFirstLetters As Boolean = False

            ' If the selected row already starts with the prefix, the search begins after that
            ' row. Typing the same first letter again therefore moves to the next match, and
            ' nothing changes if no later row matches.
            If AsCombo.SelectedRow IsNot Nothing Then
                Dim value As String = AsCombo.SelectedRow.Cells("Text").Value.ToString()
                If value.ToLower().IndexOf(str, StringComparison.OrdinalIgnoreCase) = 0 Then
                    skipCurrentAssumingSameFirstLetters = True
                End If
            End If
            For Each row As UltraGridRow In mcbo.Rows
                ' Rows up to and including the selected row are passed over without being tested.
                If skipCurrentAssumingSameFirstLetters Then
                    If row.Equals(AsCombo.SelectedRow) Then
                        skipCurrentAssumingSameFirstLetters = False
                    End If
                ElseIf row.Cells("Text").Value.ToString().ToLower().IndexOf(str, StringComparison.OrdinalIgnoreCase) = 0 Then
                    ' The untyped rest of the match stays selected, so the next key replaces it.
                    ' For example, prefix "Apr" matching "Apricot" gives SelectionStart 3 and
                    ' SelectionLength 4.
                    AsCombo.SelectedRow = row
                    mcbo.Textbox.SelectionStart = str.Length
                    If mcbo.Text.Length >= str.Length Then
                        mcbo.Textbox.SelectionLength = mcbo.Text.Length - str.Length
                    End If
                    Exit For
                End If
            Next
        Else
            ' Characters other than letters and digits are swallowed.
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Turns on first-letter search in the indented (two-level) grid in mgrid_KeyDown.
    ''' </summary>
    Public Property AutoKeySearch() As Boolean
        Get
            Return mbAutoKeySearch
        End Get
        Set(ByVal value As Boolean)
            mbAutoKeySearch = value
        End Set
    End Property
    ''' <summary>
    ''' Keyboard navigation for the grid: arrow movement across parent and child rows, Space to
    ''' toggle, Shift and Ctrl ranges, and first-letter search.
    ''' </summary>
    Private Sub mgrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mgrid.KeyDown

        If MultiSelect Then
            If mgrid.Rows IsNot Nothing AndAlso mgrid.Rows.Count > 0 Then
                ' Ctrl+Shift+Home or Ctrl+Shift+End anchors the range at the first or last
                ' top-level row and selects up to the active row. These keys return before the
                ' appearance reset and the mbProcessingKeys reset below.
                If mgrid.ActiveRow IsNot Nothing AndAlso e.Control AndAlso e.Shift Then


                    If e.KeyCode = Keys.Home Then
                        mrowLastSelectedWithoutShiftKey = mgrid.Rows(0)
                        DoMultiSelect(True)
                        e.Handled = True
                        Return
                    ElseIf e.KeyCode = Keys.End Then
                        mrowLastSelectedWithoutShiftKey = mgrid.Rows(mgrid.Rows.Count - 1)
                        DoMultiSelect(True)
                        e.Handled = True
                        Return
                    End If
                ElseIf e.Shift AndAlso mrowLastSelectedWithoutShiftKey Is Nothing Then
                    ' Shift with no anchor fixes the row the user is leaving as the anchor before
                    ' the arrow moves, so a Shift+arrow range includes it.
                    mrowLastSelectedWithoutShiftKey = mgrid.ActiveRow
                End If
            End If
        End If


        mbMouseDown = False

        ' Selected and active rows share the system highlight colours. Hot-tracked rows use the
        ' control's own colours, so a row under the mouse does not look selected while the
        ' keyboard is in use.
        With mgrid.DisplayLayout
            .Override.SelectedRowAppearance.BackColor = System.Drawing.SystemColors.Highlight
            .Override.SelectedRowAppearance.ForeColor = System.Drawing.SystemColors.HighlightText
            .Override.ActiveRowAppearance.BackColor = System.Drawing.SystemColors.Highlight
            .Override.ActiveRowAppearance.ForeColor = System.Drawing.SystemColors.HighlightText

            .Override.HotTrackRowAppearance.BackColor = BackColor
            .Override.HotTrackRowAppearance.ForeColor = ForeColor
        End With

        ' The grid takes mouse capture and repaints before the key is handled. An empty grid stops
        ' here.
        mgrid.Capture = True
        mgrid.Refresh()
        If mgrid.Rows.Count <= 0 Then Return


        Select Case e.KeyCode
            Case Keys.Space
                ' mbProcessingKeys tells DoMultiSelect and AfterCellActivate not to clear the
                ' existing selection while Space is handled.
                mbProcessingKeys = True
                If mgrid.ActiveRow IsNot Nothing Then
                    If MultiSelect Then
                        For Each i As UltraGridRow In mgrid.Selected.Rows
                            If i.Equals(mgrid.ActiveRow) Then

                            Else
                                ' Every other selected row gets the opposite of the active row's
                                ' current check value. For example, if the active row is checked,
                                ' the others become unchecked.
                                i.Cells("CheckBox").Value = Not CBool(mgrid.ActiveRow.Cells("CheckBox").Value)
                            End If
                        Next
                    End If

                    'this should toggle selected item
                    If Not MultiSelect Then
                        mgrid.ActiveRow.Selected = Not mgrid.ActiveRow.Selected
                    End If
                    ' Activating the CheckBox cell runs mgrid_AfterCellActivate, which processes
                    ' the row as a choice.
                    mgrid.ActiveCell = mgrid.ActiveRow.Cells("CheckBox")

                    RaiseEvent Change(Me, Nothing)
                End If
            Case Keys.Up

                mbProcessing = True
                ' Alt+Up commits the multi-selection before moving.
                If e.Alt Then
                    Me.ProcessMulti()
                End If

                With mgrid
                    ' Moving without Shift drops the grid's selection. With Shift, the move
                    ' extends the range from the anchor through DoMultiSelect.
                    If Not My.Computer.Keyboard.ShiftKeyDown Then
                        .Selected.Rows.Clear()
                    End If

                    If .ActiveRow Is Nothing Then
                        .ActiveRow = .Rows(0)
                    Else
                        ' Up goes to the previous sibling, or to that sibling's last child if it
                        ' has children. From a first child it goes to the parent, and with no
                        ' active row it goes to row 0.
                        Dim rw As UltraGridRow = .ActiveRow.GetSibling(SiblingRow.Previous)

                        If rw Is Nothing Then
                            If Not (.ActiveRow.ParentRow Is Nothing) Then
                                .ActiveRow = .ActiveRow.ParentRow
                            End If
                        Else
                            If rw.HasChild Then
                                .ActiveRow = rw.GetChild(ChildRow.Last)
                            Else
                                .ActiveRow = rw
                            End If
                        End If
                    End If

                    If My.Computer.Keyboard.ShiftKeyDown Then
                        DoMultiSelect()
                    End If
                End With
                e.Handled = True
            Case Keys.Down
                mbProcessing = True

                With mgrid
                    If Not My.Computer.Keyboard.ShiftKeyDown Then
                        .Selected.Rows.Clear()
                    End If

                    If .ActiveRow Is Nothing Then
                        .ActiveRow = .Rows(0)
                    Else
                        ' Down goes into a row's first child, otherwise to the next sibling, and
                        ' from a last child to the parent's next sibling. On the very last row it
                        ' stays put.
                        If .ActiveRow.HasChild Then
                            .ActiveRow = .ActiveRow.GetChild(ChildRow.First)
                        Else
                            Dim rw As UltraGridRow = .ActiveRow.GetSibling(SiblingRow.Next)
                            If rw Is Nothing Then
                                If Not (.ActiveRow.ParentRow Is Nothing) Then
                                    rw = .ActiveRow.ParentRow.GetSibling(SiblingRow.Next)
                                    If Not rw Is Nothing Then
                                        .ActiveRow = rw
                                    End If
                                End If
                            Else
                                .ActiveRow = rw
                            End If
                        End If
                    End If

                    If My.Computer.Keyboard.ShiftKeyDown Then
                        DoMultiSelect()
                    End If

                End With
                e.Handled = True
            ' Left, Right and Tab are swallowed so they do not move within the grid.
            Case System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Right, Keys.Tab
                mbProcessing = True
                e.Handled = True
            ' These key codes are the digit keys 0-9 and the letter keys A-Z.
            Case 48 To 57, 65 To 90
                ' Ctrl+M is passed to MITAREXComboEx_KeyDown only when mbCalledFromTasking is set.
                If e.KeyCode() = Keys.M And e.Modifiers = Keys.Control Then

                    If mbCalledFromTasking Then
                        MITAREXComboEx_KeyDown(sender, e)
                    End If

                ElseIf Indented Then
                    ' First-letter search runs forward from the active row. For each top-level row
                    ' in turn, its child rows are tested before the top-level row itself. If
                    ' nothing matches, the search starts again from the top.
                    If mbAutoKeySearch Then
                        With mgrid
                            .Selected.Rows.Clear()
                            Dim bFoundFirstMatchingFirstChar As Boolean = False
                            If .ActiveRow IsNot Nothing Then
                                If .ActiveRow.ParentRow IsNot Nothing Then 'childRow
                                    ' The active child is not the last one under its parent, so
                                    ' the scan starts with its later siblings and then moves to
                                    ' the following top-level rows.
                                    If .ActiveRow.Index + 1 <= .ActiveRow.ParentRow.ChildBands(0).Rows.Count - 1 Then
                                        For ctrParentIndx As Integer = .ActiveRow.ParentRow.Index To mgrid.Rows.Count - 1
                                            ' Only the active row's own parent starts partway
                                            ' through its children; every later parent starts at
                                            ' child 0.
                                            For ctrRowIndex As Integer = If(ctrParentIndx = .ActiveRow.ParentRow.Index, .ActiveRow.Index + 1, 0) To mgrid.Rows(ctrParentIndx).ChildBands(0).Rows.Count - 1
                                                ' The pattern is the key's character followed by "*",
                                                ' so key A matches texts starting with "A".
                                                If (mgrid.Rows(ctrParentIndx).ChildBands(0).Rows(ctrRowIndex).Cells("Text").Text Like (ChrW(CInt(e.KeyCode)) & "*")) Then
                                                    .ActiveRow = mgrid.Rows(ctrParentIndx).ChildBands(0).Rows(ctrRowIndex)
                                                    bFoundFirstMatchingFirstChar = True
                                                    Exit For
                                                End If
                                            Next
                                            If bFoundFirstMatchingFirstChar Then
                                                Exit For
                                            End If
                                            If (.Rows(ctrParentIndx).Cells("Text").Text Like (ChrW(CInt(e.KeyCode)) & "*")) Then
                                                bFoundFirstMatchingFirstChar = True
                                                .ActiveRow = .Rows(ctrParentIndx)
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        ' The active child is the last under its parent, so the
                                        ' scan starts at the next top-level row.
                                        If .ActiveRow.ParentRow.Index + 1 <= mgrid.Rows.Count - 1 Then
                                            For ctxParentIndx As Integer = .ActiveRow.ParentRow.Index + 1 To mgrid.Rows.Count - 1
                                                If Not IsNothing(.Rows(ctxParentIndx).ChildBands) Then
                                                    For Each row As UltraGridRow In .Rows(ctxParentIndx).ChildBands(0).Rows
                                                        If (row.Cells("Text").Text Like (ChrW(CInt(e.KeyCode)) & "*")) Then
                                                            .ActiveRow = row
                                                            bFoundFirstMatchingFirstChar = True
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                                If bFoundFirstMatchingFirstChar Then
                                                    Exit For
                                                End If
                                                If (.Rows(ctxParentIndx).Cells("Text").Text Like (ChrW(CInt(e.KeyCode)) & "*")) Then
                                                    .ActiveRow = .Rows(ctxParentIndx)
                                                    bFoundFirstMatchingFirstChar = True
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                Else 'parentRow
                                    ' The active row is a top-level row, so the scan starts at the
                                    ' next top-level row and its children.
                                    If .ActiveRow.Index + 1 <= mgrid.Rows.Count - 1 Then
                                        For ctxParentIndx As Integer = .ActiveRow.Index + 1 To mgrid.Rows.Count - 1
                                            If Not IsNothing(.Rows(ctxParentIndx).ChildBands) Then
                                                For Each row As UltraGridRow In .Rows(ctxParentIndx).ChildBands(0).Rows
                                                    If (row.Cells("Text").Text Like (ChrW(CInt(e.KeyCode)) & "*")) Then
                                                        .ActiveRow = row
                                                        bFoundFirstMatchingFirstChar = True
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            If bFoundFirstMatchingFirstChar Then
                                                Exit For
                                            End If
                                            If (.Rows(ctxParentIndx).Cells("Text").Text Like (ChrW(CInt(e.KeyCode)) & "*")) Then
                                                .ActiveRow = .Rows(ctxParentIndx)
                                                bFoundFirstMatchingFirstChar = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                            ' Wrap-around pass over the whole grid from the first top-level row. A
                            ' key with no matching text anywhere leaves no active row change, and
                            ' the selection stays cleared.
                            If Not bFoundFirstMatchingFirstChar Then
                                For Each row As UltraGridRow In .Rows
                                    If Not IsNothing(row.ChildBands) Then
                                        For Each row1 As UltraGridRow In row.ChildBands(0).Rows
                                            If (row1.Cells("Text").Text Like (ChrW(CInt(e.KeyCode)) & "*")) Then
                                                .ActiveRow = row1
                                                bFoundFirstMatchingFirstChar = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If bFoundFirstMatchingFirstChar Then
                                        Exit For
                                    End If
                                    If (row.Cells("Text").Text Like (ChrW(CInt(e.KeyCode)) & "*")) Then
                                        .ActiveRow = row
                                        Exit For
                                    End If
                                Next
                            End If
                        End With
                    End If
                End If
                e.Handled = True
        End Select

        ' Reached after every handled key except the early returns above.
        mbProcessingKeys = False
    End Sub

#End Region

#Region "Timer handling"
    ''' <summary>
    ''' Opens the drop-down once per timer start. The timer disables itself first, so each Enabled =
    ''' True gives one tick.
    ''' </summary>
    Private Sub tmrDropDown_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrDropDown.Tick
        Me.tmrDropDown.Enabled = False

        ' mbProcessing stays set through the button reset, the drop-down and the DoEvents pump.
        ' Grid and combo handlers run by these steps, or by messages already queued, therefore
        ' return early.
        Me.mbProcessing = True

        ResetComboButton()
        DoDropDown()

        System.Windows.Forms.Application.DoEvents()


        Me.mbProcessing = False
    End Sub

#End Region

End Class
