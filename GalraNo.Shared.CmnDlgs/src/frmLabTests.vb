' A lab test picker dialog: the user searches either the master lab test table or the
' cross-reference table, moves hits from lvwItems into lvwSelItems, and on OK the selection is
' turned into two XML buffers read back through RetXML and RetXML_XREF. Init stores the previous
' buffers, the order type and an optional lab id subquery, and Load replays the SQL held in those
' buffers to restore the earlier selection. mETestDescription is shared state that picks the
' table, columns, sort and item tag layout for every query and item click. SetLockFlag and
' ReleaseLockFlag bracket long operations by disabling the form.
Imports GalraNo.[Shared].CmnDlgs
Imports GalraNo.[Shared].CmnDlgs.AppModule
Imports GalraNo.[Shared].CmnDlgs.modUtilGlobal
Imports GalraNo.[Shared].CmnDlgs.modDeclaration
Imports GalraNo.Data
Imports GalraNo.Core
Imports GalraNo.[Shared].CmnDlgs.SrchDlgsAux

Class frmLabTests
	Inherits frmCmnDlgs
	''' <summary>
	''' True while a long operation runs with the form disabled; Load exits right after SetTabOrder
	''' when it is set, so nothing is restored or reset.
	''' </summary>
	Private mbLockFlag As Boolean
	''' <summary>
	''' Filter text from the most recent search, reused by MoveAllToSelLst so that "all to selected"
	''' re-queries the same rows that lvwItems shows.
	''' </summary>
	Private msLastUsrSrchFilter As String
	''' <summary>
	''' On entry holds the previous cross-reference selection, whose SQL Load replays; after OK
	''' holds the newly built cross-reference XML.
	''' </summary>
	Private msXmlBuff_XREF As String
	Private mSelMode As NGSearchDialogs.SELECTION_MODE
	''' <summary>
	''' Order type that every search filter requires to match; GetDynamicFilter doubles any single
	''' quote before embedding it.
	''' </summary>
	Private msOrderType As String
	''' <summary>
	''' Optional subquery whose external_system_id column limits cross-reference rows by system_id;
	''' it is only applied in LabLabDescription mode.
	''' </summary>
	Private msLabIdSQL As String
	''' <summary>
	''' Selects the table, key column and tag layout used by queries, FetchData and
	''' lvwItems_ItemClick; Case Else branches fall back to the master-table behaviour.
	''' </summary>
	Private mETestDescription As TestDescription
	''' <summary>
	''' NGLabDescription works on lab_tests_mstr keyed by ng_labtest_key; LabLabDescription works on
	''' lab_tests_xref keyed by labtest_key plus system_id.
	''' </summary>
	Public Enum TestDescription
		NGLabDescription = 0
		LabLabDescription = 1
	End Enum
	''' <summary>
	''' Master-table selection XML; ReturnData empties it before rebuilding, so after OK it reflects
	''' only the current selection.
	''' </summary>
	Public ReadOnly Property RetXML() As String
		Get
			RetXML = msXmlBuff
		End Get
	End Property
	''' <summary>
	''' Cross-reference counterpart of RetXML, rebuilt on OK from the same selected list.
	''' </summary>
	Public ReadOnly Property RetXML_XREF() As String
		Get
			RetXML_XREF = msXmlBuff_XREF
		End Get
	End Property
    ''' <summary>
    ''' Common arguments go to the base Init; the extra cross-reference buffer, order type (default
    ''' "L") and lab id subquery are kept for Load and for later searches.
    ''' </summary>
    Public Overloads Sub Init(ByRef cDBClient As DatabaseClient, ByRef sXML As String, _
                              ByRef sXML_XREF As String, _
                              Optional ByRef RetMode As NGSearchDialogs.RETURN_MODE = NGSearchDialogs.RETURN_MODE.ngReturnData, _
                              Optional ByRef bHideCancelBtn As Boolean = False, Optional ByVal OrderType As String = "L", _
                              Optional ByVal LabIDSQL As String = "")
        MyBase.Init(cDBClient, sXML, RetMode, bHideCancelBtn)
        msXmlBuff_XREF = sXML_XREF
        msOrderType = OrderType
        msLabIdSQL = LabIDSQL
    End Sub
    ''' <summary>
    ''' Empties only the selected list; search results stay in place.
    ''' </summary>
    Private Sub cmdAllFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllFromSelected.Click
        With Me.lvwSelItems
            .Items.Clear()
            Call Me.UpdateSelItemsCount()
        End With
    End Sub
    ''' <summary>
    ''' Adds every matching row by re-running the last search into lvwSelItems rather than copying
    ''' lvwItems items; the duplicate check is only requested when the selected list already has
    ''' items, since an empty list cannot hold any.
    ''' </summary>
    Private Sub cmdAllToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllToSelected.Click
        Dim nTotal As Integer, bCheckForDuplicates As Boolean
        Dim nSelCount As Integer

        nTotal = Me.lvwItems.Items.Count
        If (nTotal = 0) Then Exit Sub
        nSelCount = Me.lvwSelItems.Items.Count
        If ExceedsSelectionLimit(nTotal, nSelCount) Then _
            Exit Sub
        ' The form stays disabled for the whole re-query and the cursor is reset afterwards.
        Call SetLockFlag()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        bCheckForDuplicates = (nSelCount > 0)
        MoveAllToSelLst(bCheckForDuplicates)
        Call ReleaseLockFlag()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub
    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        Me.Clear()
    End Sub
    ''' <summary>
    ''' Removes the focused selected item and moves focus to the one above it; for example, removing
    ''' index 3 focuses index 2, while removing index 0 leaves no focus.
    ''' </summary>
    Private Sub cmdFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFromSelected.Click
        Dim nSelItem As Short

        'Remove the focused item from the Return List
        With Me.lvwSelItems
            If Not (.FocusedItem Is Nothing) Then
                nSelItem = .FocusedItem.Index
                .Items.RemoveAt(nSelItem)
                nSelItem = nSelItem - 1
                If (nSelItem >= 0) Then
                    .FocusedItem = .Items(nSelItem)
                    .FocusedItem.EnsureVisible()
                End If
            End If
            If .Enabled Then .Focus()
        End With

        ' The shared RemoveItems helper then runs on the same list, before the count label is
        ' refreshed.
        Call modUtilGlobal.RemoveItems(Me.lvwSelItems)
        Call UpdateSelItemsCount()

    End Sub
    ''' <summary>
    ''' The form hides for any result other than ngCANCEL, so an empty selection closes it with both
    ''' buffers empty.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Call SetLockFlag()
        If ReturnData() = modDeclaration.OnOKResult.ngCANCEL Then
            Call ReleaseLockFlag()
            Exit Sub
        End If
        Call ReleaseLockFlag()
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Both buffers are cleared first so a build that finds nothing cannot leave the previous XML
    ''' behind; the Boolean from CreateLabsXML maps to ngTRUE or ngFALSE.
    ''' </summary>
    Private Function ReturnData() As modDeclaration.OnOKResult
        msXmlBuff = ""
        msXmlBuff_XREF = ""
        ReturnData = IIf(CreateLabsXML(), modDeclaration.OnOKResult.ngTRUE, modDeclaration.OnOKResult.ngFALSE)
    End Function
    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
        Call OnUserSearch()
    End Sub
    ''' <summary>
    ''' Adds one item, or every selected item when two or more are selected. With nothing selected
    ''' the first row is used, and after a single add the selection steps to the next row so
    ''' repeated presses walk down the list.
    ''' </summary>
    Private Sub cmdToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToSelected.Click
        Dim nSelItem As Integer, li As System.Windows.Forms.ListViewItem
        Dim nFocusedItem As System.Windows.Forms.ListViewItem

        ' The limit check runs before locking, so an early exit here leaves the form enabled.
        If ExceedsSelectionLimit(1, Me.lvwSelItems.Items.Count) Then _
            Exit Sub
        Call SetLockFlag()
        If Me.lvwItems.Items.Count = 0 Then
            Call ReleaseLockFlag()
            Exit Sub
        End If
        If Me.lvwItems.SelectedItems.Count = 0 Then
            nFocusedItem = Me.lvwItems.Items.Item(0)
        Else
            nFocusedItem = Me.lvwItems.FocusedItem
        End If
        If nFocusedItem Is Nothing Then
            Call ReleaseLockFlag()
            Exit Sub
        End If

        nSelItem = nFocusedItem.Index

        If (Me.lvwItems.SelectedItems.Count() < 2) Then

            ' Add item to Selected List
            If FindLstItem(Me.lvwSelItems, "", "", nFocusedItem.Tag) = -1 Then
                li = Me.lvwSelItems.Items.Add(nFocusedItem.Text, 0)
                li.Tag = nFocusedItem.Tag
            End If

            ' Set focus to next item
            If nSelItem < Me.lvwItems.Items.Count - 1 Then
                Me.lvwItems.FocusedItem = Me.lvwItems.Items(nSelItem + 1)
                Me.lvwItems.Items(nSelItem).Selected = False
                Me.lvwItems.Items(nSelItem + 1).Selected = True
                Me.lvwItems.FocusedItem.EnsureVisible()
            End If
        Else
            Call MoveSelectedItems(Me.lvwItems, Me.lvwSelItems)
        End If

        Call UpdateSelItemsCount()
        Call ReleaseLockFlag()
        Me.lvwItems.Focus()

    End Sub
    ''' <summary>
    ''' SetTabOrder runs before the lock check, so tab order is applied even when the rest of Load
    ''' is skipped.
    ''' </summary>
    Private Sub frmLabTests_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Dim sSQL As String, sSQL_XREF As String
        Dim sErrMsg As String

        Call SetTabOrder()

        If (mbLockFlag) Then Exit Sub

        ' Checking this option can raise CheckedChanged, which clears the search fields and
        ' results before the restore below.
        Me.optLQuareVikDefinition.Checked = True
        sSQL = ExtractSQLFromXML(msXmlBuff, False)
        sSQL_XREF = ExtractSQLFromXML(msXmlBuff_XREF, False)

        ' Each non-empty buffer's SQL is run into lvwSelItems with the matching mode, so each item
        ' gets the right tag layout; when both run, the list holds items of both kinds and the
        ' mode ends as LabLabDescription.
        If (Len(sSQL) > 0) Or (Len(sSQL_XREF) > 0) Then
            sErrMsg = "Unable to load previous search result!"
            If (Len(sSQL) > 0) Then
                mETestDescription = TestDescription.NGLabDescription
                Call FetchData(sSQL, Me.lvwSelItems, "", False, sErrMsg)
            End If
            If (Len(sSQL_XREF) > 0) Then
                mETestDescription = TestDescription.LabLabDescription
                Call FetchData(sSQL_XREF, Me.lvwSelItems, "", False, sErrMsg)
            End If
        End If

        Call UpdateSelItemsCount()
        Me.lvwItems.FocusedItem = Nothing
        Me.lvwSelItems.FocusedItem = Nothing
        Me.lvwSelItems.HideSelection = True

        ' Without Cancel, OK moves into Cancel's position.
        If (mbHideCancelBtn) Then
            Me.cmdCancel.Visible = False
            Me.cmdOK.Left = Me.cmdCancel.Left
        End If

        Call CenterForm(Me)

    End Sub
	'***
	'* Fetch data, use pLst ListView
    Private Function FetchData(ByRef sSQL As String, ByRef pLst As System.Windows.Forms.ListView, _
                               Optional ByRef sCountSQL As String = "", _
                               Optional ByRef bCheckExisting As Boolean = False, _
                               Optional ByRef sErrMsg As String = "") As Boolean
        ' Fills pLst from sSQL and returns True only when every row is read. An optional count
        ' query can first ask the user before loading more than 10000 rows. A No answer or an
        ' error returns False. Error messages use Information style when the caller passes sErrMsg
        ' and Critical style otherwise. The original cursor is always restored at EventExit.
        Dim sKey As String, sTag As String, sDesc As String
        Dim sTmp As String, sOrderType As String, sReason As String, sIsObsr As String
        Dim li As System.Windows.Forms.ListViewItem
        Dim sMsg As String, bCancel As Boolean
        Dim nRowsCount As Integer
        Dim sTitle As String, nStyle As Microsoft.VisualBasic.MsgBoxStyle
        Dim nTotal As Integer
        Dim nOldCursor As Object

        ' Save form's cursor & initialize
        nOldCursor = Me.Cursor

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        On Error GoTo Error_Handler

        ' Reads rowsCount from the count query; for example, 12000 triggers the prompt, while
        ' exactly 10000 does not.
        If sCountSQL.Length > 0 Then
            CreateDBCient(msDSN)
            Using rs As SmartDataReader = New SmartDataReader(sCountSQL, mcDBClient)
                Do While (rs.Read())
                    nRowsCount = CInt((rs("rowsCount")).GetString)
                Loop
                rs.Dispose()
            End Using
            If nRowsCount > 10000 Then
                sMsg = "There are " & nRowsCount & " results for specified search criteria." & _
                    Microsoft.VisualBasic.Chr(13) & Microsoft.VisualBasic.Chr(10) & _
                    "Loading may take a long time." & _
                    Microsoft.VisualBasic.Chr(13) & Microsoft.VisualBasic.Chr(10) & "Would you like to continue?"
                sTitle = "Search criteria"

                Select Case MsgBox(sMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, sTitle)
                    Case MsgBoxResult.Yes
                    Case MsgBoxResult.No
                        bCancel = True
                        GoTo EventExit
                End Select

            End If
        End If
        
        CreateDBCient(msDSN)
        Using rs As SmartDataReader = New SmartDataReader(sSQL, mcDBClient)
            While rs.Read
                nTotal = nTotal + 1
                ' Every 10000th row, for example rows 10000 and 20000, pumps pending window
                ' messages and reasserts the wait cursor.
                If nTotal Mod 10000 = 0 Then
                    Application.DoEvents()
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                End If

                sDesc = (rs("data")).ToString
                ' Make sure the item is not empty string
                If Len(sDesc) = 0 Then GoTo LoopBottom
                ' Allow duplicates ??
                If bCheckExisting Then
                    ' This duplicate test matches on description text, unlike cmdToSelected_Click,
                    ' which matches on Tag.
                    If FindLstItem(pLst, sDesc, "", "") <> -1 Then GoTo LoopBottom
                End If
                ' The tag passes column names next to their values. lvwItems_ItemClick reads the
                ' key back by the same name, and CreateLabsXML asks CreateXML for ng_labtest_key,
                ' or labtest_key with system_id, so these names must stay in step.
                Select Case mETestDescription
                    Case TestDescription.NGLabDescription
                        sTag = "ng_labtest_key"
                        sKey = (rs(sTag)).ToString
                        sTmp = ""
                        sOrderType = ""
                        sReason = ""
                        sIsObsr = ""
                        sTag = CreateItemData(sTag, sKey, sTmp, sOrderType, sReason, sIsObsr)
                    Case TestDescription.LabLabDescription
                        sTag = "labtest_key"
                        sTmp = "system_id"
                        sReason = (rs(sTag)).ToString
                        sOrderType = (rs(sTmp)).ToString
                        sIsObsr = ""
                        sKey = ""
                        sTag = CreateItemData(sTag, sReason, sTmp, sOrderType, sIsObsr, sKey)
                    Case Else
                        sTag = "ng_labtest_key"
                        sReason = (rs(sTag)).ToString
                        sOrderType = ""
                        sIsObsr = ""
                        sKey = ""
                        sTmp = ""
                        sTag = CreateItemData(sTag, sReason, sOrderType, sIsObsr, sKey, sTmp)
                End Select

                li = pLst.Items.Add(sDesc, 0)
                li.Tag = sTag
LoopBottom:
            End While
        End Using

        FetchData = True
        GoTo EventExit

' Any runtime error in the method lands here; FetchData keeps its default False.
Error_Handler:
        If Len(sErrMsg) > 0 Then
            sMsg = sErrMsg & vbCrLf & "Error #" & CStr(Err.Number) & " - " & Err.Description
            nStyle = MsgBoxStyle.Information
        Else
            sMsg = "Error #" & CStr(Err.Number) & " - " & Err.Description
            nStyle = MsgBoxStyle.Critical
        End If
        MsgBox(sMsg, nStyle, "FetchData")

' The success, cancel and error paths all end here so that the cursor is restored.
EventExit:

        Me.Cursor = nOldCursor

    End Function
	'***
	'* Make search
    Private Function OnUserSearch() As Boolean
        ' The search mode is taken from the option buttons at search time. The base query and
        ' count query are then built for that mode and the same filter is applied to both.
        ' GetDynamicFilter always returns at least the delete_ind and order_type conditions, so
        ' the first branch below is the one taken here.
        Dim sFltr As String
        Dim sCountSQL As String
        Dim sOrder As String
        Dim sSQL As String = String.Empty

        sFltr = ""
        sCountSQL = ""

        If Me.optLQuareVikDefinition.Checked Then
            mETestDescription = TestDescription.NGLabDescription
        ElseIf Me.optLLabDefinition.Checked Then
            mETestDescription = TestDescription.LabLabDescription
        End If

        sOrder = GetSQLOrder()
        sFltr = GetDynamicFilter()
        msLastUsrSrchFilter = sFltr
        If mETestDescription = TestDescription.NGLabDescription Then
            sSQL = SelectSQL(sCountSQL)
        ElseIf mETestDescription = TestDescription.LabLabDescription Then
            sSQL = SelectSQL_XREF(sCountSQL)
        End If

        If Len(sFltr) > 0 Then
            Call modUtilGlobal.concat3(sSQL, "WHERE ", sFltr)
            Call modUtilGlobal.concat3(sCountSQL, "WHERE ", sFltr)
            ' In cross-reference mode the lab id subquery is added as an AND condition. Assuming
            ' concat3 appends its pieces, the query takes the shape "... FROM lab_tests_xref WHERE
            ' <filter> AND system_id in (select external_system_id as system_id from (<subquery>)
            ' thistable) ORDER BY labtest_desc".
            If (mETestDescription = TestDescription.LabLabDescription) AndAlso (Not String.IsNullOrEmpty(msLabIdSQL)) Then
                sSQL = sSQL & " AND system_id in (select external_system_id as system_id from (" & msLabIdSQL
                sSQL = sSQL & ") thistable)"
                sCountSQL = sCountSQL & " AND system_id in (select external_system_id as system_id from (" & msLabIdSQL
                sCountSQL = sCountSQL & ") thistable)"
            End If
        ElseIf (mETestDescription = TestDescription.LabLabDescription) AndAlso (Not String.IsNullOrEmpty(msLabIdSQL)) Then
            sSQL = sSQL & " WHERE system_id in (select external_system_id as system_id from (" & msLabIdSQL
            sSQL = sSQL & ") thistable)"
            sCountSQL = sCountSQL & " WHERE system_id in (select external_system_id as system_id from (" & msLabIdSQL
            sCountSQL = sCountSQL & ") thistable)"
        End If

        ' ORDER BY goes after every condition; the count query gets none.
        Call modUtilGlobal.concat(sSQL, sOrder)

        Me.lvwItems.Items.Clear()
        ' The list is emptied first, so no duplicate check is needed; the count query drives the
        ' over-10000 prompt.
        OnUserSearch = FetchData(sSQL, Me.lvwItems, sCountSQL, False)

        ' Selecting the first hit lets lvwItems_ItemClick copy its text and key into the search
        ' boxes; with no hits FocusedItem is Nothing and ItemClick returns at once.
        If Me.lvwItems.Items.Count > 0 Then
            Me.lvwItems.FocusedItem = Me.lvwItems.Items(0)
            Me.lvwItems.Items(0).Selected = True
        End If

        If Me.lvwItems.Enabled Then
            Me.lvwItems.Focus()
            lvwItems_ItemClick(Me.lvwItems.FocusedItem)
        End If

    End Function
    ''' <summary>
    ''' Sorts by the description column of the table in use; the text already includes its leading
    ''' and trailing spaces for appending.
    ''' </summary>
    Private Function GetSQLOrder() As String
        Dim sOrder2 As String
        Select Case mETestDescription
            Case TestDescription.NGLabDescription
                sOrder2 = " ORDER BY ng_labtest_desc "
            Case TestDescription.LabLabDescription
                sOrder2 = " ORDER BY labtest_desc "
            Case Else
                sOrder2 = " ORDER BY ng_labtest_desc "
        End Select
        GetSQLOrder = sOrder2
    End Function
    ''' <summary>
    ''' Builds the WHERE body from the description and key boxes, plus the delete flag and order
    ''' type. Text without "%" is matched as a prefix. For example, description "gluc" in master
    ''' mode, order type L, assuming the escaping helper returns it unchanged, gives "({fn
    ''' LCase(lab_tests_mstr.ng_labtest_desc)} LIKE 'gluc%' OR {fn LCase(lab_tests_mstr.user_desc)}
    ''' LIKE 'gluc%' ) AND (delete_ind = 'N' OR delete_ind IS NULL) AND order_type = 'L'".
    ''' </summary>
    Private Function GetDynamicFilter() As String
        Dim sFltr As String, sFltr2 As String
        Dim sDescTable As String, sDescField As String, sKeyField As String
        Dim sDesc As String, sKey As String

        sFltr2 = String.Empty
        Select Case mETestDescription
            Case TestDescription.NGLabDescription
                sDescTable = "lab_tests_mstr"
                sDescField = "ng_labtest_desc"
                sKeyField = "ng_labtest_key"
            Case TestDescription.LabLabDescription
                sDescTable = "lab_tests_xref"
                sDescField = "labtest_desc"
                sKeyField = "labtest_key"
            Case Else
                sDescTable = "lab_tests_mstr"
                sDescField = "ng_labtest_desc"
                sKeyField = "ng_labtest_key"
        End Select

        'Search By Description
        sDesc = modUtilGlobal.LChangeFilterSpecialChars((Me.txtDescr.Text))
        If Len(sDesc) > 0 Then
            ' Text the user already wildcarded with "%" is used as typed; otherwise a trailing "%"
            ' makes it a prefix match.
            If ((modUtilGlobal.strfind(sDesc, "%", 1) <> -1)) Then
                sFltr = "({fn LCase(" + sDescTable + "." + sDescField + ")}  LIKE '" + sDesc + "'"
            Else
                sFltr = "({fn LCase(" + sDescTable + "." + sDescField + ")}  LIKE '" + sDesc + "%'"
            End If

            ' Only the master table has user_desc; the OR sits inside the parentheses opened above
            ' so it cannot escape the later AND conditions.
            If mETestDescription = TestDescription.NGLabDescription Then
                If ((modUtilGlobal.strfind(sDesc, "%", 1) <> -1)) Then
                    sFltr = sFltr + " OR {fn LCase(" + sDescTable + ".user_desc)}  LIKE '" + sDesc + "'"
                Else
                    sFltr = sFltr + " OR {fn LCase(" + sDescTable + ".user_desc)}  LIKE '" + sDesc + "%'"
                End If
            End If

            sFltr = sFltr + " ) "
            If Len(sFltr2) = 0 Then
                sFltr2 = sFltr
            Else
                Call modUtilGlobal.concat3(sFltr2, "AND ", sFltr)
            End If
        End If

        'Search By Key
        sKey = modUtilGlobal.LChangeFilterSpecialChars((Me.txtKey.Text))
        ' The key search follows the same wildcard rule, applied to the key column of the table in
        ' use.
        If Len(sKey) > 0 Then
            If ((modUtilGlobal.strfind(sKey, "%", 1) <> -1)) Then
                sFltr = "{fn LCase(" + sDescTable + "." + sKeyField + ")}  LIKE '" + sKey + "'" & vbCrLf
            Else
                sFltr = "{fn LCase(" + sDescTable + "." + sKeyField + ")}  LIKE '" + sKey + "%'" & vbCrLf
            End If

            If Len(sFltr2) = 0 Then
                sFltr2 = sFltr
            Else
                Call modUtilGlobal.concat3(sFltr2, "AND ", sFltr)
            End If
        End If

        ' Rows whose delete flag is NULL count as not deleted.
        sFltr = " (delete_ind = 'N' OR delete_ind IS NULL) "

        If (Len(sFltr2) = 0) Then
            sFltr2 = sFltr
        Else
            Call modUtilGlobal.concat3(sFltr2, "AND ", sFltr)
        End If

        sFltr2 = sFltr2 & " AND order_type = '" & Replace(Me.msOrderType, "'", "''") & "'"

        GetDynamicFilter = sFltr2

    End Function
	''' <summary>
	''' The union gives each lab_tests_mstr row one display row: user_desc when it is non-blank,
	''' ng_labtest_desc otherwise. The join back to lab_tests_mstr lets filters and ORDER BY refer
	''' to lab_tests_mstr columns. The count query reads the table directly, and both queries end
	''' without WHERE for callers to append.
	''' </summary>
	Private Function SelectSQL(ByRef sCountSQL As String) As String
        Dim sSQL As String
        sSQL = "SELECT lab_tests_mstr.ng_labtest_key, data FROM ( "
        sSQL = sSQL & "SELECT ng_labtest_key my_key, ng_labtest_desc data FROM lab_tests_mstr where user_desc is null or ltrim(rtrim(user_desc)) = '' "
        sSQL = sSQL & " UNION ALL "
        sSQL = sSQL & "SELECT ng_labtest_key my_key, user_desc data FROM lab_tests_mstr where user_desc is not null and ltrim(rtrim(user_desc)) <> '' "
        sSQL = sSQL & ") mytable"
        sSQL = sSQL & " INNER JOIN lab_tests_mstr ON ( mytable.my_key = lab_tests_mstr.ng_labtest_key )"
        sCountSQL = "SELECT count(ng_labtest_desc) rowsCount" & Microsoft.VisualBasic.Chr(13) & Microsoft.VisualBasic.Chr(10) & _
            "FROM lab_tests_mstr " & Microsoft.VisualBasic.Chr(13) & Microsoft.VisualBasic.Chr(10)

        SelectSQL = sSQL

    End Function
	''' <summary>
	''' Returns labtest_key, system_id and the description as data, the columns FetchData reads in
	''' LabLabDescription mode; the count query is returned through the ByRef argument.
	''' </summary>
	Private Function SelectSQL_XREF(ByRef sCountSQL_XREF As String) As String
		Dim sSQL As String
		sSQL = "SELECT " & Microsoft.VisualBasic.vbCrLf & "labtest_key, system_id, labtest_desc data " & Microsoft.VisualBasic.vbCrLf & "FROM lab_tests_xref " & Microsoft.VisualBasic.vbCrLf
        sCountSQL_XREF = "SELECT count(labtest_desc) rowsCount" & Microsoft.VisualBasic.Chr(13) & Microsoft.VisualBasic.Chr(10) & _
            "FROM lab_tests_xref " & Microsoft.VisualBasic.Chr(13) & Microsoft.VisualBasic.Chr(10)
		SelectSQL_XREF = sSQL
	End Function
	''' <summary>
	''' Both XML buffers are built from the same selected list, with the base queries ending in
	''' "WHERE " for CreateXML to complete. The count SQL returned into sDummy is discarded. The
	''' result is True when either buffer is non-empty.
	''' </summary>
	Private Function CreateLabsXML() As Boolean
		Dim sSQL As String, sSQL_XREF As String, sDummy As String
		
		CreateLabsXML = False
		
		sDummy = Microsoft.VisualBasic.vbNullString
		sSQL = SelectSQL(sDummy) & "WHERE "
		sSQL_XREF = SelectSQL_XREF(sDummy) & "WHERE "
        CreateDBCient(msDSN)
        Me.msXmlBuff = CreateXML(mcDBClient, Me.lvwSelItems, sSQL, "ng_labtest_key", mRetMode, "", "", True)
        CreateDBCient(msDSN)
        Me.msXmlBuff_XREF = CreateXML(mcDBClient, Me.lvwSelItems, sSQL_XREF, "labtest_key", mRetMode, "system_id", "", True)
		CreateLabsXML = ((Len(msXmlBuff) > 0) Or (Len(msXmlBuff_XREF) > 0))
	End Function
	'***
	'* Utility Procedures
	Private Sub SetLockFlag()
		' Disabling the whole form blocks further clicks and key presses until ReleaseLockFlag.
		mbLockFlag = True
		Me.Enabled = False
	End Sub
	Private Sub ReleaseLockFlag()
		Me.Enabled = True
		mbLockFlag = False
	End Sub
	''' <summary>
	''' Re-runs the last search for the current mode straight into lvwSelItems, with no count prompt
	''' because the count SQL passed is empty. The lab id restriction is joined with AND or WHERE
	''' exactly as in OnUserSearch.
	''' </summary>
	Private Function MoveAllToSelLst(ByRef bCheckExisting As Boolean) As Boolean
		Dim sSQL As String, sCount As String
		Dim sOrder As String
		
		sSQL = Microsoft.VisualBasic.vbNullString
        sOrder = GetSQLOrder()
		Select Case mETestDescription
			Case TestDescription.NGLabDescription
                sSQL = SelectSQL(sCount)
            Case TestDescription.LabLabDescription
                sSQL = SelectSQL_XREF(sCount)
            Case Else
                sSQL = SelectSQL(sCount)
        End Select
		
		If Len(Me.msLastUsrSrchFilter) > 0 Then
            concat3(sSQL, "WHERE ", msLastUsrSrchFilter)
            If (mETestDescription = TestDescription.LabLabDescription) AndAlso (Not String.IsNullOrEmpty(msLabIdSQL)) Then
                sSQL = sSQL & " AND system_id in (select external_system_id as system_id from (" & msLabIdSQL
                sSQL = sSQL & ") thistable)"
            End If
        ElseIf (mETestDescription = TestDescription.LabLabDescription) AndAlso (Not String.IsNullOrEmpty(msLabIdSQL)) Then
            sSQL = sSQL & " WHERE system_id in (select external_system_id as system_id from (" & msLabIdSQL
            sSQL = sSQL & ") thistable)"
        End If
        Call modUtilGlobal.concat(sSQL, sOrder)
        MoveAllToSelLst = FetchData(sSQL, Me.lvwSelItems, "", bCheckExisting)
        Call UpdateSelItemsCount()
	End Function
	''' <summary>
	''' Enter is routed by the active control's name: it runs a search from the search boxes,
	''' confirms from the selected list, and adds the focused result from lvwItems.
	''' </summary>
	Private Sub frmLabTests_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				Select Case Me.ActiveControl.Name
                    Case "txtDescr", "txtKey"
                        If (Me.cmdSearch.Enabled) Then Call cmdSearch_Click(cmdSearch, New System.EventArgs())
                    Case "lvwSelItems"
                        Call cmdOK_Click(cmdOK, New System.EventArgs())
                    Case "lvwItems"
                        If Me.lvwItems.FocusedItem IsNot Nothing Then _
                            Call cmdToSelected_Click(cmdToSelected, New System.EventArgs())
                End Select
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
	End Sub
    ''' <summary>
    ''' Delete in the selected list removes its focused item, the same as the remove button.
    ''' </summary>
    Private Sub frmLabTests_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.Delete And Me.ActiveControl.Name = "lvwSelItems" Then _
            Call cmdFromSelected_Click(cmdFromSelected, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Double-clicking a result adds it like the single-add button.
    ''' </summary>
    Private Sub lvwItems_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwItems.DoubleClick
        Call cmdToSelected_Click(cmdToSelected, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Tab order runs from the key label and box, through description, search, the result list and
    ''' move buttons, to OK and Cancel last.
    ''' </summary>
    Private Sub SetTabOrder()
        Me.cmdCancel.TabIndex = 13
        Me.cmdOK.TabIndex = 12
        Me.cmdAllFromSelected.TabIndex = 11
        Me.cmdFromSelected.TabIndex = 10
        Me.lvwSelItems.TabIndex = 9
        Me.cmdAllToSelected.TabIndex = 8
        Me.cmdToSelected.TabIndex = 7
        Me.lvwItems.TabIndex = 6
        Me.cmdClear.TabIndex = 5
        Me.cmdSearch.TabIndex = 4
        Me.txtDescr.TabIndex = 3
        Me.lblDescr.TabIndex = 2
        Me.txtKey.TabIndex = 1
        Me.lblKey.TabIndex = 0
    End Sub
    ''' <summary>
    ''' Cancel is written back unchanged, so closing always proceeds.
    ''' </summary>
    Private Sub frmLabTests_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        eventArgs.Cancel = Cancel
    End Sub
    ''' <summary>
    ''' Called after every change to lvwSelItems so the label matches the item count.
    ''' </summary>
    Private Sub UpdateSelItemsCount()
        Me.lblSelItmsNum.Text = "Selected " & CStr(Me.lvwSelItems.Items.Count) & " items"
    End Sub
    ''' <summary>
    ''' Switching mode empties the results and search fields, since their tags follow the other
    ''' layout; the selected list is kept.
    ''' </summary>
    Private Sub optLQuareVikDefinition_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLQuareVikDefinition.CheckedChanged
        Call Me.Clear()
    End Sub
    Private Sub Clear()

        Me.lvwItems.Items.Clear()
        Me.txtKey.Text = ""
        Me.txtDescr.Text = ""
        Me.txtKey.Focus()
    End Sub
    Private Sub optLLabDefinition_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLLabDefinition.CheckedChanged
        Call Me.Clear()
    End Sub
    Private Sub lvwItems_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvwItems.ItemSelectionChanged
        Call lvwItems_ItemClick(e.Item)
    End Sub
    ''' <summary>
    ''' Copies the clicked item's text and key back into the search boxes. The key name chosen here
    ''' must match the tag layout FetchData wrote for the current mode, or the key box ends up with
    ''' whatever ExtractXMLToken returns for a missing name.
    ''' </summary>
    Private Sub lvwItems_ItemClick(ByVal Item As System.Windows.Forms.ListViewItem)
        Dim sData As String, sSearchKey As String
        If Item Is Nothing Then Exit Sub

        sData = CStr(Item.Tag)
        Me.txtDescr.Text = Item.Text
        Select Case mETestDescription
            Case TestDescription.NGLabDescription
                sSearchKey = "ng_labtest_key"
            Case TestDescription.LabLabDescription
                sSearchKey = "labtest_key"
            Case Else
                sSearchKey = "ng_labtest_key"
        End Select
        Me.txtKey.Text = ExtractXMLToken(sData, sSearchKey, False)
    End Sub
    ''' <summary>
    ''' Alternative to Init's LabIDSQL argument; it takes effect on the next search or "all to
    ''' selected".
    ''' </summary>
    Public Property LabIDSQL() As String
        Get
            Return msLabIdSQL
        End Get
        Set(ByVal value As String)

            msLabIdSQL = value
        End Set
    End Property
End Class
