' Runs an allergy search dialog. The user picks an allergy type and an optional name pattern, and
' the matching allergy_mstr rows fill the tree. Brand-name rows become expandable parents whose
' ingredient children load on demand. The user moves tree items into the selected list. When the
' form closes without cancelling, the selected list is turned into XML in msXmlBuff, which RetXML
' exposes. Load pulls a restore query out of the incoming msXmlBuff, and the first activation runs
' it to refill the selected list. SetLockFlag and ReleaseLockFlag disable the form around long
' work, and mbLockExpandFlag suppresses on-demand loading while the tree is rebuilt.
Option Strict Off
Option Explicit On

Imports GalraNo.Data
Imports GalraNo.Core
Imports System.Text
Imports GalraNo.Shared.CmnDlgs.NGSearchDialogs

Friend Class frmAllergy
	Inherits frmCmnDlgs
	'************************************************************************************************
	'*  Description     :   Allergy Search dialog
	'************************************************************************************************
	Private IsInitializing As Boolean
	''' <summary>
	''' Allergy type id that marks brand-name results; it is compared with the combo's item data and
	''' with mnCurrAlgType.
	''' </summary>
	Private Const BRAND_NAME_TYPE As Short = 2
	''' <summary>
	''' Type id of ingredient rows; the brand-to-ingredient queries filter on it.
	''' </summary>
	Private Const INGR_TYPE As Short = 1
	''' <summary>
	''' Image index used for ingredient and plain result items in both the tree and the list.
	''' </summary>
	Private Const INGR_ICON As Short = 2
	''' <summary>
	''' Holds the item data behind cboType, filled by PopulateCbx and read back through
	''' GetSelCbxItemData.
	''' </summary>
	Private msarrTypes() As String
	''' <summary>
	''' True between SetLockFlag and ReleaseLockFlag; Load does nothing else while it is set.
	''' </summary>
	Private mbLockFlag As Boolean
	''' <summary>
	''' While True, expanding a node does not load its ingredients, so rebuilding the tree cannot
	''' start queries.
	''' </summary>
	Private mbLockExpandFlag As Boolean
	''' <summary>
	''' WHERE clause of the most recent search, saved by SelectAlgSQL so that "add all" repeats that
	''' search rather than the current inputs.
	''' </summary>
	Private msLastUsrSrchFilter As String
	''' <summary>
	''' Query extracted from the incoming XML at load; LoadPreviousSearch uses it to restore earlier
	''' selections.
	''' </summary>
	Private msRestoreSQL As String
	''' <summary>
	''' Type of the last search, not of the current combo choice; it decides how tree rows are built
	''' and added.
	''' </summary>
	Private mnCurrAlgType As Short

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		IsInitializing = True
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		IsInitializing = False
	End Sub

	''' <summary>
	''' msXmlBuff carries the incoming XML before the dialog runs and the result XML after it
	''' closes; OK with an empty list leaves it empty.
	''' </summary>
	Public ReadOnly Property RetXML() As String
		Get
			RetXML = msXmlBuff
		End Get
	End Property

	Private Sub cboType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboType.SelectedIndexChanged
        If IsInitializing Then Return
		Dim bEnable As Boolean = False
		If cboType.SelectedIndex <> -1 Then
			' And binds tighter than Or, so Search is enabled for any non-brand type, or for the
			' brand type only when the name box has text other than a lone "*". For example, brand
			' type with an empty name gives False Or False, which is disabled.
			bEnable = Not (CShort(SrchDlgsAux.GetSelCbxItemData(cboType, msarrTypes)) = BRAND_NAME_TYPE) Or Len(txtName.Text) > 0 And Not (Trim(txtName.Text) = "*")
		End If
		cmdSearch.Enabled = bEnable
	End Sub

	Private Sub cmdAllToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllToSelected.Click
		Dim OldMp As System.Windows.Forms.Cursor
		Dim bCheck As Boolean
		Dim sSQL As String
		Dim bExceedsLimit As Boolean
		
		If tvwItems.Nodes.Count = 0 Then Exit Sub
		' Counts only top-level tree nodes against the current selection; if the limit would be
		' passed, nothing is added.
		bExceedsLimit = SrchDlgsAux.ExceedsSelectionLimit(tvwItems.Nodes.Count, lvwSelItems.Items.Count)
		If bExceedsLimit Then Exit Sub
		OldMp = SetLockFlag()
		' True only when the list already has items; it is passed as the check-existing flag of
		' the fetch.
		bCheck = lvwSelItems.Items.Count > 0
		' A brand search adds the ingredients of every matched brand rather than the brand rows
		' themselves.
		If mnCurrAlgType = BRAND_NAME_TYPE Then
			AllBrandsToSelList(bCheck)
	        ReleaseLockFlag()
			UpdateSelItemsCount()
		Else
			' Re-runs the saved filter of the last search, so every row that search matched is
			' added, not just the ones the tree shows.
			sSQL = "SELECT DISTINCT allergy_id,allergy_type_id, {fn LCase(description)} description " & vbNewLine & "FROM allergy_mstr F " & vbNewLine & msLastUsrSrchFilter & vbNewLine & "ORDER BY description"
			CreateDBCient(msDSN)
			SrchDlgsAux.FetchLwData(mcDBClient, sSQL, lvwSelItems, "description", "allergy_id", "allergy_type_id", "", "", bCheck, 2, "", "", "")
			Me.Cursor = OldMp
			ReleaseLockFlag()
			UpdateSelItemsCount()
		End If
	End Sub

	Private Sub AllBrandsToSelList(Optional ByRef bCheckExisting As Boolean = False)
		Dim sSQL As String
		Dim nCurrType As Short
		
		CreateDBCient(msDSN)
		' The innermost query finds the ids of brands that match the last filter. hiclseqnohic
		' maps those ids (hicl_seqno) to hic_seqn values, and the outer query keeps the
		' ingredient-type rows whose id matches one of them, with both sides compared as varchar.
		sSQL = "SELECT allergy_id, allergy_type_id, {fn LCase(description)} description " & vbNewLine & "FROM allergy_mstr " & vbNewLine & "WHERE allergy_type_id=" & INGR_TYPE & vbNewLine & "AND allergy_id IN ( " & vbNewLine & "SELECT DISTINCT {fn Convert(hic_seqn,SQL_VARCHAR )} " & vbNewLine & "FROM hiclseqnohic " & vbNewLine & "WHERE {fn Convert(hicl_seqno,SQL_VARCHAR )} IN (SELECT allergy_id " & vbNewLine & "FROM allergy_mstr " & vbNewLine & msLastUsrSrchFilter & ") ) " & vbNewLine & "ORDER BY description "
		' mnCurrAlgType reads as the ingredient type only for the duration of the fetch and is
		' then restored, so the dialog keeps treating the tree as brand results.
		nCurrType = mnCurrAlgType
		mnCurrAlgType = INGR_TYPE
        SrchDlgsAux.FetchLwData(mcDBClient, sSQL, lvwSelItems, "description", "allergy_id", "allergy_type_id", "", "", bCheckExisting, 2, "", "", "")
		mnCurrAlgType = nCurrType
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		  Me.Close()
	End Sub
	
	Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
        SetLockFlag()
		OnUserSearch()
		ReleaseLockFlag()
	End Sub
	
	Private Sub cmdToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToSelected.Click
		Dim iCurrSel As Short
		Dim bExceedsLimit As Boolean
		Dim selNode As System.Windows.Forms.TreeNode
		
		bExceedsLimit = SrchDlgsAux.ExceedsSelectionLimit(1, lvwSelItems.Items.Count)
		If bExceedsLimit Then Exit Sub
		selNode = tvwItems.SelectedNode
		If selNode Is Nothing Then Exit Sub
        SetLockFlag()
        ItemToSelList(selNode)
        ReleaseLockFlag()
		' 2 is the brand type. Non-brand results are a flat list, so after an add the selection
		' steps to the next root node, and repeated Enter or double-click walks down the results.
		If mnCurrAlgType <> 2 Then
			iCurrSel = selNode.Index
			If iCurrSel < tvwItems.Nodes.Count - 1 Then
				tvwItems.SelectedNode = tvwItems.Nodes.Item(iCurrSel + 1)
				tvwItems.SelectedNode.EnsureVisible()
			End If
		End If
		UpdateSelItemsCount()
		tvwItems.Focus()
	End Sub

	Private Sub ItemToSelList(ByVal pNode As System.Windows.Forms.TreeNode)
		Dim chNode As System.Windows.Forms.TreeNode
		Dim li As System.Windows.Forms.ListViewItem
		Dim sDescr As String
		Dim bCheck As Boolean, iPos As Integer
		
		' Captured before AddIngredients runs. A brand's first child is the "Loading..."
		' placeholder, which AddIngredients overwrites in place with the first ingredient, so the
		' loop still starts on real data.
		chNode = pNode.FirstNode
		' A leaf is an ingredient or a non-brand row; it is added only if no list item already has
		' the same text.
		If chNode Is Nothing Then
			iPos = SrchDlgsAux.FindLstItem(lvwSelItems, pNode.Text, "", "")
			If iPos = -1 Then
				li = lvwSelItems.Items.Add(pNode.Text, INGR_ICON)
				li.Tag = pNode.Tag
			End If
		Else
			AddIngredients(pNode)
			' If the list was empty before this brand, the per-child duplicate lookup is skipped.
			bCheck = lvwSelItems.Items.Count = 0
			Do
				sDescr = chNode.Text
				If bCheck Then
					li = lvwSelItems.Items.Add(chNode.Text, INGR_ICON)
					li.Tag = chNode.Tag
				Else
					iPos = SrchDlgsAux.FindLstItem(lvwSelItems, sDescr, "", "")
					If iPos = -1 AndAlso Len(pNode.Text) > 0 Then
						li = lvwSelItems.Items.Add(chNode.Text, INGR_ICON)
						li.Tag = chNode.Tag
					End If
				End If
				chNode = chNode.NextNode
			Loop While Not chNode Is Nothing
		End If
	End Sub

	Private Sub frmAllergy_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		If IsInitializing Then Exit Sub
        ' Runs on every activation, but the static guard inside LoadPreviousSearch limits the work
        ' to the first time.
        LoadPreviousSearch()
	End Sub

	Private Sub frmAllergy_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		If KeyCode = Keys.Delete And Me.ActiveControl.Name = "lvwSelItems" Then cmdFromSelected_Click(cmdFromSelected, New System.EventArgs())
	End Sub
	
    Private Sub LoadPreviousSearch()
        ' A Static local in an instance method is kept per form instance, so the previous search
        ' is restored once per dialog.
        Static bSubEntered As Boolean
        Dim sTmp As String
        If bSubEntered Then Exit Sub
        bSubEntered = True
        ' Suppresses repainting of the list while it is refilled; the call with 0 releases it.
        modDeclaration.LockWindowUpdate(CInt(lvwSelItems.Handle.ToInt32))
        SetLockFlag()
        CreateDBCient(msDSN)
        ' Len is used as a Boolean, so the restore runs only when Load extracted a non-empty
        ' query.
        If Len(msRestoreSQL) Then
            sTmp = "Unable to load previous search result!"
            SrchDlgsAux.FetchLwData(mcDBClient, msRestoreSQL, lvwSelItems, "description", "allergy_id", "allergy_type_id", "", "", True, 2, sTmp, "", "")
        End If
        ReleaseLockFlag()
        modDeclaration.LockWindowUpdate(0)
        lvwSelItems.FocusedItem = Nothing
        UpdateSelItemsCount()
    End Sub

	Private Sub frmAllergy_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
		Dim KeyAscii As Short
		
		KeyAscii = Asc(eventArgs.KeyChar)
		' Enter is routed by focus: search from the inputs, OK from the selected list, add from
		' the tree.
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			Select Case Me.ActiveControl.Name
				Case "cboType", "txtName"
					If cmdSearch.Enabled Then cmdSearch_Click(cmdSearch, New System.EventArgs())
				Case "lvwSelItems"
					cmdOK_Click(cmdOK, New System.EventArgs())
				Case "tvwItems"
					If Not tvwItems.SelectedNode Is Nothing Then cmdToSelected_Click(cmdToSelected, New System.EventArgs())
			End Select
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub frmAllergy_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		SetTabOrder()
		If mbLockFlag Then Exit Sub
		CreateDBCient(msDSN)
		
		' On failure the dialog stays open with an empty combo, and the rest of the setup is
		' skipped.
		If Not SrchDlgsAux.PopulateCbx(mcDBClient, GetAlgTypeSQL(), "allergy_type_id", "description", cboType, msarrTypes, False) Then
			MsgBox("Unable to populate Allergy Types." & vbNewLine & "Please contact the administrator.", MsgBoxStyle.Exclamation, "Allergy.Form_Load")
			Exit Sub
		End If
		' Leaves no type chosen, so Search starts disabled until the user picks one.
		If cboType.Items.Count > 0 Then cboType.SelectedIndex = -1
        msRestoreSQL = SrchDlgsAux.ExtractSQLFromXML(msXmlBuff, False)
		If mbHideCancelBtn Then
			cmdCancel.Visible = False
			cmdOK.Left = cmdCancel.Left
		End If
		' Evaluates the Search button state once, because the handler returned early while
		' IsInitializing was set.
		cboType_SelectedIndexChanged(cboType, New System.EventArgs())
		lvwSelItems.HideSelection = True
		If mbHideCancelBtn Then
			cmdCancel.Visible = False
			cmdOK.Left = cmdCancel.Left
		End If
		CenterForm(Me)
	End Sub

	Private Function GetAlgTypeSQL() As String
		GetAlgTypeSQL = "SELECT allergy_type_id, description FROM allergy_type_mstr " & " WHERE delete_ind <> 'Y' "
	End Function
	
	Private Sub frmAllergy_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		' Within this form mbCancel is cleared only by OK with a non-empty list, so Cancel or
		' closing the window returns no new XML.
		If Not mbCancel Then ReturnData()
	End Sub
	
	Private Sub tvwItems_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvwItems.DoubleClick
		cmdToSelected_Click(cmdToSelected, New System.EventArgs())
	End Sub
	
	Private Sub tvwItems_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwItems.AfterExpand
		Dim selNode As System.Windows.Forms.TreeNode = eventArgs.Node
        ' Set during a search and while the tree is cleared, so expansions then do not query.
        If mbLockExpandFlag Then Exit Sub
        AddIngredients(selNode)
	End Sub

    ''' <summary>
    ''' Replaces a brand node's "Loading..." placeholder with its ingredients. It returns True when
    ''' the children were already loaded, when the load completes (even with no rows, in which case
    ''' the placeholder remains), or when the node has no children. It returns False on a database
    ''' error, after showing a message, or when there is no client or node.
    ''' </summary>
    Private Function AddIngredients(ByRef selNode As System.Windows.Forms.TreeNode) As Boolean
        Dim chNode As TreeNode
        Dim sItmData, sErr, sItmTxt, sIdent, sTypeId As String, nCnt As Short
        Dim OldMP As Object
        OldMP = Me.Cursor
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        On Error GoTo ErrHandler
        CreateDBCient(msDSN)
        If mcDBClient Is Nothing Or selNode Is Nothing Then GoTo Exit_Handler
        If selNode.GetNodeCount(0) = 0 Then GoTo Exit_Handler
        chNode = selNode.FirstNode
        ' Any text other than the placeholder means the ingredients were loaded earlier, so no
        ' query is run.
        If chNode.Text <> "Loading..." Then
            AddIngredients = True
            GoTo Exit_Handler
        End If
        ' Matches the brand by its exact description, escaped with LChangeFilterSpecialChars, then
        ' maps it to ingredient rows through hiclseqnohic as in AllBrandsToSelList.
        Dim sSql As String = "SELECT allergy_id, allergy_type_id, {fn LCase(description)} description " & vbNewLine & "FROM allergy_mstr " & vbNewLine & "WHERE allergy_type_id=" & INGR_TYPE & vbNewLine & " AND allergy_id IN ( " & vbNewLine & "SELECT DISTINCT {fn Convert(hic_seqn,SQL_VARCHAR )} " & vbNewLine & "FROM hiclseqnohic " & vbNewLine & "WHERE {fn Convert(hicl_seqno,SQL_VARCHAR )} IN (SELECT allergy_id " & vbNewLine & "FROM allergy_mstr " & vbNewLine & "WHERE description='" & LChangeFilterSpecialChars((selNode.Text)) & "') ) "

        
        Using _queryCertPln As New SmartDataReader(sSql, mcDBClient)

            Dim _counter As Short = 0
            While _queryCertPln.Read
                ' The first row reuses the placeholder node; every later row becomes a new
                ' sibling.
                If _counter = 0 Then
                    chNode.Text = Trim(_queryCertPln.GetString("description"))
                    sIdent = _queryCertPln.GetString("allergy_id")
                    sTypeId = _queryCertPln.GetString("allergy_type_id")
                    sItmData = SrchDlgsAux.CreateItemData("allergy_id", sIdent, "allergy_type_id", sTypeId, "", "")
                    chNode.Tag = sItmData
                    chNode.ImageIndex = INGR_ICON
                    chNode.SelectedImageIndex = INGR_ICON
                Else
                    ' Every 10,000 rows the message queue is pumped so the window stays
                    ' responsive; SetLockFlag then keeps the form disabled meanwhile.
                    If _counter Mod 10000 = 0 Then
                        System.Windows.Forms.Application.DoEvents()
                        SetLockFlag()
                    End If
                    sItmTxt = _queryCertPln.GetString("description")
                    sTypeId = _queryCertPln.GetString("allergy_id")
                    sIdent = _queryCertPln.GetString("allergy_type_id")
                    ' Receives the id first and the type second, despite the variable names.
                    sItmData = SrchDlgsAux.CreateAlgItemData(sTypeId, sIdent)
                    If Len(sItmData) = 0 Then
                    End If
                    ' Finds the brand node again through the key that FetchTwData gave it (its
                    ' description) and appends under the first match.
                    chNode = tvwItems.Nodes.Find(selNode.Name, True)(0).Nodes.Add("", sItmTxt, INGR_ICON)
                    If chNode Is Nothing Then GoTo Exit_Handler
                    chNode.Tag = sItmData
                End If

                _counter += 1
            End While

        End Using
        AddIngredients = True
        GoTo Exit_Handler
ErrHandler:
	    ' After an error the return value stays False and the cursor is still restored below.
	    sErr = "Error #" & Err.Number & " - " & Err.Description
	    MsgBox(sErr, MsgBoxStyle.Critical, "FetchTWData")
    Exit_Handler:
	    Me.Cursor = OldMP
    End Function
	
	Private Sub txtName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtName.TextChanged
		If IsInitializing Then Exit Sub
		cboType_SelectedIndexChanged(cboType, New System.EventArgs())
	End Sub
	
	Private Function SelectAlgSQL(ByRef sCountSQL As String) As String
        Dim sFilter As String, sSelect As String
        ' For brands the select leaves out allergy_id, so DISTINCT yields one row per description
        ' and one tree node per brand name.
        If mnCurrAlgType = BRAND_NAME_TYPE Then
            sSelect = "SELECT DISTINCT allergy_type_id," & "{fn LCase(description)} description " & vbNewLine & "FROM allergy_mstr F " & vbNewLine
        Else
            sSelect = "SELECT DISTINCT allergy_id,allergy_type_id, " & "{fn LCase(description)} description " & vbNewLine & "FROM allergy_mstr F " & vbNewLine
        End If
		Dim sSort As String = " ORDER BY description"
		sFilter = GetDynamicFilter()
		concat3(sSelect, sFilter, sSort)
		' Saved for cmdAllToSelected and AllBrandsToSelList, which rebuild their queries from it.
		msLastUsrSrchFilter = sFilter
		
		If mnCurrAlgType = BRAND_NAME_TYPE Then
			' The count query is the same for both types; it counts distinct id, type and
			' description rows, which for brands can exceed the number of nodes shown.
			sCountSQL = "SELECT COUNT(*) rowsCount FROM (" & vbNewLine & "SELECT DISTINCT allergy_id,allergy_type_id, description " & vbNewLine & "FROM allergy_mstr F " & vbNewLine & sFilter & " ) tmp"
		Else
			sCountSQL = "SELECT COUNT(*) rowsCount FROM (" & vbNewLine & "SELECT DISTINCT allergy_id,allergy_type_id, description " & vbNewLine & "FROM allergy_mstr F " & vbNewLine & sFilter & " ) tmp"
		End If
		
		SelectAlgSQL = sSelect
	End Function
	
	Private Function GetDynamicFilter() As String
		Dim stFilter As String, stTmp As String
		Dim sFilter As String
		stFilter = String.Empty
		stTmp = LChangeFilterSpecialChars(Me.txtName.Text)
		' Text containing % is used as the whole LIKE pattern; otherwise it becomes a prefix
		' match. For example, "pen" gives LIKE 'pen%', while "%cillin" is used unchanged. The text
		' is compared with the lower-cased description.
		If Len(stTmp) > 0 Then
			If strfind(stTmp, "%", 1) <> -1 Then
				stFilter = "WHERE  {fn LCase(description)}  LIKE '" & stTmp & "'" & vbNewLine
			Else
				stFilter = "WHERE  {fn LCase(description)}  LIKE '" & stTmp & "%'" & vbNewLine
			End If
		End If
		' The type clause opens the WHERE when there is no name filter, and otherwise extends it
		' with AND.
		If Len(stFilter) = 0 Then
            sFilter = " WHERE allergy_type_id = '" & SrchDlgsAux.GetSelCbxItemData(cboType, msarrTypes) & "'"
		Else
            sFilter = " AND allergy_type_id = '" & SrchDlgsAux.GetSelCbxItemData(cboType, msarrTypes) & "'"
		End If
		concat(stFilter, sFilter)
		GetDynamicFilter = stFilter
	End Function
	
	Private Function OnUserSearch() As Boolean
		Dim bResult As Boolean
		Dim sSql As String, sCountSql As String
		
		SetLockFlag()
		mbLockExpandFlag = True
		sCountSql = String.Empty
		' Fixes the search type before the SQL is built, since SelectAlgSQL and FetchTwData both
		' branch on it.
		mnCurrAlgType = SrchDlgsAux.GetSelCbxItemData(cboType, msarrTypes)
		sSql = SelectAlgSQL(sCountSql)
		' trvClear replaces the tree while it loads, and the tree is shown again afterwards.
		subDisplayClear(True)
		bResult = FetchTwData(sSql, sCountSql)
		subDisplayClear(False)
		ReleaseLockFlag()
		mbLockExpandFlag = False
		If tvwItems.Nodes.Count > 0 Then
			tvwItems.Focus()
			If Not (tvwItems.SelectedNode Is Nothing) Then tvwItems.SelectedNode.Collapse()
		End If
		
		OnUserSearch = bResult
	End Function
	
	''' <summary>
	''' Fills the tree from sSQL after an optional row-count check. It returns True when the rows
	''' load, and also when the user declines a large result, in which case the old tree is left
	''' untouched.
	''' </summary>
	Private Function FetchTwData(ByRef sSQL As String, Optional ByRef sCountSQL As String = "") As Boolean
		Dim OldMP As Object
		Dim sErr As String, stItmTxt As String, stItmIdent As String, stItmType As String, stItmData As String
		Dim iObjCopies As Integer
		Dim vbAns As Object, stMsg As Object
		
		OldMP = Me.Cursor
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		On Error GoTo ErrHandler
		LockWindowUpdate(tvwItems.Handle.ToInt32)
		CreateDBCient(msDSN)
		If Len(sCountSQL) > 0 Then
			Using rsItm As New SmartDataReader(sCountSQL, mcDBClient)
				Do While rsItm.Read
					iObjCopies = CInt(rsItm.GetString("rowsCount"))
				Loop
				rsItm.Dispose()
			End Using

			' Above 10,000 rows the user must confirm before loading.
			If iObjCopies > 10000 Then
				stMsg = "There are " & iObjCopies & " results for specified search criteria." & vbNewLine & "Loading may take a long time." & vbNewLine & "Would you like to continue?"
				vbAns = MsgBox(stMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Search criteria")
				If vbAns = MsgBoxResult.No Then
					FetchTwData = True
					GoTo Exit_Handler
				End If
			End If
		End If
		Dim nCnt As Integer


        ClearTree()
        nCnt = 0

        Using rsItm As New SmartDataReader(sSQL, mcDBClient)

            Do While rsItm.Read
                nCnt = nCnt + 1
                If nCnt Mod 10000 = 0 Then
                    Application.DoEvents()
                    SetLockFlag()
                End If
                stItmTxt = rsItm.GetString("description")
                If (mnCurrAlgType = BRAND_NAME_TYPE) Then
                    With Me.tvwItems
                        ' A brand node's key and text are both its description; AddIngredients
                        ' relies on that key to find it.
                        Dim chNode As TreeNode = tvwItems.Nodes.Add(stItmTxt, stItmTxt, 0)
                        ' A dummy child makes the node expandable; AddIngredients swaps it for
                        ' real ingredients on first expand.
                        tvwItems.Nodes.Item(chNode.Index).Nodes.Add("Loading...")
                    End With
                Else
                    stItmIdent = rsItm.GetString("allergy_id")
                    stItmIdent = SrchDlgsAux.CheckSingleQuotes(stItmIdent)
                    stItmType = rsItm.GetString("allergy_type_id")
                    stItmData = SrchDlgsAux.CreateItemData("allergy_id", stItmIdent, "allergy_type_id", stItmType, "", "")
                    If Len(stItmData) = 0 Then
                    End If
                    With Me.tvwItems
                        ' Non-brand rows are leaves whose Tag holds the id and type item data used
                        ' when they are selected.
                        Dim chNode As TreeNode = .Nodes.Add("", stItmTxt, 2)
                        chNode.Tag = stItmData
                    End With
                End If
            Loop

            rsItm.Dispose()
        End Using
        FetchTwData = True
        GoTo Exit_Handler
    
ErrHandler:
        sErr = "Error Number: " & Err.Number & vbNewLine & "Error Description: " & Err.Description & "Error Source: frmAllergy.FetchTWData"
        MsgBox(sErr, MsgBoxStyle.Critical)

Exit_Handler:
		Me.Cursor = OldMP
		LockWindowUpdate(0)
	End Function
	
	''' <summary>
	''' Disables the whole form, switches to the given cursor (the wait cursor by default) and
	''' returns the previous cursor.
	''' </summary>
	Private Function SetLockFlag(Optional ByRef NewMousePointer As System.Windows.Forms.Cursor = Nothing) As System.Windows.Forms.Cursor
		If IsNothing(NewMousePointer) Then NewMousePointer = System.Windows.Forms.Cursors.WaitCursor
		mbLockFlag = True
		Me.Enabled = False
		SetLockFlag = Me.Cursor
		Me.Cursor = NewMousePointer
	End Function
	
	''' <summary>
	''' Re-enables the form and sets the cursor to the argument; every caller here passes none.
	''' </summary>
	Private Sub ReleaseLockFlag(Optional ByRef OldMousePointer As System.Windows.Forms.Cursor = Nothing)
		Me.Enabled = True
		mbLockFlag = False
		Me.Cursor = OldMousePointer
	End Sub
	
	Private Sub cmdFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFromSelected.Click
		Dim iSelItem As Short
		
		' After removing the focused item, focus moves to the item before it so that repeated
		' deletes walk upward.
		With lvwSelItems
			If Not (.FocusedItem Is Nothing) Then
				iSelItem = .FocusedItem.Index
				.Items.RemoveAt(iSelItem)
				iSelItem = iSelItem - 1
				If iSelItem >= 0 Then
					.FocusedItem = .Items.Item(iSelItem)
					.FocusedItem.EnsureVisible()
				End If
			End If
			If .Enabled Then .Focus()
		End With
		RemoveItems(lvwSelItems)
		UpdateSelItemsCount()
	End Sub

	Private Sub cmdAllFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllFromSelected.Click
		
		lvwSelItems.Items.Clear()
		UpdateSelItemsCount()
	End Sub

	Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		ClearTree()
		txtName.Text = ""
		' Clearing the type fires SelectedIndexChanged, which disables Search again.
		cboType.SelectedIndex = -1
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		If lvwSelItems.Items.Count = 0 Then
			msXmlBuff = ""

		Else
			mbCancel = False
		End If
        Me.Close()
	End Sub
	
	Private Sub ReturnData()
		If lvwSelItems.Items.Count > 0 Then CreateAlgXML()
	End Sub
	
	Private Function CreateAlgXML() As Boolean
		Dim sFullSQL As String
		
		' The query ends at WHERE; CreateXML receives it together with the selected list and the
		' id and type column names.
		sFullSQL = "SELECT allergy_id, allergy_type_id, {fn LCase(description)} description " & vbNewLine & "FROM allergy_mstr " & vbNewLine & "WHERE "
		CreateDBCient(msDSN)
        msXmlBuff = SrchDlgsAux.CreateXML(mcDBClient, lvwSelItems, sFullSQL, "allergy_id", mRetMode, "allergy_type_id", "", True)
		CreateAlgXML = Len(msXmlBuff) > 0
	End Function
	
	''' <summary>
	''' Saves mbLockExpandFlag, holds it set while the nodes are removed, then restores the caller's
	''' value, so this is safe inside OnUserSearch.
	''' </summary>
	Private Sub ClearTree()
		LockWindowUpdate(tvwItems.Handle.ToInt32)
		Dim LockExpandFlag As Boolean
		LockExpandFlag = mbLockExpandFlag
		mbLockExpandFlag = True
		subDisplayClear(True)
		tvwItems.Nodes.Clear()
		subDisplayClear(False)
		mbLockExpandFlag = LockExpandFlag
		LockWindowUpdate(0)
	End Sub
	
	''' <summary>
	''' True shows the trvClear placeholder and hides and disables the tree; False does the reverse.
	''' </summary>
	Private Sub subDisplayClear(ByRef pbolShow As Boolean)
		trvClear.Visible = pbolShow
		tvwItems.Visible = Not pbolShow
		tvwItems.Enabled = Not pbolShow
	End Sub
	
	Private Sub txtName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtName.KeyPress
		Dim KeyAscii As Short
		
		KeyAscii = Asc(eventArgs.KeyChar)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	Private Sub UpdateSelItemsCount()
		lblSelItmsNum.Text = "Selected " & lvwSelItems.Items.Count & " items"
	End Sub
	
	Private Sub SetTabOrder()
		' Tab order runs from OK (highest) down to the type label (0).
		cmdOK.TabIndex = 13
		cmdCancel.TabIndex = 12
		cmdAllFromSelected.TabIndex = 11
		cmdFromSelected.TabIndex = 10
		cmdFromSelected.TabIndex = 10
		lvwSelItems.TabIndex = 9
		cmdAllToSelected.TabIndex = 8
		cmdToSelected.TabIndex = 7
		tvwItems.TabIndex = 6
		cmdClear.TabIndex = 5
		cmdSearch.TabIndex = 4
		txtName.TabIndex = 3
		lblName.TabIndex = 2
		cboType.TabIndex = 1
		lblLType.TabIndex = 0
	End Sub

End Class
