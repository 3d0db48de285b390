' A two-list search dialog: the user types text, OnUserSearch builds a query for the current
' search type from SelectSQL, GetDynamicFilter and GetSQLOrder, and FetchData loads the rows into
' lvwItems. Rows are copied into lvwSelItems by buttons, double-click or the Enter key, and
' removed again from there. When the form closes with mbCancel False, ReturnData calls
' CreateModXML, which rebuilds msXmlBuff from the selected rows; RetXML reads that buffer back.
' The same buffer is also read at Load, where a non-empty query taken from it preloads the
' previous selection. SearchType must be set before the form loads, because the caption and every
' query builder branch on meSearchType.
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Inherits the shared dialog fields and helpers used below, such as msXmlBuff, mbCancel, msDSN,
''' mcDBClient, mRetMode, FetchData's reader client and the list helpers.
''' </summary>
Friend Class frmModifier
	Inherits GalraNo.[Shared].CmnDlgs.frmCmnDlgs
	'/////////////////////////////////////////////////////////////////////////////
	'   Form:    frmModifer - Support for
    '            - ModifierSearch
    '            - ProblemClinicalStatusSearch
    '            - VaccineSearch
	'
    '   Structures, Constants, and Local Variables
    '/////////////////////////////////////////////////////////////////////////////


	Private mbLockFlag As Boolean
	' flag used to prevent disruptive events, interrupting long processes in the form

	Private msLastUsrSrchFilter As String
	Private mSelMode As NGSearchDialogs.SELECTION_MODE
    ''' <summary>
    ''' Each value picks the table, key column, display column, sort order and fixed filter in
    ''' SelectSQL, FetchData, GetSQLOrder, GetDynamicFilter and CreateModXML. A value with no branch
    ''' there yields an empty query.
    ''' </summary>
    Public Enum SearchTypeDialog
        Modifier = 0
        Vaccine = 1
        Problem_Clinical_Status = 2
        PatientProblems = 3
        VaccineDisplayName = 4
        VFCReasons = 5
        RiskLevel = 6
    End Enum

    ''' <summary>
    ''' Not fixed after the caller sets it: Load and OnUserSearch switch it between Vaccine and
    ''' VaccineDisplayName to follow the display-name check box.
    ''' </summary>
    Private meSearchType As SearchTypeDialog
    ''' <summary>
    ''' Write-only and read during Load, so it has to be assigned before the form is shown.
    ''' </summary>
    Public WriteOnly Property SearchType() As SearchTypeDialog
        Set(ByVal value As SearchTypeDialog)
            Me.meSearchType = value
        End Set
    End Property

    ' return modifier data according to the following format, sModSep is ',' by default
    '      created by code creating the dialog
    '		"<ITEMS>"
    '			"<ITEM>"
    '				"<MODIFIER_ID>   Return value from MODIFIER_ID </MODIFIER_ID>"
    '				"<DESCRIPTION>   Return value from DESCRIPTION </DESCRIPTION>"
    '				"<LIMIT>   Return value from LIMIT </LIMIT>"
    '			"</ITEM>"
    '				ADDITIONAL_ITEM
    '		"</ITEMS>"

    Public ReadOnly Property RetXML() As String
        Get
            ' Holds the XML built by CreateModXML on close. It is an empty string after OK with
            ' nothing selected. It is the unchanged incoming buffer when no XML was built.
            RetXML = msXmlBuff
        End Get
    End Property


    Private Sub cmdAllFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllFromSelected.Click
        ' Only the selected list is emptied. Nothing is queried, and the search results stay as
        ' they are.
        lvwSelItems.Items.Clear()
        UpdateSelItemsCount()
    End Sub

    Private Sub cmdAllToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllToSelected.Click
        Dim bCheckExisting As Boolean
        Dim iItemsNumToAdd As Integer
        Dim iSelItemsNum As Short

        ' Used only as the count checked against the limit. The rows themselves are fetched again
        ' by MoveAllToSelLst instead of being copied from the list.
        iItemsNumToAdd = lvwItems.Items.Count
        If iItemsNumToAdd = 0 Then Exit Sub

        '   set limit on number of selected items
        iSelItemsNum = lvwSelItems.Items.Count
        ' The limit is checked against the whole result count, so nothing is added when the full
        ' set would not fit.
        If ExceedsSelectionLimit(iItemsNumToAdd, iSelItemsNum) Then Exit Sub

        ' The form is disabled until ReleaseLockFlag runs below, so both calls must stay paired
        ' around the fetch.
        SetLockFlag()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' The per-row duplicate lookup in FetchData is only needed when something is already
        ' selected, which saves a search of the list for each row.
        bCheckExisting = iSelItemsNum > 0
        ' Re-queries with msLastUsrSrchFilter, not the text now in txtDescr. Text typed after the
        ' last search is therefore ignored. In this code lvwItems is only filled by OnUserSearch,
        ' and the check above exits while it is empty, so a filter has been stored by the time
        ' this runs.
        MoveAllToSelLst(bCheckExisting)

        ReleaseLockFlag()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' mbCancel is left as it is, so FormClosing builds the return XML only if the flag was
        ' already False.
        Me.Close()
    End Sub

    Private Sub cmdFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFromSelected.Click
        Dim iIndex As Short
        With lvwSelItems
            If Not (.FocusedItem Is Nothing) Then
                iIndex = .FocusedItem.Index
                .Items.RemoveAt(iIndex)
                ' Focus steps back to the previous row. For example, removing index 3 focuses
                ' index 2, while removing index 0 leaves no focused item.
                iIndex = iIndex - 1
                If iIndex >= 0 Then
                    .FocusedItem = .Items.Item(iIndex)
                    .FocusedItem.EnsureVisible()
                End If
            End If
            If .Enabled Then .Focus()
        End With
        ' Runs after the focused-item removal above; the list count label is refreshed afterwards.
        RemoveItems(lvwSelItems)
        UpdateSelItemsCount()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' With an empty selection, the buffer is cleared and mbCancel is left alone. Otherwise
        ' mbCancel is cleared so that FormClosing calls ReturnData and the XML is built.
        If lvwSelItems.Items.Count = 0 Then
            msXmlBuff = ""
        Else
            mbCancel = False
        End If

        Me.Close()
    End Sub

    Private Sub ReturnData()
        ' With no selected rows, msXmlBuff keeps whatever it already held.
        If lvwSelItems.Items.Count > 0 Then
            CreateModXML()
        End If
    End Sub

    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
        OnUserSearch()
    End Sub

    Private Sub cmdToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToSelected.Click
        Dim pItm As System.Windows.Forms.ListViewItem
        Dim pNewItm As System.Windows.Forms.ListViewItem
        Dim iItmsNumToAdd, iSelItemsNum As Short
        Dim iIndex As Integer

        ' One item is counted against the limit, and this path is also taken when several rows are
        ' selected.
        iItmsNumToAdd = 1
        iSelItemsNum = lvwSelItems.Items.Count

        '   end if adding more items exceeds limit
        If ExceedsSelectionLimit(iItmsNumToAdd, iSelItemsNum) Then Exit Sub

        ' Locked before the emptiness checks, so each early exit below has to release the lock
        ' itself.
        SetLockFlag()

        '   start if items are in items listview
        If lvwItems.Items.Count = 0 Then
            ReleaseLockFlag()
            Exit Sub
        End If
        '   setup an tem Pointer With first selected item
        '   we are sure one exists since there are items in listview
        If lvwItems.SelectedItems.Count = 0 Then
            pItm = lvwItems.Items.Item(0)
        Else
            pItm = lvwItems.FocusedItem
        End If
        '   start if item Is selected
        If pItm Is Nothing Then
            ReleaseLockFlag()
            Exit Sub
        End If

        iIndex = pItm.Index

        ' Single-item path: the row is copied by text and Tag, and skipped if the same text is
        ' already in the selected list (FindLstItem returning -1 is treated as not present).
        If lvwItems.SelectedItems.Count < 2 Then
            If FindLstItem(lvwSelItems, pItm.Text, "", "") = -1 Then
                With lvwSelItems
                    pNewItm = .Items.Add(pItm.Text, 0)
                    pNewItm.Tag = pItm.Tag
                End With
            End If

            '   move focus to next item
            If iIndex < lvwItems.Items.Count - 1 Then
                lvwItems.FocusedItem = lvwItems.Items.Item(iIndex + 1)
                lvwItems.Items.Item(iIndex).Selected = False
                lvwItems.Items.Item(iIndex + 1).Selected = True
                lvwItems.FocusedItem.EnsureVisible()
            End If
        Else
            ' Two or more selected rows are handed to MoveSelectedItems instead of being copied
            ' here.
            MoveSelectedItems(lvwItems, lvwSelItems)
        End If

        UpdateSelItemsCount()

        ReleaseLockFlag()

        lvwItems.Focus()
    End Sub

    Private Sub frmModifier_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim errMsg As String
        Dim sSQL As String

        SetTabOrder()

        If mbLockFlag Then Exit Sub
        '   don't reload data

        '   create selected items list
        sSQL = ExtractSQLFromXML(msXmlBuff, False)
        '   if re-entrant
        If Len(sSQL) > 0 Then
            errMsg = "Unable to load previous search result!"
            ' Passing a message makes FetchData show an Information box with that text instead of
            ' a Critical one.
            FetchData(sSQL, lvwSelItems, "", True, errMsg)
            '       User won't re-edit selections-it will be better response time this way
        End If

        UpdateSelItemsCount()

        ' Clears the focus in both lists so that no item is acted on until the user picks one.
        lvwItems.FocusedItem = Nothing
        lvwSelItems.FocusedItem = Nothing
        lvwSelItems.HideSelection = True
        CenterForm(Me)
        ' When Cancel is hidden, OK takes its place on the form.
        If mbHideCancelBtn Then
            cmdCancel.Visible = False
            cmdOK.Left = cmdCancel.Left
        End If
        ' Hidden by default and shown only for the vaccine types below.
        chbDisplayName.Visible = False
        If meSearchType = SearchTypeDialog.Modifier Then
            Me.Text = "Modifier Search"
        ElseIf meSearchType = SearchTypeDialog.Problem_Clinical_Status Then
            Me.Text = "Problem Clinical Status Search"
        ElseIf meSearchType = SearchTypeDialog.PatientProblems Then
            Me.Text = "Patient Problem Search"
        ElseIf meSearchType = SearchTypeDialog.Vaccine Or meSearchType = SearchTypeDialog.VaccineDisplayName Then
            ' Incoming XML that mentions display_name switches the form to display-name mode and
            ' ticks the box. The next OnUserSearch then keeps that mode instead of resetting it to
            ' Vaccine.
            If (Not String.IsNullOrEmpty(msXmlBuff)) AndAlso msXmlBuff.Contains("display_name") Then
                meSearchType = SearchTypeDialog.VaccineDisplayName
                chbDisplayName.Checked = True
            End If
            Me.Text = "Vaccine Search"
            chbDisplayName.Visible = True
        ElseIf meSearchType = SearchTypeDialog.VFCReasons Then
            Me.Text = "VFC Reason Search"
        ElseIf meSearchType = SearchTypeDialog.RiskLevel Then
            Me.Text = "Patient Risk Level"
        End If
    End Sub

    ''' <summary>
    ''' Fills pLst from sSQL and returns True when the load finishes or the user declines a large
    ''' result. It returns False when an error reaches HandleErr. Each added row's text comes from
    ''' the "data" column. Its Tag holds CreateItemData built from the search type's key column. The
    ''' cursor is restored on every path through CleanUp.
    ''' </summary>
    Private Function FetchData(ByRef sSQL As String, ByRef pLst As System.Windows.Forms.ListView, Optional ByRef sCountSQL As String = "", Optional ByRef bCheckExisting As Boolean = False, Optional ByRef sErrMsg As String = "") As Boolean
        Dim s As String
        Dim pItm As System.Windows.Forms.ListViewItem
        Dim iRowsCount, iLstItmIndx As Integer
        Dim iStyle As Microsoft.VisualBasic.MsgBoxStyle
        Dim sItemData As String
        Dim sLstTxt As String

        Dim sOldCur As System.Windows.Forms.Cursor
        sOldCur = Me.Cursor
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        On Error GoTo HandleErr

        If Len(sCountSQL) > 0 Then
            CreateDBCient(msDSN)
            ' The loop keeps the last rowsCount read, so the count query is expected to return a
            ' single row.
            Using rRows As New GalraNo.Data.SmartDataReader(sCountSQL, mcDBClient)
                While rRows.Read
                    iRowsCount = CType(rRows.Item("rowsCount").GetString, Integer)
                End While
            End Using
            ' Only above the threshold: 10001 rows prompts the user, while exactly 10000 loads
            ' without asking.
            If iRowsCount > 10000 Then
                Dim msg As String = "There are " & iRowsCount & " results for specified search criteria." & vbCrLf & "Loading may take a long time." & vbCrLf & "Would you like to continue?"
                Dim title As String = "Search criteria"
                ' Declining returns True with nothing loaded. Because OnUserSearch clears lvwItems
                ' first, the result list is then left empty.
                If MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, title) = MsgBoxResult.No Then
                    FetchData = True
                    GoTo CleanUp
                End If
            End If
        End If

        CreateDBCient(msDSN)
        Using dbRow As New GalraNo.Data.SmartDataReader(sSQL, mcDBClient)
            While dbRow.Read
                iLstItmIndx = iLstItmIndx + 1
                ' After every 10000th row (10000, 20000, …), pending UI messages are processed,
                ' and the wait cursor is set again afterwards.
                If iLstItmIndx Mod 10000 = 0 Then
                    System.Windows.Forms.Application.DoEvents()
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                End If

                sLstTxt = dbRow.Item("data").ToString()
                ' Rows whose display text is empty are never added.
                If Len(sLstTxt) = 0 Then GoTo NextRecord

                If bCheckExisting Then
                    ' Duplicates are judged by display text alone, so two rows with the same text
                    ' but different keys add only the first.
                    If FindLstItem(pLst, sLstTxt, "", "") <> -1 Then GoTo NextRecord
                End If

                ' The key column read here must be in the SELECT built by SelectSQL for the same
                ' search type. For RiskLevel, the key and the display text are the same column.
                If meSearchType = SearchTypeDialog.Modifier Then
                    sItemData = CreateItemData("modifier_id", dbRow.Item("modifier_id").ToString(), "", "", "", "")
                ElseIf meSearchType = SearchTypeDialog.Problem_Clinical_Status Then
                    sItemData = CreateItemData("status_id", dbRow.Item("status_id").ToString(), "", "", "", "")
                ElseIf meSearchType = SearchTypeDialog.PatientProblems Then
                    sItemData = CreateItemData("search_id", dbRow.Item("search_id").ToString(), "", "", "", "")
                ElseIf meSearchType = SearchTypeDialog.Vaccine Or meSearchType = SearchTypeDialog.VaccineDisplayName Then
                    sItemData = CreateItemData("cvx", dbRow.Item("cvx").ToString(), "", "", "", "")
                ElseIf meSearchType = SearchTypeDialog.VFCReasons Then
                    sItemData = CreateItemData("vfc_code", dbRow.Item("vfc_code").ToString(), "", "", "", "")
                ElseIf meSearchType = SearchTypeDialog.RiskLevel Then
                    sItemData = CreateItemData("risk_level", dbRow.Item("risk_level").ToString(), "", "", "", "")
                End If

                With pLst
                    ' Every item gets image index 0. Its Tag is what CreateModXML later works from
                    ' through the selected list.
                    pItm = .Items.Add(sLstTxt, 0)
                    pItm.Tag = sItemData
                End With
NextRecord:
            End While

        End Using

        FetchData = True
        GoTo CleanUp

' Reached through On Error. The function keeps its default False, and the message box is titled
' "FetchData".
HandleErr:
        If Len(sErrMsg) > 0 Then
            s = sErrMsg & vbNewLine & "Error #" & CStr(Err.Number) & " - " & Err.Description
            iStyle = MsgBoxStyle.Information
        Else
            s = "Error #" & CStr(Err.Number) & " - " & Err.Description
            iStyle = MsgBoxStyle.Critical
        End If

        MsgBox(s, iStyle, "FetchData")

CleanUp:
        Me.Cursor = sOldCur
    End Function

    ''' <summary>
    ''' Returns FetchData's result for the new search. The previous results are always discarded,
    ''' even if the user then declines a large load.
    ''' </summary>
    Private Function OnUserSearch() As Boolean
        Dim sSrchFltr As String
        Dim sItemsCountSQL As String
        Dim sSQL, sOrderBy As String

        sItemsCountSQL = System.String.Empty
        ' Keeps the mode in step with the check box: ticking it selects VaccineDisplayName, and
        ' unticking it while in that mode returns to Vaccine.
        If chbDisplayName.Checked Then
            meSearchType = SearchTypeDialog.VaccineDisplayName
        ElseIf meSearchType = SearchTypeDialog.VaccineDisplayName Then
            meSearchType = SearchTypeDialog.Vaccine
        End If

        sOrderBy = GetSQLOrder()
        sSrchFltr = GetDynamicFilter()
        ' Stored before the fetch, so MoveAllToSelLst reuses this filter even if the load fails or
        ' is declined.
        msLastUsrSrchFilter = sSrchFltr

        ' SelectSQL also fills sItemsCountSQL through its ByRef argument.
        sSQL = SelectSQL(sItemsCountSQL)

        ' The same WHERE clause goes into the count query, so the count and the loaded rows
        ' describe the same set.
        If Len(sSrchFltr) > 0 Then
            concat3(sSQL, "WHERE ", sSrchFltr)
            concat3(sItemsCountSQL, "WHERE ", sSrchFltr)
        End If

        concat(sSQL, sOrderBy)

        lvwItems.Items.Clear()

        ' The duplicate check is on even though the list was just cleared, so rows that repeat a
        ' display text within one result appear once.
        OnUserSearch = Me.FetchData(sSQL, lvwItems, sItemsCountSQL, True, "")

        '   select first item in character search mode
        If lvwItems.Items.Count > 0 Then
            lvwItems.FocusedItem = lvwItems.Items(0)
            lvwItems.Items(0).Selected = True
        End If

        If lvwItems.Enabled Then lvwItems.Focus()
    End Function

    ''' <summary>
    ''' Returns the ORDER BY clause on each type's display column, with leading and trailing spaces
    ''' for appending. A type with no branch gets an empty string and an unsorted query.
    ''' </summary>
    Private Function GetSQLOrder() As String
        Dim sOrderBy As String

        sOrderBy = System.String.Empty

        If meSearchType = SearchTypeDialog.PatientProblems Then 'Replace Description with Snomed Term
            sOrderBy = " ORDER BY snomed_term "
        ElseIf meSearchType = SearchTypeDialog.Vaccine Then 'Replace Description with CVX Short Description
            sOrderBy = " ORDER BY cvx_vaccine_name "
        ElseIf meSearchType = SearchTypeDialog.VaccineDisplayName Then
            sOrderBy = " ORDER BY display_name "
        ElseIf meSearchType = SearchTypeDialog.Modifier Or meSearchType = SearchTypeDialog.Problem_Clinical_Status Then
            sOrderBy = " ORDER BY description "
        ElseIf meSearchType = SearchTypeDialog.VFCReasons Then
            sOrderBy = " Order by vfc_desc "
        ElseIf meSearchType = SearchTypeDialog.RiskLevel Then
            sOrderBy = " Order by risk_level "
        End If
        GetSQLOrder = sOrderBy
    End Function

    ''' <summary>
    ''' Builds the WHERE body from two parts joined with AND. The first is a LIKE test of the
    ''' lowercased display column against the user text. The second is a fixed per-type clause. An
    ''' empty result means OnUserSearch adds no WHERE at all.
    ''' </summary>
    Private Function GetDynamicFilter() As String
        Dim sSrchFilter, sTblName, sFilter, sUsrFilter As String
        Dim iStartPos As Integer
        Dim sChar As String

        sSrchFilter = System.String.Empty
        sFilter = System.String.Empty

        ' The user text goes through LChangeFilterSpecialChars before being placed inside quotes
        ' in the LIKE pattern.
        sUsrFilter = LChangeFilterSpecialChars((txtDescr.Text))
        If sUsrFilter.Length > 0 Then
            If meSearchType = SearchTypeDialog.Modifier Then
                '   modify criteria to be compatible for LIKE operator
                sTblName = "modifier_mstr"
                sChar = "%"
                ' A result of -1 is taken to mean the text holds no %.
                iStartPos = strfind(sUsrFilter, sChar, 1)

                ' Example: text %ab is used as typed, giving LIKE '%ab'. Text ab, with no %, gets
                ' a trailing % to give LIKE 'ab%', which is a prefix match.
                If iStartPos <> -1 Then
                    '   search anywhere in description
                    sFilter = "{fn LCase(" & sTblName & ".description)}  " & "LIKE '" & sUsrFilter & "'" & vbNewLine
                Else
                    '   search AT FIRST description
                    sFilter = "{fn LCase(" & sTblName & ".description)}  " & "LIKE '" & sUsrFilter & "%'" & vbNewLine
                End If
            ElseIf meSearchType = SearchTypeDialog.Vaccine Then
                sTblName = "vaccines"
                sChar = "%"
                iStartPos = strfind(sUsrFilter, sChar, 1)

                If iStartPos <> -1 Then
                    '   search anywhere in description
                    sFilter = "{fn LCase(" & sTblName & ".cvx_vaccine_name)}  " & "LIKE '" & sUsrFilter & "'" & vbNewLine
                Else
                    '   search AT FIRST description
                    sFilter = "{fn LCase(" & sTblName & ".cvx_vaccine_name)}  " & "LIKE '" & sUsrFilter & "%'" & vbNewLine
                End If
            ElseIf meSearchType = SearchTypeDialog.VaccineDisplayName Then
                sTblName = "vaccines"
                sChar = "%"
                iStartPos = strfind(sUsrFilter, sChar, 1)
                If iStartPos <> -1 Then
                    sFilter = "{fn LCase(" & sTblName & ".display_name)}  " & "LIKE '" & sUsrFilter & "'" & vbNewLine
                Else
                    sFilter = "{fn LCase(" & sTblName & ".display_name)}  " & "LIKE '" & sUsrFilter & "%'" & vbNewLine
                End If
            ElseIf meSearchType = SearchTypeDialog.Problem_Clinical_Status Then
                sTblName = "problem_clinical_status_mstr"
                sChar = "%"
                iStartPos = strfind(sUsrFilter, sChar, 1)

                If iStartPos <> -1 Then
                    '   search anywhere in description
                    sFilter = "{fn LCase(" & sTblName & ".description)}  " & "LIKE '" & sUsrFilter & "'" & vbNewLine
                Else
                    '   search AT FIRST description
                    sFilter = "{fn LCase(" & sTblName & ".description)}  " & "LIKE '" & sUsrFilter & "%'" & vbNewLine
                End If
            ElseIf meSearchType = SearchTypeDialog.PatientProblems Then
                sTblName = "sno_search"
                sChar = "%"
                iStartPos = strfind(sUsrFilter, sChar, 1)

                If iStartPos <> -1 Then
                    '   search anywhere in description
                    sFilter = "{fn LCase(" & sTblName & ".snomed_term)}  " & "LIKE '" & sUsrFilter & "'" & vbNewLine
                Else
                    '   search AT FIRST description
                    sFilter = "{fn LCase(" & sTblName & ".snomed_term)}  " & "LIKE '" & sUsrFilter & "%'" & vbNewLine
                End If
            ElseIf meSearchType = SearchTypeDialog.VFCReasons Then
                sTblName = "imm_registry_vfc_xref"
                sChar = "%"
                iStartPos = strfind(sUsrFilter, sChar, 1)

                If iStartPos <> -1 Then
                    '   search anywhere in description
                    sFilter = "{fn LCase(" & sTblName & ".vfc_desc)}  " & "LIKE '" & sUsrFilter & "'" & vbNewLine
                Else
                    '   search AT FIRST description
                    sFilter = "{fn LCase(" & sTblName & ".vfc_desc)}  " & "LIKE '" & sUsrFilter & "%'" & vbNewLine
                End If
            ElseIf meSearchType = SearchTypeDialog.RiskLevel Then
                sTblName = "person"
                sChar = "%"
                iStartPos = strfind(sUsrFilter, sChar, 1)

                If iStartPos <> -1 Then
                    '   search anywhere in description
                    sFilter = "{fn LCase(" & sTblName & ".risk_level)}  " & "LIKE '" & sUsrFilter & "'" & vbNewLine
                Else
                    '   search AT FIRST description
                    sFilter = "{fn LCase(" & sTblName & ".risk_level)}  " & "LIKE '" & sUsrFilter & "%'" & vbNewLine
                End If


            End If

            ' sSrchFilter is still empty at this point, so this simply takes sFilter.
            If sSrchFilter.Length = 0 Then
                sSrchFilter = sFilter
            Else
                concat3(sSrchFilter, "AND ", sFilter)
            End If
        End If

        '   unconditional filters
        sFilter = System.String.Empty

        ' PatientProblems gets no fixed clause, and neither does RiskLevel, which has no branch
        ' here.
        If meSearchType = SearchTypeDialog.PatientProblems Then
            'Do nothing
        ElseIf meSearchType = SearchTypeDialog.Modifier Or meSearchType = SearchTypeDialog.Problem_Clinical_Status Or meSearchType = SearchTypeDialog.VFCReasons Then
            ' Rows count as not deleted when the flag is 'N' or NULL.
            sFilter = " (delete_ind = 'N' OR delete_ind IS NULL) "
        ElseIf meSearchType = SearchTypeDialog.Vaccine Or meSearchType = SearchTypeDialog.VaccineDisplayName Then
            ' Vaccine rows without a cvx code are excluded. They would have no key for the item
            ' Tag.
            sFilter = " (cvx Is Not NULL) "
        End If

        ' With no user text, the fixed clause alone is returned, for example " (cvx Is Not NULL) "
        ' for the vaccine types.
        If sSrchFilter.Length = 0 Then
            sSrchFilter = sFilter
        ElseIf sSrchFilter.Length > 0 And sFilter.Length > 0 Then
            concat3(sSrchFilter, "AND ", sFilter)
        End If

        GetDynamicFilter = sSrchFilter
    End Function

    ''' <summary>
    ''' Returns the row query for the current type and writes the matching count query into
    ''' sCountSQL. Each row query aliases the display column as "data" for FetchData and also
    ''' selects the key column. Every string ends in whitespace so that WHERE or ORDER BY can
    ''' follow. With no branch matched, both the query and sCountSQL are left unchanged apart from
    ''' the empty result.
    ''' </summary>
    Private Function SelectSQL(ByRef sCountSQL As String) As String
        Dim sSQL As String

        sSQL = ""

        '   return data
        If meSearchType = SearchTypeDialog.Modifier Then
            sSQL = "SELECT " & vbNewLine & "modifier_id, description data " & vbNewLine & "FROM modifier_mstr " & vbNewLine

            ' Counts the display column, so rows where it is NULL are not included in the count.
            sCountSQL = "SELECT count(description) rowsCount" & vbNewLine & _
                            "FROM modifier_mstr " & vbNewLine

        ElseIf meSearchType = SearchTypeDialog.Vaccine Then
            sSQL = "SELECT " & vbNewLine & "cvx, cvx_vaccine_name data " & vbNewLine & "FROM vaccines  " & vbNewLine

            sCountSQL = "SELECT count(cvx_vaccine_name) rowsCount" & vbNewLine & _
                            "FROM vaccines  " & vbNewLine

        ElseIf meSearchType = SearchTypeDialog.VaccineDisplayName Then
            ' DISTINCT collapses repeated cvx and display-name pairs, while the count query below
            ' counts every non-NULL display name.
            sSQL = "SELECT distinct " & vbNewLine & "cvx, display_name data " & vbNewLine & "FROM vaccines  " & vbNewLine

            sCountSQL = "SELECT count(display_name) rowsCount" & vbNewLine & _
                            "FROM vaccines  " & vbNewLine

        ElseIf meSearchType = SearchTypeDialog.Problem_Clinical_Status Then
            sSQL = "SELECT " & vbNewLine & "status_id, description data " & vbNewLine & "FROM problem_clinical_status_mstr " & vbNewLine

            sCountSQL = "SELECT count(description) rowsCount" & vbNewLine & _
                            "FROM problem_clinical_status_mstr " & vbNewLine

        ElseIf meSearchType = SearchTypeDialog.PatientProblems Then
            sSQL = "Select search_id, snomed_term data FROM sno_search "

            sCountSQL = "SELECT count(snomed_term) rowsCount FROM sno_search "

        ElseIf meSearchType = SearchTypeDialog.VFCReasons Then
            sSQL = "SELECT " & vbNewLine & _
                        "vfc_code, vfc_desc data " & vbNewLine & _
                    "FROM imm_registry_vfc_xref  " & vbNewLine

            sCountSQL = "SELECT count(vfc_desc) rowsCount" & vbNewLine & _
                            "FROM imm_registry_vfc_xref  " & vbNewLine
        ElseIf meSearchType = SearchTypeDialog.RiskLevel Then
            ' risk_level serves both as the key column and, under the alias "data", as the display
            ' text.
            sSQL = "SELECT Distinct(risk_level), risk_level data FROM person  "
            sCountSQL = "SELECT count(risk_level) rowsCount FROM person "

        End If

        SelectSQL = sSQL
    End Function

    ''' <summary>
    ''' Rebuilds msXmlBuff from the selected list. CreateXML receives the open client, lvwSelItems,
    ''' a query prefix ending in "WHERE " and the type's key column name. It returns True when the
    ''' buffer is non-empty afterwards.
    ''' </summary>
    Private Function CreateModXML() As Boolean
        Dim sOldCur As System.Windows.Forms.Cursor
        Dim sKeyField As String
        Dim sSQL, sDataElem As String

        sOldCur = Me.Cursor
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        sDataElem = System.String.Empty
        CreateModXML = False
        ' sDataElem only receives the count query, which is not used. The trailing "WHERE " leaves
        ' the prefix for CreateXML to complete.
        sSQL = SelectSQL(sDataElem) & "WHERE "

        '   modifier xml
        If meSearchType = SearchTypeDialog.Modifier Then
            sKeyField = "modifier_id"
            CreateDBCient(msDSN)
            msXmlBuff = CreateXML(mcDBClient, lvwSelItems, sSQL, "modifier_id", mRetMode, "", "", True)
        ElseIf meSearchType = SearchTypeDialog.Problem_Clinical_Status Then
            sKeyField = "status_id"
            CreateDBCient(msDSN)
            msXmlBuff = CreateXML(mcDBClient, lvwSelItems, sSQL, "status_id", mRetMode, "", "", True)
        ElseIf meSearchType = SearchTypeDialog.PatientProblems Then
            sKeyField = "search_id"
            CreateDBCient(msDSN)
            msXmlBuff = CreateXML(mcDBClient, lvwSelItems, sSQL, "search_id", mRetMode, "", "", True)
        ElseIf meSearchType = SearchTypeDialog.Vaccine Or meSearchType = SearchTypeDialog.VaccineDisplayName Then
            sKeyField = "cvx"
            CreateDBCient(msDSN)
            msXmlBuff = CreateXML(mcDBClient, lvwSelItems, sSQL, "cvx", mRetMode, "", "", True)
        ElseIf meSearchType = SearchTypeDialog.VFCReasons Then
            sKeyField = "vfc_code"
            CreateDBCient(msDSN)
            msXmlBuff = CreateXML(mcDBClient, lvwSelItems, sSQL, "vfc_code", mRetMode, "", "", True)
        ElseIf meSearchType = SearchTypeDialog.RiskLevel Then
            sKeyField = "risk_level"
            ' The prefix still ends in AND, so RiskLevel keeps the same open-ended shape as the
            ' other types.
            sSQL = sSQL & " risk_level is not null AND "
            CreateDBCient(msDSN)
            msXmlBuff = CreateXML(mcDBClient, lvwSelItems, sSQL, "risk_level", mRetMode, "", "", True)
        End If

        ' A type with no branch leaves msXmlBuff as it was, and the result reflects that old
        ' value.
        CreateModXML = Len(msXmlBuff) > 0
        Me.Cursor = sOldCur
    End Function

    ''' <summary>
    ''' Disabling the whole form blocks clicks and keys during a long fetch. The flag is what Load
    ''' checks.
    ''' </summary>
    Private Sub SetLockFlag()
        mbLockFlag = True
        Me.Enabled = False
    End Sub

    ''' <summary>
    ''' The reverse of SetLockFlag: it re-enables the form and clears the flag. Every SetLockFlag
    ''' call above has one of these on each exit path.
    ''' </summary>
    Private Sub ReleaseLockFlag()
        Me.Enabled = True
        mbLockFlag = False
    End Sub

    ''' <summary>
    ''' Re-runs the last search and appends its rows to the selected list, skipping texts already
    ''' present when bCheckExisting is True. It returns FetchData's result.
    ''' </summary>
    Private Function MoveAllToSelLst(ByRef bCheckExisting As Boolean) As Boolean
        Dim sOrderBy, sItmsCntSQL As String
        Dim sSQL As String
        sItmsCntSQL = ""

        sOrderBy = GetSQLOrder()
        sSQL = SelectSQL(sItmsCntSQL)

        ' Only the stored filter is reused, while the sort order is recomputed from the current
        ' search type.
        If Len(msLastUsrSrchFilter) > 0 Then concat3(sSQL, "WHERE ", msLastUsrSrchFilter)

        concat(sSQL, sOrderBy)

        MoveAllToSelLst = FetchData(sSQL, lvwSelItems, "", True, "")
        UpdateSelItemsCount()
    End Function
    '///////////////////////////////////////////////////////////////////////////
    ' On the KeyPress event, check for Return key and trigger appropriate button click.
    '
    ' Parameters
    '   eventSender - object that this event is attached to
    '   eventArgs - arguments passed by this event
    '///////////////////////////////////////////////////////////////////////////

    Private Sub frmModifier_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Enter is routed by the active control. In the search box it runs the search if the
        ' button is enabled. In the selected list it acts as OK. In the result list it moves the
        ' focused item.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim sCtl As String

        If KeyAscii = System.Windows.Forms.Keys.Return Then
            sCtl = Me.ActiveControl.Name

            If sCtl = "txtDescr" Then
                If cmdSearch.Enabled Then
                    cmdSearch_Click(cmdSearch, New System.EventArgs())
                End If
            ElseIf sCtl = "lvwSelItems" Then
                cmdOK_Click(cmdOK, New System.EventArgs())
            ElseIf sCtl = "lvwItems" Then
                If Not (lvwItems.FocusedItem Is Nothing) Then
                    cmdToSelected_Click(cmdToSelected, New System.EventArgs())
                End If
            End If
        End If

        ' KeyAscii is not changed in this handler, so the character is written back as it came,
        ' and Handled is set only when that character was Chr(0).
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    '///////////////////////////////////////////////////////////////////////////
    ' On the KeyDown event, if Delete is pressed inside of lvwSelItems, delete that item
    '
    ' Parameters
    '   KeyCode - key code from arguments passed to this event
    '   Shift - shift modifier key flags from arguments passed to this event
    '///////////////////////////////////////////////////////////////////////////
    Private Sub frmModifier_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData's high word holds the modifier flags, so this gives 1 for Shift (&H10000), 2 for
        ' Control (&H20000) and 4 for Alt (&H40000).
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        '   if delete key & active control Is lvwSelItems then remove item
        If KeyCode = System.Windows.Forms.Keys.Delete And Me.ActiveControl.Name = "lvwSelItems" Then
            ' Delete in the selected list reuses the remove button's handler, including its focus
            ' move and count update.
            cmdFromSelected_Click(cmdFromSelected, New System.EventArgs())
        End If
    End Sub

    '///////////////////////////////////////////////////////////////////////////
    ' On the DoubleClick event of lvwItems: move item(s) to selected items listview.
    '
    ' Parameters
    '   eventSender - object that this event is attached to
    '   eventArgs - arguments passed by this event
    '///////////////////////////////////////////////////////////////////////////
    Private Sub lvwItems_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwItems.DoubleClick
        ' A double-click behaves exactly like the To-Selected button, including the limit check
        ' and the step to the next row.
        cmdToSelected_Click(cmdToSelected, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Sets the tab sequence: label, search box, search button, result list, the two add buttons,
    ''' selected list, the two remove buttons, then OK and Cancel.
    ''' </summary>
    Private Sub SetTabOrder()
        cmdCancel.TabIndex = 10
        cmdOK.TabIndex = 9
        '   Order
        cmdAllFromSelected.TabIndex = 8
        cmdFromSelected.TabIndex = 7
        lvwSelItems.TabIndex = 6

        cmdAllToSelected.TabIndex = 5
        cmdToSelected.TabIndex = 4
        lvwItems.TabIndex = 3

        cmdSearch.TabIndex = 2
        txtDescr.TabIndex = 1
        lblDescr.TabIndex = 0

    End Sub

    Private Sub frmModifier_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel

        ' Runs on every way of closing, including the window's close box, so the XML is built
        ' whenever mbCancel is False.
        If Not mbCancel Then ReturnData()
    End Sub

    Private Sub UpdateSelItemsCount()
        ' Called after each change to lvwSelItems so that the label shows the current item count.
        lblSelItmsNum.Text = "Selected " & lvwSelItems.Items.Count & " items"
    End Sub
End Class
