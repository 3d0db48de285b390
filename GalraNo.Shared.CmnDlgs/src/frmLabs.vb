' Runs a search dialog over the external_system table, where the user narrows rows by name, picks
' rows into a second list and gets them back as XML through RetXML. A search goes from
' OnUserSearch, which joins SelectSQL, GetDynamicFilter and GetSQLOrder, to FetchData, which fills
' lvwItems. The move buttons and keys then copy rows into lvwSelItems. When the form closes with
' mbCancel cleared, FormClosing calls ReturnData, and CreateLabsXML writes msXmlBuff. On load, any
' SQL held in msXmlBuff reloads the earlier selection, and SearchType must be set before Load to
' take full effect.
Option Strict Off
Option Explicit On
Imports GalraNo.Shared.CmnDlgs.CmnDlgs
Imports GalraNo.Shared.CmnDlgs.SrchDlgsAux
Imports GalraNo.Data
Imports GalraNo.Core

#Region "PatBio_Namespace"
#End Region
	Friend Class frmLabs
		Inherits frmCmnDlgs
		
		
		'Standard GalraNo Search Dialog utility functions and properties
		#Region "Search Dialogs - Search Dialogs Helpers Code"
			
			'Structures & Enumerators
			#Region "Search Dialogs - Structures & Enumerators"
				
				''' <summary>
				''' Picks the external_type filter in GetDynamicFilter: Immunization gives
				''' 'registry', while Laboratory and Radiology both give 'lab'; Immunization also
				''' retitles the form on load.
				''' </summary>
				Enum OrderTypeDialog
					Laboratory
					Radiology
					Immunization
				End Enum
				
			#End Region
			
			'-Member Variables----------------------------------------------------------------------------
			
			Dim mbLockFlag As Boolean
			
			''' <summary>
			''' Holds the WHERE criteria of the last OnUserSearch so that MoveAllToSelLst repeats
			''' the same search; it stays empty until the first search.
			''' </summary>
			Private msLastUsrSrchFilter As String '2007.10.14
			
			Private mSelMode As NGSearchDialogs.SELECTION_MODE
			''' <summary>
			''' Read at Load for captions and at every search for the filter, so setting it after
			''' Load changes only the filter.
			''' </summary>
			Private meSearchType As frmLabs.OrderTypeDialog = OrderTypeDialog.Laboratory
			
			'-Member Props----------------------------------------------------------
			
			'Updates the dialog  search capabilities
			Public WriteOnly Property SearchType() As frmLabs.OrderTypeDialog
				Set(ByVal Value As frmLabs.OrderTypeDialog)
					meSearchType = Value
				End Set
			End Property
			
			
			''' <summary>
			''' Empty after OK with no selected items; otherwise filled by CreateLabsXML while the
			''' form closes.
			''' </summary>
			Public ReadOnly Property RetXML() As String
				Get
					RetXML = msXmlBuff
				End Get
			End Property
			
			
			'-Member Methods--------------------------------------------------------
			
			Private Sub cmdAllFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllFromSelected.Click
				' Only the selected list is cleared, because moving rows copies them and leaves
				' lvwItems as it was.
				lvwSelItems.Items.Clear()
				
				Call UpdateSelItemsCount() '2007.11.12
			End Sub
			
			
			Private Sub cmdAllToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllToSelected.Click
				Dim lAllsCnt As Integer
				Dim lAllsSelCnt As Integer
				Dim bCheckExisting As Boolean
				
				'---------------------------------------------------------------------------
				
				lAllsCnt = lvwItems.Items.Count 
				
				If lAllsCnt = 0 Then Exit Sub
				
				lAllsSelCnt = lvwSelItems.Items.Count 
				' Nothing moves when adding every result row to the current selection would pass
				' the limit.
				If ExceedsSelectionLimit(lAllsCnt, lAllsSelCnt) Then Exit Sub
				SetLockFlag()
				Cursor = System.Windows.Forms.Cursors.WaitCursor
				
				' FindLstItem runs for each fetched row only when the selected list already holds
				' entries, since an empty list can't hold duplicates.
				bCheckExisting = (lAllsSelCnt > 0)
				
				' Runs the last search SQL again rather than copying rows from lvwItems.
				Call MoveAllToSelLst(bCheckExisting)
				
				Call ReleaseLockFlag()
				Cursor = System.Windows.Forms.Cursors.Default
			End Sub
			
			
			Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
				Call Me.Close()
			End Sub
			
			
			Private Sub cmdFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFromSelected.Click
				Dim i As Short
				With lvwSelItems
					' Focus steps back to the previous row; removing the first row makes i equal
					' -1, so no row gets focus.
					If Not (.FocusedItem Is Nothing) Then
						i = .FocusedItem.Index
						.Items.RemoveAt(i)
						i = i - 1
						If i >= 0 Then
							.FocusedItem = .Items.Item(i)
							.FocusedItem.EnsureVisible
						End If
					End If
					If .Enabled Then .Focus
				End With
				RemoveItems(lvwSelItems)
				
				Call UpdateSelItemsCount() '2007.11.12
			End Sub
			
			
			Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
				' With an empty selection the XML is cleared; otherwise mbCancel is cleared so
				' that FormClosing builds the XML.
				If lvwSelItems.Items.Count = 0 Then
					msXmlBuff = ""
				Else
					mbCancel = False
				End If
				Me.Close()
			End Sub
			
			
			Private Sub ReturnData()
				If lvwSelItems.Items.Count > 0 Then CreateLabsXML()
			End Sub
			
			
			Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
				Call OnUserSearch()
			End Sub
			
			
			Private Sub cmdToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToSelected.Click
				Dim oAddItem As System.Windows.Forms.ListViewItem
				Dim oItem As System.Windows.Forms.ListViewItem
				Dim lCurIdx As Integer
				
				' Checks room for one more item before locking; each early exit below releases the
				' lock again.
				If ExceedsSelectionLimit(1, lvwSelItems.Items.Count) Then Exit Sub
				SetLockFlag()
				
				If lvwItems.Items.Count = 0 Then
					ReleaseLockFlag()
					Exit Sub
				End If
				
				' With no selection the first row is used, otherwise the focused row.
				If lvwItems.SelectedItems.Count = 0 Then
					oItem = lvwItems.Items.Item(0)
				Else
					oItem = lvwItems.FocusedItem
				End If
				
				If oItem Is Nothing Then
					ReleaseLockFlag()
					Exit Sub
				End If
				
				lCurIdx = oItem.Index
				If lvwItems.SelectedItems.Count < 2 Then
					
					' Duplicates are found by display text only, and the Tag, which holds the item
					' data from FetchData, is copied along.
					If FindLstItem(lvwSelItems, oItem.Text, "", "") = - 1 Then
						oAddItem = lvwSelItems.Items.Add((oItem.Text), 0)
						oAddItem.Tag = oItem.Tag
					End If
					
					' Moves the selection to the next row so repeated clicks walk down the list;
					' for example, index 2 of 5 moves to 3, and the last index (4) stays put.
					If lCurIdx < (lvwItems.Items.Count - 1) Then
						lvwItems.FocusedItem = lvwItems.Items.Item((lCurIdx + 1))
						
						lvwItems.Items.Item(lCurIdx).Selected = False
						lvwItems.Items.Item((lCurIdx + 1)).Selected = True
						
						lvwItems.FocusedItem.EnsureVisible()
					End If
				Else
					' Two or more selected rows are handed over as a block.
					MoveSelectedItems(lvwItems, lvwSelItems)
				End If
				
				Call UpdateSelItemsCount() '2007.11.12
				
				Call ReleaseLockFlag()
				lvwItems.Focus()
			End Sub
			
			
			Private Sub frmLabs_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
				SetTabOrder()
				
				' Tab order is set before this check, so a locked form still gets it.
				If mbLockFlag Then Exit Sub
				
				Dim strSQL, sErrMsg As String
				
				'---------------------------------------------------------------------------
				
				strSQL = ExtractSQLFromXML(msXmlBuff, False)
				' The earlier result's SQL is reloaded into the selected list with duplicate
				' checking; a failure shows the custom message with an Information icon.
				If Len(strSQL) > 0 Then
					sErrMsg = "Unable to load previous search result!"
					FetchData(strSQL, lvwSelItems, , True, sErrMsg)
				End If
				UpdateSelItemsCount()
				
				lvwItems.FocusedItem = Nothing
				lvwSelItems.FocusedItem = Nothing
				
				lvwSelItems.HideSelection = True
				
				Call CenterForm(Me)
				
				If meSearchType = OrderTypeDialog.Immunization Then
					Me.Text = "Registries Search"
					lblName.Text = "Registries Name:"
				End If
				
				' The Cancel button is hidden and OK takes its place.
				If mbHideCancelBtn Then 'Used for fake Non-Modality
					cmdCancel.Visible = False
					cmdOK.Left = cmdCancel.Left
				End If
			End Sub
			
			
			''' <summary>
			''' Returns True when rows load or when the user declines a large count, and stays False
			''' when an error jumps to FetchData_Error; the cursor is restored on both paths.
			''' </summary>
			Private Function FetchData(ByRef sSQL As String, ByRef pLst As System.Windows.Forms.ListView, Optional ByRef sCountSQL As String = "", Optional ByRef bCheckExisting As Boolean = False, Optional ByRef sErrMsg As String = "") As Boolean
				
				Dim lRowsCount As Integer
				Dim lItemsCount As Integer
				Dim sMsg As String
				Dim iMBButtons As MsgBoxStyle
				Dim oItem As System.Windows.Forms.ListViewItem
				
				Dim sItmDescr As String
				Dim sItmData As String
				Dim sCaption As String
				
				Dim oOldCurs As Object
				
				'---------------------------------------------------------------------------
				
				oOldCurs = Cursor
				Cursor = System.Windows.Forms.Cursors.WaitCursor
				
				On Error GoTo FetchData_Error
				
				
				If Len(sCountSQL) > 0 Then
					
					CreateDBCient(msDSN)
					Using oCountReader As New SmartDataReader(sCountSQL, mcDBClient)
						With oCountReader
							Do While .Read()
								' Keeps the value from the last row read; the count query returns
								' a single row.
								lRowsCount = CInt(.Item("rowsCount").GetString)
							Loop 
							.Dispose()
						End With
					End Using
					
					' A count of 10001 asks the user first; 10000 loads without asking.
					If lRowsCount > 10000 Then
						sMsg = "There are " & CStr(lRowsCount) & " results for specified search criteria." & vbNewLine & "Loading may take a long time." & vbNewLine & "Would you like to continue?"
						sCaption = "Search criteria"
						If MsgBox(sMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, sCaption) = MsgBoxResult.No Then
							FetchData = True
							GoTo NormalExit
						End If
					End If
					
				End If
				
				
				CreateDBCient(msDSN)
				Using oReader As New SmartDataReader(sSQL, mcDBClient)
					With oReader
						Do While .Read()
							
							lItemsCount = lItemsCount + 1
							
							' On every 10000th row, pending window messages are processed and the
							' wait cursor is set again.
							If lItemsCount Mod 10000 = 0 Then
								System.Windows.Forms.Application.DoEvents()
								Cursor = System.Windows.Forms.Cursors.WaitCursor
							End If
							
							sItmDescr = .Item("data").ToString
							' Rows with an empty "data" column are skipped and never added.
							If Len(sItmDescr) = 0 Then GoTo NextRecord
							
							If bCheckExisting Then
								If FindLstItem(pLst, sItmDescr, "", "") <> - 1 Then GoTo NextRecord
							End If
							
							' The item tag carries external_system_id, which CreateXML later uses
							' as its key column.
							sItmData = CreateItemData("external_system_id", .Item("external_system_id").ToString, "", "", "", "")
							
							oItem = pLst.Items.Add(sItmDescr, 0)
							oItem.Tag = sItmData
							
NextRecord: 
						Loop 
					End With
				End Using
				
				
				FetchData = True
				GoTo NormalExit
FetchData_Error: 
				' A caller-supplied message gets an Information icon; the plain error gets
				' Critical.
				If Len(sErrMsg) > 0 Then
					sMsg = sErrMsg & vbNewLine & "Error #" & Err.Number & " - " & Err.Description
					iMBButtons = MsgBoxStyle.Information
				Else
					sMsg = "Error #" & Err.Number & " - " & Err.Description
					iMBButtons = MsgBoxStyle.Critical
				End If
				MsgBox(sMsg, iMBButtons, "FetchData")
				
NormalExit: 
				
				Cursor = oOldCurs
			End Function
			
			
			''' <summary>
			''' The criteria go into both the data and count SQL, but ORDER BY only into the data
			''' SQL. lvwItems is cleared before FetchData, so the duplicate check there drops
			''' repeated names within one result.
			''' </summary>
			Private Function OnUserSearch() As Boolean
				Dim sCountSQL As String = String.Empty
				
				Dim strSQL As String
				Dim strOrderByClause As String
				Dim strDynCriteria As String '2007.10.14
				
				'---------------------------------------------------------------------------
				
				strOrderByClause = GetSQLOrder()
				strDynCriteria = GetDynamicFilter '2007.10.14
				
				msLastUsrSrchFilter = strDynCriteria '2007.10.14
				
				strSQL = SelectSQL(sCountSQL)
				
				If Len(strDynCriteria) > 0 Then '2007.10.14
					Call concat3(strSQL, "WHERE ", strDynCriteria)
					Call concat3(sCountSQL, "WHERE ", strDynCriteria)
				End If
				
				
				Call concat(strSQL, strOrderByClause)
				
				lvwItems.Items.Clear()
				
				OnUserSearch = FetchData(strSQL, lvwItems, sCountSQL, True)
				
				'select a first Item in the List
				If lvwItems.Items.Count > 0 Then
					lvwItems.FocusedItem = lvwItems.Items.Item(0)
					lvwItems.Items.Item(0).Selected = True
				End If
				If lvwItems.Enabled Then
					lvwItems.Focus()
					' Copies the first row's text into txtName, so a following search starts from
					' that name.
					lvwItems_ItemClick(lvwItems.FocusedItem)
				End If
			End Function
			
			
			Private Function GetSQLOrder() As String
				GetSQLOrder = " ORDER BY external_system_name "
			End Function
			
			
			''' <summary>
			''' Always returns at least the external_type clause, so the result is never empty.
			''' </summary>
			Private Function GetDynamicFilter() As String
				Dim strFilter As String = String.Empty
				Dim strNamePart As String
				Dim strSQLCriteria As String
				Dim Tbl As String = "external_system"
				
				'--- 1.Filter by Name -------------------------------------------------------
				strSQLCriteria = LChangeFilterSpecialChars((txtName.Text))
				If Len(strSQLCriteria) > 0 Then
					' Input without % becomes a prefix match: "abc" gives LIKE 'abc%', while
					' "%abc%" is used as written; the column side is lowercased with the ODBC
					' LCase escape.
					If strfind(strSQLCriteria, "%", 1) <> - 1 Then
						'User specified at least one wildcard
						strNamePart = "{fn LCase(" & Tbl & ".external_system_name)}  LIKE '" & strSQLCriteria & "'" & vbNewLine
					Else
						'User specified NO wildcards
						strNamePart = "{fn LCase(" & Tbl & ".external_system_name)}  LIKE '" & strSQLCriteria & "%'" & vbNewLine
					End If
					If Len(strFilter) = 0 Then
						strFilter = strNamePart
					Else
						Call concat3(strFilter, "AND ", strNamePart)
					End If
				End If
				
				If meSearchType = OrderTypeDialog.Immunization Then
					strNamePart = " external_type = 'registry' "
				Else
					strNamePart = " external_type = 'lab' "
				End If
				If Len(strFilter) = 0 Then
					strFilter = strNamePart
				Else
					Call concat3(strFilter, "AND ", strNamePart)
				End If
				GetDynamicFilter = strFilter
			End Function
			
			
			''' <summary>
			''' Names the name column "data", which is the column FetchData reads for display text.
			''' Both strings end in a newline so a WHERE clause can follow directly.
			''' </summary>
			Private Function SelectSQL(ByRef sCountSQL As String) As String
				SelectSQL = "SELECT " & vbNewLine & _
				"external_system_id, external_system_name data " & vbNewLine & _
				"FROM external_system " & vbNewLine
				
				sCountSQL = "SELECT count(external_system_name) rowsCount" & vbNewLine & _
				"FROM external_system " & vbNewLine
			End Function
			
			
			''' <summary>
			''' Passes a SELECT ending in WHERE, with external_system_id as the key column, so
			''' CreateXML can build the query for the selected rows.
			''' </summary>
			Private Function CreateLabsXML() As Boolean
				
				Dim oldCursor As Object
				
				Dim sSQL, Tbl As String
				Dim sCountSQL As String = String.Empty
				
				'---------------------------------------------------------------------------
				
				oldCursor = Cursor
				Cursor = System.Windows.Forms.Cursors.WaitCursor
				
				CreateLabsXML = False
				
				sSQL = SelectSQL(sCountSQL) & "WHERE " 
				Tbl = "external_system_id"
				CreateDBCient(msDSN)
				msXmlBuff = CreateXML(mcDBClient, lvwSelItems, sSQL, "external_system_id", mRetMode, "", "", True)
				
				CreateLabsXML = (Len(msXmlBuff) > 0)
			End Function
			
			
			''' <summary>
			''' Disables the whole form while bulk moves run; Load also checks this flag.
			''' </summary>
			Private Sub SetLockFlag()
				mbLockFlag = True
				Enabled = False
			End Sub
			
			
			Private Sub ReleaseLockFlag()
				Enabled = True
				mbLockFlag = False
			End Sub
			
			
			Private Function MoveAllToSelLst(ByRef bCheckExisting As Boolean) As Boolean
				Dim strOrderByClause As String
				Dim strSQL As String
				
				'---------------------------------------------------------------------------
				
				strOrderByClause = GetSQLOrder()
				' The count SQL is dropped, and FetchData gets no count query, so moving all never
				' asks about large results.
				strSQL = SelectSQL("")
				If Len(msLastUsrSrchFilter) > 0 Then
					Call concat3(strSQL, "WHERE ", msLastUsrSrchFilter)
				End If
				
				Call concat(strSQL, strOrderByClause)
				
				MoveAllToSelLst = FetchData(strSQL, lvwSelItems, , True)
				
				UpdateSelItemsCount()
			End Function
			
			
			
			Private Sub frmLabs_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
				Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
				' Enter acts by control: search from the name box, OK from the selected list, and
				' add from the results list when a row has focus.
				If KeyAscii = System.Windows.Forms.Keys.Return Then
					Select Case Me.ActiveControl.Name
						Case "txtName"
							If cmdSearch.Enabled Then cmdSearch_Click(cmdSearch, New System.EventArgs())
						Case "lvwSelItems"
							cmdOK_Click(cmdOK, New System.EventArgs())
						Case "lvwItems"
							If (lvwItems.FocusedItem Is Nothing) = False Then
								cmdToSelected_Click(cmdToSelected, New System.EventArgs())
							End If
					End Select
				End If
				
				eventArgs.KeyChar = Chr(KeyAscii)
				' The key is written back unchanged and only marked handled when its code is zero.
				If KeyAscii = 0 Then eventArgs.Handled = True
			End Sub
			
			
			Private Sub frmLabs_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
				Dim KeyCode As Short = eventArgs.KeyCode
				Dim Shift As Short = eventArgs.KeyData \ &H10000
				' The Delete key removes the focused row only while the selected list is active.
				If KeyCode = System.Windows.Forms.Keys.Delete And Me.ActiveControl.Name = "lvwSelItems" Then
					'Del. Key remove selected items
					cmdFromSelected_Click(cmdFromSelected, New System.EventArgs())
				End If
			End Sub
			
			
			Private Sub lvwItems_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwItems.DoubleClick
				cmdToSelected_Click(cmdToSelected, New System.EventArgs())
			End Sub
			
			
			''' <summary>
			''' Tabbing runs from the name box to Search, the results, the move buttons, the
			''' selected list, then OK and Cancel.
			''' </summary>
			Private Sub SetTabOrder()
				cmdCancel.TabIndex = 10
				cmdOK.TabIndex = 9
				cmdAllFromSelected.TabIndex = 8
				cmdFromSelected.TabIndex = 7
				lvwSelItems.TabIndex = 6
				cmdAllToSelected.TabIndex = 5
				cmdToSelected.TabIndex = 4
				lvwItems.TabIndex = 3
				cmdSearch.TabIndex = 2
				txtName.TabIndex = 1
				lblName.TabIndex = 0
			End Sub
			
			
			Private Sub lvwItems_ItemClick(ByVal Item As System.Windows.Forms.ListViewItem)
				If Not (Item Is Nothing) Then
					' Shows the clicked row's name in the search box, so the next search queries
					' from it.
					txtName.Text = Item.Text
				End If
			End Sub
			
			
			Private Sub frmLabs_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
				Dim Cancel As Boolean = eventArgs.Cancel
				
				' Builds the return XML unless the dialog is cancelled.
				If Not mbCancel Then
					ReturnData()
				End If
			End Sub
			
			
			Private Sub UpdateSelItemsCount()
				' Three rows, for example, give "Selected 3 items".
				lblSelItmsNum.Text = "Selected " & CStr(lvwSelItems.Items.Count) & " items"
			End Sub
			
			
		#End Region
		
		'Standard GalraNo Search Dialog controls events and methods
		Private Sub lvwItems_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvwItems.ItemSelectionChanged
			' Fires on both select and deselect, so either one copies the row's text into txtName.
			lvwItems_ItemClick(e.Item)
		End Sub
	End Class
#Region "PatBio_Namespace"
#End Region
