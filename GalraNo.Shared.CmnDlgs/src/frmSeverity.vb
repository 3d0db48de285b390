' Lets the user search the diagnosis_severity_mstr table by description and note, list the matches
' in lvwItems, and collect chosen rows in lvwSelItems, whose contents become an XML result read
' through RetXML. A search runs OnUserSearch, which builds the SELECT, WHERE and ORDER BY text
' from SelectSQL, GetDynamicFilter and GetSQLOrder and hands it to FetchData, which turns each row
' into a list item. On load, any SQL carried in msXmlBuff is rerun to restore an earlier
' selection. On closing, when mbCancel is False, ReturnData rebuilds msXmlBuff from the selected
' rows. SetLockFlag and ReleaseLockFlag disable the form while items are being moved.
Partial Friend Class frmSeverity
	Inherits frmCmnDlgs
	
	''' <summary>
	''' True between SetLockFlag and ReleaseLockFlag; the Load handler skips restoring the previous
	''' result while it is set.
	''' </summary>
	Private mbLockFlag As Boolean
	''' <summary>
	''' Filter from the latest search, kept so "all to selected" reruns the same query even if the
	''' text boxes have changed since.
	''' </summary>
	Private msLastUsrSrchFilter As String
	Private mSelMode As NGSearchDialogs.SELECTION_MODE
	
	
	ReadOnly Property RetXML() As String
		Get
			' Empty after OK with nothing selected; otherwise holds whatever CreateDiagSeverityXML
			' or the caller put there.
			RetXML = msXmlBuff
		End Get
	End Property
	
Private Sub cmdAllFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllFromSelected.Click
		
		lvwSelItems.Items.Clear()
		
		UpdateSelItemsCount()
		
	End Sub
	
Private Sub cmdAllToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllToSelected.Click
		
		Dim nAllItems As Integer
		Dim nSelItems As Integer
		Dim bCheckExisting As Boolean
		
		nAllItems = lvwItems.Items.Count
		If nAllItems = 0 Then Exit Sub
		
		nSelItems = lvwSelItems.Items.Count
		
		' Leaves the selection untouched when ExceedsSelectionLimit returns True for the listed
		' and already selected counts.
		If SrchDlgsAux.ExceedsSelectionLimit(nAllItems, nSelItems) Then
			Exit Sub
		End If
		
		SetLockFlag()
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		bCheckExisting = nSelItems > 0
		' Rows are fetched again from the database with the last search filter, not copied from
		' lvwItems.
		MoveAllToSelLst(bCheckExisting)
		
		ReleaseLockFlag()
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
		
		lvwItems.Items.Clear()
		txtDescr.Text = ""
		txtNote.Text = ""
		
		txtDescr.Focus()
		
	End Sub
	
Private Sub cmdFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFromSelected.Click
		
		Dim nIndex As Short
		
		With lvwSelItems
			If .FocusedItem Is Nothing = False Then
				nIndex = .FocusedItem.Index
				.Items.RemoveAt(nIndex)
				' Focus moves to the item above the removed one; removing the first item leaves
				' nothing focused.
				nIndex = nIndex - 1
				If nIndex >= 0 Then
					.FocusedItem = .Items.Item(nIndex)
					.FocusedItem.EnsureVisible()
				End If
			End If
			If .Enabled Then .Focus()
		End With
		
		RemoveItems(lvwSelItems)
		
		UpdateSelItemsCount()
		
	End Sub
	
Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		' OK with an empty selection clears the result; otherwise clearing mbCancel lets
		' FormClosing build the XML.
		If lvwSelItems.Items.Count = 0 Then
			msXmlBuff = ""
		Else
			mbCancel = False
		End If
		
		Me.Close()
		
	End Sub
	
	Private Sub ReturnData()
		
		' With no selected rows the buffer is left as it is.
		If lvwSelItems.Items.Count <= 0 Then Exit Sub
		
		CreateDiagSeverityXML()
		
	End Sub
	
Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
		OnUserSearch()
	End Sub
	
Private Sub cmdToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToSelected.Click
		
		Dim Item As System.Windows.Forms.ListViewItem
		Dim SelItem As System.Windows.Forms.ListViewItem
		Dim nIndex As Integer
		
		' Checks whether one more item may be added.
		If SrchDlgsAux.ExceedsSelectionLimit(1, lvwSelItems.Items.Count) Then
			Exit Sub
		End If
		
		' Every exit path after this point releases the lock, or the form would stay disabled.
		SetLockFlag()
		
		If lvwItems.Items.Count = 0 Then
			ReleaseLockFlag()
			Exit Sub
		End If
		
		' With nothing selected the first row is used; otherwise the focused row, which may differ
		' from the selected one.
		If lvwItems.SelectedItems.Count = 0 Then
			Item = lvwItems.Items.Item(0)
		Else
			Item = lvwItems.FocusedItem
		End If
		
		If Item Is Nothing Then
			ReleaseLockFlag()
			Exit Sub
		End If
		nIndex = Item.Index
		' Zero or one selected row: the row is added only if its text is not already in the
		' selected list, and its Tag is copied so the id and note travel with it.
		If lvwItems.SelectedItems.Count < 2 Then
			If SrchDlgsAux.FindLstItem(lvwSelItems, Item.Text, "", "") = -1 Then
				SelItem = lvwSelItems.Items.Add(Item.Text, 0)
				SelItem.Tag = Item.Tag
			End If
			' Selection then steps to the next row, so repeated Enter or double click walks down
			' the list; on the last row it stays put.
			If nIndex < lvwItems.Items.Count - 1 Then
				lvwItems.FocusedItem = lvwItems.Items.Item(nIndex + 1)
				lvwItems.Items.Item(nIndex).Selected = False
				lvwItems.Items.Item(nIndex + 1).Selected = True
				lvwItems.FocusedItem.EnsureVisible()
			End If
		Else
			' Several selected rows are handed to MoveSelectedItems.
			MoveSelectedItems(lvwItems, lvwSelItems)
		End If
		
		UpdateSelItemsCount()
		
		ReleaseLockFlag()
		
		lvwItems.Focus()
		
	End Sub
	
	Private Sub frmSeverity_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim sSQL As String
		Dim sErrMsg As String
		
		SetTabOrder()
		If mbLockFlag = True Then Exit Sub
		' A previous result can carry its SQL; rerunning it into lvwSelItems with the duplicate
		' check restores the earlier selection, and a failure is shown with the given message in
		' information style.
		sSQL = SrchDlgsAux.ExtractSQLFromXML(msXmlBuff, False)
		If Len(sSQL) > 0 Then
			sErrMsg = "Unable to load previous search result!"
			FetchData(sSQL, lvwSelItems, "", True, sErrMsg)
		End If
		
		UpdateSelItemsCount()

        lvwItems.FocusedItem = Nothing
        lvwSelItems.FocusedItem = Nothing

        lvwSelItems.HideSelection = True

        CenterForm(Me)
        ' Without a Cancel button, OK takes its place.
        If mbHideCancelBtn Then
            cmdCancel.Visible = False
            cmdOK.Left = cmdCancel.Left
        End If
		
		
	End Sub
	
	''' <summary>
	''' Runs an optional count query first, then fills pLst with one item per row: text from the
	''' "data" column and a Tag built from severity_id and the trimmed Note. It returns True on
	''' success or when the user declines a large load, and False when an error reaches the handler.
	''' The cursor is restored on every path through ExitFunction.
	''' </summary>
	Private Function FetchData(ByRef sSQL As String, ByRef pLst As System.Windows.Forms.ListView, Optional ByRef sCountSQL As String = "", Optional ByRef bCheckExisting As Boolean = False, Optional ByRef sErrMsg As String = "") As Boolean
		
		Dim sABR As String
		Dim sData As String
		Dim sItemData As String
		Dim sKey As String
		Dim sNote As String
		Dim sErrDesc As String
		Dim sTitle As String
		Dim sQst As String
		
		Dim nIndex As Integer
		Dim nRows As Integer
		
		Dim nErrStyle As Microsoft.VisualBasic.MsgBoxStyle
		
		Dim eCrsr As System.Windows.Forms.Cursor
		
		Dim cPrvdr As System.Windows.Forms.ListViewItem
		
		eCrsr = Me.Cursor
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		On Error GoTo ErrHandler
		
		If Len(sCountSQL) > 0 Then
			CreateDBCient(msDSN)
			
			Using cRecSet As GalraNo.Data.SmartDataReader = New GalraNo.Data.SmartDataReader(sCountSQL, mcDBClient)
				Do While cRecSet.Read
					' The count query yields one row; the loop keeps its rowsCount.
					nRows = CInt(cRecSet("rowsCount").GetString())
				Loop
			End Using
			
			
			' For example, 12000 rows prompts the user and answering No returns True with nothing
			' loaded; exactly 10000 loads without asking.
			If nRows > 10000 Then
				
				sQst = "There are " & nRows & " results for specified search criteria." & vbCrLf & "Loading may take a long time." & vbCrLf & "Would you like to continue?"
				sTitle = "Search criteria" ' Specify the title to show in the message box
				If MsgBox(sQst, MsgBoxStyle.Question + MsgBoxStyle.YesNo, sTitle) = MsgBoxResult.No Then
                    FetchData = True
                    GoTo ExitFunction
                End If
            End If
		End If
		
		CreateDBCient(msDSN)
				
				Using cRecSet As GalraNo.Data.SmartDataReader = New GalraNo.Data.SmartDataReader(sSQL, mcDBClient)
					Do While cRecSet.Read
						nIndex = nIndex + 1
						' Every 10000th row lets the UI process messages, then the wait cursor is
						' set again.
						If nIndex Mod 10000 = 0 Then
							System.Windows.Forms.Application.DoEvents()
							Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
						End If
						
						sData = cRecSet("data").ToString
						
						' Rows with an empty description are skipped, as are, with bCheckExisting,
						' texts already in the list.
						If Len(sData) = 0 Then GoTo ContinueLoop
						
						If bCheckExisting Then
							If SrchDlgsAux.FindLstItem(pLst, sData, "", "") <> -1 Then GoTo ContinueLoop
						End If
						
						sKey = "severity_id"
						sABR = cRecSet("severity_id").ToString
						
						sNote = "Note"
						
						' lvwItems_ItemClick later reads the note back out of this Tag.
						sItemData = SrchDlgsAux.CreateItemData(sKey, sABR, sNote, Trim(cRecSet("Note").ToString), "", "")
						
						cPrvdr = pLst.Items.Add(sData, 0)
                        cPrvdr.Tag = sItemData
ContinueLoop:
					Loop
				End Using        
                FetchData = True
        GoTo ExitFunction
		
' The handler falls through to ExitFunction so the cursor is still restored.
ErrHandler: 
		If Len(sErrMsg) > 0 Then
			sErrDesc = sErrMsg & vbCrLf & "Error #" & Err.Number & " - " & Err.Description
			nErrStyle = MsgBoxStyle.Information
		Else
			sErrDesc = "Error #" & Err.Number & " - " & Err.Description
			nErrStyle = MsgBoxStyle.Critical
		End If
		MsgBox(sErrDesc, nErrStyle, "FetchData")
		
ExitFunction:
		Me.Cursor = eCrsr
		
	End Function
	
	Private Function OnUserSearch() As Boolean
		
		Dim sOrderSQL As String
		Dim sFltrSQL As String
		Dim sSQL As String
		Dim sCountSQL As String
		
		sCountSQL = String.Empty
		
		sOrderSQL = GetSQLOrder
		sFltrSQL = GetDynamicFilter
		' Saved for MoveAllToSelLst.
		msLastUsrSrchFilter = sFltrSQL
		
		sSQL = SelectSQL(sCountSQL)
		
		' GetDynamicFilter always adds the delete_ind clause, so a WHERE is appended here on every
		' search, to both the row query and the count query; only the row query gets ORDER BY.
		If Len(sFltrSQL) > 0 Then
			concat3(sSQL, "WHERE ", sFltrSQL)
			concat3(sCountSQL, "WHERE ", sFltrSQL)
		End If
		
		concat(sSQL, sOrderSQL)
		
		lvwItems.Items.Clear()
		
		' The list was just cleared, but the duplicate check still drops repeated descriptions
		' within one result.
		OnUserSearch = FetchData(sSQL, lvwItems, sCountSQL, True)
		
		If lvwItems.Items.Count > 0 Then
			lvwItems.FocusedItem = lvwItems.Items.Item(0)
			lvwItems.Items.Item(0).Selected = True
		End If
		
		' Showing the first row through lvwItems_ItemClick copies its description and note back
		' into the search boxes.
		If lvwItems.Enabled Then
			lvwItems.Focus()
			Call lvwItems_ItemClick(lvwItems.FocusedItem)
		End If
		
	End Function
	
	Private Function GetSQLOrder() As String
		GetSQLOrder = " ORDER BY description "
	End Function
	
	''' <summary>
	''' Each non-empty box adds a LIKE on the lowercased column. Text with a % is used as the
	''' pattern as typed; otherwise a trailing % makes it a prefix match, e.g. "mod" gives LIKE
	''' 'mod%' and "%mod" gives LIKE '%mod'. Clauses are joined with AND, and the clause excluding
	''' rows marked deleted is always added last.
	''' </summary>
	Private Function GetDynamicFilter() As String
		
		Dim sDynFilter As String
		Dim sFilter As String
		Dim sTable As String
		
		Dim sData As String
		
		sDynFilter = String.Empty
		sTable = "diagnosis_severity_mstr"
		
		sData = LChangeFilterSpecialChars(txtDescr.Text)
		sData = sData.Trim
		If Len(sData) > 0 Then

            If (strfind(sData, "%", 1) <> -1) Then
                sFilter = "{fn LCase(" & sTable & ".description)}  LIKE '" & sData & "'" & vbCrLf
            Else
                sFilter = "{fn LCase(" & sTable & ".description)}  LIKE '" & sData & "%'" & vbCrLf
            End If
			If Len(sDynFilter) = 0 Then
				sDynFilter = sFilter
			Else
				concat3(sDynFilter, "AND ", sFilter)
			End If
			
		End If
		
		
		sData = LChangeFilterSpecialChars(txtNote.Text)
		sData = sData.Trim
		If Len(sData) > 0 Then

            If (strfind(sData, "%", 1) <> -1) Then
                sFilter = "{fn LCase(" & sTable & ".note)}  LIKE '" & sData & "'" & vbCrLf
            Else
                sFilter = "{fn LCase(" & sTable & ".note)}  LIKE '" & sData & "%'" & vbCrLf
            End If
			If Len(sDynFilter) = 0 Then
				sDynFilter = sFilter
			Else
				concat3(sDynFilter, "AND ", sFilter)
			End If
		End If
		
		sFilter = " (delete_ind = 'N' OR delete_ind IS NULL) "
		If Len(sDynFilter) = 0 Then
			sDynFilter = sFilter
		Else
			concat3(sDynFilter, "AND ", sFilter)
		End If
		
		GetDynamicFilter = sDynFilter
	End Function
	
	''' <summary>
	''' Returns the row query with description aliased as data, the column FetchData reads, and sets
	''' sCountSQL through ByRef to the matching count query aliased rowsCount. Neither has a WHERE;
	''' callers append one.
	''' </summary>
	Private Function SelectSQL(ByRef sCountSQL As String) As String
		
		SelectSQL = "SELECT " & vbCrLf & "severity_id, description data, note " & vbCrLf & "FROM diagnosis_severity_mstr " & vbCrLf
		
		sCountSQL = "SELECT count(description) rowsCount" & vbCrLf & "FROM diagnosis_severity_mstr " & vbCrLf
		
	End Function
	
	Private Function CreateDiagSeverityXML() As Boolean
		
		Dim eCrsr As System.Windows.Forms.Cursor
		Dim sSQL As String
		Dim sKey As String
		
		eCrsr = Me.Cursor
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		sSQL = String.Empty
		CreateDiagSeverityXML = False
		' The query ends in a bare WHERE and is passed with the selected list and the severity_id
		' key to SrchDlgsAux.CreateXML.
		sSQL = SelectSQL(sSQL) & "WHERE "
		sKey = "severity_id"
		CreateDBCient(msDSN)
		msXmlBuff = SrchDlgsAux.CreateXML(mcDBClient, lvwSelItems, sSQL, "severity_id", mRetMode, "", "", False)
		
		' Success means CreateXML returned a non-empty string.
		CreateDiagSeverityXML = Len(msXmlBuff) > 0
		
	End Function
	
	''' <summary>
	''' Disabling the whole form blocks input during long loads; each call must be paired with
	''' ReleaseLockFlag.
	''' </summary>
	Private Sub SetLockFlag()
		mbLockFlag = True
		Me.Enabled = False
	End Sub
	
	Private Sub ReleaseLockFlag()
		Me.Enabled = True
		mbLockFlag = False
	End Sub
	
	Private Function MoveAllToSelLst(ByRef bCheckExisting As Boolean) As Boolean
		
		Dim sOrderSQL As String
		Dim sCountSQL As String
		Dim sSQL As String
		
		sCountSQL = String.Empty
		
		sOrderSQL = GetSQLOrder
		sSQL = SelectSQL(sCountSQL)
		' Before any search the filter is empty, so the query has no WHERE clause.
		If Len(msLastUsrSrchFilter) > 0 Then
			concat3(sSQL, "WHERE ", msLastUsrSrchFilter)
		End If
		concat(sSQL, sOrderSQL)
		
		' No count query is passed, so no large-result prompt appears; existing texts are always
		' checked.
		MoveAllToSelLst = FetchData(sSQL, lvwSelItems, , True)
		
		UpdateSelItemsCount()
		
	End Function
	
Private Sub frmSeverity_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
		
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim sActiveControl As String
		
		' Enter runs the search from either text box, acts as OK in the selected list, and moves
		' the focused row in the results list.
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				
				sActiveControl = Me.ActiveControl.Name
				
				If sActiveControl = "txtDescr" OrElse sActiveControl = "txtNote" Then
					If cmdSearch.Enabled Then cmdSearch_Click(cmdSearch, New System.EventArgs())
				ElseIf sActiveControl = "lvwSelItems" Then 
					
					cmdOK_Click(cmdOK, New System.EventArgs())
				ElseIf sActiveControl = "lvwItems" Then 
					If lvwItems.FocusedItem Is Nothing = False Then cmdToSelected_Click(cmdToSelected, New System.EventArgs())
				End If
		End Select
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
		
	End Sub
	
Private Sub frmSeverity_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim sActiveControl As String
		
		sActiveControl = Me.ActiveControl.Name
		
		' Delete in the selected list removes its focused item.
		If KeyCode = System.Windows.Forms.Keys.Delete And sActiveControl = "lvwSelItems" Then
			cmdFromSelected_Click(cmdFromSelected, New System.EventArgs())
			
		End If
		
	End Sub
	
Private Sub lvwItems_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwItems.DoubleClick

		cmdToSelected_Click(cmdToSelected, New System.EventArgs())
		
	End Sub
	
	Private Sub SetTabOrder()
		
		' Tab order runs from the description box down to Cancel, with each label placed just
		' before its box.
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
	
	Private Sub lvwItems_ItemClick(ByVal Item As System.Windows.Forms.ListViewItem)
		
		Dim sData As String
		
		If Item Is Nothing Then Exit Sub
		
		' The Tag is the item data built by FetchData; the note is taken from it as an XML token.
		sData = Item.Tag
		
		txtDescr.Text = Item.Text
		txtNote.Text = ExtractXMLToken(sData, "note", False)
		
	End Sub
	
	
Private Sub frmSeverity_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim cancel As Boolean = eventArgs.Cancel
        ' Any way of closing builds the result when mbCancel is False, not only the OK button.
        If Not mbCancel Then
            Call ReturnData()
        End If
		
	End Sub
	
	Private Sub UpdateSelItemsCount()
		
		lblSelItmsNum.Text = "Selected " & lvwSelItems.Items.Count & " items"
		
	End Sub
	
Private Sub lvwItems_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvwItems.ItemSelectionChanged
		
		' Fires for both selecting and deselecting, so the search boxes follow whichever item
		' changed last.
		lvwItems_ItemClick(e.Item)
		
	End Sub
End Class
