Imports GalraNo.Data
Imports GalraNo.[Shared].CmnDlgs.NGSearchDialogs

Friend Class frmPayer
    Inherits frmCmnDlgs

    Private mbLockFlag As Boolean
    Private msLastUsrSrchFilter As String
    Private mSelMode As SELECTION_MODE

    'return XML defined by class RETURN_MODE
    Public ReadOnly Property RetXML() As String
        Get
            RetXML = msXmlBuff
        End Get
    End Property

    Private Sub cmdAllFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllFromSelected.Click
        'move all from right
        lvwSelItems.Items.Clear()
        UpdateSelItemsCount()
    End Sub

    Private Sub cmdAllToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllToSelected.Click
        Dim lExistingCount As Integer
        Dim lSelectedCount As Short
        Dim bCheckExisting As Boolean

        'move all from left
        lvwSelItems.Items.Clear()
        lExistingCount = lvwItems.Items.Count
        If lExistingCount = 0 Then
            Exit Sub
        End If
        lSelectedCount = lvwSelItems.Items.Count()
        If ExceedsSelectionLimit(lExistingCount, lSelectedCount) Then Exit Sub

        SetLockFlag()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        bCheckExisting = False
        MoveAllToSelLst(bCheckExisting)
        ReleaseLockFlag()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
        'return nothing: no xml buffer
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
        'move from right
        With Me.lvwSelItems
            Dim lFocusedIndex As Short
            If .FocusedItem Is Nothing = False Then
                lFocusedIndex = .FocusedItem.Index
                .Items.RemoveAt(lFocusedIndex)
                lFocusedIndex = lFocusedIndex - 1
                If lFocusedIndex >= 0 Then
                    .FocusedItem = .Items.Item(lFocusedIndex)
                    .FocusedItem.EnsureVisible()
                End If
            End If

            If .Enabled = True Then .Focus()
        End With

        RemoveItems(lvwSelItems)
        UpdateSelItemsCount()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' update buffer and close form
        If lvwSelItems.Items.Count = 0 Then
            msXmlBuff = ""
        Else
            mbCancel = False
        End If
        Me.Close()
    End Sub

    Private Sub ReturnData()
        If lvwSelItems.Items.Count = 0 Then '>> We can return with no items selected.
        Else
            CreatePayerXML()
        End If
    End Sub

    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
        OnUserSearch()
    End Sub

    Private Sub cmdToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToSelected.Click
        Dim litmDst As System.Windows.Forms.ListViewItem
        Dim litmfrom As System.Windows.Forms.ListViewItem
        'move to right
        Dim iPos As Integer
        Dim lFromIdx As Integer
        'insert selected items, but check for limit
        If ExceedsSelectionLimit(1, lvwSelItems.Items.Count) Then Exit Sub
        'set global flag to prevent event firing before data load
        SetLockFlag()
        If lvwItems.Items.Count = 0 Then
            ReleaseLockFlag()
            Exit Sub
        End If

        'no selection: take the first item, otherwise the focused one
        If lvwItems.SelectedItems.Count = 0 Then

            litmfrom = lvwItems.Items.Item(0)
        Else
            litmfrom = lvwItems.FocusedItem
        End If
        If litmfrom Is Nothing Then
            ReleaseLockFlag()
            Exit Sub
        End If
        lFromIdx = litmfrom.Index
        If lvwItems.SelectedItems.Count < 2 Then
            'add only focused one
            iPos = FindLstItem(lvwSelItems, "", "", litmfrom.Tag)
            If iPos = -1 Then
                litmDst = lvwSelItems.Items.Add(litmfrom.Text, 0)
                litmDst.Tag = litmfrom.Tag
            End If
            'focus next item
            If lFromIdx < lvwItems.Items.Count - 1 Then
                lvwItems.FocusedItem = lvwItems.Items.Item(lFromIdx + 1)
                lvwItems.Items.Item(lFromIdx).Selected = False
                lvwItems.Items.Item(lFromIdx + 1).Selected = True
                lvwItems.FocusedItem.EnsureVisible()
            End If
        Else
            'multiple items selected: move them all
            MoveSelectedItems(lvwItems, lvwSelItems)
        End If
        UpdateSelItemsCount()
        'allow subsequent event firings
        ReleaseLockFlag()
        'return focus to source list
        lvwItems.Focus()
    End Sub

    Private Sub lvwItems_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lvwItems.DoubleClick
        cmdToSelected_Click(Me.cmdToSelected, New System.EventArgs())
    End Sub

    Private Sub frmPayer_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        'del to remove
        If (KeyCode = System.Windows.Forms.Keys.Delete) And Me.ActiveControl.Name = "lvwSelItems" Then
            cmdFromSelected_Click(cmdFromSelected, New System.EventArgs())
        End If
    End Sub

    Private Sub frmPayer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim sSQL, sErrMsg As String

        SetTabOrder()

        If mbLockFlag Then
            Exit Sub
        End If

        'load prev slcted values - stored as sql buffer
        sSQL = ExtractSQLFromXML(msXmlBuff, False)
        If Len(sSQL) > 0 Then
            sErrMsg = "Unable to load previous search result!"
            FetchData(sSQL, lvwSelItems, "", False, sErrMsg)
        End If

        UpdateSelItemsCount()

        lvwItems.FocusedItem = Nothing
        lvwSelItems.FocusedItem = Nothing
        'center it in MDI form
        CenterForm(Me)
        lvwSelItems.HideSelection = True
        If mbHideCancelBtn Then
            cmdCancel.Visible = False
            cmdOK.Left = Me.cmdCancel.Left
        End If
    End Sub

    ''' <summary>
    ''' creates list view items from the payer rows returned by the SQL buffer
    ''' </summary>
    ''' <param name="sSQL">Sql buffer that returns payer rows</param>
    ''' <param name="pLst">list view to fill</param>
    ''' <param name="sCountSQL">optional Sql buffer that returns the row count</param>
    ''' <param name="bCheckExisting">skip items already in the list</param>
    ''' <param name="sErrMsg">message shown on error</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FetchData(ByRef sSQL As String, ByRef pLst As ListView, Optional ByRef sCountSQL As String = "", Optional ByRef bCheckExisting As Boolean = False, Optional ByRef sErrMsg As String = "") As Boolean
        Dim sTitle As String
        Dim lCount As Integer
        Dim sItmData As String
        Dim lItmCount As Integer
        Dim litm As System.Windows.Forms.ListViewItem

        Dim oldCursor As System.Windows.Forms.Cursor
        oldCursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        On Error GoTo errHandler

        'this shows how many records found and asks to continue or cancel search
        Dim ans As MsgBoxResult = MsgBoxResult.Yes


        If Len(sCountSQL) > 0 Then
            CreateDBCient(msDSN)
            Dim dr1 As New SmartDataReader(sCountSQL, mcDBClient, New SmartParam() {})
            Using dr1
                While dr1.Read
                    lCount = dr1("rowsCount").GetString
                End While
            End Using
            If lCount > 10000 Then
                Dim msg As String

                msg = "There are " & lCount & " results for specified search criteria." & Chr(13) & Chr(10) & "Loading may take a long time." & Chr(13) & Chr(10) & "Would you like to continue?"

                Dim msgCaption As String
                msgCaption = "Search criteria"
                ans = MsgBox(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, msgCaption)
                If ans = MsgBoxResult.No Then
                    FetchData = True
                    GoTo EndOfFunc
                End If 'ans

            End If 'rowC
        End If 'len

        CreateDBCient(msDSN)
        Dim dr As New SmartDataReader(sSQL, mcDBClient, New SmartParam() {})
        Using dr
            While dr.Read
                lItmCount += 1
                If lItmCount Mod 10000 = 0 Then
                    System.Windows.Forms.Application.DoEvents()
                    Me.Cursor = Cursors.WaitCursor
                End If
                sTitle = dr("data").ToString + ": " + dr("state").ToString + " " + dr("zip").ToString
                If Len(sTitle) = 0 Then

                    Continue While
                End If

                If bCheckExisting Then
                    If FindLstItem(pLst, sTitle, "", "") <> -1 Then

                        Continue While
                    End If 'pos
                End If 'check exists

                sItmData = CreateItemData("payer_id", dr("payer_id").ToString, "address", Trim(dr("address").ToString), "city", dr("city").ToString)
                concat(sItmData, CreateItemData("state", dr("state").ToString, "zip", dr("zip").ToString, "", ""))

                litm = pLst.Items.Add(sTitle, 0)
                litm.Tag = sItmData

            End While
        End Using
        FetchData = True
        GoTo EndOfFunc

errHandler:
        Dim sMsg As String, eTyp As MsgBoxStyle
        If Len(sErrMsg) > 0 Then
            sMsg = sErrMsg & vbCrLf & "Error #" & Err.Number & " - " & Err.Description
            eTyp = MsgBoxStyle.Information
        Else
            sMsg = "Error #" & Err.Number & " - " & Err.Description
            eTyp = MsgBoxStyle.Critical
        End If
        MsgBox(sMsg, eTyp, "FetchData")
EndOfFunc:
        Me.Cursor = oldCursor
    End Function

    Private Function OnUserSearch() As Boolean

        Dim sSQL As String
        Dim sCntSQL As String = ""
        Dim sOrder, sFilter As String
        sOrder = GetSQLOrder
        sFilter = GetDynamicFilter
        'save last search string
        msLastUsrSrchFilter = sFilter
        sSQL = SelectSQL(sCntSQL)
        If Len(sFilter) > 0 Then
            'split to insert filter in between FROM clauses
            concat3(sSQL, "WHERE ", sFilter)
            concat3(sCntSQL, "WHERE ", sFilter) 'CR 12771
        End If
        'append sort order
        concat(sSQL, sOrder)
        'load into list view
        Me.lvwItems.Items.Clear()
        OnUserSearch = FetchData(sSQL, lvwItems, sCntSQL, False, "")
        If lvwItems.Items.Count > 0 Then
            lvwItems.FocusedItem = lvwItems.Items.Item(0)
            lvwItems.Items.Item(0).Selected = True
        End If
        If lvwItems.Enabled Then
            lvwItems.Focus()
            lvwItems_ItemClick(lvwItems.FocusedItem)
        End If
    End Function

    Private Function GetSQLOrder() As String
        GetSQLOrder = " ORDER BY payer_name "
    End Function

    Private Function GetDynamicFilter() As String
        Dim sRet As String = ""

        Dim sItem, sTmp As String

        Dim sTbl As String
        sTbl = "payer_mstr"

        Dim sSrchVal As String
        sSrchVal = LChangeFilterSpecialChars(txtName.Text)
        If Len(sSrchVal) > 0 Then
            If strfind(sSrchVal, "%", 1) <> -1 Then
                sItem = "{fn LCase(" & sTbl & ".payer_name)}  LIKE '" & sSrchVal & "'" & Chr(13) & Chr(10)
            Else
                sItem = "{fn LCase(" & sTbl & ".payer_name)}  LIKE '" & sSrchVal & "%'" & Chr(13) & Chr(10)
            End If
            If Len(sRet) = 0 Then
                sRet = sItem
            Else
                concat3(sRet, "AND ", sItem)
            End If
        End If
        sSrchVal = LChangeFilterSpecialChars(txtAddr.Text)
        If Len(sSrchVal) > 0 Then
            If strfind(sSrchVal, "%", 1) <> -1 Then
                sItem = "{fn LCase( {fn Concat( {fn RTrim(" & sTbl & ".address_line_1 )}, " & sTbl & ".address_line_2 )} )}  LIKE '" & sSrchVal & "'" & Chr(13) & Chr(10)

            Else
                sItem = "{fn LCase( {fn Concat( {fn RTrim(" & sTbl & ".address_line_1 )}, " & sTbl & ".address_line_2 )} )}  LIKE '" & sSrchVal & "%'" & Chr(13) & Chr(10)
            End If
            If Len(sRet) = 0 Then
                sRet = sItem
            Else
                concat3(sRet, "AND ", sItem)
            End If
        End If
        sSrchVal = LChangeFilterSpecialChars(txtCity.Text)
        If Len(sSrchVal) > 0 Then
            If strfind(sSrchVal, "%", 1) <> -1 Then
                sItem = "{fn LCase(" & sTbl & ".city)}  LIKE '" & sSrchVal & "'" & Chr(13) & Chr(10)

            Else
                sItem = "{fn LCase(" & sTbl & ".city)}  LIKE '" & sSrchVal & "%'" & Chr(13) & Chr(10)
            End If
            If Len(sRet) = 0 Then
                sRet = sItem
            Else
                concat3(sRet, "AND ", sItem)
            End If
        End If
        sSrchVal = LChangeFilterSpecialChars(txtState.Text)
        If Len(sSrchVal) > 0 Then
            sItem = "{fn LCase(" & sTbl & ".state)}  LIKE '" & sSrchVal & "'" & Chr(13) & Chr(10)
            If Len(sRet) = 0 Then
                sRet = sItem
            Else
                concat3(sRet, "AND ", sItem)
            End If
        End If
        sSrchVal = LChangeFilterSpecialChars(txtZip.Text)
        If Len(sSrchVal) > 0 Then
            sItem = "{fn LCase(" & sTbl & ".zip)}  LIKE '" & sSrchVal & "'" & Chr(13) & Chr(10)
            If Len(sRet) = 0 Then
                sRet = sItem
            Else
                concat3(sRet, "AND ", sItem)
            End If
        End If
        sTmp = " (delete_ind = 'N' OR delete_ind IS NULL) "
        If Len(sRet) = 0 Then
            sRet = sTmp
        Else
            concat3(sRet, "AND ", sTmp)
        End If
        GetDynamicFilter = sRet
    End Function

    Private Function SelectSQL(ByRef sCountSQL As String) As String
        'pass this back
        sCountSQL = "SELECT count(payer_name) rowsCount " & Chr(13) & Chr(10) & _
                    " FROM payer_mstr " & Chr(13) & Chr(10)

        'as select sql string for FetchData
        Return "SELECT " & Chr(13) & Chr(10) & _
               "payer_id, payer_name data, " & Chr(13) & Chr(10) & _
               "{fn Concat( {fn Concat({fn IfNULL(address_line_1, ' ')} , ' ')} , {fn IfNULL(address_line_2, ' ')} )} address, " & _
               Chr(13) & Chr(10) & _
               "city, state, zip " & Chr(13) & Chr(10) & " FROM payer_mstr " & Chr(13) & Chr(10)

    End Function

    Private Function CreatePayerXML() As Boolean
        Dim oldCursor As System.Windows.Forms.Cursor
        oldCursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        Dim sSQL As String = ""
        Dim sIdxCol As String
        Dim sFilter As String
        CreatePayerXML = False
        sFilter = SelectSQL(sSQL)
        sFilter = sFilter & "WHERE "
        sIdxCol = "payer_id"
        CreateDBCient(msDSN)
        msXmlBuff = CreateXML(mcDBClient, Me.lvwSelItems, sFilter, "payer_id", mRetMode, "", "", False)
        CreatePayerXML = Len(msXmlBuff) > 0
    End Function
    Private Sub SetLockFlag()
        mbLockFlag = True
        Me.Enabled = False
    End Sub

    Private Sub ReleaseLockFlag()
        Me.Enabled = True
        mbLockFlag = False
    End Sub

    Private Function MoveAllToSelLst(ByRef bCheckExisting As Boolean) As Boolean
        Dim sSQL As String
        Dim sCntSQL As String = ""
        Dim sOrder, sFilter As String

        sOrder = GetSQLOrder
        sSQL = SelectSQL(sCntSQL)
        'pick last filter string
        sFilter = msLastUsrSrchFilter
        If Len(sFilter) > 0 Then
            concat3(sSQL, "WHERE ", sFilter)
        End If
        'append sort order
        concat(sSQL, sOrder)
        MoveAllToSelLst = FetchData(sSQL, lvwSelItems, "", bCheckExisting, "")
        UpdateSelItemsCount()
    End Function

    Private Sub frmPayer_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Return Then

            'prevent enter beep on most
            Select Case Me.ActiveControl.Name
                Case "txtName", "txtAddr", "txtCity", "txtState", "txtZip"
                    If cmdSearch.Enabled Then
                        cmdSearch_Click(cmdSearch, New System.EventArgs())
                    End If
                Case "lvwSelItems"
                    'select and press enter to commit
                    cmdOK_Click(cmdOK, New System.EventArgs())
                Case "lvwItems"
                    If lvwItems.FocusedItem Is Nothing Then Exit Select
                    'press enter to add highlighted
                    cmdToSelected_Click(cmdToSelected, New System.EventArgs())
            End Select
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub SetTabOrder()
        Me.cmdCancel.TabIndex = 12
        Me.cmdOK.TabIndex = 11
        Me.cmdAllFromSelected.TabIndex = 10
        Me.cmdFromSelected.TabIndex = 9

        Me.cmdAllToSelected.TabIndex = 7
        Me.cmdToSelected.TabIndex = 8
        Me.cmdClear.TabIndex = 6
        Me.cmdSearch.TabIndex = 5

        Me.txtZip.TabIndex = 4
        Me.txtState.TabIndex = 3
        Me.txtCity.TabIndex = 2
        Me.txtAddr.TabIndex = 1
        Me.txtName.TabIndex = 0

    End Sub

    Private Sub lvwItems_ItemClick(ByVal Item As System.Windows.Forms.ListViewItem)
        If Item Is Nothing Then Exit Sub
        Dim sVal As String
        sVal = Item.Tag
        txtName.Text = Item.Text
        'extract identifier from extra data
        txtAddr.Text = ExtractXMLToken(sVal, "address", False)
        txtCity.Text = ExtractXMLToken(sVal, "city", False)
        txtState.Text = ExtractXMLToken(sVal, "state", False)
        txtZip.Text = ExtractXMLToken(sVal, "zip", False)
    End Sub

    Private Sub frmPayer_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        If Not mbCancel Then ReturnData()
    End Sub

    Private Sub UpdateSelItemsCount()
        lblSelItmsNum.Text = "Selected " & lvwSelItems.Items.Count() & " items"
    End Sub

    Private Sub lvwItems_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvwItems.ItemSelectionChanged
        lvwItems_ItemClick(e.Item)
    End Sub
End Class
