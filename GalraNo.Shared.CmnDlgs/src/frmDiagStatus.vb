' Provides a search dialog over diagnosis status records, where the user builds a list of chosen
' statuses that the caller reads back as XML through RetXML. The search text boxes feed
' GetDynamicFilter, whose filter joins SelectSQL and GetSQLOrder, and FetchData runs the query
' into the results list (lvwItems). Buttons, Enter, Delete and double-click then move rows between
' the results list and the selected list (lvwSelItems). When the form closes after OK, ReturnData
' calls CreateStatusXML to write msXmlBuff, and on load any SQL held in msXmlBuff is re-run to
' refill the selected list. The lock flag disables the whole form while rows are moved, and
' msLastUsrSrchFilter carries the last search filter over to the "move all" path.
Imports GalraNo.[Shared]
Imports GalraNo.Data
Imports CoreAPI = GalraNo.Core
Imports NGSearchDialogs = GalraNo.Data.SearchDialogs

Friend Class frmDiagStatus
    Inherits GalraNo.[Shared].CmnDlgs.frmCmnDlgs
    '
    ' Status Diagnosis Search Form
    '
    '
    Private mbLockFlag As Boolean
    ''' <summary>
    ''' Filter from the most recent OnUserSearch. MoveAllToSelLst reuses it so that "all to
    ''' selected" fetches the same rows the search found; while it is empty, no WHERE clause is
    ''' added there.
    ''' </summary>
    Private msLastUsrSrchFilter As String
    '
    Private mSelMode As NGSearchDialogs.SELECTION_MODE   ' multiple selection mode
    '
    Public ReadOnly Property RetXML() As String
        Get
            ' msXmlBuff is written by CreateStatusXML when the form closes after OK, and
            ' cmdOK_Click empties it when nothing was selected.
            RetXML = msXmlBuff
        End Get
    End Property
    '
    Private Sub cmdAllFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllFromSelected.Click
        '
        ' Move all items from Selected list
        '
        lvwSelItems.Items.Clear()
        ' Only the selected list is cleared, so the current search results stay as they are.
        UpdateSelItemsCount()
    End Sub
    '
    '
    Private Sub cmdAllToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllToSelected.Click
        '
        ' Move all items to Selected list
        '
        Dim iCount As Integer
        Dim iSelCount As Short
        Dim bCheckExisting As Boolean
        '
        iCount = lvwItems.Items.Count
        ' Nothing to move when the search produced no rows; otherwise ExceedsSelectionLimit gets
        ' the result count together with the current selection count.
        If iCount = 0 Then Exit Sub
        iSelCount = CShort(lvwSelItems.Items.Count)
        If ExceedsSelectionLimit(iCount, iSelCount) Then Exit Sub
        '
        SetLockFlag()
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        '
        bCheckExisting = iSelCount > 0
        ' Re-runs the last search against the database rather than copying rows out of lvwItems,
        ' so each matching row is added to the selected list.
        MoveAllToSelLst(bCheckExisting)
        '
        ReleaseLockFlag()
        Cursor = System.Windows.Forms.Cursors.Default
        '
    End Sub
    '
    '
    '
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    '
    '
    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        '
        ' Reset the search
        '
        lvwItems.Items.Clear()
        ' Only the search side is reset, and chosen items stay in the selected list.
        txtDescr.Text = String.Empty
        txtNote.Text = String.Empty
        '
        txtDescr.Focus()
    End Sub
    '
    '
    Private Sub cmdFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFromSelected.Click
        '
        ' Move selected items from selected list
        ' back to the list
        '
        Dim iFocusedIndex As Short
        '
        With lvwSelItems
            ' Removes the focused row and moves focus to the row above it, e.g. removing index 3
            ' focuses index 2; removing index 0 leaves no focused row.
            If Not .FocusedItem Is Nothing Then
                iFocusedIndex = CShort(.FocusedItem.Index)
                .Items.RemoveAt(iFocusedIndex)
                iFocusedIndex = iFocusedIndex - 1S
                If iFocusedIndex >= 0 Then
                    .FocusedItem = .Items.Item(iFocusedIndex)
                    .FocusedItem.EnsureVisible()
                End If
            End If
            '
            If .Enabled Then .Focus()
        End With
        '
        RemoveItems(lvwSelItems)
        UpdateSelItemsCount()
    End Sub
    '
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' With items chosen, mbCancel is cleared so that FormClosing calls ReturnData to build the
        ' XML; with none, the buffer is emptied and mbCancel is left as it was.
        If lvwSelItems.Items.Count = 0 Then
            msXmlBuff = ""
        Else
            mbCancel = False
        End If
        Me.Close()
    End Sub
    '
    Private Function ReturnData() As OnOKResult
        '
        If lvwSelItems.Items.Count > 0 Then CreateStatusXML()
        '
    End Function
    '
    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
        OnUserSearch()
    End Sub
    '
    '
    Private Sub cmdToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToSelected.Click
        '
        ' Move selected items to selected list
        '
        Dim lvwListItem, nuListItem As System.Windows.Forms.ListViewItem
        Dim iFocusedIndex As Integer
        '
        Dim iCount As Short = 1
        Dim iSelCount As Short
        '
        iSelCount = CShort(lvwSelItems.Items.Count)
        ' The limit is checked for one new item, before the code looks at how many rows are
        ' actually selected.
        If ExceedsSelectionLimit(iCount, iSelCount) Then Exit Sub
        '
        SetLockFlag()
        '
        If lvwItems.Items.Count = 0 Then
            ReleaseLockFlag()
            Exit Sub
        End If
        '
        If lvwItems.SelectedItems.Count = 0 Then
            ' With nothing selected, the first result row is the one that moves.
            lvwListItem = lvwItems.Items.Item(0)
        Else
            lvwListItem = lvwItems.FocusedItem
        End If
        If lvwListItem Is Nothing Then
            ReleaseLockFlag()
            Exit Sub
        End If
        '
        iFocusedIndex = lvwListItem.Index
        '
        With lvwItems
            ' Single-row path: the row is added only if its text is not already in the selected
            ' list, with its Tag copied. Selection then advances one row so repeated presses walk
            ' down the list, e.g. index 4 of 10 rows moves focus to index 5; on the last row it
            ' stays put.
            If .SelectedItems.Count < 2 Then
                If FindLstItem(lvwSelItems, lvwListItem.Text, "", "") = -1 Then
                    nuListItem = lvwSelItems.Items.Add(lvwListItem.Text, 0)
                    nuListItem.Tag = lvwListItem.Tag
                End If
                If .Items.Count - 1 > iFocusedIndex Then
                    .FocusedItem = .Items.Item(iFocusedIndex + 1)
                    .Items.Item(iFocusedIndex).Selected = False
                    .Items.Item(iFocusedIndex + 1).Selected = True
                    .FocusedItem.EnsureVisible()
                End If
                '
            Else
                ' Several rows are selected, so MoveSelectedItems handles the group instead.
                MoveSelectedItems(lvwItems, lvwSelItems)
            End If
        End With
        '
        '
        UpdateSelItemsCount()
        '
        ReleaseLockFlag()
        '
        lvwItems.Focus()
        '
    End Sub
    '

    Private Sub frmDiagStatus_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim sSQL As String
        Dim sErrMsg As String
        Dim bRetCode As Boolean
        Dim bExludeExisting As Boolean
        '
        SetTabOrder()
        '
        If mbLockFlag Then Exit Sub
        '
        sSQL = ExtractSQLFromXML(msXmlBuff, False)
        '
        If Len(sSQL) > 0 Then
            ' msXmlBuff may carry the SQL of an earlier result. Re-running it refills the selected
            ' list, with existing entries skipped and a failure shown with this message.
            sErrMsg = "Unable to load previous search result!"
            bExludeExisting = True
            bRetCode = FetchData(sSQL, lvwSelItems, , bExludeExisting, sErrMsg)
        End If
        '
        UpdateSelItemsCount()
        ' Nothing is focused and the selection is hidden, so the form opens with no highlighted
        ' row.
        lvwItems.FocusedItem = Nothing
        lvwSelItems.FocusedItem = Nothing
        lvwSelItems.HideSelection = True
        CenterForm(Me)
        '
        If mbHideCancelBtn Then
            ' The OK button moves into Cancel's place when Cancel is hidden.
            cmdCancel.Visible = False
            cmdOK.Left = cmdCancel.Left
        End If
        '
    End Sub
    '
    Private Function FetchData(ByRef sSQL As String, ByRef pLst As System.Windows.Forms.ListView, _
                               Optional ByRef sCountSQL As String = "", _
                               Optional ByRef bCheckExisting As Boolean = False, _
                               Optional ByRef sErrMsg As String = "") As Boolean
        '
        Dim sMsg As String
        Dim sCols As String
        Dim nuListItem As System.Windows.Forms.ListViewItem
        Dim cDBRst As SmartDataReader
        Dim sData As String
        Dim iCount As Integer
        Dim lRows As Integer
        Dim iStyle As MsgBoxStyle
        Dim sTitle As String
        Dim cWait As System.Windows.Forms.Cursor
        '
        cWait = Cursor
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        '
        On Error GoTo ErrHandler
        '
        If Len(sCountSQL) > 0 Then
            ' Runs only when a count query is given. Above 10000 rows the user is asked first,
            ' e.g. 25000 matches prompts while 800 loads at once.
            Call CreateDBCient(msDSN)
            cDBRst = New SmartDataReader(sCountSQL, mcDBClient)
            Do While cDBRst.Read
                lRows = CInt(cDBRst.Item("rowsCount").GetString)
            Loop
            cDBRst.Dispose()
            cDBRst = Nothing
            '
            If lRows > 10000 Then
                sMsg = "There are " & lRows & " results for specified search criteria." & Chr(13) & Chr(10) & _
                        "Loading may take a long time." & Chr(13) & Chr(10) & _
                        "Would you like to continue?"
                sTitle = "Search criteria"
                If MsgBox(sMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, sTitle) = MsgBoxResult.No Then
                    ' Declining still returns True, so the caller does not treat it as a failure,
                    ' and nothing is loaded.
                    FetchData = True
                    GoTo ExitPoint
                End If
            End If
        End If
        '
        Call CreateDBCient(msDSN)
        cDBRst = New SmartDataReader(sSQL, mcDBClient)
        Do While cDBRst.Read
            iCount = iCount + 1
            ' Every 10000 rows, pending window messages are processed so the UI keeps responding,
            ' and the wait cursor is set again afterwards.
            If iCount Mod 10000 = 0 Then
                System.Windows.Forms.Application.DoEvents()
                Cursor = System.Windows.Forms.Cursors.WaitCursor
            End If
            ' "data" is the description column under the alias set by SelectSQL. Blank rows are
            ' skipped, and with bCheckExisting so are rows whose text already appears in the
            ' target list.
            sData = cDBRst.Item("data").ToString
            If Len(sData) = 0 Then
                GoTo continue_do
            ElseIf bCheckExisting Then
                If FindLstItem(pLst, sData) <> -1 Then GoTo continue_do
            End If
            ' The Tag keeps status_id and the trimmed note. lvwItems_ItemClick reads "note" back
            ' from it, and status_id is the id name CreateStatusXML passes to CreateXML.
            sCols = CreateItemData("status_id", cDBRst.Item("status_id").ToString, _
                                   "Note", Trim(cDBRst.Item("Note").ToString))
            nuListItem = pLst.Items.Add(sData)
            nuListItem.Tag = sCols
continue_do:
        Loop
        cDBRst.Dispose()
        '
        FetchData = True
        '
ExitPoint:
        Cursor = cWait
        Exit Function
ErrHandler:
        ' Rows added before the error stay in the list and the function returns False. A caller
        ' message turns the box into an Information box with that text first; otherwise it is
        ' Critical.
        If Not cDBRst Is Nothing Then cDBRst.Dispose()
        If Len(sErrMsg) > 0 Then
            sMsg = sErrMsg & vbCrLf & "Error #" & Err.Number & " - " & Err.Description
            iStyle = MsgBoxStyle.Information
        Else
            sMsg = "Error #" & Err.Number & " - " & Err.Description
            iStyle = MsgBoxStyle.Critical
        End If
        MsgBox(sMsg, iStyle, "FetchData")
        GoTo ExitPoint
    End Function
    '
    Private Function OnUserSearch() As Boolean
        '
        ' Executes search based on specified criteria
        '
        Dim sCountSQL As String = String.Empty
        Dim sOrderBy As String
        Dim sFilter As String
        Dim sSQL As String
        Dim bRetCode As Boolean
        '
        sOrderBy = GetSQLOrder()
        sFilter = GetDynamicFilter()
        ' Saved for MoveAllToSelLst before the filter is joined into the SQL.
        msLastUsrSrchFilter = sFilter
        sSQL = SelectSQL(sCountSQL)
        '
        If Len(sFilter) > 0 Then
            ' The same filter goes into the count query, so the 10000-row prompt counts exactly
            ' the rows that would load.
            concat3(sSQL, "WHERE ", sFilter)
            concat3(sCountSQL, "WHERE ", sFilter)
        End If
        '
        concat(sSQL, sOrderBy)
        '
        lvwItems.Items.Clear()
        ' Since the list was just cleared, duplicate checking here drops only rows whose
        ' description repeats an earlier row of the same query.
        bRetCode = FetchData(sSQL, lvwItems, sCountSQL, True, "")
        '
        OnUserSearch = bRetCode
        ' Selecting the first row also fires ItemSelectionChanged, which copies that row into the
        ' search fields.
        If lvwItems.Items.Count > 0 Then
            lvwItems.FocusedItem = lvwItems.Items(0)
            lvwItems.Items.Item(0).Selected = True
        End If
        '
        If lvwItems.Enabled = True Then
            lvwItems.Focus()
            ' The focused row's description and note overwrite what the user typed in the search
            ' boxes.
            lvwItems_ItemClick(lvwItems.FocusedItem)
        End If
        '
    End Function
    '
    Private Function GetSQLOrder() As String
        GetSQLOrder = " ORDER BY description "
    End Function
    '
    Private Function GetDynamicFilter() As String
        Dim sAnd As String
        Dim sFilter As String
        Dim sVal As String
        Dim sTable As String
        '
        sTable = "diagnosis_status_mstr"
        '
        ' create search criteria
        '
        sAnd = String.Empty
        '
        sVal = LChangeFilterSpecialChars(txtDescr.Text)
        sVal = sVal.Trim
        If Len(sVal) > 0 Then
            ' A value containing % is used as the whole LIKE pattern; otherwise % is appended for
            ' a prefix match, e.g. "act" gives LIKE 'act%' and "%act" gives LIKE '%act'.
            If strfind(sVal, "%", 1) <> -1 Then
                sFilter = "{fn LCase(" & sTable & ".description)}  LIKE '" & sVal & "'" & vbCrLf
            Else
                sFilter = "{fn LCase(" & sTable & ".description)}  LIKE '" & sVal & "%'" & vbCrLf
            End If
            If Len(sAnd) = 0 Then
                sAnd = sFilter
            Else
                concat3(sAnd, "AND ", sFilter)
            End If
        End If
        '
        sVal = LChangeFilterSpecialChars(txtNote.Text)
        If Len(sVal) > 0 Then
            If strfind(sVal, "%", 1) <> -1 Then
                sFilter = "{fn LCase(" & sTable & ".note)}  LIKE '" & sVal & "'" & vbCrLf
            Else
                sFilter = "{fn LCase(" & sTable & ".note)}  LIKE '" & sVal & "%'" & vbCrLf
            End If
            If Len(sAnd) = 0 Then
                sAnd = sFilter
            Else
                concat3(sAnd, "AND ", sFilter)
            End If
        End If
        '
        sFilter = " (delete_ind = 'N' OR delete_ind IS NULL) "
        If Len(sAnd) = 0 Then
            sAnd = sFilter
        Else
            concat3(sAnd, "AND ", sFilter)
        End If
        '
        GetDynamicFilter = sAnd
        '
    End Function
    '
    Private Function SelectSQL(ByRef sCountSQL As String) As String
        ' Both queries end with a line break and have no WHERE or ORDER BY, so callers append
        ' those. description is aliased "data" because FetchData reads that column.
        SelectSQL = "SELECT " & vbCrLf & _
                    "status_id, description data, note " & vbCrLf & _
                    "FROM diagnosis_status_mstr " & vbCrLf
        sCountSQL = "SELECT count(description) rowsCount " & vbCrLf & _
                    "FROM diagnosis_status_mstr " & vbCrLf
    End Function
    '
    Private Function CreateStatusXML() As Boolean
        '
        ' Function creates XML
        '
        Dim sID As String
        Dim sSQL As String
        Dim sOrderBy As String
        Dim cWait As System.Windows.Forms.Cursor
        '
        cWait = Cursor
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        '
        sOrderBy = String.Empty
        CreateStatusXML = False
        '
        sSQL = SelectSQL(sOrderBy) & "WHERE "
        sID = "status_id"

        Call CreateDBCient(msDSN)
        msXmlBuff = CreateXML(mcDBClient, lvwSelItems, sSQL, sID, mRetMode, "", "", False)
        '
        CreateStatusXML = Len(msXmlBuff) > 0
        '
    End Function
    '
    Private Sub SetLockFlag()
        ' The flag is set before the form is disabled and cleared after it is re-enabled, so it
        ' covers the whole locked span; frmDiagStatus_Load skips its work while it is set.
        mbLockFlag = True
        Me.Enabled = False
    End Sub
    '
    Private Sub ReleaseLockFlag()
        Me.Enabled = True
        mbLockFlag = False
    End Sub
    '
    Private Function MoveAllToSelLst(ByRef bCheckExisting As Boolean) As Boolean
        '
        Dim sSQL As String
        Dim sCountSQL As String
        Dim sOrderBy As String
        Dim bRetCode As Boolean
        '
        sCountSQL = String.Empty
        sOrderBy = GetSQLOrder()
        sSQL = SelectSQL(sCountSQL)
        ' No count query is passed, so moving all rows never shows the row-count prompt.
        If Len(msLastUsrSrchFilter) > 0 Then concat3(sSQL, "WHERE ", msLastUsrSrchFilter)
        concat(sSQL, sOrderBy)
        '
        bRetCode = FetchData(sSQL, lvwSelItems, "", True, "")
        MoveAllToSelLst = bRetCode
        UpdateSelItemsCount()
        '
    End Function
    Private Sub frmDiagStatus_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        ' Enter acts by the focused control: in a search box it runs the search, in the selected
        ' list it acts as OK, and in the results list it moves the focused row.
        If KeyAscii = System.Windows.Forms.Keys.Return Then
            With Me.ActiveControl
                Select Case .Name
                    Case "txtDescr", "txtNote"
                        If cmdSearch.Enabled Then cmdSearch_Click(cmdSearch, New System.EventArgs())
                    Case "lvwSelItems"
                        cmdOK_Click(cmdOK, New System.EventArgs())
                    Case "lvwItems"
                        If Not Me.lvwItems.FocusedItem Is Nothing Then
                            cmdToSelected_Click(cmdToSelected, New System.EventArgs())
                        End If
                End Select
            End With
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub frmDiagStatus_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        Dim Shift As Short = CShort(eventArgs.KeyData \ &H10000)
        ' Delete in the selected list removes the focused row, the same as the remove button.
        If KeyCode = System.Windows.Forms.Keys.Delete And Me.ActiveControl.Name = "lvwSelItems" Then
            cmdFromSelected_Click(cmdFromSelected, New System.EventArgs())
        End If
    End Sub
    Private Sub lvwItems_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwItems.DoubleClick
        ' A double-click moves rows the same way as the move button.
        cmdToSelected_Click(cmdToSelected, New System.EventArgs())
    End Sub
    '
    Private Sub SetTabOrder()
        ' Tab order runs down the form: the description and note fields, Search, Clear, the
        ' results list, the move buttons, the selected list, the remove buttons, then OK and
        ' Cancel.
        cmdCancel.TabIndex = 13
        cmdOK.TabIndex = 12
        cmdAllFromSelected.TabIndex = 11
        cmdFromSelected.TabIndex = 10
        lvwSelItems.TabIndex = 9
        cmdAllToSelected.TabIndex = 8
        cmdToSelected.TabIndex = 7
        lvwItems.TabIndex = 6
        cmdClear.TabIndex = 5
        cmdSearch.TabIndex = 4
        txtNote.TabIndex = 3
        lblNote.TabIndex = 2
        txtDescr.TabIndex = 1
        lblDescr.TabIndex = 0
    End Sub
    '
    Private Sub lvwItems_ItemClick(ByVal Item As System.Windows.Forms.ListViewItem)
        Dim sData As String
        If Not Item Is Nothing Then
            ' The Tag is the string FetchData built, so the note is read back out of it, and the
            ' description comes from the row text, trimmed.
            sData = CStr(Item.Tag)
            txtDescr.Text = Item.Text
            txtDescr.Text = txtDescr.Text.Trim
            txtNote.Text = ExtractXMLToken(sData, "note", False)
        End If
    End Sub
    '
    Private Sub frmDiagStatus_FormClosing(ByVal eventSender As System.Object, _
                ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Dim Cancel As Boolean = eventArgs.Cancel
        ' ReturnData runs only while mbCancel is False, which cmdOK_Click sets when the selected
        ' list has items.
        If Not mbCancel Then ReturnData()

    End Sub
    '
    Private Sub UpdateSelItemsCount()
        ' E.g. three chosen rows show "Selected 3 items".
        lblSelItmsNum.Text = "Selected " & CStr(lvwSelItems.Items.Count) & " items"
    End Sub
    '
    Private Sub lvwItems_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvwItems.ItemSelectionChanged
        ' This fires on deselection as well as selection. When cmdToSelected_Click deselects one
        ' row and then selects the next, the fields end up showing the newly selected row.
        lvwItems_ItemClick(e.Item)
    End Sub

End Class
