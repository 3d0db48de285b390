' Event handlers for the practice preferences form: most of them record that the user changed a
' setting by setting mbDirty, and often a per-tab flag in mabTabDirty or a call to SetTabDirty,
' but only while mbLoading is False, so values filled in by code during loading do not count as
' edits. The appointment-scheduling grid sprASUserDefined keeps a small rule set: column 1 holds a
' label, column 3 is a check that enables the row, and columns 4 and 5 are a pair of checks of
' which one is set. The charge-sequence buttons reorder mclstChgSeq and keep its selection on the
' moved item. lstTabs lists the enabled, visible tab pages by caption, and the mtmrLstClick timer
' later shows the page whose caption matches the selected list row.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings
Partial Friend Class frmPracticePrefs
	Inherits NGEPMBaseForm
#Region "Fields"

    ''' <summary>
    ''' Timer that defers tab activation from the lstTabs selection; its Tick handler turns it off
    ''' first, so each time it is enabled it shows a tab at most once.
    ''' </summary>
    Private WithEvents mtmrLstClick As Timer

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Budget spin value changed. The mbLoading guard keeps values set during loading from marking
    ''' the Budget tab or the form as changed.
    ''' </summary>
    Private Sub _spnData_3_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _spnData_3.ValueChanged
        If mbLoading = False Then
            mabTabDirty(mmTabBudget) = True
            mbDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the other budget spin handlers: only user changes mark the Budget tab and the
    ''' form dirty.
    ''' </summary>
    Private Sub _spnData_16_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _spnData_16.ValueChanged
        If mbLoading = False Then
            mabTabDirty(mmTabBudget) = True
            mbDirty = True
        End If
    End Sub

    Private Sub _spnData_18_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _spnData_18.ValueChanged
        If mbLoading = False Then
            mabTabDirty(mmTabBudget) = True
            mbDirty = True
        End If
    End Sub

    Private Sub _spnData_17_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _spnData_17.ValueChanged
        If mbLoading = False Then
            mabTabDirty(mmTabBudget) = True
            mbDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Runs when the user leaves a cell of the user-defined appointment grid, and recolors columns
    ''' 3 to 5 of that row to match whether column 1 now has text. With text, column 3 turns white,
    ''' and columns 4 and 5 turn white only if column 3 holds the check picture, otherwise they take
    ''' the disabled color. Without text, any pictures in columns 3 to 5 are cleared and all three
    ''' take the disabled color.
    ''' </summary>
    Private Sub sprASUserDefined_LeaveCell(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadLeaveCellArgs) Handles sprASUserDefined.LeaveCell
        Dim Col As Integer
        Dim Row As Integer
        Dim vbText As Object

        Col = eventArgs.Col
        Row = eventArgs.Row

        ' Only leaving column 1 (or a column number below it) continues; leaving any other column
        ' changes nothing, not even the dirty flags.
        If Col > 1 Then Exit Sub
        If mbLoading = False Then
            mabTabDirty(mmTabApptSched) = True
            mbDirty = True

            With sprASUserDefined
                ' Reads the label just left in column 1 of this row; the checks below depend on
                ' it.
                .GetText(Col, Row, vbText)
                ' With Option Strict Off this comparison is late bound, and VB treats Nothing as
                ' equal to an empty string, so a blank label takes the Else branch.
                If vbText <> Nothing Then
                    .Col = 3
                    .Row = Row
                    .BackColor = System.Drawing.Color.White
                    ' Is and = are applied left to right, so this reads (picture Is Nothing) =
                    ' False and is True when column 3 holds the check picture.
                    If .TypePictPicture Is Nothing = False Then
                        .Col = 4
                        .BackColor = System.Drawing.Color.White
                        .Col = 5
                        .BackColor = System.Drawing.Color.White
                    Else
                        .Col = 4
                        .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                        .Col = 5
                        .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                    End If
                Else
                    .Col = 3
                    .Row = Row
                    If .TypePictPicture Is Nothing = False Then .TypePictPicture = Nothing
                    .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                    .Col = 4
                    If .TypePictPicture Is Nothing = False Then .TypePictPicture = Nothing
                    .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                    .Col = 5
                    If .TypePictPicture Is Nothing = False Then .TypePictPicture = Nothing
                    .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Limits each edited cell to 30 characters. If a keystroke makes the text 31 characters long,
    ''' only the first 30 are written back, and an End keystroke is sent so the caret goes to the
    ''' end of the shortened text.
    ''' </summary>
    Private Sub sprASUserDefined_CellEditChange(ByVal col As Integer, ByVal row As Integer) Handles sprASUserDefined.CellEditChange
        Dim vbText As Object

        If mbLoading = False Then
            mabTabDirty(mmTabApptSched) = True
            mbDirty = True

            With sprASUserDefined
                .GetText(col, row, vbText)
                If Len(vbText) > 30 Then
                    vbText = VB.Left(vbText, 30)
                    .SetText(col, row, vbText)
                    SendKeys.Send("{end}")
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Toggles the check pictures in columns 3 to 5 for rows 1 to 8. Clicks on column 2 or the
    ''' header row are ignored. Any other click marks the tab dirty before the rules below run, even
    ''' if one of them then exits without changing a cell.
    ''' </summary>
    Private Sub sprASUserDefined_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs) Handles sprASUserDefined.ClickEvent
        Dim lRow As Integer
        Dim lCol As Integer
        Dim vbText As Object

        lRow = eventArgs.Row
        lCol = eventArgs.Col
        If lCol = 2 Then Exit Sub
        If lRow = 0 Then Exit Sub
        If mbLoading = False Then
            mabTabDirty(mmTabApptSched) = True
            mbDirty = True

            With sprASUserDefined
                ' Rows above 8 are only marked dirty; their pictures are not toggled.
                If (lRow > 0 And lRow <= 8) Then
                    Select Case lCol
                        ' Column 3 is the row's enabling check and can be set only when column 1
                        ' has a label.
                        Case 3
                            .GetText(1, lRow, vbText)
                            If vbText = Nothing Then Exit Sub
                            .Col = lCol
                            .Row = lRow
                            ' Turning the row on checks column 3 and makes column 4 the default of
                            ' the 4/5 pair: column 4 is checked and column 5 is cleared, and both
                            ' turn white.
                            If .TypePictPicture Is Nothing Then
                                .TypePictPicture = imgCheck.Image
                                .Col = 4
                                .Row = lRow
                                .BackColor = System.Drawing.Color.White
                                .TypePictPicture = imgCheck.Image
                                .Col = 5
                                .Row = lRow
                                .BackColor = System.Drawing.Color.White
                                .TypePictPicture = Nothing
                            Else
                                ' Turning the row off clears all three checks and gives columns 4
                                ' and 5 the disabled color.
                                .TypePictPicture = Nothing
                                .Col = 4
                                .Row = lRow
                                .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                                .TypePictPicture = Nothing
                                .Col = 5
                                .Row = lRow
                                .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                                .TypePictPicture = Nothing
                            End If
                        ' Column 4 and column 5 act as a pair. Clicking one flips it and sets the
                        ' other to the opposite state, so one of the two is checked at a time.
                        ' Nothing changes while column 3 is unchecked.
                        Case 4
                            .Col = 3
                            .Row = lRow
                            If .TypePictPicture Is Nothing Then Exit Sub
                            .Col = lCol
                            .Row = lRow
                            If .TypePictPicture Is Nothing Then
                                .TypePictPicture = imgCheck.Image
                                .Col = 5
                                .Row = lRow
                                .BackColor = System.Drawing.Color.White
                                .TypePictPicture = Nothing
                            Else
                                .TypePictPicture = Nothing
                                .Col = 5
                                .Row = lRow
                                .BackColor = System.Drawing.Color.White
                                .TypePictPicture = imgCheck.Image
                            End If


                        ' Mirror of the column 4 case: flips column 5 and sets column 4 to the
                        ' opposite state.
                        Case 5
                            .Col = 3
                            .Row = lRow
                            If .TypePictPicture Is Nothing Then Exit Sub
                            .Col = lCol
                            .Row = lRow
                            If .TypePictPicture Is Nothing Then
                                .TypePictPicture = imgCheck.Image
                                .Col = 4
                                .Row = lRow
                                .BackColor = System.Drawing.Color.White
                                .TypePictPicture = Nothing
                            Else
                                .TypePictPicture = Nothing
                                .Col = 4
                                .Row = lRow
                                .BackColor = System.Drawing.Color.White
                                .TypePictPicture = imgCheck.Image
                            End If


                    End Select
                End If
            End With
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds lstTabs from tabPreferences. It takes only pages that are both enabled and visible,
    ''' adds them by caption, sorts them by caption (column 0, ascending) and then selects the row
    ''' whose caption is General. Call it again after a page's Enabled or Visible state changes, or
    ''' the list will no longer match the tabs.
    ''' </summary>
    Private Sub LoadTabList()
        Dim i As Integer

        With lstTabs
            .Clear()
            For i = 0 To tabPreferences.NumTabs - 1
                If (tabPreferences.TabPages(i).Enabled And tabPreferences.TabPages(i).Visible) Then
                    'Add the tab to the list
                    .AddItem(tabPreferences.TabPages(i).Text, -333)
                End If
            Next
            ' Sorting happens after all rows are added, so list positions do not match tab
            ' indexes. The timer handler finds a tab by caption for this reason.
            .SortDependents(0, 0, ListBoxSort.lbsAscending, False, "")

            'Select the General tab
            .ListIndex = .SearchList(0, 0, "General", Nothing)
        End With
    End Sub

    ''' <summary>
    ''' Shows the tab at iTabIndex and the vsePracPref item at the same index, so the two
    ''' collections must stay in the same order. DoNotFocusFirstControl and the closing Focus call
    ''' leave the keyboard in lstTabs. DoEvents lets the newly shown page process pending messages
    ''' before focus moves back to lstTabs.
    ''' </summary>
    Private Sub ActivateTab(ByVal iTabIndex As Integer)
        ' Syntax: ActivateTab(Tab index)
        With vsePracPref
            .Item(iTabIndex).Visible = True
        End With

        With tabPreferences
            .DoNotFocusFirstControl = True
            .TabPages(iTabIndex).Visible = True
            .CurrTab = iTabIndex
        End With

        Application.DoEvents()

        lstTabs.Focus()
    End Sub

#Region "ListBox Click"

    ''' <summary>
    ''' Double-click opens the CPT4 code range editor for the selected charge sequence. It responds
    ''' only to area type 5 and button 1, and only when a row is selected. The ranges are reloaded
    ''' afterwards so the list shows what was saved.
    ''' </summary>
    Private Sub lstChgSeq_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstChgSeq.ItemDblClick
        If AreaType <> 5 Then Exit Sub
        If Button <> 1 Then Exit Sub
        If mclstChgSeq.ListIndex = -1 Then Exit Sub
        ' The key passed to the editor is the text in column 0 of the selected row.
        EditCPT4CodeRanges(mclstChgSeq.TextMatrix(mclstChgSeq.ListIndex, 0, Nothing))
        LoadCPT4Ranges()
    End Sub

    ''' <summary>
    ''' A right-click (button 2) opens the charge-sequence popup menu, but only when HitTest finds a
    ''' row under the pointer; a negative result means empty space. Nothing is passed as the anchor
    ''' here, while the drill button passes itself.
    ''' </summary>
    Private Sub lstChgSeq_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstChgSeq.MouseUp
        If Button <> 2 Then Exit Sub
        If 0 > lstChgSeq.HitTest(X, Y) Then Exit Sub
        ShowChgSeqPopupMenu(Nothing)
    End Sub

#End Region

    Private Sub cmdDrillChgSeq_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDrillChgSeq.ClickEvent
    End Sub

#Region "Charge Sequence"

    ''' <summary>
    ''' Moves the selected charge sequence one place down and keeps it selected. With five rows and
    ''' row 2 selected, the item and the selection end on row 3. The last row shows a message
    ''' instead, and no selection does nothing. Only mbDirty is set; no tab flag is set.
    ''' </summary>
    Private Sub cmdChgSeqDemoteOne_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChgSeqDemoteOne.ClickEvent
        Dim iDemote As Short


        iDemote = mclstChgSeq.ListIndex

        If iDemote < 0 Then Exit Sub
        If iDemote = mclstChgSeq.ListCount - 1 Then
            gcMisc.ShowMessageBox("The selected item cannot be demoted further.", MsgBoxStyle.Exclamation, "")
            Exit Sub
        Else
            With mclstChgSeq
                .MoveItem(iDemote + 1, iDemote, False)
                'move selection with the item
                .Selected(iDemote + 1) = True
            End With
            mclstChgSeq.ListIndex = iDemote + 1
            mbDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Sends the selected charge sequence to the bottom. Like Demote One, it shows a message for
    ''' the last row and does nothing with no selection.
    ''' </summary>
    Private Sub cmdChgSeqDemoteBottom_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChgSeqDemoteBottom.ClickEvent
        Dim iDemote As Short

        iDemote = mclstChgSeq.ListIndex

        If iDemote < 0 Then Exit Sub
        If iDemote = mclstChgSeq.ListCount - 1 Then
            gcMisc.ShowMessageBox("The selected item cannot be demoted further.", MsgBoxStyle.Exclamation, "")
            Exit Sub
        Else
            With mclstChgSeq
                'From the selected index
                .MoveItem(iDemote, .ListCount - 1, False)
                'Push list index to bottom
                .MoveItem(.ListCount - 1, .ListCount - 2, False)
                'Move selection with the item
                .Selected(.ListCount - 1) = True
            End With

            ' After both MoveItem calls, the last row is selected and ListIndex points at it.
            mclstChgSeq.ListIndex = mclstChgSeq.ListCount - 1
            mbDirty = True
        End If

    End Sub

    ''' <summary>
    ''' Moves the selected item to row 0 and selects it there. Row 0 already at the top gets a
    ''' message instead.
    ''' </summary>
    Private Sub cmdChgSeqPromoteTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChgSeqPromoteTop.Click
        Dim iPromote As Short


        iPromote = mclstChgSeq.ListIndex

        If iPromote < 0 Then Exit Sub
        If iPromote = 0 Then
            gcMisc.ShowMessageBox("The selected item cannot be promoted further.", MsgBoxStyle.Exclamation, "")
            Exit Sub
        Else
            With mclstChgSeq
                .MoveItem(iPromote, 0, False)
                'Move selection with the item
                .Selected(0) = True
            End With
            mclstChgSeq.ListIndex = 0
            mbDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected item up one place. With row 3 selected, the item and the selection end on
    ''' row 2. Row 0 gets a message instead.
    ''' </summary>
    Private Sub cmdChgSeqPromoteOne_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChgSeqPromoteOne.ClickEvent
        Dim iPromote As Short

        iPromote = mclstChgSeq.ListIndex

        If iPromote < 0 Then Exit Sub
        If iPromote = 0 Then
            gcMisc.ShowMessageBox("The selected item cannot be promoted further.", MsgBoxStyle.Exclamation, "")
            Exit Sub
        Else
            With mclstChgSeq
                .MoveItem(iPromote, iPromote - 1, False)
                'Move selection with the item
                .Selected(iPromote - 1) = True
            End With
            mclstChgSeq.ListIndex = iPromote - 1
            mbDirty = True
        End If
    End Sub

#End Region

#Region "CCOW"

    ''' <summary>
    ''' Edits to the stock id mark the current tab dirty, except while loading.
    ''' </summary>
    Private Sub txtStockId_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStockId.TextChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub


#End Region

#Region "Auto Flow Events"

    ''' <summary>
    ''' This handler has no mbLoading check, so a combo selection change marks the AutoFlow tab and
    ''' the form dirty whenever the event fires.
    ''' </summary>
    Private Sub _sprAutoFlow_0_ComboSelChange(ByVal eventSender As Object, ByVal eventArgs As MITAREXSpread.SpreadComboSelChangeArgs) Handles _sprAutoFlow_0.ComboSelChange
        Dim Index As Short = sprAutoFlow.GetIndex(eventSender)
        mabTabDirty(mmTabAutoFlow) = True
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Same as the handler for the first AutoFlow grid: no loading check.
    ''' </summary>
    Private Sub _sprAutoFlow_1_ComboSelChange(ByVal eventSender As Object, ByVal eventArgs As MITAREXSpread.SpreadComboSelChangeArgs) Handles _sprAutoFlow_1.ComboSelChange
        Dim Index As Short = sprAutoFlow.GetIndex(eventSender)
        mabTabDirty(mmTabAutoFlow) = True
        mbDirty = True
    End Sub

#End Region

#Region "Budget Cycle"

    ''' <summary>
    ''' A budget cycle change marks the tab dirty unless the form is loading.
    ''' </summary>
    Private Sub cboBudgetCycle_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBudgetCycle.Change
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

#End Region

#Region "Test Login"
    ''' <summary>
    ''' Tests the EDI login from the four text boxes, each trimmed, through a FileTransfer object.
    ''' Only the string TRUE, in any letter case, counts as success; any other result reports a
    ''' failure.
    ''' </summary>
    Private Sub cmdTestLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestLogin.Click

        Dim EDIAcct As String
        Dim EDIPwd As String
        Dim EDIPracticeID As String
        Dim EDIUserName As String
        Dim Result As String

        Try

                Dim objFT As New GalraNo.Epm.Components.Preferences.GalraNoEDI.FileTransfer

                EDIAcct = Trim(txtEDIAccount.Text)
                EDIUserName = Trim(txtEDIUsername.Text)
                EDIPracticeID = Trim(txtEDIPracticeID.Text)
                EDIPwd = Trim(txtEDIPassword.Text)

                Result = objFT.TestLogin(EDIAcct, EDIUserName, EDIPracticeID, EDIPwd)
                ' If TestLogin returned Nothing, ToUpper throws, and the Catch below reports the
                ' failure with the exception text.
                If Result.ToUpper = "TRUE" Then
                    gcMisc.ShowMessageBox("Login successful.", MsgBoxStyle.Exclamation, "")
                Else
                    gcMisc.ShowMessageBox("Login failed.", MsgBoxStyle.Exclamation, "")
                End If

            Catch ex As Exception
                ' Exception messages are suppressed in SilentMode. The success and failure boxes
                ' above are always shown.
                If gcMisc.SilentMode = False Then gcMisc.ShowMessageBox("Login failed.  " + ex.Message, MsgBoxStyle.Exclamation, "")
            End Try

    End Sub
#End Region

#Region "Charge Sequence Collection"

    ''' <summary>
    ''' Opens the same popup menu as a right-click on the list, but passes the drill button as the
    ''' menu's anchor.
    ''' </summary>
    Private Sub cmdDrillChgSeq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDrillChgSeq.Click
        ShowChgSeqPopupMenu(cmdDrillChgSeq)
    End Sub

#End Region

#Region "Title Bar Attributes"
    ''' <summary>
    ''' Each of the four title bar attribute combos marks the tab dirty on change unless the form is
    ''' loading.
    ''' </summary>
    Private Sub cboTitleBarAttribute1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTitleBarAttribute1.Change
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    Private Sub cboTitleBarAttribute2_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTitleBarAttribute2.Change
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    Private Sub cboTitleBarAttribute3_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTitleBarAttribute3.Change
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    Private Sub cboTitleBarAttribute4_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTitleBarAttribute4.Change
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

#End Region

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgPPAmerExp.Click

    End Sub


#Region "Tasks Tab Events"
    'GHI ID - NGA-950
    '*******START*******************************
    Private Sub chkWorkableTasks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWorkableTasks.CheckedChanged
        'If mbloading flag is false the mbDirty flag becomes true and save changes prompt is displayed on closing the record.
        If Not mbLoading Then
            ' This handler sets only mbDirty; it does not mark a tab.
            mbDirty = True
        End If
    End Sub
    'GHI ID - NGA-950
    '*******END*******************************

#End Region

#Region "Encounter Tasks Page"

    ''' <summary>
    ''' Changing the last-encounter diagnoses option marks the tab dirty unless the form is loading.
    ''' </summary>
    Private Sub chkLastEncDiags_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLastEncDiags.CheckedChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

#End Region

#Region "Charge Entry Tab Events"
    ''' <summary>
    ''' Only the dirty flag depends on mbLoading. The tax rate library combo is enabled or disabled
    ''' even during loading, so a loaded setting also sets the combo's state. Unchecking clears the
    ''' combo's selection, so no library is kept while the feature is off.
    ''' </summary>
    Private Sub chkEnbTaxCharges_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnbTaxCharges.CheckedChanged
        If Not mbLoading Then SetTabDirty(True)
        If chkEnbTaxCharges.CheckState = CheckState.Unchecked Then
            cboTaxRateLib.ListIndex = -1
            cboTaxRateLib.Enabled = False
        Else
            cboTaxRateLib.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the tax charges box: unchecking clears and disables the exemption library
    ''' combo; checking enables it.
    ''' </summary>
    Private Sub chkEnbStateTxEx_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnbTxEx.CheckedChanged
        If Not mbLoading Then SetTabDirty(True)
        If chkEnbTxEx.CheckState = CheckState.Unchecked Then
            cboTxExLib.ListIndex = -1
            cboTxExLib.Enabled = False
        Else
            cboTxExLib.Enabled = True
        End If

    End Sub
#End Region

#Region "Cancel Refile"

    ''' <summary>
    ''' The refiled PAQ entry option marks the tab dirty only on user changes.
    ''' </summary>
    Private Sub chkDeleteRefiledPAQEntry_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDeleteRefiledPAQEntry.CheckStateChanged
        If mbLoading Then Exit Sub

        SetTabDirty(True)

    End Sub

#End Region

    ''' <summary>
    ''' Toggles the check picture in column 2 of the sliding fee alert grid. Rows 0 and 1 and rows
    ''' past MaxRows are ignored. There is no mbLoading check here, so each toggle marks the tab
    ''' dirty.
    ''' </summary>
    Private Sub sprSlidingFeeAlerts_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs) Handles sprSlidingFeeAlerts.ClickEvent
        Dim Col As Integer
        Dim Row As Integer

        Row = eventArgs.Row
        If Row = 0 Then Exit Sub
        If Row = 1 Then Exit Sub
        If Row <= sprSlidingFeeAlerts.MaxRows Then
            Col = eventArgs.Col
            If Col = 2 Then
                With sprSlidingFeeAlerts
                    .Col = eventArgs.Col
                    .Row = Row
                    If .TypePictPicture Is Nothing = True Then
                        .TypePictPicture = imgCheck.Image
                    Else
                        .TypePictPicture = Nothing
                    End If
                    SetTabDirty(True)
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Changing the existing encounters option marks the tab dirty unless the form is loading.
    ''' </summary>
    Private Sub chkExistingEncs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExistingEncs.CheckedChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

#Region "Save Image Zoom"
    ''' <summary>
    ''' Changing the image zoom option marks the tab dirty unless the form is loading.
    ''' </summary>
    Private Sub chkSaveImageZoom_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSaveImageZoom.CheckStateChanged
        If mbLoading Then Exit Sub

        SetTabDirty(True)
    End Sub
#End Region

#Region "Warn On Multi-Edit"
    ''' <summary>
    ''' CheckedChanged and CheckStateChanged are both handled for this box, and both call
    ''' SetTabDirty, so one user toggle can reach it twice.
    ''' </summary>
    Private Sub chkWarnOnMultiEdit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWarnOnMultiEdit.CheckedChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    Private Sub chkWarnOnMultiEdit_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWarnOnMultiEdit.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub
#End Region

#Region "Skip Paq Sign In"

    ''' <summary>
    ''' Paired with the CheckStateChanged handler below; both mark the tab dirty.
    ''' </summary>
    Private Sub chkSkipPaqSignIn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSkipPaqSignIn.CheckedChanged
        'GHI 157188
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    Private Sub chkSkipPaqSignIn_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSkipPaqSignIn.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub
#End Region


#Region "Paq Disable Document Edit"
    ''' <summary>
    ''' Also paired with a CheckStateChanged handler that makes the same call.
    ''' </summary>
    Private Sub chkPaqDisableDocumentEdit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPaqDisableDocumentEdit.CheckedChanged
        If mbLoading Then Exit Sub
        ' GHI 80765 - Added paq Disable document Edit option
        SetTabDirty(True)
    End Sub

    Private Sub chkPaqDisableDocumentEdit_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPaqDisableDocumentEdit.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

#End Region

#Region "Image Storage Location"

    ''' <summary>
    ''' Changing the image storage location marks the tab dirty unless the form is loading.
    ''' </summary>
    Private Sub cboImageStorageLocation_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboImageStorageLocation.Change
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

#End Region

#Region "Document Storage Location"

    ''' <summary>
    ''' cboDocumentStorageLocation.Change is also handled by the note, email and report storage
    ''' handlers below, so one change to it calls SetTabDirty four times.
    ''' </summary>
    Private Sub cboDocumentStorageLocation_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDocumentStorageLocation.Change
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

#End Region

#Region "Patient Education Storage Location"

    Private Sub cboPatientEducationStorageLocation_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPatientEducationStorageLocation.Change
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

#End Region

#Region "Patient Notes Storage Location"

    ''' <summary>
    ''' This handles the document storage combo as well as the note combo. The email and report
    ''' handlers also handle the note combo.
    ''' </summary>
    Private Sub cboNoteStorageLocation_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDocumentStorageLocation.Change, cboNoteStorageLocation.Change
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

#End Region
#Region "Mdi tabs"
    ''' <summary>
    ''' Changing the MDI tabs option marks the tab dirty unless the form is loading.
    ''' </summary>
    Private Sub chkEnableMdiTabs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableMdiTabs.CheckedChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub
    ''' <summary>
    ''' Changing the application look marks the tab dirty unless the form is loading.
    ''' </summary>
    Private Sub cboApplicationLook_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboApplicationLook.Change
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

#End Region

#Region "Patient Email Storage Location"

    ''' <summary>
    ''' Handles three combos: document, note and patient email storage.
    ''' </summary>
    Private Sub cboPatientEmailStorageLocation_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDocumentStorageLocation.Change, cboNoteStorageLocation.Change, cboPatientEmailStorageLocation.Change
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

#End Region

#Region "Patient Report Storage Location"
    ''' <summary>
    ''' Handles three combos: document, note and patient report storage.
    ''' </summary>
    Private Sub cboPatientReportStorageLocation_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDocumentStorageLocation.Change, cboNoteStorageLocation.Change, cboPatientReportStorageLocation.Change
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub
#End Region
    ''' <summary>
    ''' Change, CloseUp and Leave all go through the ClickEvent handler, so each reports a click to
    ''' gcEventSettings and, outside loading, sets mbDirty.
    ''' </summary>
    Private Sub cboAnesModifiersLib_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAnesModifiersLib.Change
        cboAnesModifiersLib_ClickEvent(cboAnesModifiersLib, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' UseObject is called even while loading; only the dirty flag depends on mbLoading. Only
    ''' mbDirty is set here, not a tab flag.
    ''' </summary>
    Private Sub cboAnesModifiersLib_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAnesModifiersLib.ClickEvent
        modPreferences.gcEventSettings.UseObject(cboAnesModifiersLib, EventAction.eaClick, Nothing)
        If mbLoading = False Then mbDirty = True
    End Sub

    Private Sub cboAnesModifiersLib_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAnesModifiersLib.CloseUp
        cboAnesModifiersLib_ClickEvent(cboAnesModifiersLib, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Only the Down arrow is reported, and it is reported as a drop-down action, not a click.
    ''' </summary>
    Private Sub cboAnesModifiersLib_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboAnesModifiersLib.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            modPreferences.gcEventSettings.UseObject(cboAnesModifiersLib, EventAction.eaDropDown, Nothing)
        End If
    End Sub

    Private Sub cboAnesModifiersLib_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAnesModifiersLib.Leave
        cboAnesModifiersLib_ClickEvent(cboAnesModifiersLib, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Same routing as the anesthesia modifiers combo: Change, CloseUp and Leave all go through
    ''' ClickEvent.
    ''' </summary>
    Private Sub cboBrileLixPayTran_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBrileLixPayTran.Change
        cboBrileLixPayTran_ClickEvent(cboBrileLixPayTran, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Reports a click to gcEventSettings in every case, and sets mbDirty only outside loading.
    ''' </summary>
    Private Sub cboBrileLixPayTran_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBrileLixPayTran.ClickEvent
        modPreferences.gcEventSettings.UseObject(cboBrileLixPayTran, EventAction.eaClick, Nothing)
        If mbLoading = False Then mbDirty = True
    End Sub

    Private Sub cboBrileLixPayTran_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBrileLixPayTran.CloseUp
        cboBrileLixPayTran_ClickEvent(cboBrileLixPayTran, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' The Down arrow is reported to gcEventSettings as a drop-down action.
    ''' </summary>
    Private Sub cboBrileLixPayTran_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboBrileLixPayTran.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            modPreferences.gcEventSettings.UseObject(cboBrileLixPayTran, EventAction.eaDropDown, Nothing)
        End If
    End Sub

    Private Sub cboBrileLixPayTran_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBrileLixPayTran.Leave
        cboBrileLixPayTran_ClickEvent(cboBrileLixPayTran, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Sets only the form-level flag, not a tab flag.
    ''' </summary>
    Private Sub chkDispPOP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDispPOP.CheckedChanged
        If mbLoading = False Then mbDirty = True
    End Sub

#Region "Specialty Billing: EMR"
    ''' <summary>
    ''' Sets only the form-level flag, not a tab flag.
    ''' </summary>
    Private Sub chkSpecialtyBillingEMR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSpecialtyBillingEMR.CheckedChanged
        If mbLoading = False Then mbDirty = True

    End Sub

#End Region

    ''' <summary>
    ''' This handler and the medication-related handlers below all mark the current tab dirty on
    ''' check state changes made outside loading.
    ''' </summary>
    Private Sub cboUseNewMedModule_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUseNewMedModule.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    Private Sub cboSendGenericName_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSendGenericName.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    Private Sub cboUseStandardSigs_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUseStandardSigs.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    Private Sub cboUseSigOverride_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUseSigOverride.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub


    Private Sub cboAllowPrescribingDelegates_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAllowPrescribingDelegates.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    Private Sub cboUseTallManMeds_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUseTallManMeds.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    Private Sub cboDisplayPdrBrief_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDisplayPdrBrief.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    Private Sub cboEnablePatientSavings_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEnablePatientSavings.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    ''' <summary>
    ''' Shows the tab chosen in lstTabs. The timer is turned off first so the handler runs once per
    ''' enable. With no row selected it stops there.
    ''' </summary>
    Private Sub mtmrLstClick_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmrLstClick.Tick
        Dim iTab As Integer

        mtmrLstClick.Enabled = False
        If lstTabs.ListIndex < 0 Then Exit Sub

        '** Find the tab by name
        For iTab = 0 To tabPreferences.NumTabs - 1
            ' Matches on caption because lstTabs is sorted and its row numbers do not match tab
            ' indexes. The loop does not stop at a match, so if two pages had the same caption,
            ' each would be activated in turn and the last would stay current.
            If lstTabs.TextMatrix(lstTabs.ListIndex, 0, Nothing) = tabPreferences.TabPages(iTab).Text Then
                'Found it - activate
                ActivateTab(iTab)
            End If
        Next

    End Sub

End Class
