' A location-picking dialog: the user types name, address, city, state and zip criteria, a search
' builds SQL against location_mstr and fills lvwItems, and chosen rows are copied into
' lvwSelItems. Each list item shows the location name, and its Tag holds an item-data string with
' location_id, address, city, state and zip, which the duplicate checks and the search-box
' autofill read back. On load, SQL taken from the incoming msXmlBuff refills the selected list. On
' close, ReturnData rebuilds msXmlBuff from the selected items only when mbCancel is False, and
' RetXML exposes the result. SetLockFlag and ReleaseLockFlag disable the form around list moves
' and must be paired on every exit path.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports NGSearchDialogs.SrchDlgsAux
Imports GalraNo.Shared.MSDialogs.ModDeclaration

Friend Class frmLocations
    Inherits frmCmnDlgs


    ''' <summary>
    ''' True only between SetLockFlag and ReleaseLockFlag; the Load handler stops right after
    ''' SetTabOrder while it is set.
    ''' </summary>
    Private mbLockFlag As Boolean
    ''' <summary>
    ''' Filter from the most recent search, reused by MoveAllToSelLst so that "all to selected"
    ''' fetches the same rows the search listed.
    ''' </summary>
    Private msLastUsrSrchFilter As String

    ''' <summary>
    ''' When not empty, this text is placed verbatim inside "location_id in (...)", so every search
    ''' is limited to those ids.
    ''' </summary>
    Private msLocationsString As String
    Private mSelMode As NGSearchDialogs.SELECTION_MODE

    Property LocationsString() As String
        Get
            LocationsString = msLocationsString
        End Get
        Set(ByVal Value As String)
            msLocationsString = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled by CreateLocationXML when the dialog closes with selections; cmdOK_Click sets it to
    ''' an empty string when nothing is selected.
    ''' </summary>
    ReadOnly Property RetXML() As String
        Get
            RetXML = msXmlBuff
        End Get
    End Property

    Private Sub cmdAllFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllFromSelected.Click
        ' Search results are copied rather than moved, so clearing the selected list needs no
        ' matching change to lvwItems.
        lvwSelItems.Items.Clear()
        Call UpdateSelItemsCount()
    End Sub

    Private Sub cmdAllToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllToSelected.Click
        Dim bCheckExisting As Boolean
        Dim iListCount, iSelListCount As Integer

        iListCount = lvwItems.Items.Count
        If iListCount = 0 Then Exit Sub

        iSelListCount = lvwSelItems.Items.Count
        ' Passes the number of rows about to be added so the whole copy can be refused before
        ' anything is fetched.
        If ExceedsSelectionLimit(iListCount, iSelListCount) Then Exit Sub

        Call SetLockFlag()

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' With an empty selected list, the per-row duplicate scan in FetchData is skipped to save
        ' work.
        bCheckExisting = iSelListCount > 0

        ' Runs the last search query again and loads its rows into lvwSelItems, rather than
        ' copying the items shown in lvwItems.
        Call MoveAllToSelLst(bCheckExisting)

        Call ReleaseLockFlag()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click

        lvwItems.Items.Clear()
        txtAddr.Text = ""
        txtCity.Text = ""
        txtName.Text = ""
        txtState.Text = ""
        txtZip.Text = ""
        txtName.Focus()
    End Sub

    Private Sub cmdFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFromSelected.Click
        Dim i As Short

        With lvwSelItems
            If Not .FocusedItem Is Nothing Then

                i = .FocusedItem.Index
                .Items.RemoveAt(i)

                ' Focus moves to the previous row: removing index 3 focuses index 2, while
                ' removing index 0 leaves no item focused.
                i = i - 1
                If i >= 0 Then
                    .FocusedItem = .Items(i)
                    .FocusedItem.EnsureVisible()
                End If
            End If
            If .Enabled = True Then .Focus()
        End With

        Call RemoveItems(lvwSelItems)

        Call UpdateSelItemsCount()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' mbCancel is not cleared here, so FormClosing calls ReturnData only if mbCancel was
        ' already False.
        If lvwSelItems.Items.Count = 0 Then
            msXmlBuff = ""

        Else
            ' Clearing mbCancel makes FormClosing call ReturnData, which builds the returned XML.
            mbCancel = False
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the XML only when something is selected; otherwise msXmlBuff is left as it is.
    ''' </summary>
    Private Function ReturnData() As OnOKResult
        If lvwSelItems.Items.Count > 0 Then
            Call CreateLocationXML()

        End If

    End Function

    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
        Call OnUserSearch()
    End Sub

    Private Sub cmdToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToSelected.Click
        Dim liNewItm As System.Windows.Forms.ListViewItem
        Dim iItemIndex, iSelListCount As Integer
        Dim bIsItemAlreadyInList As Boolean
        Dim li As System.Windows.Forms.ListViewItem

        iSelListCount = lvwSelItems.Items.Count
        ' Checks that there is room for one more item.
        If ExceedsSelectionLimit(1, iSelListCount) Then Exit Sub


        ' The lock is taken before the checks below, so each early exit must release it.
        Call SetLockFlag()

        If lvwItems.Items.Count = 0 Then
            Call ReleaseLockFlag()
            Exit Sub
        End If

        ' With no row selected, the first row is used.
        If lvwItems.SelectedItems.Count = 0 Then
            li = lvwItems.Items(0)
        Else
            li = lvwItems.FocusedItem
        End If

        If li Is Nothing Then
            Call ReleaseLockFlag()
            Exit Sub
        End If

        iItemIndex = li.Index

        ' A single selected row is copied only if no item with the same name and location_id is
        ' already selected. The selection then moves one row down so repeated presses walk the
        ' list: copying row 2 of 5 selects row 3, and copying the last row leaves the selection
        ' where it is.
        If lvwItems.SelectedItems.Count < 2 Then
            bIsItemAlreadyInList = IsLocationInList(lvwSelItems, li.Text, ExtractXMLToken(CStr(li.Tag), "location_id", False))

            If bIsItemAlreadyInList = False Then
                liNewItm = lvwSelItems.Items.Add(li.Text, 0)
                liNewItm.Tag = li.Tag
            End If

            If iItemIndex < lvwItems.Items.Count - 1 Then
                lvwItems.FocusedItem = lvwItems.Items(iItemIndex + 1)
                lvwItems.Items.Item(iItemIndex).Selected = False
                lvwItems.Items.Item(iItemIndex + 1).Selected = True
                lvwItems.FocusedItem.EnsureVisible()
            End If
        Else
            ' Two or more selected rows are handed to MoveSelectedItems.
            Call MoveSelectedItems(lvwItems, lvwSelItems)
        End If


        Call UpdateSelItemsCount()

        Call ReleaseLockFlag()

        lvwItems.Focus()
    End Sub

    Private Sub lvwItems_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwItems.DoubleClick
        ' A double-click behaves like the "to selected" button.
        cmdToSelected_Click(cmdToSelected, New System.EventArgs())
    End Sub

    Private Sub frmLocations_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        ' Delete removes the focused item only while the selected list is the active control.
        If KeyCode = System.Windows.Forms.Keys.Delete And Me.ActiveControl.Name = "lvwSelItems" Then
            cmdFromSelected_Click(cmdFromSelected, New System.EventArgs())
        End If
    End Sub

    Private Sub frmLocations_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim sSQL, sErrMsg As String

        ' Tab order is set before the lock check, so it applies even when the rest of loading is
        ' skipped.
        SetTabOrder()

        If mbLockFlag = True Then Exit Sub

        ' SQL carried in the incoming XML reloads the previous selection into lvwSelItems with
        ' duplicate checking. The custom message makes any failure box informational rather than
        ' critical.
        sSQL = ExtractSQLFromXML(msXmlBuff, False)

        If Len(sSQL) > 0 Then

            sErrMsg = "Unable to load previous search result!"
            Call FetchData(sSQL, lvwSelItems, "", True, sErrMsg)
        End If

        Call UpdateSelItemsCount()

        ' Clears focus in both lists so that no item starts out focused.
        lvwItems.FocusedItem = Nothing
        lvwSelItems.FocusedItem = Nothing

        lvwSelItems.HideSelection = True

        CenterForm(Me)

        ' When Cancel is hidden, OK takes its position.
        If mbHideCancelBtn Then
            Me.cmdCancel.Visible = False
            Me.cmdOK.Left = Me.cmdCancel.Left
        End If
    End Sub

    ''' <summary>
    ''' Optionally runs a count query and asks before loading more than 10000 rows, then adds one
    ''' item per row to pLst. Returns True on success or when the user declines; an error jumps to
    ''' FetchDataCleanUp, shows a message and leaves the result False. The saved cursor is restored
    ''' on every path.
    ''' </summary>
    Private Function FetchData(ByRef sSQL As String, ByRef pLst As System.Windows.Forms.ListView, Optional ByRef sCountSQL As String = "", Optional ByRef bCheckExisting As Boolean = False, Optional ByRef sErrMsg As String = "") As Boolean
        Dim sData, sItemData, sMsg, sPre, sPost As String
        Dim liNewItem As System.Windows.Forms.ListViewItem
        Dim iRowCount, iRecCount As Integer
        Dim vAns, vTitle As Object
        Dim msgStyle As MsgBoxStyle
        Dim crsCursor As System.Windows.Forms.Cursor

        crsCursor = Me.Cursor
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        On Error GoTo FetchDataCleanUp

        ' Only OnUserSearch passes a count query; the load and "all to selected" calls skip this
        ' prompt.
        If Len(sCountSQL) > 0 Then
            CreateDBCient(msDSN)
            Using rs = New GalraNo.Data.SmartDataReader(sCountSQL, mcDBClient)
                While rs.Read
                    iRowCount = rs("rowsCount").GetString()
                End While
                rs.Dispose()
            End Using

            ' For example, 12000 matching rows trigger the prompt; answering No returns True with
            ' nothing loaded.
            If iRowCount > 10000 Then
                sMsg = "There are " & CStr(iRowCount) & " results for specified search criteria." & vbCrLf & "Loading may take a long time." & vbCrLf & "Would you like to continue?"
                vTitle = "Search criteria"
                If MsgBox(sMsg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, vTitle) = MsgBoxResult.No Then
                    FetchData = True
                    GoTo FetchDataExit
                End If
            End If
        End If

        CreateDBCient(msDSN)

        Using rs = New GalraNo.Data.SmartDataReader(sSQL, mcDBClient)
            While rs.Read
                iRecCount = iRecCount + 1
                ' Every 10000th row pumps the message queue so the window stays responsive, then
                ' sets the wait cursor again.
                If iRecCount Mod 10000 = 0 Then
                    System.Windows.Forms.Application.DoEvents()
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                End If

                sData = rs("data").ToString()

                ' Rows with an empty location name are skipped.
                If Len(sData) = 0 Then GoTo NextRecord

                ' sPost and sPre are the first key and value pair of the item data: the key name
                ' and this row's id.
                sPost = "location_id"
                sPre = rs("location_id").ToString()

                If bCheckExisting = True Then


                    ' A row counts as a duplicate only when both its name and its location_id
                    ' match an existing item.
                    If IsLocationInList(pLst, sData, sPre) Then GoTo NextRecord
                End If

                ' IsLocationInList and lvwItems_ItemClick read these pairs back with
                ' ExtractXMLToken.
                sItemData = CreateItemData(sPost, sPre, "address", Trim(rs("address").ToString()), "city", CStr(rs("city").ToString()))
                Concat(sItemData, CreateItemData("state", CStr(rs("state").ToString()), "zip", CStr(rs("zip").ToString()), "", ""))

                liNewItem = pLst.Items.Add(sData, 0)
                liNewItem.Tag = sItemData


NextRecord:
            End While
        End Using
        FetchData = True

        GoTo FetchDataExit

' Reached through On Error; a caller-supplied message is shown above the error details.
FetchDataCleanUp:
        If Len(sErrMsg) > 0 Then
            sMsg = sErrMsg + vbCrLf & "Error #" & CStr(Err.Number) & " - " & Err.Description
            msgStyle = MsgBoxStyle.Information
        Else
            sMsg = "Error #" & CStr(Err.Number) & " - " & Err.Description
            msgStyle = MsgBoxStyle.Critical
        End If

        vAns = MsgBox(sMsg, msgStyle, "FetchData")

FetchDataExit:
        Me.Cursor = crsCursor
    End Function


    ''' <summary>
    ''' Builds the search and count SQL from the same filter, clears lvwItems and fetches with the
    ''' large-result prompt and duplicate checking. It then selects the first row, and
    ''' lvwItems_ItemClick copies that row's fields into the search boxes.
    ''' </summary>
    Private Function OnUserSearch() As Boolean
        Dim sDynFilter, sCountSQL, sSortOrder, sSQL As String

        sCountSQL = String.Empty
        sSortOrder = GetSQLOrder()
        sDynFilter = GetDynamicFilter()
        msLastUsrSrchFilter = sDynFilter


        sSQL = SelectSQL(sCountSQL)

        If Len(sDynFilter) > 0 Then
            ' The filter follows FROM, and the ORDER BY is appended after it.
            Concat3(sSQL, "WHERE ", sDynFilter)
            Concat3(sCountSQL, "WHERE ", sDynFilter)
        End If

        Concat(sSQL, sSortOrder)

        lvwItems.Items.Clear()

        OnUserSearch = FetchData(sSQL, lvwItems, sCountSQL, True)

        If lvwItems.Items.Count > 0 Then
            lvwItems.FocusedItem = lvwItems.Items(0)
            lvwItems.Items.Item(0).Selected = True
        End If

        If lvwItems.Enabled = True Then
            lvwItems.Focus()
            lvwItems_ItemClick(lvwItems.FocusedItem)
        End If

    End Function

    Private Function GetSQLOrder() As String
        GetSQLOrder = " ORDER BY location_name "
    End Function

    ''' <summary>
    ''' Each non-empty box adds a LIKE test on a lowercased column, and the tests are joined with
    ''' AND. If strfind finds a % in the value, the value is used as the pattern; otherwise name,
    ''' address and city get a trailing % for a prefix match. For example, city "spr" gives LIKE
    ''' 'spr%'. State and zip values are never given a trailing %.
    ''' </summary>
    Private Function GetDynamicFilter() As String
        Dim sFilter, sDynamicFilter, sTable, sValue As String

        sDynamicFilter = String.Empty
        sTable = "location_mstr"

        sValue = LChangeFilterSpecialChars(txtName.Text)
        If Len(sValue) > 0 Then
            If strfind(sValue, "%", 1) <> -1 Then
                sFilter = "{fn LCase(" & sTable & ".location_name)}  LIKE '" & LCase(RTrim(sValue)) & "'" & vbCrLf
            Else
                sFilter = "{fn LCase(" & sTable & ".location_name)}  LIKE '" & RTrim(sValue) & "%'" & vbCrLf
            End If
            If Len(sDynamicFilter) = 0 Then
                sDynamicFilter = sFilter
            Else
                Concat3(sDynamicFilter, "AND ", sFilter)
            End If
        End If

        sValue = LChangeFilterSpecialChars(txtAddr.Text)
        If Len(sValue) > 0 Then
            If strfind(sValue, "%", 1) <> -1 Then
                sFilter = "{fn LCase( {fn Concat( {fn RTrim(" & sTable & ".address_line_1 )}, " & sTable & ".address_line_2 )} )}  LIKE '" & sValue & "'" & vbCrLf
            Else
                sFilter = "{fn LCase( {fn Concat( {fn RTrim(" & sTable & ".address_line_1 )}, " & sTable & ".address_line_2 )} )}  LIKE '" & sValue & "%'" & vbCrLf
            End If
            If Len(sDynamicFilter) = 0 Then
                sDynamicFilter = sFilter
            Else
                Concat3(sDynamicFilter, "AND ", sFilter)
            End If
        End If

        sValue = LChangeFilterSpecialChars(txtCity.Text)
        If Len(sValue) > 0 Then
            If strfind(sValue, "%", 1) <> -1 Then
                sFilter = "{fn LCase(" & sTable & ".city)}  LIKE '" & sValue & "'" & vbCrLf
            Else
                sFilter = "{fn LCase(" & sTable & ".city)}  LIKE '" & sValue & "%'" & vbCrLf
            End If
            If Len(sDynamicFilter) = 0 Then
                sDynamicFilter = sFilter
            Else
                Concat3(sDynamicFilter, "AND ", sFilter)
            End If
        End If

        sValue = LChangeFilterSpecialChars(txtState.Text)
        If Len(sValue) > 0 Then
            sFilter = "{fn LCase(" & sTable & ".state)}  LIKE '" & sValue & "'" & vbCrLf
            If Len(sDynamicFilter) = 0 Then
                sDynamicFilter = sFilter
            Else
                Concat3(sDynamicFilter, "AND ", sFilter)
            End If
        End If

        sValue = LChangeFilterSpecialChars(txtZip.Text)
        If Len(sValue) > 0 Then
            sFilter = "{fn LCase(" & sTable & ".zip)}  LIKE '" & sValue & "'" & vbCrLf
            If Len(sDynamicFilter) = 0 Then
                sDynamicFilter = sFilter
            Else
                Concat3(sDynamicFilter, "AND ", sFilter)
            End If
        End If


        ' Rows marked deleted are always excluded, so the filter returned is never empty.
        sFilter = " (delete_ind = 'N' OR delete_ind IS NULL) "
        If Len(sDynamicFilter) = 0 Then
            sDynamicFilter = sFilter
        Else
            Concat3(sDynamicFilter, "AND ", sFilter)
        End If

        ' Appended last, so the id restriction joins every other condition with AND.
        If Not String.IsNullOrEmpty(msLocationsString) Then
            sDynamicFilter &= " AND location_id in (" + msLocationsString + ")"
        End If

        GetDynamicFilter = sDynamicFilter

    End Function

    ''' <summary>
    ''' Returns the row query without a WHERE clause, and through sCountSQL a count over the same
    ''' table, so callers can add one filter to both. The name is aliased as data, and the two
    ''' address lines are joined with NULLs replaced by spaces.
    ''' </summary>
    Private Function SelectSQL(ByRef sCountSQL As String) As String

        SelectSQL = "SELECT " & vbCrLf & _
                    "location_id, location_name data, " & vbCrLf & _
                    "{fn Concat( {fn Concat({fn IfNULL(address_line_1, ' ')} , ' ')} , {fn IfNULL(address_line_2, ' ')} )} address, " & vbCrLf & _
                    "city, state, zip " & vbCrLf & _
                    "FROM location_mstr " & vbCrLf

        sCountSQL = "SELECT count(location_name) rowsCount" & vbCrLf & _
                    "FROM location_mstr " & vbCrLf
    End Function

    ''' <summary>
    ''' Hands CreateXML the base query ending in "WHERE ", the key column location_id and the
    ''' selected list, then stores the result in msXmlBuff. Returns True when that result is not
    ''' empty.
    ''' </summary>
    Private Function CreateLocationXML() As Boolean
        Dim sSQL, sSelect, sKey As String
        Dim crsCursor As System.Windows.Forms.Cursor


        crsCursor = Me.Cursor
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        sSelect = String.Empty
        CreateLocationXML = False

        sSQL = SelectSQL(sSelect) & "WHERE "
        sKey = "location_id"

        CreateDBCient(msDSN)

        msXmlBuff = CreateXML(mcDBClient, lvwSelItems, sSQL, sKey, mRetMode, "", "", False)

        CreateLocationXML = Len(msXmlBuff) > 0

        Me.Cursor = crsCursor

    End Function

    Private Sub SetLockFlag()
        mbLockFlag = True
        ' Disabling the whole form blocks any user input while the lists are being changed.
        Me.Enabled = False
    End Sub

    Private Sub ReleaseLockFlag()
        Me.Enabled = True
        mbLockFlag = False
    End Sub

    Private Function MoveAllToSelLst(ByRef bCheckExisting As Boolean) As Boolean
        Dim sSQL, sOrder, sSelect As String

        sSelect = String.Empty

        sOrder = GetSQLOrder()
        sSQL = SelectSQL(sSelect)

        If Len(msLastUsrSrchFilter) > 0 Then Concat3(sSQL, "WHERE ", msLastUsrSrchFilter)

        Concat(sSQL, sOrder)

        ' No count query is passed, so loading every matching row never asks the user first.
        MoveAllToSelLst = FetchData(sSQL, lvwSelItems, , True)

        Call UpdateSelItemsCount()

    End Function

    Private Sub frmLocations_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter runs a search from any search box, confirms from the selected list, or copies the
        ' focused row from the results list.
        If KeyAscii = System.Windows.Forms.Keys.Return Then
            Select Case Me.ActiveControl.Name
                Case "txtName", "txtAddr", "txtCity", "txtState", "txtZip"
                    If cmdSearch.Enabled = True Then cmdSearch_Click(cmdSearch, New System.EventArgs())

                Case "lvwSelItems"
                    cmdOK_Click(cmdOK, New System.EventArgs())

                Case "lvwItems"
                    If Not lvwItems.FocusedItem Is Nothing Then cmdToSelected_Click(cmdToSelected, New System.EventArgs)


            End Select
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Search boxes come first in the tab order, followed by the action buttons and then OK and
    ''' Cancel.
    ''' </summary>
    Private Sub SetTabOrder()

        cmdCancel.TabIndex = 14
        cmdOK.TabIndex = 13
        cmdAllFromSelected.TabIndex = 10
        cmdFromSelected.TabIndex = 9
        cmdToSelected.TabIndex = 8
        cmdAllToSelected.TabIndex = 7
        cmdClear.TabIndex = 6
        cmdSearch.TabIndex = 5
        txtZip.TabIndex = 4
        txtState.TabIndex = 3
        txtCity.TabIndex = 2
        txtAddr.TabIndex = 1
        txtName.TabIndex = 0

    End Sub

    ''' <summary>
    ''' Copies the row's name and the address, city, state and zip from its Tag into the search
    ''' boxes.
    ''' </summary>
    Private Sub lvwItems_ItemClick(ByVal Item As System.Windows.Forms.ListViewItem)
        Dim sXMLBuff As String
        If Not Item Is Nothing Then
            sXMLBuff = Item.Tag
            txtName.Text = Item.Text
            txtAddr.Text = ExtractXMLToken(sXMLBuff, "address", False)
            txtCity.Text = ExtractXMLToken(sXMLBuff, "city", False)
            txtState.Text = ExtractXMLToken(sXMLBuff, "state", False)
            txtZip.Text = ExtractXMLToken(sXMLBuff, "zip", False)
        End If
    End Sub

    Private Sub frmLocations_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel


        ' mbCancel is False only after OK was pressed with items selected, unless it was already
        ' False on entry.
        If mbCancel = False Then
            ReturnData()
        End If
    End Sub

    Private Sub UpdateSelItemsCount()
        lblSelItmsNum.Text = "Selected " & CStr(lvwSelItems.Items.Count) & " items"
    End Sub

    ''' <summary>
    ''' Matches on both the display text and the location_id held in each item's Tag. Two locations
    ''' with the same name but different ids both count as distinct.
    ''' </summary>
    Private Function IsLocationInList(ByVal pLst As System.Windows.Forms.ListView, ByVal sText As String, ByVal sLocationId As String) As Boolean
        Dim itm As System.Windows.Forms.ListViewItem
        For Each itm In pLst.Items
            If itm.Text = sText AndAlso ExtractXMLToken(CStr(itm.Tag), "location_id", False) = sLocationId Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Fires on both select and deselect, so the search boxes follow whichever item last changed.
    ''' </summary>
    Private Sub lvwItems_ItemSelectionChanged(sender As System.Object, e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvwItems.ItemSelectionChanged
        lvwItems_ItemClick(e.Item)
    End Sub

End Class
