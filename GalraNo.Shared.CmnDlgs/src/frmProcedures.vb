' Implements a pick-list dialog that searches the cpt4_code_mstr table by description and code,
' shows the matches in lvwItems, and lets the user collect entries into lvwSelItems. OnUserSearch
' builds the filter and SQL, and FetchData runs it against mcDBClient, filling whichever ListView
' it is given. Each row's Tag holds item data built around cpt4_code_id, and FindLstItem matches
' on that Tag to avoid adding a row twice. On entry, msXmlBuff may carry SQL that Load uses to
' restore an earlier selection. On closing with mbCancel False, CreateProcXML turns the selected
' rows into XML in msXmlBuff, which callers read through RetXML.
Imports System.Windows.Forms
Imports GalraNo.[Shared].CmnDlgs.SrchDlgsAux
Imports GalraNo.Data

Friend Class frmProcedures
	Inherits frmCmnDlgs

    ''' <summary>
    ''' Set by SetLockFlag while rows are being moved, together with disabling the form. Load checks
    ''' it and skips reloading the saved selection while it is True.
    ''' </summary>
    Private mbLockFlag As Boolean
    ''' <summary>
    ''' Filter from the last search the user ran. MoveAllToSelLst reuses it, so "all to selected"
    ''' loads the same rows that are listed. It does not use the text boxes, which
    ''' lvwItems_ItemClick overwrites whenever the focused result changes.
    ''' </summary>
    Private msLastUsrSrchFilter As String
    Private mSelMode As NGSearchDialogs.SELECTION_MODE

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Holds CreateProcXML's output once the form has closed with mbCancel False. It is emptied
    ''' when OK is pressed with nothing selected. Otherwise it still holds whatever msXmlBuff
    ''' contained on entry.
    ''' </summary>
    Public ReadOnly Property RetXML() As String
        Get
            RetXML = msXmlBuff
        End Get
    End Property

    ''' <summary>
    ''' Empties the whole selected list and refreshes the count label. The search results are left
    ''' as they are.
    ''' </summary>
    Private Sub cmdAllFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllFromSelected.Click
        lvwSelItems.Items.Clear()
        UpdateSelItemsCount()
    End Sub

    ''' <summary>
    ''' Moves every search result by re-running the last search query straight into lvwSelItems,
    ''' rather than copying the rows from lvwItems.
    ''' </summary>
    Private Sub cmdAllToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllToSelected.Click

        Dim lSelItmsCnt As Integer
        Dim lAllItmsCnt As Integer
        Dim bCheckExisting As Boolean

        lAllItmsCnt = lvwItems.Items.Count
        If lAllItmsCnt = 0 Then Exit Sub
        lSelItmsCnt = lvwSelItems.Items.Count
        ' The check uses the full result count plus the current selection size, so the operation
        ' is refused as a whole rather than partly applied.
        If ExceedsSelectionLimit(lAllItmsCnt, lSelItmsCnt) Then
            Exit Sub
        End If
        SetLockFlag()
        Me.Cursor = Cursors.WaitCursor
        bCheckExisting = lSelItmsCnt > 0
        ' The form stays disabled and shows the wait cursor until the fetch returns.
        Call MoveAllToSelLst(bCheckExisting)
        ReleaseLockFlag()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears the results and both filter boxes, then puts focus back on the code box, which is
    ''' first in the tab order.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        lvwItems.Items.Clear()
        txtCode.Text = ""
        txtDescr.Text = ""
        txtCode.Focus()
    End Sub

    ''' <summary>
    ''' Removes the focused selected row and moves focus to the row above it. For example, removing
    ''' index 3 focuses index 2. Removing index 0 leaves no row focused.
    ''' </summary>
    Private Sub cmdFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFromSelected.Click

        Dim lCurSelItm As Short

        With lvwSelItems
            If Not .FocusedItem Is Nothing Then
                lCurSelItm = .FocusedItem.Index
                .Items.RemoveAt(lCurSelItm)
                lCurSelItm = lCurSelItm - 1
                If lCurSelItm >= 0 Then
                    .FocusedItem = .Items.Item(lCurSelItm)
                    .FocusedItem.EnsureVisible()
                End If
            End If
            If .Enabled Then .Focus()
        End With

        RemoveItems(lvwSelItems)
        UpdateSelItemsCount()

    End Sub

    ''' <summary>
    ''' With no selected rows, the returned XML is emptied and mbCancel is left as it was. Otherwise
    ''' mbCancel becomes False, so FormClosing builds the XML through ReturnData.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If lvwSelItems.Items.Count = 0 Then
            msXmlBuff = ""
        Else
            mbCancel = False
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Called only from FormClosing, and only when mbCancel is False. An empty selected list leaves
    ''' msXmlBuff unchanged.
    ''' </summary>
    Private Sub ReturnData()
        If lvwSelItems.Items.Count > 0 Then
            Call CreateProcXML()
        End If
    End Sub

    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
        Call OnUserSearch()
    End Sub

    ''' <summary>
    ''' Copies one result or several. With no selection, the first row is used. With one selection,
    ''' the focused row is used and focus then steps down one row. For example, with focus on row 4
    ''' of 10, row 5 becomes focused and selected, so repeated Enter or double-click walks down the
    ''' list. A row already present (same Tag) is not added again, but the cursor still advances.
    ''' With two or more rows selected, MoveSelectedItems moves them all.
    ''' </summary>
    Private Sub cmdToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToSelected.Click

        Dim newItem As ListViewItem
        Dim firstItem As ListViewItem
        Dim iCurIdx As Integer
        Dim iNewIdx As Integer

        ' Only one added row is counted here, even when several rows are selected.
        If ExceedsSelectionLimit(1S, lvwSelItems.Items.Count) Then
            Exit Sub
        End If
        SetLockFlag()

        If lvwItems.Items.Count = 0 Then
            ReleaseLockFlag()
            Exit Sub
        End If

        If lvwItems.SelectedItems.Count = 0 Then
            firstItem = lvwItems.Items.Item(0)
        Else
            firstItem = lvwItems.FocusedItem
        End If
        If firstItem Is Nothing Then
            ReleaseLockFlag()
            Exit Sub
        End If
        iCurIdx = firstItem.Index

        If lvwItems.SelectedItems.Count < 2 Then
            ' Duplicates are found by comparing Tags, the same way FetchData does.
            iNewIdx = FindLstItem(lvwSelItems, "", "", firstItem.Tag)
            If iNewIdx = -1 Then
                newItem = lvwSelItems.Items.Add(firstItem.Text, 0)
                newItem.Tag = firstItem.Tag
                ' The second column shows the code, read back out of the Tag.
                newItem.SubItems.Add(ExtractXMLToken(firstItem.Tag, "cpt4_code_id", False))
                lvwSelItems.FocusedItem = newItem
                newItem.EnsureVisible()
            End If
            If iCurIdx < lvwItems.Items.Count - 1 Then
                lvwItems.FocusedItem = lvwItems.Items.Item(iCurIdx + 1)
                lvwItems.Items.Item(iCurIdx).Selected = False
                lvwItems.Items.Item(iCurIdx + 1).Selected = True
                lvwItems.FocusedItem.EnsureVisible()
            End If
        Else
            MoveSelectedItems(lvwItems, lvwSelItems)
        End If

        UpdateSelItemsCount()
        ReleaseLockFlag()
        ' Refreshes the filter boxes from whichever result now has focus.
        lvwItems_ItemClick(lvwItems.FocusedItem)
        lvwItems.Focus()

    End Sub

    ''' <summary>
    ''' Restores a previous selection when msXmlBuff arrives holding SQL. Both lists then start with
    ''' no focused row, and the dialog is centred.
    ''' </summary>
    Private Sub frmProcedures_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim sSQL As String
        Dim sErrMsg As String
        Dim bRes As Boolean

        SetTabOrder()

        If mbLockFlag Then Exit Sub

        sSQL = ExtractSQLFromXML(msXmlBuff, False)
        If Len(sSQL) > 0 Then
            sErrMsg = "Unable to load previous search result!"
            sSQL = sSQL & GetSQLOrder()
            ' Loads with duplicate checking on, so the rows are added to whatever lvwSelItems
            ' already holds. A failure shows the message above at Information level and does not
            ' stop the load.
            bRes = FetchData(sSQL, lvwSelItems, , True, sErrMsg)
        End If

        UpdateSelItemsCount()
        lvwItems.FocusedItem = Nothing
        lvwSelItems.FocusedItem = Nothing
        lvwSelItems.HideSelection = True
        CenterForm(Me)
        ' When Cancel is hidden, OK takes its position.
        If mbHideCancelBtn Then
            cmdCancel.Visible = False
            cmdOK.Left = cmdCancel.Left
        End If

    End Sub

    ''' <summary>
    ''' Runs sSQL and appends one row per record to pLst, returning True on success. An error jumps
    ''' to FetchData_Err, shows a message and returns False. The cursor is restored on every path
    ''' through FetchData_Exit.
    ''' </summary>
    Private Function FetchData(ByRef sSQL As String, ByRef pLst As ListView, Optional ByRef sCountSQL As String = "", Optional ByRef bCheckExisting As Boolean = False, Optional ByRef sErrMsg As String = "") As Boolean

        Dim sMsg As String
        Dim errCod As MsgBoxStyle
        Dim lRowCount As Integer

        Dim sData As String
        Dim sItemData As String
        Dim newItm As ListViewItem
        Dim rowsCount As Integer

        Dim sOldCrs As Cursor

        sOldCrs = Cursor
        Cursor = Cursors.WaitCursor

        On Error GoTo FetchData_Err

        ' A count query is run first only when one is given, which OnUserSearch does and the other
        ' callers do not.
        If Len(sCountSQL) > 0 Then
            CreateDBCient(msDSN)

            Using rdr As SmartDataReader = New SmartDataReader(sCountSQL, mcDBClient)
                Do While rdr.Read()
                    ' Only the last row's count is kept.
                    rowsCount = CInt(DirectCast(rdr.Item("rowsCount"), GalraNo.Core.NGValue).GetString())
                Loop
            End Using

            ' Above 10000 rows the user is asked to confirm. Answering No returns True with
            ' nothing loaded.
            If rowsCount > 10000 Then
                Dim msg As String = "There are " & CStr(rowsCount) & " results for specified search criteria." & ControlChars.CrLf + "Loading may take a long time." & ControlChars.CrLf + "Would you like to continue?"
                Dim oTitle As Object = "Search criteria"
                If MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, oTitle) = MsgBoxResult.No Then
                    FetchData = True
                    GoTo FetchData_Exit
                End If
            End If
        End If

        CreateDBCient(msDSN)

        Using rdr As SmartDataReader = New SmartDataReader(sSQL, mcDBClient)
            Do While rdr.Read()
                lRowCount = lRowCount + 1
                ' Every 10000th row (10000, 20000, …) lets the UI process pending messages and
                ' then sets the wait cursor again.
                If lRowCount Mod 10000 = 0 Then
                    Application.DoEvents()
                    Me.Cursor = Cursors.WaitCursor
                End If

                sData = DirectCast(rdr.Item("data"), GalraNo.Core.NGValue).ToString()
                ' Rows with an empty data column are skipped and never added.
                If Len(sData) = 0 Then Continue Do

                sItemData = CreateItemData("cpt4_code_id", DirectCast(rdr.Item("cpt4_code_id"), GalraNo.Core.NGValue).ToString(), "", "", "", "")
                If bCheckExisting Then

                    ' Checking each row scans the target list, so it is only done when the caller
                    ' asks for it.
                    If FindLstItem(pLst, "", "", sItemData) <> -1 Then
                        Continue Do
                    End If
                End If
                newItm = pLst.Items.Add(sData, 0)
                newItm.Tag = sItemData
                newItm.SubItems.Add(DirectCast(rdr.Item("cpt4_code_id"), GalraNo.Core.NGValue).ToString())
            Loop
        End Using

        FetchData = True
        GoTo FetchData_Exit

FetchData_Err:
        ' A caller-supplied message gives an Information-level box. Without one, a Critical box
        ' shows only the error number and text.
        If Len(sErrMsg) > 0 Then
            sMsg = sErrMsg & vbCrLf & "Error #" & CStr(Err().Number) & " - " & Err().Description
            errCod = MsgBoxStyle.Information
        Else
            sMsg = "Error #" & CStr(Err().Number) & " - " & Err().Description
            errCod = MsgBoxStyle.Critical
        End If
        MsgBox(sMsg, errCod, "FetchData")

FetchData_Exit:
        Cursor = sOldCrs

    End Function

    ''' <summary>
    ''' Builds and runs a search from the text boxes. The WHERE clause goes on both the row query
    ''' and the count query, but ORDER BY goes only on the row query. The old results are cleared
    ''' before fetching.
    ''' </summary>
    Private Function OnUserSearch() As Boolean

        Dim sFilter As String
        Dim sCountSQL As String
        Dim sSQL As String
        Dim sOrder As String

        sOrder = GetSQLOrder()
        sFilter = GetDynamicFilter()
        msLastUsrSrchFilter = sFilter
        sSQL = SelectSQL(sCountSQL)
        If Len(sFilter) > 0 Then
            concat3(sSQL, "WHERE ", sFilter)
            concat3(sCountSQL, "WHERE ", sFilter)
        End If
        concat(sSQL, sOrder)

        lvwItems.Items.Clear()

        OnUserSearch = FetchData(sSQL, lvwItems, sCountSQL)

        If lvwItems.Items.Count > 0 Then
            ' Selecting the first result raises ItemSelectionChanged, which copies that row's
            ' values into the filter boxes.
            lvwItems.FocusedItem = lvwItems.Items.Item(0)
            lvwItems.Items.Item(0).Selected = True
        End If

        If lvwItems.Enabled Then
            lvwItems.Focus()
            lvwItems_ItemClick(lvwItems.FocusedItem)
        End If

    End Function

    ''' <summary>
    ''' Sorts by the lower-cased description, which the select aliases as data.
    ''' </summary>
    Private Function GetSQLOrder() As String

        Dim sOrder As String

        sOrder = " ORDER BY data "

        GetSQLOrder = sOrder

    End Function

    ''' <summary>
    ''' Turns each non-empty text box into a LIKE condition on the lower-cased column, joined with
    ''' AND. When the typed value already contains %, it is used as the pattern as typed. Otherwise
    ''' a trailing % makes it a prefix match, so "abc" becomes LIKE 'abc%'.
    ''' </summary>
    Private Function GetDynamicFilter() As String

        Dim sFilter As String
        Dim sComponentFilter As String

        Dim cTable1 As String
        Dim sBuff As String

        sFilter = String.Empty
        cTable1 = "cpt4_code_mstr"

        ' The text box value is passed through LChangeFilterSpecialChars before it is placed
        ' inside the quoted literal.
        sBuff = LChangeFilterSpecialChars((txtDescr.Text))
        If Len(sBuff) > 0 Then
            If strfind(sBuff, "%", 1) <> -1 Then
                sComponentFilter = "{fn LCase(" & cTable1 & ".description)}  LIKE '" & sBuff & "'" & vbCrLf
            Else
                sComponentFilter = "{fn LCase(" & cTable1 & ".description)}  LIKE '" & sBuff & "%'" & vbCrLf
            End If
            If Len(sFilter) = 0 Then
                sFilter = sComponentFilter
            Else
                concat3(sFilter, "AND ", sComponentFilter)
            End If
        End If

        sBuff = LChangeFilterSpecialChars((txtCode.Text))
        If Len(sBuff) > 0 Then
            If strfind(sBuff, "%", 1) <> -1 Then
                sComponentFilter = "{fn LCase(" & cTable1 & ".cpt4_code_id)}  LIKE '" & sBuff & "'" & vbCrLf
            Else
                sComponentFilter = "{fn LCase(" & cTable1 & ".cpt4_code_id)}  LIKE '" & sBuff & "%'" & vbCrLf
            End If
            If Len(sFilter) = 0 Then
                sFilter = sComponentFilter
            Else
                concat3(sFilter, "AND ", sComponentFilter)
            End If
        End If

        sComponentFilter = ""

        If Len(sFilter) = 0 Then
            sFilter = sComponentFilter
        ElseIf Not String.IsNullOrEmpty(sComponentFilter) Then
            concat3(sFilter, "AND ", sComponentFilter)
        End If

        GetDynamicFilter = sFilter

    End Function

    ''' <summary>
    ''' Returns the row query and passes the count query back through sCountSQL. Both end with a
    ''' line break, so callers can append WHERE or ORDER BY directly.
    ''' </summary>
    Private Function SelectSQL(ByRef sCountSQL As String) As String

        Dim sSQL As String

        sSQL = "SELECT DISTINCT " & vbCrLf & "cpt4_code_id, {fn LCase (description)} data " & vbCrLf & "FROM cpt4_code_mstr " & vbCrLf

        sCountSQL = "SELECT count(distinct description) rowsCount" & vbCrLf & "FROM cpt4_code_mstr " & vbCrLf
        SelectSQL = sSQL

    End Function

    ''' <summary>
    ''' Builds the return XML from the selected rows. The base query ends in "WHERE " and is passed
    ''' to CreateXML with cpt4_code_id as the key column. Returns True when any XML was produced.
    ''' </summary>
    Private Function CreateProcXML() As Boolean

        Dim sSQL As String
        Dim sWhere As String
        Dim sCntSQL As String
        Dim oldCrs As Cursor

        oldCrs = Cursor
        Cursor = Cursors.WaitCursor
        sCntSQL = String.Empty
        CreateProcXML = False
        sSQL = SelectSQL(sCntSQL) & "WHERE "
        sWhere = "cpt4_code_id"

        CreateDBCient(msDSN)
        msXmlBuff = CreateXML(mcDBClient, lvwSelItems, sSQL, "cpt4_code_id", mRetMode, "", "", True)

        CreateProcXML = Len(msXmlBuff) > 0

    End Function

    ''' <summary>
    ''' Disables the whole form so that clicks and key presses cannot start another move while one
    ''' is running.
    ''' </summary>
    Private Sub SetLockFlag()
        mbLockFlag = True
        Me.Enabled = False
    End Sub

    Private Sub ReleaseLockFlag()
        Me.Enabled = True
        mbLockFlag = False
    End Sub

    ''' <summary>
    ''' The count query is discarded here, so there is no count check or large-result prompt.
    ''' Duplicate checking is always passed as True to FetchData.
    ''' </summary>
    Private Function MoveAllToSelLst(ByRef bCheckExisting As Boolean) As Boolean

        Dim sSQL As String
        Dim sOrder As String

        sOrder = GetSQLOrder()
        sSQL = SelectSQL("")
        If Len(msLastUsrSrchFilter) > 0 Then
            concat3(sSQL, "WHERE ", msLastUsrSrchFilter)
        End If
        concat(sSQL, sOrder)

        MoveAllToSelLst = FetchData(sSQL, lvwSelItems, , True)
        UpdateSelItemsCount()

    End Function

    ''' <summary>
    ''' Enter is routed by the active control. In either text box it searches, in the selected list
    ''' it acts as OK, and in the results list it adds the focused row.
    ''' </summary>
    Private Sub frmProcedures_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case System.Windows.Forms.Keys.Enter
                With Me.ActiveControl
                    Select Case .Name
                        Case "txtDescr", "txtCode"
                            If cmdSearch.Enabled Then cmdSearch_Click(cmdSearch, New System.EventArgs())
                        Case "lvwSelItems"
                            cmdOK_Click(cmdOK, New System.EventArgs())
                        Case "lvwItems"
                            If Not lvwItems.FocusedItem Is Nothing Then
                                cmdToSelected_Click(cmdToSelected, New System.EventArgs())
                            End If
                    End Select
                End With

        End Select

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Delete removes the focused row, but only when the selected list has focus.
    ''' </summary>
    Private Sub frmProcedures_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If (KeyCode = System.Windows.Forms.Keys.Delete) And Me.ActiveControl.Name = "lvwSelItems" Then
            cmdFromSelected_Click(cmdFromSelected, New System.EventArgs())
        End If
    End Sub

    Private Sub lvwItems_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwItems.DoubleClick
        cmdToSelected_Click(cmdToSelected, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' The tab order runs from the code box, to the description box, then through the buttons to
    ''' Cancel.
    ''' </summary>
    Private Sub SetTabOrder()
        cmdCancel.TabIndex = 9
        cmdOK.TabIndex = 8
        cmdAllFromSelected.TabIndex = 7
        cmdFromSelected.TabIndex = 6
        cmdToSelected.TabIndex = 5
        cmdAllToSelected.TabIndex = 4
        cmdClear.TabIndex = 3
        cmdSearch.TabIndex = 2
        txtDescr.TabIndex = 1
        txtCode.TabIndex = 0
    End Sub

    ''' <summary>
    ''' Mirrors a result into the filter boxes: its text goes to the description box and the
    ''' cpt4_code_id taken from its Tag goes to the code box. A Nothing item is ignored.
    ''' </summary>
    Private Sub lvwItems_ItemClick(ByVal Item As System.Windows.Forms.ListViewItem)

        Dim sProcData As String
        If Item Is Nothing Then Exit Sub
        sProcData = Item.Tag
        txtDescr.Text = Item.Text
        txtCode.Text = ExtractXMLToken(sProcData, "cpt4_code_id", False)

    End Sub

    ''' <summary>
    ''' Runs however the form closes (OK, Cancel or the window's close button). Data is returned
    ''' only when mbCancel is False.
    ''' </summary>
    Private Sub frmProcedures_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean = e.Cancel
        If Not mbCancel Then ReturnData()
    End Sub

    Private Sub UpdateSelItemsCount()
        lblSelItmsNum.Text = "Selected " & CStr(lvwSelItems.Items.Count) & " items"
    End Sub

    ''' <summary>
    ''' Each header click flips the list between ascending and descending order. Afterwards the
    ''' focused row is scrolled back into view.
    ''' </summary>
    Private Sub lvwSelItems_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwSelItems.ColumnClick
        Dim column As ColumnHeader = lvwSelItems.Columns(e.Column)
        With lvwSelItems
            .Sorting = If(.Sorting = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            .Sort()
            If Not (.FocusedItem Is Nothing) Then
                .Items.Item(.FocusedItem.Index).EnsureVisible()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Because this fires for both keyboard and code-driven selection changes, the filter boxes
    ''' always follow the current result.
    ''' </summary>
    Private Sub lvwItems_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvwItems.ItemSelectionChanged
        lvwItems_ItemClick(e.Item)
    End Sub
End Class
