' A Windows Forms dialog for searching diagnosis codes in a database, collecting chosen rows in a
' second list and returning them as an XML string through RetXML. A search builds its SQL in three
' parts: SelectSQL picks the driving table and joins from whichever inputs are filled,
' GetDynamicFilter builds the WHERE conditions, and GetSQLOrder adds the ORDER BY. FetchData runs
' that SQL and fills a ListView with items whose Tag holds the code identifiers. The move buttons
' copy items between lvwItems and lvwSelItems, and the lock flag disables the form during bulk
' loads. On load, a result already held in msXmlBuff is reloaded into the selected list; on close
' without cancel, ReturnData rebuilds msXmlBuff from that list through CreateDiagXML.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports GalraNo.Core.SQLFilters
Imports GalraNo.Core.SQLParams
Imports GalraNo.Core
Imports GalraNo.Data
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmDiagnosis
	Inherits frmCmnDlgs
    ''' <summary>
    ''' True only while InitializeComponent runs, so the option-button CheckedChanged handlers
    ''' ignore the events that designer setup raises.
    ''' </summary>
    Dim IsInitializing As Boolean
		''' <summary>
		''' Set by SetLockFlag while a long load runs; the Load handler exits at once when it is
		''' set, so it cannot run again during one.
		''' </summary>
		Private mbLockFlag As Boolean
		''' <summary>
		''' Filter and full SQL of the last user search; MoveAllToSelLst reuses them so "all to
		''' selected" fetches the same rows the user last searched for, not rows matching the inputs
		''' as they are now.
		''' </summary>
		Private msLastUsrSrchFilter As String
		Private msLastUsrSrchSQL As String
		Private mSelMode As NGSearchDialogs.SELECTION_MODE
		''' <summary>
		''' Parallel arrays filled by PopulateCbx with the id column of each combo row;
		''' GetSelCbxItemData maps the current combo selection to its id through them.
		''' </summary>
		Private msarrLibrary() As String
		Private msarrCategory() As String
		
		''' <summary>
		''' Index of the item whose tooltip is shown in each list, -1 for none; a tooltip is rebuilt
		''' only when the hovered index changes.
		''' </summary>
		Private mlCurItemIndex As Integer = -1
		Private mlCurSelItemIndex As Integer = -1
		''' <summary>
		''' Set when the code-type option changes, forcing a tooltip rebuild even while the mouse
		''' stays on the same item, since the tooltip shows a different code per option.
		''' </summary>
		Private mbCodeTypeChanged As Boolean
		Private mbSelCodeTypeChanged As Boolean
		''' <summary>
		''' Set by OK; SelectSQL treats it like a chosen library, so XML built after OK always uses
		''' the diagnosis_code_mstr query branch.
		''' </summary>
		Private mbOK As Boolean
		''' <summary>
		''' True during Load so that setting the default library does not fire the handler that
		''' clears the reloaded selection.
		''' </summary>
		Private mbLoading As Boolean
		
		<System.Diagnostics.DebuggerNonUserCode()> _
		Public Sub New()
			MyBase.New()
			IsInitializing = True
			InitializeComponent()
			IsInitializing = False
		End Sub
		
		''' <summary>
		''' Filled when the form closes; empty when OK was pressed with nothing selected.
		''' </summary>
		Public ReadOnly Property RetXML() As String
			Get
				RetXML = msXmlBuff
			End Get
		End Property
		
		''' <summary>
		''' Empties only the selected list; the search results stay as they are.
		''' </summary>
		Private Sub cmdAllFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllFromSelected.Click
			lvwSelItems.Items.Clear()
			UpdateSelItemsCount()
		End Sub
		
		''' <summary>
		''' Loads the whole result of the last search into the selected list, not just the
		''' highlighted rows. Example: 800 results with 300 already selected gives 1100, over the
		''' 1000 limit, so a message is shown and nothing moves.
		''' </summary>
		Private Sub cmdAllToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllToSelected.Click
			On Error GoTo L0
			
			Dim Tmp As Boolean
			
			Dim lItemCnt As Integer
			Dim lSelCnt As Integer
			Dim lMaxLngth As Integer
			Dim slMaxLngth As String
			Dim sMsg As String
			Dim sTitle As String
			lItemCnt = lvwItems.Items.Count
			
			If lItemCnt = 0 Then Exit Sub
			
			lSelCnt = lvwSelItems.Items.Count
			If (lItemCnt + lSelCnt) > 1000 Then
				slMaxLngth = CStr(1000)
				sTitle = "QuaraVik Search Dialogs "
				sMsg = "Total number of selected items cannot exceed " & slMaxLngth
				MsgBox(sMsg, MsgBoxStyle.OkOnly, sTitle)
				Exit Sub
			End If
			
			SetLockFlag()
			
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			' Duplicate checking is needed only when the selected list already has items; on an
			' empty list every fetched row is new.
			Tmp = CBool((lSelCnt > 0))
			
			MoveAllToSelLst(Tmp)
			ReleaseLockFlag()
			
			Me.Cursor = System.Windows.Forms.Cursors.Default
			
			Exit Sub
L0: 
            MsgBox("Error Number: " & Err.Number & vbNewLine & "Error Description: " & Err.Description & vbNewLine & "Error Source: frmDiagnosis.cmdAllToSelected_Click", MsgBoxStyle.Exclamation)
        End Sub
		
		''' <summary>
		''' Marks the dialog cancelled so FormClosing skips ReturnData and msXmlBuff keeps its
		''' earlier value.
		''' </summary>
		Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
			mbCancel = True
			Me.Close()
		End Sub
		
		''' <summary>
		''' Resets every search input and the result list, with the code type going back to ICD9;
		''' the selected list is left alone.
		''' </summary>
		Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
			lvwItems.Items.Clear()
			txtDescr.Text = ""
			txtCode.Text = ""
			cboLibrary.SelectedIndex = -1
			cboCategory.SelectedIndex = -1
			optICD9.Checked = CBool(True)
			txtDescr.Focus()
		End Sub
		
		''' <summary>
		''' After removing the focused item, focus stays at the same position or moves back one if
		''' the last item was removed. Example: with 3 items, removing index 2 leaves 2 items, 2
		''' &gt; 1, so focus goes to index 1.
		''' </summary>
		Private Sub cmdFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFromSelected.Click
			Dim Index As Short
			With lvwSelItems
				If .FocusedItem Is Nothing = False Then
					Index = .FocusedItem.Index
					.Items.RemoveAt(Index)
					If Index > .Items.Count - 1 Then
						Index = Index - 1
					End If
					If Index > - 1 Then
						.FocusedItem = .Items.Item(Index)
						.FocusedItem.EnsureVisible()
					End If
				End If
				If .Enabled Then .Focus()
			End With
			' Runs after the focused item is already gone, and then the count label is refreshed.
			RemoveItems(lvwSelItems)
			UpdateSelItemsCount()
		End Sub
		
		''' <summary>
		''' With an empty selection msXmlBuff is cleared so RetXML returns an empty string;
		''' otherwise mbCancel is cleared so FormClosing builds the XML.
		''' </summary>
		Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
			mbOK = True
			If lvwSelItems.Items.Count = 0 Then
				msXmlBuff = ""
			Else
				mbCancel = False
			End If
			Me.Close()
		End Sub
		
		''' <summary>
		''' Builds XML only when something is selected; with an empty list msXmlBuff is left
		''' untouched.
		''' </summary>
		Private Sub ReturnData()
			If lvwSelItems.Items.Count > 0 Then
				CreateDiagXML()
			End If
		End Sub
		
		Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
			OnUserSearch()
		End Sub
		
		''' <summary>
		''' Adds the focused result, or the first result when nothing is highlighted, to the
		''' selected list; with two or more highlighted rows it moves them all through
		''' MoveSelectedItems.
		''' </summary>
		Private Sub cmdToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToSelected.Click
			Dim lvItem As System.Windows.Forms.ListViewItem
			Dim Index As Integer
			Dim NewItemIndex As Short
			' Checks whether adding one more item would pass the selection limit before anything
			' else is done.
			If ExceedsSelectionLimit(1, lvwSelItems.Items.Count) = True Then Exit Sub
			SetLockFlag()
			If lvwItems.Items.Count = 0 Then
				ReleaseLockFlag()
				Exit Sub
			End If
			Dim pSelItem As Object
			If lvwItems.SelectedItems.Count = 0 Then
				pSelItem = lvwItems.Items.Item(0)
			Else
				pSelItem = lvwItems.FocusedItem
			End If
			
			If pSelItem Is Nothing = True Then
				ReleaseLockFlag()
				Exit Sub
			End If
			
			Index = pSelItem.Index
			
			If lvwItems.SelectedItems.Count < 2 Then 'Single selection
				' The Tag string serves as the identity key, so a code already in the selected
				' list is not added twice.
				If FindLstItem(lvwSelItems, "", "", pSelItem.Tag.ToString) = -1 Then
					lvItem = lvwSelItems.Items.Add(pSelItem.Text, 0)
					lvItem.Tag = pSelItem.Tag
					' The second column shows the diagnosis code id read back out of the Tag,
					' matching the column FetchData fills.
					lvItem.SubItems.Add(ExtractXMLToken(pSelItem.Tag, "diagnosis_code_mstr.diagnosis_code_id", False))
				End If
				' Moves the highlight to the next row so repeated Enter presses or double-clicks
				' walk down the results one item at a time.
				If Index < lvwItems.Items.Count - 1 Then 'Move focus to the next item
					lvwItems.FocusedItem = lvwItems.Items(Index + 1)
					lvwItems.Items(Index).Selected = False
					lvwItems.Items(Index + 1).Selected = True
					lvwItems.FocusedItem.EnsureVisible()
				End If
			Else 'Multiple selection
				MoveSelectedItems(lvwItems, lvwSelItems)
			End If
			
			ReleaseLockFlag()
			
			lvwItems.Focus()
			
			UpdateSelItemsCount()
		End Sub
		
		''' <summary>
		''' Restores an earlier result, connects to the database, fills both combo boxes and
		''' preselects the default library, all with mbLoading set so the library change handler
		''' does not wipe the reloaded list.
		''' </summary>
		Private Sub frmDiagnosis_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
			If mbLockFlag = True Then Exit Sub 'Prevent reentry
			mbLoading = True
			
			Dim sErrMsg As String
			Dim icbx As Short
			Dim sSQL As String
			
			'Load previous result if any. It should go before populating cboLibrary because
			'it resets msXmlBuff
			sSQL = ExtractSQLFromXML(msXmlBuff, False)
			' Reloads with duplicate checking on and a message naming the failure, ordered the
			' same way a search on that SQL would be.
			If Len(sSQL) > 0 Then
				sErrMsg = "Unable to load previous search result!"
				sSQL = sSQL & GetSQLOrder(SelectOrderBy(sSQL))
				FetchData(sSQL, lvwSelItems, "", True, sErrMsg)
			End If
			
			CreateDBCient(msDSN)
			PopulateCbx(mcDBClient, GetLibrSQL, "library_id", "description", cboLibrary, msarrLibrary, False)
			
			PopulateCbx(mcDBClient, GetCategorySQL, "icd_category_id", "description", cboCategory, msarrCategory, False)
			' This combobox should be empty by default (Categories are too visible in the search dialog)
			cboCategory.SelectedIndex = -1
			
			' Selects the library by its display text when present; otherwise no library is chosen
			' and searches fall back to the other query branches.
			icbx = FindCbxItem(cboLibrary, "Default Diagnosis Code Library", True)
			If icbx >= 0 Then
				cboLibrary.SelectedIndex = icbx
			Else
				cboLibrary.SelectedIndex = -1
			End If
			
			UpdateSelItemsCount()
			
			lvwItems.FocusedItem = Nothing
			lvwSelItems.FocusedItem = Nothing
			
			lvwSelItems.HideSelection = True
			
			CenterForm(Me)
			
			' When the caller hides Cancel, OK moves into its position so no gap is left.
			If mbHideCancelBtn = True Then
				cmdCancel.Visible = False
				cmdOK.Left = cmdCancel.Left
			End If
			
			mbLoading = False
		End Sub
		
		''' <summary>
		''' Runs an optional count query first; above 10000 rows the user may decline, which returns
		''' True without loading anything. Each row becomes an item showing "code description" and
		''' carrying a Tag built by CreateItemData from diagnosis_code_id and icd9cm_code_id.
		''' Returns True on success; on error shows a message and returns False, restoring the
		''' cursor either way.
		''' </summary>
		Private Function FetchData(ByRef sSQL As String, ByRef pLst As ListView, Optional ByRef sCountSQL As String = "", Optional ByRef bCheckExisting As Boolean = False, Optional ByRef sErrMsg As String = "") As Boolean
			Dim lvItem As System.Windows.Forms.ListViewItem
			Dim sTmp As String
			Dim sDiagDesc As String
			Dim sKey As String
			Dim sDiagID As String
			Dim sNGDiagDesc As String
			Dim sData As String
			Dim MsgStyle As MsgBoxStyle
			Dim Counter As Integer
			Dim i As Integer
			Dim sDummy, sMsg As String
			Dim bMaxCount As Boolean
			
			Dim lLoadCount As Integer
			Dim slLoadCount As String
			
			Dim crsrSelect As System.Windows.Forms.Cursor
			crsrSelect = Me.Cursor
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			
			On Error GoTo L0
			If Len(sCountSQL) > 0 Then
				CreateDBCient(msDSN)
				
				Using ds As SmartDataReader = New SmartDataReader(sCountSQL, mcDBClient)
					Do While ds.Read
						' The count query yields a single rowsCount value; if several rows came
						' back, the last one would win.
						lLoadCount = CInt(ds("rowsCount").GetString())
					Loop
					ds.Dispose()
				End Using
				
				If lLoadCount > 10000 Then
					sMsg = "There are " & lLoadCount & " results for specified search criteria." & vbNewLine & "Loading may take a long time." & vbNewLine & "Would you like to continue?"
					sDummy = "Search criteria"
					If MsgBox(sMsg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, sDummy) = MsgBoxResult.No Then
						FetchData = True
						GoTo cleanup
					End If
				End If
			End If
			
			CreateDBCient(msDSN)
			Using ds As SmartDataReader = New SmartDataReader(sSQL, mcDBClient)
				Do While ds.Read
					i = i + 1
					' Every 10000 rows the message loop runs so the window stays responsive, and
					' the wait cursor is set again in case it was changed meanwhile.
					If i Mod 10000 = 0 Then
						Application.DoEvents()
						Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
					End If
					
					sDiagDesc = ds("description").ToString
					sDiagID = ds("diagnosis_code_id").ToString
					' Display text puts the trimmed diagnosis code in front, e.g. code "493.90"
					' and description "Asthma" give "493.90 Asthma".
					sDiagDesc = sDiagID.Trim & " " & sDiagDesc
					
					If Len(sDiagDesc) = 0 Then
						GoTo ReadingNextRecord
					End If
					
					sData = CreateItemData("diagnosis_code_mstr.diagnosis_code_id", ds("diagnosis_code_id").ToString, "diagnosis_code_mstr.icd9cm_code_id", Trim(ds("icd9cm_code_id").ToString), "", "")
					' When merging into an existing list, a row whose Tag already exists there is
					' skipped, so reloading or "all to selected" adds no duplicates.
					If bCheckExisting = True Then
						If FindLstItem(pLst, "", "", sData) <> -1 Then
							GoTo ReadingNextRecord
						End If
					End If
					lvItem = pLst.Items.Add(sDiagDesc, 0)
					lvItem.Tag = sData
					lvItem.SubItems.Add(ds("diagnosis_code_id").ToString)
ReadingNextRecord: 
				Loop
			End Using
			
			FetchData = True
cleanup: 
			
			Me.Cursor = crsrSelect
			Exit Function
			
L0: 
			' With a caller-supplied message the box is informational and carries that context;
			' without one it is shown as critical.
			If Len(sErrMsg) > 0 Then
				sMsg = sErrMsg & vbNewLine & "Error #" & CStr(Err.Number) & " - " & Err.Description
				MsgStyle = MsgBoxStyle.Information
			Else
				sMsg = "Error #" & CStr(Err.Number) & " - " & Err.Description
				MsgStyle = MsgBoxStyle.Critical
			End If
			MsgBox(sMsg, MsgStyle, "FetchData")
			Resume cleanup
		End Function
		
		''' <summary>
		''' Clears the results and fills them from the current inputs, remembering the filter and
		''' final SQL for MoveAllToSelLst, then highlights the first row. Returns FetchData's
		''' result.
		''' </summary>
		Private Function OnUserSearch() As Boolean
			Dim sCountSQL As String
			sCountSQL = ""
			Dim sFltr As String
			sFltr = GetDynamicFilter()
			msLastUsrSrchFilter = sFltr
			
			
			Dim sSQL As String
			Dim sOrderSQL As String
			sSQL = SelectSQL(sCountSQL)
			' The order is chosen from the SELECT before the WHERE is appended, because
			' SelectOrderBy looks for a column name in the SQL text.
			sOrderSQL = GetSQLOrder(SelectOrderBy(sSQL))
			
			If Len(sFltr) > 0 Then
				concat3(sSQL, "WHERE ", sFltr)
				' The count query gets the same filter so the row estimate matches what will be
				' loaded.
				concat3(sCountSQL, "WHERE ", sFltr)
			End If
			concat(sSQL, sOrderSQL)
			msLastUsrSrchSQL = sSQL
			
			lvwItems.Items.Clear()
			OnUserSearch = FetchData(sSQL, lvwItems, sCountSQL, False, "")
			
			
			If lvwItems.Items.Count > 0 Then
				lvwItems.FocusedItem = lvwItems.Items(0)
				lvwItems.Items(0).Selected = True
			End If
			If lvwItems.Enabled Then lvwItems.Focus()
			
		End Function
		
		''' <summary>
		''' Each order matches a driving table from SelectSQL: 1 for diagnosis_code_mstr, 2 for
		''' icd9cm_code_mstr, any other value for diag_search.
		''' </summary>
		Private Function GetSQLOrder(ByVal i As Short) As String
			If i = 1 Then
				GetSQLOrder = " ORDER BY diagnosis_code_mstr.description "
			ElseIf i = 2 Then 
				GetSQLOrder = " ORDER BY icd9cm_code_mstr.description "
			Else
				GetSQLOrder = " ORDER BY diag_search.term "
			End If
		End Function
		
		'*****************************************************
		'NOTE: The mthod uses "M" notation variables
		'*****************************************************
		Private Function GetDynamicFilter() As String
			Dim sFilter As String
			Dim MTek As String
			Dim mSingleTek As String
			Dim mDescTmp As String
			Dim sCdTmp As String
			Dim sContextID As String
			Dim sCatContexID As String
			
			sFilter = ""
			
			MTek = ""
			
			Dim tbl As String
			Dim fld As String
			tbl = ""
			fld = ""
			' Chooses the description column with the same precedence SelectSQL uses for its
			' driving table, so the column named here exists in the FROM clause built there.
			If cboLibrary.Text.Length > 0 Then
				tbl = "diagnosis_code_mstr"
				fld = "description"
			ElseIf txtCode.Text.Length > 0 Then 
				tbl = "icd9cm_code_mstr"
				fld = "description"
			Else
				tbl = "diag_search"
				fld = "term"
			End If
			
			
			Dim tmp As String
			
			tmp = LChangeFilterSpecialChars(txtDescr.Text)
			If Len(tmp) > 0 Then
				
				If strfind(tmp, "%", 1) <> -1 Then
					MTek = "{fn LCase(" & tbl & "." & fld & ")}  LIKE '" & tmp & "'" & vbCrLf
				Else
					MTek = "{fn LCase(" & tbl & "." & fld & ")}  LIKE '" & tmp & "%'" & vbCrLf
				End If
				
				If Len(sFilter) = 0 Then
					sFilter = MTek
				Else
					concat3(sFilter, "AND ", MTek)
				End If
			End If
			
			tmp = LChangeFilterSpecialChars(txtCode.Text)
			If Len(tmp) > 0 Then
				' The code field is matched against the ICD9 code or the diagnosis code depending
				' on the option buttons.
				sContextID = CStr(IIf(optICD9.Checked = True, "icd9cm_code_id", "diagnosis_code_id"))
				
				If strfind(tmp, "%", 1) <> -1 Then
					MTek = "{fn LCase(diagnosis_code_mstr." & sContextID & ")}  LIKE '" & tmp & "'" & vbCrLf
				Else
					MTek = "{fn LCase(diagnosis_code_mstr." & sContextID & ")}  LIKE '" & tmp & "%'" & vbCrLf
				End If
				
				If Len(sFilter) = 0 Then
					sFilter = MTek
				Else
					concat3(sFilter, "AND ", MTek)
				End If
			End If
			
			If Len(cboLibrary.Text) <> 0 Then
				tmp = GetSelCbxItemData(cboLibrary, msarrLibrary)
				
				tmp = LChangeFilterSpecialChars(tmp)
				MTek = " diagnosis_code_lib_id = '" & tmp & "'" & vbCrLf
				If Len(tmp) > 0 Then
					If Len(sFilter) = 0 Then
						sFilter = MTek
					Else
						concat3(sFilter, "AND ", MTek)
					End If
				End If
			End If
			
			If Len(cboCategory.Text) <> 0 Then
				tmp = GetSelCbxItemData(cboCategory, msarrCategory)
				
				tmp = LChangeFilterSpecialChars(tmp)
				' This condition relies on the icd_xref_mstr join that SelectSQL adds whenever a
				' category is chosen.
				MTek = " icd_xref_mstr.icd_category_id = '" & tmp & "'" & vbCrLf
                If Len(tmp) > 0 Then
                    If Len(sFilter) = 0 Then
                        sFilter = MTek
                    Else
                        concat3(sFilter, "AND ", MTek)
                    End If
                End If
            End If

            MTek = ""
            If Len(sFilter) = 0 Then
                sFilter = MTek
            ElseIf Not String.IsNullOrEmpty(MTek) Then
                concat3(sFilter, "AND ", MTek)
            End If

            GetDynamicFilter = sFilter
		End Function
		
		''' <summary>
		''' Returns a SELECT with FROM and joins but no WHERE, and writes a matching count query
		''' into sCountSQL. The branch is picked in order: library chosen or OK pressed, then code
		''' text entered, then category without description, and otherwise diag_search. Each branch
		''' adds the icd_xref_mstr and icd_category_mstr joins when a category is chosen.
		''' </summary>
		Private Function SelectSQL(ByRef sCountSQL As String) As String
			
			Dim sJoinSQL As String
			
			Dim sSQL As String
			Dim sContextID As String
			
			Dim sCatJoinSQL As String
			Dim sCatContexID As String
			
			SelectSQL = ""
			sJoinSQL = ""
			
			' Len returns a number, and any non-zero length or a set mbOK makes this condition
			' true.
			If Len(cboLibrary.Text) Or mbOK Then
                sCountSQL = "SELECT count(DISTINCT diagnosis_code_mstr.description) rowsCount FROM diagnosis_code_mstr "
				sJoinSQL = " inner join icd9cm_code_mstr on (diagnosis_code_mstr.icd9cm_code_id = icd9cm_code_mstr.icd9cm_code_id) "
				sContextID = CStr(IIf(optICD9.Checked = True, "icd9cm_code_id", "diagnosis_code_id"))
				sSQL = "SELECT DISTINCT diagnosis_code_mstr.icd9cm_code_id, diagnosis_code_mstr.diagnosis_code_id, diagnosis_code_mstr.description data, icd9cm_code_mstr.icd_type, icd9cm_code_mstr.description FROM diagnosis_code_mstr "
				
				If Len(cboCategory.Text) <> 0 Then
					sJoinSQL = sJoinSQL & " inner join icd_xref_mstr on (icd_xref_mstr.diagnosis_code_id = diagnosis_code_mstr." & sContextID & " ) "
					sJoinSQL = sJoinSQL & " inner join icd_category_mstr on (icd_category_mstr.icd_category_id = icd_xref_mstr.icd_category_id) "
				End If
				
			ElseIf txtCode.Text.Length > 0 Then
				sCountSQL = "SELECT count(DISTINCT icd9cm_code_mstr.description) rowsCount FROM icd9cm_code_mstr "
				sJoinSQL = " inner join diagnosis_code_mstr on (diagnosis_code_mstr.icd9cm_code_id = icd9cm_code_mstr.icd9cm_code_id) "
				sContextID = CStr(IIf(optICD9.Checked = True, "icd9cm_code_id", "diagnosis_code_id"))
				sSQL = "SELECT DISTINCT icd9cm_code_mstr.icd9cm_code_id, diagnosis_code_mstr.diagnosis_code_id, icd9cm_code_mstr.description data, icd9cm_code_mstr.icd_type, icd9cm_code_mstr.description FROM icd9cm_code_mstr "
				
				If Len(cboCategory.Text) <> 0 Then
					sJoinSQL = sJoinSQL & " inner join icd_xref_mstr on (icd_xref_mstr.diagnosis_code_id = diagnosis_code_mstr." & sContextID & " ) "
					sJoinSQL = sJoinSQL & " inner join icd_category_mstr on (icd_category_mstr.icd_category_id = icd_xref_mstr.icd_category_id) "
				End If
				
			ElseIf cboCategory.Text.Length > 0 And txtDescr.Text.Length = 0 Then
				
				' This branch counts without DISTINCT, unlike the others.
				sCountSQL = "Select count(icd9cm_code_mstr.description) rowsCount FROM icd9cm_code_mstr "
				sSQL = "SELECT DISTINCT diagnosis_code_mstr.icd9cm_code_id, diagnosis_code_mstr.diagnosis_code_id,   icd9cm_code_mstr.icd_type, icd9cm_code_mstr.description FROM icd9cm_code_mstr "
				sContextID = CStr(IIf(optICD9.Checked = True, "icd9cm_code_id", "diagnosis_code_id"))
				sJoinSQL = " inner join diagnosis_code_mstr on (diagnosis_code_mstr." & sContextID & " = icd9cm_code_mstr.icd9cm_code_id ) "
				
				If Len(cboCategory.Text) <> 0 Then
					sJoinSQL = sJoinSQL & " inner join icd_xref_mstr on (icd_xref_mstr.diagnosis_code_id = diagnosis_code_mstr." & sContextID & " ) "
					sJoinSQL = sJoinSQL & " inner join icd_category_mstr on (icd_category_mstr.icd_category_id = icd_xref_mstr.icd_category_id) "
				End If
				
			Else
				sCountSQL = "SELECT count(DISTINCT diag_search.term) rowsCount FROM diag_search "
				sJoinSQL = " inner join icd9cm_code_mstr on (diag_search.icd = icd9cm_code_mstr.icd9cm_code_id) "
				sContextID = CStr(IIf(optICD9.Checked = True, "icd9cm_code_id", "diagnosis_code_id"))
				sJoinSQL = sJoinSQL & " inner join diagnosis_code_mstr on (diagnosis_code_mstr." & sContextID & " = diag_search.icd ) "
				
				sSQL = "SELECT DISTINCT diagnosis_code_mstr.icd9cm_code_id, diagnosis_code_mstr.diagnosis_code_id, diag_search.icd, diag_search.term data, icd9cm_code_mstr.icd_type, icd9cm_code_mstr.description FROM diag_search "
				
				If Len(cboCategory.Text) <> 0 Then
					sJoinSQL = sJoinSQL & " inner join icd_xref_mstr on (icd_xref_mstr.diagnosis_code_id = diagnosis_code_mstr." & sContextID & " ) "
					sJoinSQL = sJoinSQL & " inner join icd_category_mstr on (icd_category_mstr.icd_category_id = icd_xref_mstr.icd_category_id) "
				End If
			End If
			
			
			' Both queries share the same joins so the filter from GetDynamicFilter applies to
			' either.
			sCountSQL = sCountSQL & sJoinSQL
			
			
			sSQL = sSQL & sJoinSQL
			
			SelectSQL = sSQL
		End Function
		
		''' <summary>
		''' Rebuilds msXmlBuff from the selected list through CreateXML, giving it a base query
		''' ending in "WHERE " plus the key field names; returns True when the XML is non-empty.
		''' </summary>
		Private Function CreateDiagXML() As Boolean
			Dim sSelSQL As String
			
			Dim crsrSelect As System.Windows.Forms.Cursor
			crsrSelect = Me.Cursor
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			
			Dim sbase As String
			Dim sSortID As String
			
			Dim sTmpCountSQL As String
			sTmpCountSQL = ""
			CreateDiagXML = False
			
			sbase = SelectSQL(sTmpCountSQL) & "WHERE "
			sSortID = "severity_id"
			CreateDBCient(msDSN)
            msXmlBuff = CreateXML(mcDBClient, lvwSelItems, sbase, "diagnosis_code_mstr.icd9cm_code_id", mRetMode, "diagnosis_code_mstr.diagnosis_code_id", "", True)
			
			CreateDiagXML = CBool((Len(msXmlBuff) > 0))
			
		End Function
		
		'--------------------------------------------------------------------------------
		'   Develops handling SetLockFlg mechanism
		'--------------------------------------------------------------------------------
		Private Sub SetLockFlag()
			' Disabling the whole form blocks every button and list until ReleaseLockFlag runs.
			mbLockFlag = True
			Me.Enabled = False
		End Sub
		
		Private Sub ReleaseLockFlag()
			Me.Enabled = True
			mbLockFlag = False
		End Sub
		
		
		'--------------------------------------------------------------------------------
		'  The routine adds all the items from lst Items List to lst Selected Items List
		'NOTE:
		'   1) Duplicate items are not added.
		'   2) bChkExist indicates whether helper needs to check existance before adding
		' items
		'--------------------------------------------------------------------------------
		Private Function MoveAllToSelLst(ByRef bCheckExisting As Boolean) As Boolean
			Dim sqlString As String
			
			Dim sSQL As String
			Dim sTmpCountSQL As String
			sTmpCountSQL = ""
			' This query is built from the current inputs and the last filter, but when a last
			' search SQL exists it replaces it entirely, so the rows are those of the last search.
			' No count query is passed, so no 10000-row prompt appears here.
			sSQL = SelectSQL(sTmpCountSQL)
			sqlString = GetSQLOrder(SelectOrderBy(sSQL))
			
			Dim sFltr As String
			If Len(msLastUsrSrchFilter) > 0 Then
				concat3(sSQL, "WHERE ", msLastUsrSrchFilter)
			End If
			concat(sSQL, sqlString)
			If Len(msLastUsrSrchSQL) > 0 Then sSQL = msLastUsrSrchSQL
			
			MoveAllToSelLst = FetchData(sSQL, lvwSelItems, "", True, "")
			UpdateSelItemsCount()
		End Function
		
		''' <summary>
		''' Returns 1 when the SELECT includes diagnosis_code_mstr.description (library or OK
		''' branch), 2 when code text or a category is set, else 0. Example: code "250" with no
		''' library gives the icd9cm branch, whose SELECT lacks that column, so 2.
		''' </summary>
		Private Function SelectOrderBy(ByVal sSQL As String) As Short
			
			SelectOrderBy = 0
			
			If sSQL.Contains("diagnosis_code_mstr.description") Then
				SelectOrderBy = 1
			ElseIf txtCode.Text.Length > 0 Or cboCategory.Text.Length > 0 Then
				SelectOrderBy = 2
			End If
		End Function
		
		''' <summary>
		''' Enter runs search from an input control, OK from the selected list, and add-to-selected
		''' from the results list when an item has focus.
		''' </summary>
		Private Sub frmDiagnosis_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
			Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
			If KeyAscii = System.Windows.Forms.Keys.Return Then
				Select Case Me.ActiveControl.Name
					Case "txtDescr", "txtCode", "cboLibrary", "optICD9", "optDxCode"
						If cmdSearch.Enabled = True Then cmdSearch_Click(cmdSearch, New System.EventArgs())
					Case "lvwSelItems"
						cmdOK_Click(cmdOK, New System.EventArgs())
					Case "lvwItems"
						If lvwItems.FocusedItem Is Nothing = False Then cmdToSelected_Click(cmdToSelected, New System.EventArgs())
				End Select
			End If
			eventArgs.KeyChar = Chr(KeyAscii)
			If KeyAscii = 0 Then
				eventArgs.Handled = True
			End If
		End Sub
		
		
		''' <summary>
		''' Delete in the selected list removes the focused item, the same as the remove button.
		''' </summary>
		Private Sub frmDiagnosis_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
			Dim KeyCode As Short = eventArgs.KeyCode
			Dim Shift As Short = eventArgs.KeyData \ &H10000
			If KeyCode = System.Windows.Forms.Keys.Delete And Me.ActiveControl.Name = "lvwSelItems" Then
				cmdFromSelected_Click(cmdFromSelected, New System.EventArgs())
			End If
			
		End Sub
		
		Private Sub lvwItems_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwItems.DoubleClick
			cmdToSelected_Click(cmdToSelected, New System.EventArgs())
		End Sub
		
		Private Sub SetTabOrder()
			cmdCancel.TabIndex = 16
			cmdOK.TabIndex = 15
			
			cmdAllFromSelected.TabIndex = 14
			cmdFromSelected.TabIndex = 13
			lvwSelItems.TabIndex = 12
			cmdAllToSelected.TabIndex = 11
			cmdToSelected.TabIndex = 10
			lvwItems.TabIndex = 9
			cmdClear.TabIndex = 8
			cmdSearch.TabIndex = 7
			optICD9.TabIndex = 6
			optDxCode.TabIndex = 5
			txtCode.TabIndex = 4
			txtDescr.TabIndex = 3
			lblDescr.TabIndex = 2
			cboLibrary.TabIndex = 1
			lblLibrary.TabIndex = 0
		End Sub
		
		
		''' <summary>
		''' Column names must match those passed to PopulateCbx: description for display, library_id
		''' as item data; only non-deleted libraries of type 'DG' are listed.
		''' </summary>
		Private Function GetLibrSQL() As String
			Dim sSQL As String
			
			sSQL = "SELECT description,library_id FROM library_mstr " & vbCrLf & "WHERE delete_ind <> 'Y' AND library_type = 'DG'" & vbCrLf
			
			GetLibrSQL = sSQL
			
		End Function
		
		''' <summary>
		''' Categories are ordered by description, with deleted ones excluded.
		''' </summary>
		Private Function GetCategorySQL() As String
			Dim sSQL As String
			
			sSQL = "SELECT description,icd_category_id FROM icd_category_mstr " & vbCrLf & "WHERE delete_ind <> 'Y' Order by description" & vbCrLf
			
			GetCategorySQL = sSQL
			
		End Function
		
		''' <summary>
		''' Converts the mouse point to twips and back to pixels, asks the list through SendMessage
		''' for the index at that point, and exits when it is negative. The tooltip shows the item
		''' text plus the ICD or diagnosis code read from its Tag, chosen by the option buttons.
		''' </summary>
		Private Sub lvwItems_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lvwItems.MouseMove
			Dim Button As Short = eventArgs.Button \ &H100000
			Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
			Dim x As Single = VB6.PixelsToTwipsX(eventArgs.X)
			Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
			Dim lvHit As LVHITTESTINFO
			Dim ix As Integer
			Dim sID As String
			
			lvHit.pt.X = CInt(CDbl(x / VB6.TwipsPerPixelX))
			lvHit.pt.Y = CInt(CDbl(Y / VB6.TwipsPerPixelY))
			
			
			ix = SendMessage(lvwItems.Handle.ToInt32(), 4114, 0, lvHit)
			If ix < 0 Then Exit Sub
			
			sID = ""
			
			With lvwItems
				If (mlCurItemIndex <> ix) Or (mbCodeTypeChanged = True) Then
					mlCurItemIndex = ix
					
					If mlCurItemIndex < 0 Then
						ToolTip1.SetToolTip(lvwItems, "")
					Else
						If optICD9.Checked Then
							Call ExtractItemData(CStr(.Items(mlCurItemIndex).Tag), "icd9cm_code_id", sID, "", "", "", "")
							ToolTip1.SetToolTip(lvwItems, .Items.Item(mlCurItemIndex).Text & "; ICD code: " & sID)
						Else
							Call ExtractItemData(CStr(.Items(mlCurItemIndex).Tag), "diagnosis_code_id", sID, "", "", "", "")
							ToolTip1.SetToolTip(lvwItems, .Items.Item(mlCurItemIndex).Text & "; Diagnosis code: " & sID)
						End If
					End If
					mbCodeTypeChanged = False
				End If
			End With
		End Sub
		
		''' <summary>
		''' Same tooltip logic as for the results list, with its own cached index and change flag so
		''' the two lists refresh independently.
		''' </summary>
		Private Sub lvwSelItems_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lvwSelItems.MouseMove
			Dim Button As Short = eventArgs.Button \ &H100000
			Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
			Dim x As Single = VB6.PixelsToTwipsX(eventArgs.X)
			Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
			Dim lvHit As LVHITTESTINFO
			Dim ix As Integer
			Dim sID As String
			
			sID = ""
			
			With lvwSelItems
				lvHit.pt.X = CInt(CDbl(x / VB6.TwipsPerPixelX))
				lvHit.pt.Y = CInt(CDbl(Y / VB6.TwipsPerPixelY))
				
				ix = SendMessage(.Handle.ToInt32(), 4114, 0, lvHit)
				If ix < 0 Then Exit Sub
				
				If (mlCurSelItemIndex <> ix) Or (mbSelCodeTypeChanged = True) Then
					mlCurSelItemIndex = ix
					
					If mlCurSelItemIndex < 0 Then
						ToolTip1.SetToolTip(lvwSelItems, "")
					Else
						If optICD9.Checked Then
							Call ExtractItemData(CStr(.Items(mlCurSelItemIndex).Tag), "icd9cm_code_id", sID, "", "", "", "")
							ToolTip1.SetToolTip(lvwSelItems, .Items.Item(mlCurSelItemIndex).Text & "; ICD code: " & sID)
						Else
							Call ExtractItemData(CStr(.Items(mlCurSelItemIndex).Tag), "diagnosis_code_id", sID, "", "", "", "")
							ToolTip1.SetToolTip(lvwSelItems, .Items.Item(mlCurSelItemIndex).Text & "; Diagnosis code: " & sID)
						End If
					End If
					mbSelCodeTypeChanged = False
				End If
			End With
		End Sub
		
		''' <summary>
		''' Marks both lists' tooltips stale when this option becomes checked; the unchecking event
		''' of the other button changes nothing.
		''' </summary>
		Private Sub optDxCode_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDxCode.CheckedChanged
            If IsInitializing Then Return
            If eventSender.Checked Then
				mbCodeTypeChanged = True
				mbSelCodeTypeChanged = True
			End If
		End Sub
		
		Private Sub optICD9_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optICD9.CheckedChanged
			If IsInitializing Then Return
            If eventSender.Checked Then
				mbCodeTypeChanged = True
				mbSelCodeTypeChanged = True
			End If
		End Sub
		
		''' <summary>
		''' Any close with mbCancel cleared rebuilds the XML from the selected list, whether it came
		''' from OK or some other path.
		''' </summary>
		Private Sub frmDiagnosis_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
			
			If mbCancel = False Then ReturnData()
		End Sub
		
		Private Sub UpdateSelItemsCount()
			lblSelItmsNum.Text = "Selected " & CStr(lvwSelItems.Items.Count) & " items"
		End Sub
		
		''' <summary>
		''' Each click reverses the sort direction whatever column was clicked, then scrolls the
		''' focused item back into view.
		''' </summary>
		Private Sub lvwSelItems_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwSelItems.ColumnClick
			Dim ColumnHeader As System.Windows.Forms.ColumnHeader = lvwSelItems.Columns(eventArgs.Column)
			With lvwSelItems
				.Sorting = If(.Sorting = System.Windows.Forms.SortOrder.Ascending, System.Windows.Forms.SortOrder.Descending, System.Windows.Forms.SortOrder.Ascending)
				.Sort()
				If Not .FocusedItem Is Nothing Then
					.Items(.FocusedItem.Index).EnsureVisible()
				End If
			End With
		End Sub
		
		''' <summary>
		''' A new library discards the selected items and the stored XML; during Load this is
		''' skipped so a reloaded result survives the default library being set.
		''' </summary>
		Private Sub cboLibrary_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLibrary.SelectedIndexChanged
			If mbLoading = True Then Return
			msXmlBuff = ""
			lvwSelItems.Items.Clear()
			lblSelItmsNum.Text = ""
		End Sub
End Class
